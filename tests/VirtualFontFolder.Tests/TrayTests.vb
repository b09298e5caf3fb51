''' <summary>
''' Minimizing to the tray, and the tray icon's double-click and menu.
''' </summary>
Public Class TrayTests
    Inherits WatchedFolder

    ''' <summary>
    ''' The tray menu's watch item switches watching on and off and its label follows; Open hides
    ''' the icon and restores the window; Exit ends the program.
    ''' </summary>
    <Fact>
    Public Sub TrayMenuTogglesTheWatchOpensAndExits()
        Using run As New ProgramRun()
            Dim item As ToolStripMenuItem = run.Main.mnuTrayWatchRemoteFolder
            run.Ui(Sub() item.PerformClick())
            run.WaitForLog("Watching started: ")
            Assert.Equal("Stop Watching Folder", run.Ui(Function() item.Text))
            run.Ui(Sub() item.PerformClick())
            run.WaitForLog("Watching stopped: ")
            Assert.Equal("Start Watching Folder", run.Ui(Function() item.Text))

            run.Ui(Sub()
                       ' The icon is made visible by hand first, so that Open's hiding it can be
                       ' seen.
                       run.Main.TrayIcon.Visible = True
                       run.Main.mnuTrayOpen.PerformClick()
                   End Sub)
            Assert.False(run.Ui(Function() run.Main.TrayIcon.Visible))
            Assert.Equal(FormWindowState.Normal, run.Ui(Function() run.Main.WindowState))

            run.Ui(Sub() run.Main.mnuTrayExit.PerformClick())
            ' Ended is set only when App.Run returns, so Exit must end the message loop on its own
            ' within 20 seconds.
            Assert.True(run.Ended.Wait(20000))
        End Using
    End Sub

    <Fact>
    Public Sub MinimizingGoesToTheTrayAndTheIconsDoubleClickRestores()
        Dim before() As String = Desktop.Windows()
        Using program As Process = Desktop.Start()
            Try
                Dim main As String = Desktop.WaitForWindow(before, Function(state) state.Contains("Normal"))
                ' Minimized by the window manager, as a user would do it; the window must then be
                ' iconic and off the taskbar.
                Desktop.Output("xdotool", "windowminimize " & main)
                Desktop.WaitForWindow(before, Function(state) state.Contains("Iconic") AndAlso state.Contains("_NET_WM_STATE_SKIP_TASKBAR"))

                Dim tray As String = Desktop.Output("xwininfo", "-name SystemTray")
                ' The double-click lands 12 pixels right of and below the SystemTray window's
                ' upper-left corner, read from xwininfo's output.
                Dim x As Integer = CInt(Text.RegularExpressions.Regex.Match(tray, "Absolute upper-left X: +(\d+)").Groups(1).Value) + 12
                Dim y As Integer = CInt(Text.RegularExpressions.Regex.Match(tray, "Absolute upper-left Y: +(\d+)").Groups(1).Value) + 12
                Desktop.Output("xdotool", String.Format("mousemove {0} {1} click --repeat 2 --delay 80 1", x, y))
                ' Restored means a normal state that no longer skips the taskbar.
                Desktop.WaitForWindow(before, Function(state) state.Contains("Normal") AndAlso Not state.Contains("SKIP_TASKBAR"))
            Finally
                program.Kill()
                program.WaitForExit()
            End Try
        End Using
    End Sub

End Class
