''' <summary>
''' Hide Log and Show Log, and Clear Event Log, which asks first.
''' </summary>
Public Class LogTests

    ''' <summary>
    ''' Every test starts from the default settings, so the log is shown and the window has its full
    ''' height when the run begins.
    ''' </summary>
    Public Sub New()
        oGlobal.Settings.RestoreDefaults()
    End Sub

    <Fact>
    Public Sub HideAndShowTheLogAndClearItAfterAsking()
        Using run As New ProgramRun()
            ' tall is the height with the log shown; hiding must shrink the window, and showing
            ' again must bring back exactly that height.
            Dim tall As Integer = run.Ui(Function() run.Main.Height)
            run.Ui(Sub() run.Main.cmdDetails.PerformClick())
            run.Settle()
            Assert.False(run.Ui(Function() run.Main.txtLog.Visible))
            Assert.Equal("Show Log", run.Ui(Function() run.Main.cmdDetails.Text))
            Assert.True(run.Ui(Function() run.Main.Height) < tall)
            run.Ui(Sub() run.Main.cmdDetails.PerformClick())
            run.Settle()
            Assert.True(run.Ui(Function() run.Main.txtLog.Visible))
            Assert.Equal(tall, run.Ui(Function() run.Main.Height))

            ' No comes first, so the log must still hold text when Yes is asked; only Yes empties
            ' it.
            For Each answer As DialogResult In New DialogResult() {DialogResult.No, DialogResult.Yes}
                Assert.NotEqual("", run.Log)
                ' Queued with BeginInvoke because the menu item opens a modal question that this
                ' thread has to answer.
                run.Main.BeginInvoke(New Action(AddressOf run.Main.mnuAppClearEventLog.PerformClick))
                Assert.Equal("Are you sure you want to clear the Event Log?", run.AnswerMessage(answer))
                run.Settle()
            Next
            Assert.Equal("", run.Log)
        End Using
    End Sub

End Class
