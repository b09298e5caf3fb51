Option Explicit On 
Option Strict On

''' <summary>
''' Modal options dialog. Nothing is written to settings or the registry until OK is clicked.
''' </summary>
Public Class frmOptions

    ''' <summary>
    ''' Initializes control settings.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set control values.
        RestoreSettings()

        ' Set the font.
        SetFormFont(Me, oGlobal.Settings.GetString(SettingKey.UserInterFaceFont))

        ' Taken after SetFormFont, so the minimum matches the size after the font change.
        MinimumSize = Bounds.Size

    End Sub

    Private Sub frmOptions_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Help.ShowHelp(Me, oGlobal.appHelpFile, "ref_options.html")
    End Sub

    ''' <summary>
    ''' Saves the settings.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdOK.Click

        SaveSettings()
        ' cmdOK has no DialogResult of its own. This closes the dialog, and only if SaveSettings
        ' returned without throwing.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Do nothing. Just close the form.
        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub SaveSettings()

        ' The Run entry is written under LocalMachine whatever chkAllUsers says, so it affects
        ' every user.
        Dim regLocalMachine As Microsoft.Win32.RegistryKey
        ' The delete branch looks up this same name. Renaming it would leave earlier entries in
        ' place.
        Dim regValue As String = "Virtual Font Folder"
        Dim regData As String = Windows.Forms.Application.ExecutablePath
        Dim regNames() As String
        Dim bUserSpecific As Boolean

        ' Are we specific to the current user or all users on the computer.
        bUserSpecific = Not (chkAllUsers.Checked)

        ' Save the setting to the registry.
        oGlobal.AdminSettings.SetValue(AdminSettingKey.UserSpecificSettings, bUserSpecific)

        ' Set the value on the global options object.
        oGlobal.Settings.UserSpecific = bUserSpecific

        ' Save information to the registry
        oGlobal.Settings.SetValue(SettingKey.MinimizeToTray, chkMinimizeToTray.Checked)
        oGlobal.Settings.SetValue(SettingKey.StartMinimized, chkStartMinimized.Checked)
        oGlobal.Settings.SetValue(SettingKey.MonitorOnStartup, chkStartWatch.Checked)
        oGlobal.Settings.SetValue(SettingKey.LoadWithWindows, chkAutoStart.Checked)

        ' Set the Run on startup value. A user who may not write the machine's Run key is told so,
        ' and the other settings are still saved.
        Try
            If chkAutoStart.Checked = True Then
                ' Add value data.
                regLocalMachine = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("software\microsoft\windows\currentversion\run", True)

                ' Set the value.
                regLocalMachine.SetValue(regValue, regData)

                ' Close the key.
                regLocalMachine.Close()
            Else
                ' We need to delete the value.
                ' Open the key.
                regLocalMachine = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("software\microsoft\windows\currentversion\run", True)

                ' Get the names of the values.
                regNames = regLocalMachine.GetValueNames

                ' Check if our value name exists.
                If Array.IndexOf(regNames, regValue) > -1 Then
                    ' The value name exists. Delete it.
                    regLocalMachine.DeleteValue(regValue)
                End If

                ' Clean up.
                regLocalMachine.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, oGlobal.appName)
        End Try

        ' Save the event warning information.
        oGlobal.Settings.SetValue(SettingKey.ManyFontsWarning, chkWarning.Checked)
        ' Stored as the raw text. RestoreSettings reads it back with GetInt.
        oGlobal.Settings.SetValue(SettingKey.ManyFontsCount, txtWarningCount.Text)

    End Sub

    Private Sub RestoreSettings()

        ' Retrieve and set the settings values from the global options object.
        chkMinimizeToTray.Checked = oGlobal.Settings.GetBool(SettingKey.MinimizeToTray)
        chkStartMinimized.Checked = oGlobal.Settings.GetBool(SettingKey.StartMinimized)
        chkStartWatch.Checked = oGlobal.Settings.GetBool(SettingKey.MonitorOnStartup)
        chkAutoStart.Checked = oGlobal.Settings.GetBool(SettingKey.LoadWithWindows)
        chkWarning.Checked = oGlobal.Settings.GetBool(SettingKey.ManyFontsWarning)
        txtWarningCount.Text = CStr(oGlobal.Settings.GetInt(SettingKey.ManyFontsCount))

        ' Enable the warning count text box.
        txtWarningCount.Enabled = chkWarning.Checked
        ' Set here because assigning Checked raises CheckedChanged only when the value changes. An
        ' unchecked setting would otherwise leave the box enabled.
        lblWarningCount.Enabled = chkWarning.Checked

        ' Set the AllUsers check box.
        chkAllUsers.Checked = Not (oGlobal.AdminSettings.GetBool(AdminSettingKey.UserSpecificSettings))


    End Sub

    Private Sub chkWarning_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWarning.CheckedChanged
        ' Enable or disable the textbox based on the state of the checkbox.
        txtWarningCount.Enabled = chkWarning.Checked
        lblWarningCount.Enabled = chkWarning.Checked

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the box or when OK is clicked. Cancelling keeps focus here and stops
    ''' the OK click. Cancel skips this check because its CausesValidation is False.
    ''' </summary>
    Private Sub txtWarningCount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtWarningCount.Validating

        Dim bParse As Boolean
        Dim iItems As Integer
        Dim sError As String = "Please provide a number greater than 0 for the warning count."
        Dim sTest As String

        ' Perform some validation checks.
        sTest = txtWarningCount.Text
        bParse = True
        Try
            iItems = CInt(sTest)
        Catch ex As Exception
            bParse = False
        End Try

        ' A failed parse leaves iItems at 0, so this also rejects empty text. With MaxLength 2,
        ' only 1 to 99 pass.
        If iItems <= 0 Then bParse = False

        If bParse = False Then
            e.Cancel = True
            txtWarningCount.Select(0, txtWarningCount.Text.Length)
            ErrorProvider.SetError(txtWarningCount, sError)
        End If

    End Sub

    Private Sub txtWarningCount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWarningCount.Validated
        ' Clears the message only once a value passes validation.
        ErrorProvider.SetError(txtWarningCount, "")

    End Sub

End Class
