''' <summary>
''' Splash screen shown by My.MyApplication while the main form loads.
''' </summary>
Public Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = oGlobal.appName
        lblVersion.Text = String.Format("Version {0}", oGlobal.appVersion)
        lblCopyright.Text = oGlobal.appCopyright
    End Sub

End Class
