''' <summary>
''' Licence key dialog. A name and key pair that cGlobal.CheckRegistration accepts is stored in the
''' admin settings, where cGlobal.New reads it back at the next start.
''' </summary>
Public Class frmEnterCode

    Private Sub frmEnterCode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetFormFont(Me, oGlobal.Settings.GetString(SettingKey.UserInterFaceFont))
        Me.Text = String.Format("{0} - Enter License Key", oGlobal.appName)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sUserName As String = txtUserName.Text.Trim
        Dim sLicenseKey As String = txtLicenseKey.Text.Trim

        If oGlobal.CheckRegistration(sUserName, sLicenseKey) Then
            oGlobal.AdminSettings.SetValue(AdminSettingKey.UserName, sUserName)
            oGlobal.AdminSettings.SetValue(AdminSettingKey.LicenseKey, sLicenseKey)
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            ' The dialog stays open so the entry can be corrected.
            MsgBox("The user name and license key do not match." & vbCrLf & _
                "Please enter both exactly as they appear in your order confirmation.", _
                MsgBoxStyle.Exclamation, oGlobal.appName)
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
