Friend Class frmLorveraMain

    ''' <summary>
    ''' Takes the port and comm_type from the settings file and opens the serial link.
    ''' </summary>
    Private Sub frmLorveraMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        With ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).AppSettings.Settings
            comm_type = CShort(.Item("comm_type").Value)
            If comm_type = 1 Then
                parse_data("0n0000000000")
                status_string_hex = parsed_data
            End If
            SerialPort1.PortName = .Item("PortName").Value
        End With
        SerialPort1.Open()
    End Sub

    ''' <summary>
    ''' Writes one command. A Modbus ASCII frame ends with CR LF; an STX/ETX frame goes out as it is.
    ''' </summary>
    Public Sub send(ByVal command As String)
        If comm_type = 1 Then
            SerialPort1.Write(command)
        Else
            SerialPort1.Write(command & vbCrLf)
        End If
    End Sub

    ''' <summary>
    ''' Reads one reply into response: for Modbus up to CR LF, without it; for STX/ETX up to ETX,
    ''' with the STX as character 1. A reply that does not come in time leaves response empty.
    ''' </summary>
    Public Sub receive()
        Try
            If comm_type = 1 Then
                response = SerialPort1.ReadTo(Chr(3))
            Else
                response = SerialPort1.ReadTo(vbCrLf)
            End If
        Catch ex As TimeoutException
            response = ""
        End Try
    End Sub

    Public Sub parse_n_send(ByVal command As String)
        Call parse_data(command)
        Call send(parsed_data)
    End Sub

    Private Sub cmdPrograms_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrograms.Click
        frmLorveraPrograms.Show()
    End Sub
End Class
