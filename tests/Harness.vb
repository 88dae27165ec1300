Imports Lorvera
Imports Program = Lorvera.My.MyProject

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test on a thread of its own, as Windows Forms want, with its own default instances
''' of the windows; points the program's settings at the stand-in device that stubs/device runs.
''' </summary>
Friend Module Harness
    Sub OnWindowThread(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim thread As New Threading.Thread(
            Sub()
                Try
                    body()
                Catch ex As Exception
                    failure = ex
                Finally
                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                        open.Close()
                    Next
                End Try
            End Sub)
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Writes the settings file that frmLorveraMain reads when it loads.</summary>
    Sub UseSettings(ByVal comm_type As Integer)
        Dim map As New ExeConfigurationFileMap With {.ExeConfigFilename = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile}
        Dim config As Configuration = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None)
        config.AppSettings.Settings.Clear()
        config.AppSettings.Settings.Add("PortName", Environment.GetEnvironmentVariable("LORVERA_PORT"))
        config.AppSettings.Settings.Add("comm_type", CStr(comm_type))
        config.Save()
    End Sub

    Function OpenMainWindow(ByVal comm_type As Integer) As frmLorveraMain
        UseSettings(comm_type)
        Program.Forms.frmLorveraMain.Show()
        Return Program.Forms.frmLorveraMain
    End Function

    ''' <summary>Pumps the window's messages until the condition holds or the seconds run out.</summary>
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 20) As Boolean
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            If clock.Elapsed.TotalSeconds > seconds Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    Function DeviceLog() As String
        Using reader As New IO.StreamReader(New IO.FileStream(Environment.GetEnvironmentVariable("LORVERA_DEVICE_LOG"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            Return reader.ReadToEnd()
        End Using
    End Function

    ''' <summary>Raises a control's or timer's event as a user's action or a tick would, through its protected On method.</summary>
    Sub Raise(ByVal control As ComponentModel.Component, ByVal method As String, ByVal args As EventArgs)
        control.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {args})
    End Sub
End Module
