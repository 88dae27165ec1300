' Stand-in for the actuator controller on the far end of the serial line: not a real controller,
' a plain device that lets the program's own code run. It takes the program's commands in both
' framings, checks each frame's LRC or checksum (a bad frame is left unanswered), moves one axis
' toward its target at the commanded velocity in real time, and prints each command it takes
' and where the axis stands. Positions are kept in 0.01 mm, velocity in mm/s.
' Usage: Device.exe PORT
Module Device
    Private port As SerialPort
    Private registers As New Dictionary(Of Integer, Integer)
    Private target As Integer
    Private start_position As Integer
    Private velocity As Integer = 100
    Private accel As Integer
    Private since_start As Stopwatch = Stopwatch.StartNew()

    Sub Main(ByVal args() As String)
        port = New SerialPort(args(0))
        port.Open()
        Console.WriteLine("Device on " & args(0))
        Dim frame As String = ""
        Do
            Dim c As Char = ChrW(port.ReadByte())
            If c = ":"c Or c = Chr(2) Then frame = ""
            frame &= c
            If frame.StartsWith(":") And frame.EndsWith(vbCrLf) Then
                Modbus(frame.Substring(1, frame.Length - 3))
            ElseIf frame.StartsWith(Chr(2)) And c = Chr(3) Then
                StxEtx(frame.Substring(1, frame.Length - 2))
            End If
        Loop
    End Sub

    ' Where the axis stands now, in 0.01 mm.
    Function Position() As Integer
        Dim travelled As Double = velocity * 100 * since_start.Elapsed.TotalSeconds
        If travelled >= Math.Abs(target - start_position) Then Return target
        Return start_position + Math.Sign(target - start_position) * CInt(Math.Floor(travelled))
    End Function

    Sub MoveTo(ByVal new_target As Integer, ByVal new_velocity As Integer)
        start_position = Position()
        since_start.Restart()
        target = new_target
        velocity = new_velocity
    End Sub

    Sub Report(ByVal command As String)
        Dim here As Integer = Position()
        Console.WriteLine("{0,-20} axis {1} {2:0.00} mm (velocity {3} mm/s, acceleration {4})", command,
                          If(here = target, "stands at", "moving, at"), here / 100, velocity, accel)
    End Sub

    ' Modbus ASCII: hex digits between ":" and CR LF, the last two the LRC of the others.
    Sub Modbus(ByVal text As String)
        Dim body As String = text.Substring(0, Math.Max(text.Length - 2, 0))
        If text.Length < 6 Or text.Length Mod 2 = 1 OrElse Lrc(body) <> text.Substring(body.Length) Then
            Console.WriteLine("bad frame, not answered: " & text)
            Exit Sub
        End If
        Dim data As New List(Of Integer)
        For i As Integer = 0 To body.Length - 2 Step 2
            data.Add(Convert.ToInt32(body.Substring(i, 2), 16))
        Next
        Dim address As Integer = data(2) * 256 + data(3)
        Dim count As Integer = data(4) * 256 + data(5)
        Dim answer As String = body.Substring(0, 4)
        If data(1) = &H3 Then
            answer &= (count * 2).ToString("X2")
            For register As Integer = address To address + count - 1
                answer &= Read(register).ToString("X4")
            Next
        ElseIf data(1) = &H10 Then
            For i As Integer = 0 To count - 1
                registers(address + i) = data(7 + 2 * i) * 256 + data(8 + 2 * i)
            Next
            If address <= &H9901 And address + count > &H9900 Then MoveTo(Read(&H9900) * 65536 + Read(&H9901), velocity)
            If address <= &H9904 And address + count > &H9904 Then MoveTo(target, Read(&H9904))
            If address <= &H9905 And address + count > &H9905 Then accel = Read(&H9905)
            answer = body.Substring(0, 12)
        Else
            Console.WriteLine("function not served, not answered: " & text)
            Exit Sub
        End If
        Report(body)
        port.Write(":" & answer & Lrc(answer) & vbCrLf)
    End Sub

    ' Register 9005 is the status: its fourth hex digit is 8 once the axis stands at its target.
    Function Read(ByVal register As Integer) As Integer
        If register = &H9005 Then Return If(Position() = target, 8, 0)
        Dim value As Integer
        registers.TryGetValue(register, value)
        Return value
    End Function

    Function Lrc(ByVal body As String) As String
        Dim sum As Integer
        For i As Integer = 0 To body.Length - 2 Step 2
            sum += Convert.ToInt32(body.Substring(i, 2), 16)
        Next
        Return (-sum And &HFF).ToString("X2")
    End Function

    ' STX/ETX: an axis digit, a command letter and ten data characters, then the checksum.
    ' p moves to the position in the data (hex, 0.01 mm); v sets velocity and acceleration
    ' (five hex digits each); n only asks. Every command is answered with the status: position,
    ' the input digit, then "F" once the axis stands at its target.
    Sub StxEtx(ByVal text As String)
        Dim body As String = text.Substring(0, Math.Max(text.Length - 2, 0))
        If body.Length <> 12 OrElse Checksum(body) <> text.Substring(12) Then
            Console.WriteLine("bad frame, not answered: " & text)
            Exit Sub
        End If
        Dim data As String = body.Substring(2)
        Select Case body(1)
            Case "p"c : MoveTo(Convert.ToInt32(data, 16), velocity)
            Case "v"c : MoveTo(target, Convert.ToInt32(data.Substring(0, 5), 16)) : accel = Convert.ToInt32(data.Substring(5), 16)
        End Select
        Report(body)
        Dim here As Integer = Position()
        Dim status As String = body.Substring(0, 2) & here.ToString("X6") & "0" & If(here = target, "F", "0") & "00"
        port.Write(Chr(2) & status & Checksum(status) & Chr(3))
    End Sub

    Function Checksum(ByVal body As String) As String
        Dim sum As Integer
        For Each c As Char In body
            sum += AscW(c)
        Next
        Return (-sum And &HFF).ToString("X2")
    End Function
End Module
