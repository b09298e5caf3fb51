Imports System.IO


Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VirtualFontFolder.SetFormFont(Me, oGlobal.Settings.GetString(SettingKey.UserInterFaceFont))

        Me.Text = String.Format("About {0}", oGlobal.appName)
        lblTitle.Text = oGlobal.appName
        ' This runs after SetFormFont, so the title's 12-point bold font is the last font applied
        ' to it.
        lblTitle.Font = New Font(lblTitle.Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Point)
        lblVersion.Text = String.Format("Version {0}", oGlobal.appVersion)
        lblCopyright.Text = oGlobal.appCopyright
        lblAuthor.Text = oGlobal.appCompany

        SetLicenseCosmetics()
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    '==========================================================================
    ' METHODS         : SetLicenseCosmetics
    '--------------------------------------------------------------------------
    ' DESCRIPTION     : Called to set the controls positions and values to
    '                   account for the current registration state
    '                   bIsRegistered
    '==========================================================================
    Private Sub SetLicenseCosmetics()
        If oGlobal.bIsRegistered Then
            cmdLicenceCode.Visible = False
            lblLicensedTo.Text = oGlobal.sUserName
            lblLicensedTo.ForeColor = SystemColors.ControlText
            lnkPurchase.Visible = False
        Else
            lblLicensedTo.Font = New Font(lblLicensedTo.Font, FontStyle.Bold)
            lblLicensedTo.Text = "Unlicensed"
            lblLicensedTo.ForeColor = Color.Red
            lnkPurchase.Visible = True
            ' SetLicenseCosmetics runs again after the code-entry dialog, so this guard stops the
            ' two link ranges being added twice; added to an empty collection they become indexes
            ' 0 and 1, which lnkPurchase_LinkClicked relies on.
            If lnkPurchase.Links.Count = 0 Then
                ' Each range is a start character and a length within the label text: 4 characters
                ' from position 38, then 10 characters from position 62.
                lnkPurchase.Links.Add(38, 4)
                lnkPurchase.Links.Add(62, 10)
            End If
        End If
    End Sub

    Private Sub frmAbout_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim backBoxColor As Color = Color.FromArgb(0, 51, 153)
        Dim RightPoint As Color = Color.FromArgb(99, 117, 214)
        Dim leftPoint As Color = Color.FromArgb(210, 228, 240)
        Dim borderColor As Color = Color.FromArgb(47, 83, 175)
        Dim nReleaseBoxHeight As Integer = 220
        Dim nBorderWidth As Integer = 5

        Dim boxBrush As New SolidBrush(backBoxColor)
        Dim rightBrush As New SolidBrush(RightPoint)

        ' Create linear gradient brush for border.
        Dim g As Graphics = e.Graphics
        ' The upper band fills everything above the 220-pixel lower area and the 5-pixel border;
        ' with a form Height of 400 it is 175 pixels tall.
        Dim rec As New Rectangle(0, 0, Width, Height - (nReleaseBoxHeight + nBorderWidth))
        g.FillRectangle(rightBrush, rec)
        Dim myRect As New Rectangle(0, Height - (nReleaseBoxHeight + nBorderWidth), CInt(Width / 2), 5)
        Dim lgBrush As New Drawing2D.LinearGradientBrush(myRect, borderColor, leftPoint, Drawing2D.LinearGradientMode.Horizontal)
        ' The gradient spans only half the width, so TileFlipX mirrors it across the second half,
        ' giving dark to light to dark from edge to edge.
        lgBrush.WrapMode = Drawing2D.WrapMode.TileFlipX

        ' Draw gradient border.
        g.FillRectangle(lgBrush, New Rectangle(0, Height - (nReleaseBoxHeight + nBorderWidth), Width, 5))
        boxBrush.Dispose()
        rightBrush.Dispose()
        lgBrush.Dispose()

    End Sub

    Private Sub cmdLicenceCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLicenceCode.Click
        ' Show the license entry dialog.
        frmEnterCode.ShowDialog(Me)
        ' After displaying the dialog, refresh the license display.
        SetLicenseCosmetics()
        ' The dialog is disposed once it has returned and the licence display has been refreshed.
        frmEnterCode.Dispose()
    End Sub

    Private Sub link_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles link.LinkClicked
        Dim sURL As String = oGlobal.companyHomePage
        ' Nothing is opened when the home page string is empty.
        If sURL.Length > 0 Then
            System.Diagnostics.Process.Start(sURL)
        End If
    End Sub

    Private Sub lnkPurchase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPurchase.LinkClicked
        Dim sURL As String = ""
        Dim linkIndex As Integer = lnkPurchase.Links.IndexOf(e.Link)
        ' Index 0 shows the purchase page of the help file and index 1 opens the order form; any
        ' other index does nothing.
        Select Case linkIndex
            Case 0 'help file
                Help.ShowHelp(Me, oGlobal.appHelpFile, "purchase.html")
            Case 1 ' order form
                sURL = oGlobal.appOrderForm
                System.Diagnostics.Process.Start(sURL)
        End Select
    End Sub
End Class
