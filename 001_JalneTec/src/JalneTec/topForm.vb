Namespace JalneTec
''' <summary>
''' The main form. At start it shows the login form; after a good login it shows
''' startInferenceForm, and that form's Exit brings the login form back.
''' </summary>
Public Class topForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Name = "topForm"
        Me.Text = "JalneTec"
        Me.Width = 800
        Me.Height = 600
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Grows where the runtime's font scaling makes a child larger than 800 x 600.
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowOnly
    End Sub

    Private Sub topForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        showLoginForm()
    End Sub

    Public Sub showLoginForm()
        showChild(loginForm)
    End Sub

    Public Sub showInferenceForm()
        showChild(startInferenceForm)
        If Len(sKnowledgeFile) > 0 Then startInferenceForm.startSpecific()
    End Sub

    Private Sub showChild(ByVal child As Form)
        child.TopLevel = False
        child.StartPosition = FormStartPosition.Manual
        child.Location = New Point(0, 0)
        Controls.Add(child)
        child.Show()
        child.BringToFront()
    End Sub
End Class
End Namespace
