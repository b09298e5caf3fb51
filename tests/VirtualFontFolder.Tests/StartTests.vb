''' <summary>
''' Start, start minimized, and exit.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Default settings for every test, so the log is shown and no stored window placement applies.
    ''' </summary>
    Public Sub New()
        oGlobal.Settings.RestoreDefaults()
    End Sub

    <Fact>
    Public Sub StartShowsTheMainWindowAndASecondStartRaisesIt()
        ' Set before the start, so the log's font can only have come from the stored settings.
        oGlobal.Settings.SetValue(SettingKey.UserInterFaceFont, "DejaVu Serif")
        Using run As New ProgramRun()
            Assert.Equal("DejaVu Serif", run.Ui(Function() run.Main.txtLog.Font.Name))
            Dim log As String = run.Log
            Assert.Contains("Application start: ", log)
            Assert.Contains("Unlicensed evaluation copy", log)
            Assert.Contains("User specific configuration file: True", log)
            Assert.True(run.Ui(Function() run.Main.Visible))
            Assert.True(run.SplashShown)

            Dim raise As Boolean = False
            ' Added only after the first start, on the App that this run created, so only the
            ' second process's start can set raise, and it does so only if the request asks to
            ' bring the window forward.
            AddHandler run.App.StartupNextInstance, Sub(sender, e) raise = e.BringToForeground
            ' The second process must hand over to the running one and end with exit code 0 within
            ' 30 seconds.
            Dim second As Process = Desktop.Start()
            Assert.True(second.WaitForExit(30000))
            Assert.Equal(0, second.ExitCode)
            ProgramRun.WaitFor(Function() raise)
        End Using
    End Sub

    <Fact>
    Public Sub SlashMStartsMinimizedToTheTray()
        Dim before() As String = Desktop.Windows()
        ' /M in a process of its own: the new window must be iconic and left off the taskbar,
        ' which is how minimized to the tray shows; it is killed because it shows no window that
        ' could be closed.
        Using program As Process = Desktop.Start("/M")
            Try
                Desktop.WaitForWindow(before, Function(state) state.Contains("Iconic") AndAlso state.Contains("_NET_WM_STATE_SKIP_TASKBAR"))
            Finally
                program.Kill()
                program.WaitForExit()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ExitSavesPlacementAndLogVisibilityForTheNextStart()
        Dim bounds As Rectangle
        Using run As New ProgramRun()
            ' The log is hidden after the bounds are set, which shrinks the height, so the saved
            ' height is read back from the window rather than taken as 450.
            run.Ui(Sub() run.Main.SetBounds(100, 120, 600, 450))
            run.Settle()
            run.Ui(Sub() run.Main.cmdDetails.PerformClick())
            run.Settle()
            bounds = run.Ui(Function() run.Main.Bounds)
            run.Ui(Sub() run.Main.mnuAppExit.PerformClick())
        End Using
        ' A new Settings reading the user file sees what the next start will read.
        Dim saved As New Settings(SettingDefaults.Values, True, Settings.ConfigType.User)
        Assert.Equal(String.Format("100,120,600,{0}", bounds.Height), saved.GetString(SettingKey.MainWindowPlacement))
        Assert.False(saved.GetBool(SettingKey.ShowDetails))

        Using run As New ProgramRun()
            ' Only location and width are compared: the height depends on whether the log is
            ' shown.
            Assert.Equal(bounds.Location, run.Ui(Function() run.Main.Location))
            Assert.Equal(bounds.Width, run.Ui(Function() run.Main.Width))
            Assert.False(run.Ui(Function() run.Main.txtLog.Visible))
            Assert.Equal("Show Log", run.Ui(Function() run.Main.cmdDetails.Text))
        End Using
    End Sub

End Class
