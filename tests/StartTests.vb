Public Class StartTests
    <Fact>
    Public Sub TopFormShowsLoginWithTheDefaultUsers()
        Ui.Watch(DialogResult.No)
        Dim top As JalneTec.topForm = My.MyProject.Forms.topForm
        top.Show()
        Ui.Pump()
        Dim login As JalneTec.loginForm = My.MyProject.Forms.loginForm
        Assert.Contains(login, top.Controls.Cast(Of Control)())
        Assert.Contains("Evaluation copy with limit of 30 rules. Activate with license? (Y/N) ?", Ui.Messages)
        Assert.Equal(New Object() {"Mivirex", "MivirexAdmin"}, login.loginIDCombo.Items.Cast(Of Object)().ToArray())
        top.Close()
    End Sub
End Class
