''' <summary>
''' The help file, opened at its topic through the viewer that MONO_HELP_VIEWER names.
''' </summary>
Public Class HelpTests

    <Fact>
    Public Sub LicenseAndPricingOpensThePurchaseTopicOfTheHelpFile()
        Dim chm As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "virtualfontfolder.chm")
        ' A viewer that writes down what it is handed.
        Dim handedOver As String = Path.GetTempFileName()
        Dim viewer As String = Path.GetTempFileName()
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > " & handedOver & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        ' The test host is not the program's executable: the help file is the one built beside it.
        oGlobal.appHelpFile = chm
        Using run As New ProgramRun()
            run.Ui(Sub() run.Main.mnuHelpLicenseInfo.PerformClick())
            ProgramRun.WaitFor(Function() IO.File.ReadAllText(handedOver).Length > 0)
        End Using
        Assert.Equal(chm & "::/purchase.html", IO.File.ReadAllText(handedOver).Trim())
        Assert.Contains("/purchase.html", IO.File.ReadAllText(chm, Text.Encoding.GetEncoding(28591)))
    End Sub

End Class
