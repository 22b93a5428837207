''' <summary>
''' Checks the login screen against the user roles. LogIn fills in the form and clicks, then pumps
''' events so that messages and any form switch are in place before asserting. Bad passwords are
''' refused first. Then an ordinary user and an administrator log in, and they differ in user type,
''' edit rights and the number of systems offered. A knowledge base named on the command line must
''' be reported if missing and loaded after login.
''' </summary>
Public Class LoginTests
    Friend Shared Sub LogIn(ByVal id As String, ByVal password As String)
        Dim login As JalneTec.loginForm = My.MyProject.Forms.loginForm
        login.loginIDCombo.SelectedItem = id
        login.passwordText.Text = password
        login.loginButton.PerformClick()
        Ui.Pump()
    End Sub

    <Fact>
    Public Sub UserAndAdminLogInAndAWrongPasswordIsRefused()
        Ui.Start()
        Dim loginScreen As JalneTec.loginForm = My.MyProject.Forms.loginForm
        ' The password box starts empty and stays empty after a user ID is chosen.
        Assert.Equal("", loginScreen.passwordText.Text)
        loginScreen.loginIDCombo.SelectedItem = "MivirexAdmin"
        Assert.Equal("", loginScreen.passwordText.Text)
        LogIn("MivirexAdmin", "")
        Assert.Equal("Please enter password", Ui.Messages.Last())
        LogIn("MivirexAdmin", "Mivirex")
        Assert.Equal("Wrong password.", Ui.Messages.Last())
        ' After a refused password the inference form stays hidden.
        Assert.False(My.MyProject.Forms.startInferenceForm.Visible)

        LogIn("Mivirex", "Mivirex")
        Dim inferenceForm As JalneTec.startInferenceForm = My.MyProject.Forms.startInferenceForm
        ' An ordinary user gets type 0, no edit button and 4 systems, against type 1 and 12
        ' systems for the administrator below.
        Assert.Equal(0, JalneTec.Module1.userType)
        Assert.False(inferenceForm.editButton.Enabled)
        Assert.Equal(4, inferenceForm.systemCombo.Items.Count)

        ' The administrator then logs in on the same forms, without a fresh Ui.Start.
        inferenceForm.exitButton.PerformClick()
        Ui.Pump()
        LogIn("MivirexAdmin", "MivirexAdmin")
        inferenceForm = My.MyProject.Forms.startInferenceForm
        Assert.Equal(1, JalneTec.Module1.userType)
        Assert.Equal(12, inferenceForm.systemCombo.Items.Count)
    End Sub

    <Fact>
    Public Sub KnowledgeBaseOnTheCommandLineIsLoadedAfterLogin()
        ' Only the second argument names a file that is absent, and it is reported with a message
        ' ending in "not found.".
        Ui.Start("MivirexFiles\plants.grules", "MivirexFiles\missing.grules")
        Assert.Contains(Ui.Messages, Function(m) m.EndsWith("missing.grules not found."))
        Ui.Start("MivirexFiles\plants.grules")
        LogIn("MivirexAdmin", "MivirexAdmin")
        Assert.True(My.MyProject.Forms.startInferenceForm.editButton.Enabled)
        ' The program keeps the file name without extension, while the engine takes the heading
        ' from the rules themselves.
        Assert.Equal("plants", JalneTec.Module1.headingString)
        Assert.Equal("Plant care", inference.Module1.heading)
        Assert.Contains("advice", inference.Module1.objectivesString)
    End Sub
End Class
