Imports Microsoft.Win32

''' <summary>
''' Application > Options... shows the saved settings, OK saves them, Cancel does not, and a
''' bad warning count keeps the dialog open.
''' </summary>
Public Class OptionsTests

    ''' <summary>
    ''' Defaults for every test: minimize to tray and the warning are on, start with Windows is off,
    ''' and the warning count is 10.
    ''' </summary>
    Public Sub New()
        oGlobal.Settings.RestoreDefaults()
    End Sub

    ''' <summary>
    ''' The program's value under the machine-wide Run key, which OK writes or removes according to
    ''' start with Windows; Nothing when it is absent.
    ''' </summary>
    Private Shared Function RunKeyValue() As Object
        Return Registry.LocalMachine.OpenSubKey("software\microsoft\windows\currentversion\run").GetValue("Virtual Font Folder")
    End Function

    Private Shared Function OpenOptions(ByVal run As ProgramRun) As frmOptions
        Return run.Opens(Of frmOptions)(Sub() run.Main.mnuAppOptions.PerformClick())
    End Function

    ''' <summary>
    ''' Three rounds in one run: OK with every box changed, Cancel after clearing two boxes, then OK
    ''' with only start with Windows cleared.
    ''' </summary>
    <Fact>
    Public Sub OkSavesEachSettingAndTheRunValueCancelSavesNothing()
        ' Saved before the run starts, so "7" in the text box shows that the dialog loads the
        ' stored count rather than the default.
        oGlobal.Settings.SetValue(SettingKey.ManyFontsCount, "7")
        Using run As New ProgramRun()
            Dim options As frmOptions = OpenOptions(run)
            Assert.Equal("7", CStr(options.Invoke(Function() options.txtWarningCount.Text)))
            Assert.True(CBool(options.Invoke(Function() options.chkMinimizeToTray.Checked AndAlso options.chkWarning.Checked AndAlso Not options.chkAutoStart.Checked)))
            options.Invoke(Sub()
                               options.chkAutoStart.Checked = True
                               options.chkStartWatch.Checked = True
                               options.chkStartMinimized.Checked = True
                               options.chkMinimizeToTray.Checked = False
                               options.chkWarning.Checked = False
                               options.txtWarningCount.Text = "12"
                           End Sub)
            ' A real mouse click through xdotool, as a user would make it; Click first waits until
            ' the dialog stops moving.
            ProgramRun.Click(options.cmdOK)
            ProgramRun.WaitFor(Function() options.IsDisposed)
            With oGlobal.Settings
                Assert.True(.GetBool(SettingKey.LoadWithWindows) AndAlso .GetBool(SettingKey.MonitorOnStartup) AndAlso .GetBool(SettingKey.StartMinimized))
                Assert.False(.GetBool(SettingKey.MinimizeToTray) OrElse .GetBool(SettingKey.ManyFontsWarning))
                Assert.Equal(12, .GetInt(SettingKey.ManyFontsCount))
            End With
            ' The Run value is this process's executable path, which here is the test host.
            Assert.Equal(Application.ExecutablePath, RunKeyValue())

            options = OpenOptions(run)
            options.Invoke(Sub()
                               options.chkAutoStart.Checked = False
                               options.chkStartWatch.Checked = False
                           End Sub)
            ' Cancel discards both cleared boxes, so MonitorOnStartup is still True from the first
            ' round.
            ProgramRun.Click(options.cmdCancel)
            ProgramRun.WaitFor(Function() options.IsDisposed)
            Assert.True(oGlobal.Settings.GetBool(SettingKey.MonitorOnStartup))

            options = OpenOptions(run)
            options.Invoke(Sub() options.chkAutoStart.Checked = False)
            ProgramRun.Click(options.cmdOK)
            ProgramRun.WaitFor(Function() options.IsDisposed)
            ' Clearing start with Windows and pressing OK removes the Run value again.
            Assert.Null(RunKeyValue())
        End Using
    End Sub

    <Fact>
    Public Sub AWarningCountOutsideOneToNinetyNineKeepsTheDialogOpen()
        Using run As New ProgramRun()
            Dim options As frmOptions = OpenOptions(run)
            options.Invoke(Sub()
                               ' The count box takes focus before it gets 0, so the click on OK
                               ' moves focus away from it, as a user's click would.
                               options.txtWarningCount.Focus()
                               options.txtWarningCount.Text = "0"
                           End Sub)
            ProgramRun.Click(options.cmdOK)
            ' The ErrorProvider text appears only once the click has been handled, so it is polled
            ' rather than read once.
            ProgramRun.WaitFor(Function() CStr(options.Invoke(Function() options.ErrorProvider.GetError(options.txtWarningCount))).Length > 0)
            Assert.Equal("Please provide a number greater than 0 for the warning count.", CStr(options.Invoke(Function() options.ErrorProvider.GetError(options.txtWarningCount))))
            Assert.True(CBool(options.Invoke(Function() options.Visible)))
            ' Still the default of 10: the refused OK saved nothing.
            Assert.Equal(10, oGlobal.Settings.GetInt(SettingKey.ManyFontsCount))
            ProgramRun.Click(options.cmdCancel)
            ProgramRun.WaitFor(Function() options.IsDisposed)
        End Using
    End Sub

    ''' <summary>
    ''' Checking all users must clear UserSpecificSettings and write the settings file under
    ''' CommonApplicationData.
    ''' </summary>
    <Fact>
    Public Sub AllUsersMovesTheSettingsFileToTheAllUsersFolder()
        Using run As New ProgramRun()
            Dim options As frmOptions = OpenOptions(run)
            options.Invoke(Sub() options.chkAllUsers.Checked = True)
            ProgramRun.Click(options.cmdOK)
            ProgramRun.WaitFor(Function() options.IsDisposed)
            Try
                Assert.False(oGlobal.AdminSettings.GetBool(AdminSettingKey.UserSpecificSettings))
                Dim allUsers As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                Assert.StartsWith(allUsers, oGlobal.Settings.FilePath)
                Assert.True(IO.File.Exists(oGlobal.Settings.FilePath))
            Finally
                oGlobal.AdminSettings.SetValue(AdminSettingKey.UserSpecificSettings, True)
                oGlobal.Settings.UserSpecific = True
            End Try
        End Using
    End Sub

End Class
