''' <summary>
''' Starts the program afresh and checks three things: the login form sits inside the top form, the
''' evaluation question was asked, and exactly two default user IDs are offered.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub TopFormShowsLoginWithTheDefaultUsers()
        Dim top = Ui.Start()
        Dim login As JalneTec.loginForm = My.MyProject.Forms.loginForm
        Assert.Contains(login, top.Controls.Cast(Of Control)())
        Assert.Contains("Evaluation copy with limit of 30 rules. Activate with license? (Y/N) ?", Ui.Messages)
        Assert.Equal(New Object() {"Mivirex", "MivirexAdmin"}, login.loginIDCombo.Items.Cast(Of Object)().ToArray())
    End Sub
End Class
