''' <summary>
''' The licence rule that the key dialog and the start-up check rest on.
''' </summary>
Public Class LicenceTests

    <Fact>
    Public Sub CheckRegistrationRefusesAMadeUpKeyAndAnEmptyName()
        ' The checks run on an instance of their own rather than oGlobal: a key of the right shape
        ' with a real name, the same key with an empty name, and a cut-short key are all refused,
        ' and none of them marks the instance registered.
        Dim g As New cGlobal
        Assert.False(g.CheckRegistration("Jane Doe", "VFFERK-1234-5678-9abc-def0"))
        Assert.False(g.CheckRegistration("", "VFFERK-1234-5678-9abc-def0"))
        Assert.False(g.CheckRegistration("Jane Doe", "VFFERK-1234"))
        Assert.False(g.bIsRegistered)
    End Sub

    <Fact>
    Public Sub EnterLicenseKeyRefusesAWrongKeyAndAnEmptyNameAndStoresNothing()
        ' Restoring the admin defaults first means the empty stored key at the end shows that
        ' nothing was saved by the refused tries.
        oGlobal.AdminSettings.RestoreDefaults()
        Using run As New ProgramRun()
            Dim dialog As frmEnterCode = run.Opens(Of frmEnterCode)(Sub() run.Main.mnuHelpEnterLicenseKey.PerformClick())
            For Each name As String In New String() {"Jane Doe", ""}
                dialog.Invoke(Sub()
                                  dialog.txtUserName.Text = name
                                  dialog.txtLicenseKey.Text = "VFFERK-1234-5678-9abc-def0"
                              End Sub)
                ' BeginInvoke, not Invoke: OK opens a modal message box, and Invoke would wait for
                ' that box to close, so the test could never answer it.
                dialog.BeginInvoke(New Action(AddressOf dialog.cmdOK.PerformClick))
                Assert.Contains("do not match", run.AnswerMessage(DialogResult.OK))
                Assert.True(CBool(dialog.Invoke(Function() dialog.Visible)))
            Next
            dialog.Invoke(Sub() dialog.cmdCancel.PerformClick())
            ProgramRun.WaitFor(Function() dialog.IsDisposed)

            Assert.False(oGlobal.bIsRegistered)
            Assert.Equal("", oGlobal.AdminSettings.GetString(AdminSettingKey.LicenseKey))
            ' Still unregistered, so the main window keeps showing tsReg.
            Assert.True(run.Ui(Function() run.Main.tsReg.Visible))
        End Using
    End Sub

End Class
