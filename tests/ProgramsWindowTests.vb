Imports Lorvera
Imports Program = Lorvera.My.MyProject

Public Class ProgramsWindowTests
    ''' <summary>Opens the programs window from the main window's button, as a user does.</summary>
    Private Function OpenProgramsWindow(ByVal comm_type As Integer) As frmLorveraPrograms
        ' The returned window is the default instance that the button showed, so the test drives
        ' the same window the click opened.
        OpenMainWindow(comm_type).cmdPrograms.PerformClick()
        Return Program.Forms.frmLorveraPrograms
    End Function

    Private Function Row(Of T As Control)(ByVal window As frmLorveraPrograms, ByVal name As String, ByVal index As Integer) As T
        ' Rows are found by name plus index, so "_Pos_Slider1_" with 2 looks up "_Pos_Slider1_2".
        ' This lookup only finds controls placed directly on the window.
        Return CType(window.Controls(name & index), T)
    End Function

    ''' <summary>Steps 1 and 3 at 10 and 30 mm with a 5 mm stroke; step 2, at 20 mm, is off.</summary>
    Private Sub SetUpSteps(ByVal window As frmLorveraPrograms)
        ' Rows 0 to 2 become steps at 10, 20 and 30 mm. Rows 3 and up keep whatever values they
        ' already had.
        For index As Integer = 0 To 2
            Row(Of TrackBar)(window, "_Pos_Slider1_", index).Value = 10 * (index + 1)
            Row(Of TrackBar)(window, "_Max_Stroke_Slider_", index).Value = 5
            Row(Of TrackBar)(window, "_Vel_Slider2_", index).Value = 500
            Row(Of TextBox)(window, "_StepTime_", index).Text = "0"
            Row(Of CheckBox)(window, "_StepEnabled_", index).Checked = index <> 1
        Next
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub RunPlaysTheEnabledStepsOnTheDevice(ByVal framing As Integer)
        OnWindowThread(
            Sub()
                Dim window As frmLorveraPrograms = OpenProgramsWindow(framing)
                SetUpSteps(window)
                ' Only log text written after this point is searched, so output from opening the
                ' windows or from earlier tests cannot match.
                Dim before As Integer = DeviceLog().Length
                window.cmdRun.PerformClick()
                ' The first step begins at 23:59:59, and the clock has since passed midnight.
                steptime_start = 86399
                ' (?s) lets the dot cross log lines. The order expects each enabled step to reach
                ' its position less the 5 mm stroke and then its position: 5 then 10, and 25 then
                ' 30.
                Dim steps As String = "(?s)stands at 5.00 mm.*stands at 10.00 mm.*stands at 25.00 mm.*stands at 30.00 mm"
                Assert.True(WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(DeviceLog().Substring(before), steps)))
                ' Row 1 is unchecked, so its 20 mm never reaches the device.
                Assert.DoesNotContain("stands at 20.00 mm", DeviceLog().Substring(before))
                Assert.Contains("velocity 500 mm/s, acceleration 50", DeviceLog().Substring(before))
            End Sub)
    End Sub

    ''' <summary>Character 10 of a reply is a hex digit: A has bit 0 clear, which stops a manual run.</summary>
    <Theory>
    <InlineData(0, ":01030400A800")>
    <InlineData(1, ChrW(2) & "0n000000A000")>
    Public Sub TickReadsTheStatusDigitAsHex(ByVal framing As Integer, ByVal status As String)
        OnWindowThread(
            Sub()
                Dim window As frmLorveraPrograms = OpenProgramsWindow(framing)
                ' These globals are the state the tick reads. Raising OnTick directly runs one
                ' tick without waiting on the timer's interval.
                step_segment = 0
                response = status
                run_progs_manual = 1
                Raise(window.tmrAutoMode, "OnTick", EventArgs.Empty)
                Assert.Equal(0S, run_progs_manual)
            End Sub)
    End Sub

    <Fact>
    Public Sub StopEndsPlaybackAndEnablesTheRows()
        OnWindowThread(
            Sub()
                Dim window As frmLorveraPrograms = OpenProgramsWindow(0)
                SetUpSteps(window)
                window.cmdRun.PerformClick()
                ' Row 2 being disabled shows that running locks the step rows until Stop.
                Assert.False(Row(Of TrackBar)(window, "_Pos_Slider1_", 2).Enabled)
                ' CornflowerBlue on row 0 marks the first step as playing, so waiting for it makes
                ' Stop land in the middle of a run.
                WaitFor(Function() window._Pos_Slider1_0.BackColor = Color.CornflowerBlue)
                window.cmdStop.PerformClick()
                Assert.True(Row(Of TrackBar)(window, "_Pos_Slider1_", 2).Enabled)
                Assert.NotEqual(Color.CornflowerBlue, window._Pos_Slider1_0.BackColor)
                Dim stopped As Integer = DeviceLog().Length
                ' With a condition that never holds, WaitFor only pumps messages for half a
                ' second, giving any pending timer ticks the chance to run. An unchanged log
                ' length shows nothing more was sent.
                WaitFor(Function() False, 0.5)
                Assert.Equal(stopped, DeviceLog().Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesTheStepsToAFileNamedAfterTheProgram()
        OnWindowThread(
            Sub()
                Dim window As frmLorveraPrograms = OpenProgramsWindow(0)
                SetUpSteps(window)
                Dim file As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(frmLorveraPrograms).Assembly.Location), "saved test.txt")
                ' Deleting the file first means the read below sees only this save's output.
                IO.File.Delete(file)
                window.cmdSave.PerformClick()
                ' cmdSave only shows the name panel; Command4 confirms the name and writes the
                ' file.
                Assert.True(window.frmSaveFile.Visible)
                window.txtProgramName.Text = "saved test"
                window.Command4.PerformClick()
                Assert.False(window.frmSaveFile.Visible)
                Assert.Equal("saved test", current_program)
                Dim lines() As String = IO.File.ReadAllLines(file)
                ' There is one line per step row, rows 0 to 15. The fields read: enabled flag,
                ' position, stroke, velocity, a 50 that SetUpSteps never sets, and step time. The
                ' fourth line is row 3, which was left untouched.
                Assert.Equal(16, lines.Length)
                Assert.Equal({"1,10,5,500,50,0", "0,20,5,500,50,0", "1,30,5,500,50,0", "0,0,0,100,50,1"}, lines.Take(4))
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveWithAnEmptyNameWritesNothingAndSaysSo()
        OnWindowThread(
            Sub()
                Dim window As frmLorveraPrograms = OpenProgramsWindow(0)
                Dim files As Integer = IO.Directory.GetFiles(IO.Path.GetDirectoryName(GetType(frmLorveraPrograms).Assembly.Location)).Length
                Dim said As Boolean = False
                ' Command4 shows a modal message box that blocks until it is closed, so a timer
                ' closes the newest open form and records whether it was modal.
                Dim closer As New Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            closer.Stop()
                                            Dim box As Form = Application.OpenForms.Cast(Of Form).Last()
                                            said = box.Modal
                                            box.Close()
                                        End Sub
                closer.Start()
                window.cmdSave.PerformClick()
                ' A single space counts as an empty name.
                window.txtProgramName.Text = " "
                window.Command4.PerformClick()
                Assert.True(said)
                Assert.True(window.frmSaveFile.Visible)
                ' The directory holds as many files as before, so no file was written.
                Assert.Equal(files, IO.Directory.GetFiles(IO.Path.GetDirectoryName(GetType(frmLorveraPrograms).Assembly.Location)).Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub MaxPositionSliderClampsTheStepsAndShowsInches()
        OnWindowThread(
            Sub()
                Dim window As frmLorveraPrograms = OpenProgramsWindow(0)
                ' Raising the limit to 600 first lets row 4 take 400 before the limit is cut.
                window.Max_Pos_Slider.Value = 600
                Raise(window.Max_Pos_Slider, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                Row(Of TrackBar)(window, "_Pos_Slider1_", 4).Value = 400
                ' The final assertion expects the slider's handlers to leave this value untouched.
                array_index = 2
                window.Max_Pos_Slider.Value = 254
                Raise(window.Max_Pos_Slider, "OnScroll", EventArgs.Empty)
                Raise(window.Max_Pos_Slider, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' 254 mm ÷ 25.4 = 10.00 inches.
                Assert.Equal("10.00", window.TXTMaxPosition.Text)
                ' Row 4's 400 is clamped to the new 254 limit, and row 15, the last row, also gets
                ' 254 as its Maximum.
                Assert.Equal(254, Row(Of TrackBar)(window, "_Pos_Slider1_", 4).Value)
                Assert.Equal(254, Row(Of TrackBar)(window, "_Pos_Slider1_", 15).Maximum)
                Assert.Equal(2, array_index)
            End Sub)
    End Sub
End Class
