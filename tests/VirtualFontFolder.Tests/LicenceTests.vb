''' <summary>
''' The licence rule that the key dialog and the start-up check rest on.
''' </summary>
Public Class LicenceTests

    <Fact>
    Public Sub CheckRegistrationRefusesAMadeUpKeyAndAnEmptyName()
        Dim g As New cGlobal
        Assert.False(g.CheckRegistration("Jane Doe", "VFFERK-1234-5678-9abc-def0"))
        Assert.False(g.CheckRegistration("", "VFFERK-1234-5678-9abc-def0"))
        Assert.False(g.CheckRegistration("Jane Doe", "VFFERK-1234"))
        Assert.False(g.bIsRegistered)
    End Sub

End Class
