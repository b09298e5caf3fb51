''' <summary>
''' Jobs 1, 2 and 15: start, start minimized, and exit.
''' </summary>
Public Class StartTests

    Public Sub New()
        oGlobal.Settings.RestoreDefaults()
    End Sub

    <Fact>
    Public Sub StartShowsTheMainWindowAndASecondStartRaisesIt()
        Using run As New ProgramRun()
            Dim log As String = run.Log
            Assert.Contains("Application start: ", log)
            Assert.Contains("Unlicensed evaluation copy", log)
            Assert.Contains("User specific configuration file: True", log)
            Assert.True(run.Ui(Function() run.Main.Visible))
            Assert.True(run.SplashShown)

            Dim raise As Boolean = False
            AddHandler run.App.StartupNextInstance, Sub(sender, e) raise = e.BringToForeground
            Dim second As Process = Start()
            Assert.True(second.WaitForExit(30000))
            Assert.Equal(0, second.ExitCode)
            ProgramRun.WaitFor(Function() raise)
        End Using
    End Sub

    <Fact>
    Public Sub SlashMStartsMinimizedToTheTray()
        ' A process of its own: a window that Mono has recreated in the tray outlives the run.
        Dim before As String = Output("xdotool", "search --name ""Virtual Font Folder""")
        Using program As Process = Start("/M")
            Try
                ProgramRun.WaitFor(Function()
                                       Dim state As String = ""
                                       For Each id As String In Output("xdotool", "search --name ""Virtual Font Folder""").Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                                           If Not before.Contains(id) Then state &= Output("xprop", "-id " & id & " WM_STATE _NET_WM_STATE")
                                       Next
                                       Return state.Contains("Iconic") AndAlso state.Contains("_NET_WM_STATE_SKIP_TASKBAR")
                                   End Function)
            Finally
                program.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>Starts the built program in a process of its own.</summary>
    Friend Shared Function Start(ByVal ParamArray args() As String) As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VirtualFontFolder.exe") & """ " & String.Join(" ", args)) With {.UseShellExecute = False})
    End Function

    Private Shared Function Output(ByVal program As String, ByVal args As String) As String
        Dim info As New ProcessStartInfo(program, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    <Fact>
    Public Sub ExitSavesPlacementAndLogVisibilityForTheNextStart()
        Dim bounds As Rectangle
        Using run As New ProgramRun()
            run.Ui(Sub() run.Main.SetBounds(100, 120, 600, 450))
            run.Settle()
            run.Ui(Sub() run.Main.cmdDetails.PerformClick())
            run.Settle()
            bounds = run.Ui(Function() run.Main.Bounds)
            run.Ui(Sub() run.Main.mnuAppExit.PerformClick())
        End Using
        Dim saved As New Settings(SettingDefaults.Values, True, Settings.ConfigType.User)
        Assert.Equal(String.Format("100,120,600,{0}", bounds.Height), saved.GetString(SettingKey.MainWindowPlacement))
        Assert.False(saved.GetBool(SettingKey.ShowDetails))

        Using run As New ProgramRun()
            Assert.Equal(bounds.Location, run.Ui(Function() run.Main.Location))
            Assert.Equal(bounds.Width, run.Ui(Function() run.Main.Width))
            Assert.False(run.Ui(Function() run.Main.txtLog.Visible))
            Assert.Equal("Show Log", run.Ui(Function() run.Main.cmdDetails.Text))
        End Using
    End Sub

End Class
