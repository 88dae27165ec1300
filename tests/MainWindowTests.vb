Imports Lorvera
Imports Program = Lorvera.My.MyProject

Public Class MainWindowTests
    <Fact>
    Public Sub StartOpensBothWindowsAndRunsUntilTheMainWindowCloses()
        ' Main does not return while the main window is open, so the windows are listed from a
        ' timer tick inside its message loop, which then closes the main window to let Main
        ' return.
        OnWindowThread(
            Sub()
                Dim open As New List(Of String)
                Dim closer As New Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            closer.Stop()
                                            open.AddRange(Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name))
                                            Program.Forms.frmLorveraMain.Close()
                                        End Sub
                UseSettings(0)
                closer.Start()
                Module1.Main()
                ' The names are sorted, so the order in which the two windows opened does not
                ' matter.
                Assert.Equal({"frmLorveraDisclaimer", "frmLorveraMain"}, open.OrderBy(Function(name) name))
            End Sub)
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub SendAndReceiveRoundTripWithTheDevice(ByVal framing As Integer)
        OnWindowThread(
            Sub()
                Dim main As frmLorveraMain = OpenMainWindow(framing)
                If framing = 1 Then
                    main.send(status_string_hex)
                    main.receive()
                    Assert.Equal(Chr(2) & "0n", Left(response, 3))
                    ' Mid skips the leading Chr(2) and takes 12 characters. Framing them again
                    ' must rebuild the whole reply plus Chr(3), so the reply ends in its
                    ' two-character checksum and has no closing Chr(3).
                    parse_data(Mid(response, 2, 12))
                    Assert.Equal(parsed_data, response & Chr(3))
                Else
                    main.send(":010390050002" & New frmLorveraPrograms().Calculate_LRC("010390050002"))
                    main.receive()
                    ' After ':010304' come ten hex digits: eight of data and the two-digit LRC,
                    ' which the next line checks over the 14 digits before it.
                    Assert.Matches("^:010304[0-9A-F]{10}$", response)
                    Assert.Equal(Right(response, 2), New frmLorveraPrograms().Calculate_LRC(Mid(response, 2, 14)))
                End If
            End Sub)
    End Sub

    <Fact>
    Public Sub ReceiveLeavesResponseEmptyWhenTheDeviceDoesNotAnswer()
        OnWindowThread(
            Sub()
                Dim main As frmLorveraMain = OpenMainWindow(0)
                ' The last two digits are 00, where Calculate_LRC gives 65 for this body, so the
                ' request carries a wrong checksum.
                main.send(":01039005000200")
                main.receive()
                Assert.Equal("", response)
            End Sub)
    End Sub

    <Fact>
    Public Sub ParseDataFramesWithTheChecksum()
        parse_data("AB")
        ' 7D is hex 100 less the sum of 'A' (41) and 'B' (42), that is 100 − 83.
        Assert.Equal(Chr(2) & "AB7D" & Chr(3), parsed_data)
    End Sub

    <Fact>
    Public Sub CalculateLrcNegatesTheByteSum()
        ' 01+03+90+05+00+02 makes hex 9B, and 100 − 9B = 65.
        Assert.Equal("65", New frmLorveraPrograms().Calculate_LRC("010390050002"))
    End Sub
End Class
