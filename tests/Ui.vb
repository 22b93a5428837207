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
    Private handed As New HashSet(Of Form)

    Public Sub Watch(Optional ByVal reply As DialogResult = DialogResult.No, Optional ByVal dialog As Action(Of Form) = Nothing)
        If watcher IsNot Nothing Then watcher.Dispose()
        DisposeDialogs()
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
            ElseIf OnDialog IsNot Nothing AndAlso handed.Add(f) Then
                Dim dialog = OnDialog
                f.BeginInvoke(Sub() dialog(f))
            End If
        Next
    End Sub

    ''' <summary>Disposes the dialogs handed over so far, so that no finalizer is left to run them.</summary>
    Public Sub DisposeDialogs()
        For Each f As Form In handed
            f.Dispose()
        Next
        handed.Clear()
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

''' <summary>Runs knowledge bases through the engine and its consult view, as the program joins them.</summary>
Module Kb
    Public ReadOnly Example As String = Application.StartupPath & "\MivirexFiles\plants.grules"

    ''' <summary>An engine on a shown form with these rules loaded into consult (evaluation copy).</summary>
    Public Function Load(ByVal rules As String) As inference.engine
        Dim inf As New inference.engine
        Dim host As New Form
        host.Controls.Add(inf)
        host.Show()
        inf.setPcversion(True)
        inf.setRules("ges!learn#06", "test", True, rules, Path.Combine(Application.StartupPath, "test.grules"))
        inf.changeMode(1, 1)
        Ui.Pump()
        Return inf
    End Function

    ''' <summary>Starts a consultation and answers each question asked from answers; returns the conclusions.</summary>
    Public Function Consult(ByVal inf As inference.engine, ByVal answers As Dictionary(Of String, String), Optional ByVal forward As Boolean = False) As String
        Dim c = inf.consultControl
        c.forwardCB.Checked = forward
        c.startButton.PerformClick()
        For round As Integer = 1 To 20
            If Not c.answerButton.Enabled Then Exit For
            Answer(answers)
            c.answerButton.PerformClick()
            Ui.Pump()
        Next
        Return Conclusions(inf)
    End Function

    ''' <summary>The conclusions on show, one a line.</summary>
    Public Function Conclusions(ByVal inf As inference.engine) As String
        Return String.Join(vbLf, inf.consultControl.conclusionPanel.Controls.Cast(Of Control)().Select(Function(x) x.Text))
    End Function

    ''' <summary>Puts the answers into the questions on show.</summary>
    Public Sub Answer(ByVal answers As Dictionary(Of String, String))
        For Each a As inference.Classes.attribute In inference.Module1.attributeTable.Values
            If a.displayObject1s.Count = 0 OrElse Not answers.ContainsKey(a.name) Then Continue For
            Dim ctl As Control = a.displayObject1s(0)
            If ctl.Parent Is Nothing Then Continue For
            If TypeOf ctl Is ListBox Then
                DirectCast(ctl, ListBox).SelectedItem = answers(a.name)
            Else
                ctl.Text = answers(a.name)
            End If
        Next
    End Sub
End Module
