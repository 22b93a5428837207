Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the program's message boxes and dialogs while a test runs: each message's text is kept
''' in Messages and the box is answered with Answer; any other modal form is handed to OnDialog.
''' </summary>
Module Ui
    Public Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.No
    Public OnDialog As Action(Of Form)
    Private WithEvents watcher As Timer

    Public Sub Watch(Optional ByVal reply As DialogResult = DialogResult.No, Optional ByVal dialog As Action(Of Form) = Nothing)
        If watcher IsNot Nothing Then watcher.Dispose()
        Messages.Clear()
        Answer = reply
        OnDialog = dialog
        watcher = New Timer With {.Interval = 30}
        watcher.Start()
    End Sub

    Private Sub watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles watcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = Answer
            ElseIf OnDialog IsNot Nothing Then
                OnDialog(f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Starts the program as My.MyApplication does, with these command-line arguments, on fresh
    ''' default forms, and answers No to the evaluation question.
    ''' </summary>
    Public Function Start(ByVal ParamArray args() As String) As JalneTec.topForm
        GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(My.MyProject.Application, New System.Collections.ObjectModel.ReadOnlyCollection(Of String)(args))
        My.MyProject.Forms.topForm = Nothing
        My.MyProject.Forms.loginForm = Nothing
        My.MyProject.Forms.startInferenceForm = Nothing
        Watch(DialogResult.No)
        Dim top As JalneTec.topForm = My.MyProject.Forms.topForm
        top.Show()
        Pump()
        Return top
    End Function

    ''' <summary>Lets the form's events run.</summary>
    Public Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub
End Module
