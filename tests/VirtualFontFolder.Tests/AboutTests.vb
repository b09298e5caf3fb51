''' <summary>
''' The about box, and its way to the licence key dialog.
''' </summary>
Public Class AboutTests

    <Fact>
    Public Sub AboutShowsTheProgramAndUnlicensedInRed()
        Using run As New ProgramRun()
            Dim about As frmAbout = run.Opens(Of frmAbout)(Sub() run.Main.mnuHelpAbout.PerformClick())
            Dim texts() As String = CType(about.Invoke(Function() New String() {about.lblTitle.Text, about.lblVersion.Text, about.lblCopyright.Text, about.lblAuthor.Text, about.lblLicensedTo.Text}), String())
            Assert.Equal(New String() {oGlobal.appName, "Version " & oGlobal.appVersion, oGlobal.appCopyright, oGlobal.appCompany, "Unlicensed"}, texts)
            Assert.Equal(Color.Red, CType(about.Invoke(Function() about.lblLicensedTo.ForeColor), Color))
            Assert.True(CBool(about.Invoke(Function() about.lnkPurchase.Visible AndAlso about.lnkPurchase.Links.Count = 2)))

            ' The key dialog opens modally over the about box, so it is cancelled and waited on
            ' until disposed before the about box's Close button is pressed.
            Dim dialog As frmEnterCode = run.Opens(Of frmEnterCode)(Sub() about.cmdLicenceCode.PerformClick())
            dialog.Invoke(Sub() dialog.cmdCancel.PerformClick())
            ProgramRun.WaitFor(Function() dialog.IsDisposed)
            about.Invoke(Sub() about.cmdClose.PerformClick())
            ProgramRun.WaitFor(Function() about.IsDisposed)
        End Using
    End Sub

End Class
