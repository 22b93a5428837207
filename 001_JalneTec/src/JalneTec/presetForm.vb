' Lets an operator give each listed user a set of knowledge-base file paths and saves all sets to
' Preselections.txt. Changing the user first stores the shown list into the previous user, then
' loads the new user's list. Each list is kept in the user's preselection, with paths joined by
' Chr(30).
Imports System.IO
Namespace JalneTec
Public Class presetForm
    Dim userStrings() As String
    Dim strings2() As String
    Dim i As Integer
    ''' <summary>
    ''' The user whose list knowledgeList shows. It is Nothing while "--" is selected, and then
    ''' updateInfo does nothing.
    ''' </summary>
    Dim thisUser As user

    Private Sub presetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        endUserCombo.Items.Clear()
        ' Index 0 is the "--" placeholder for no user, so the handlers treat an index below 1 as
        ' no selection.
        endUserCombo.Items.Add("--")
        knowledgeList.Items.Clear()

        For i As Integer = 0 To UserList.Items.Count - 1
            Dim oneUser As user = UserList.Items(i)
            ' One fixed login ID, compared case-insensitively, is left out of the choices.
            If UCase(oneUser.loginID) <> "MIVIREXADMIN" Then
                endUserCombo.Items.Add(oneUser.loginID)
            End If
        Next
        ' This raises SelectedIndexChanged, which at index 0 clears thisUser and the list.
        endUserCombo.SelectedIndex = 0

        ToolTip1.ShowAlways = True
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.SetToolTip(addExtButton, "Add the selected knowledge base as a choice.")
        ToolTip1.SetToolTip(removeExtButton, "Remove the selected knowledge base.")
        ToolTip1.SetToolTip(enterButton, "Save and Exit.")
        ToolTip1.SetToolTip(exitButton, "Exit without save.")
        ToolTip1.SetToolTip(endUserCombo, "List of End Users to select from.")

    End Sub

    Private Sub addExtButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addExtButton.Click
        Dim fname As String
        On Error GoTo 888
        If endUserCombo.SelectedIndex < 1 Then
            MsgBox("Please select a User at the top.")
            Exit Sub
        End If
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.InitialDirectory = Application.StartupPath & "\MivirexFiles"
        OpenFileDialog1.Filter = "(*.gules)|*.grules|All files(*.*)|*.*"
        OpenFileDialog1.ShowDialog()

        fname = OpenFileDialog1.FileName
        If Len(fname) < 1 Then Exit Sub
        ' A path already listed exactly is rejected.
        If knowledgeList.FindStringExact(fname) < 0 Then knowledgeList.Items.Add(fname) Else MsgBox("Already in.") : Exit Sub

        Exit Sub
888:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Sub

    Private Sub removeExtButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeExtButton.Click
        If knowledgeList.SelectedIndex < 0 Then
            MsgBox("No selection detected.")
        Else : knowledgeList.Items.RemoveAt(knowledgeList.SelectedIndex) : End If
    End Sub

    Private Sub updateInfo()
        Dim info As String = ""
        Dim iDx As Integer

        ' thisUser is the user whose list is shown; the combo may already show the next choice.
        If Not thisUser Is Nothing Then
            ' For example, a.grules and b.grules give "a.grules" & Chr(30) & "b.grules". An empty
            ' list gives "", which enterButton then skips.
            For i As Integer = 0 To knowledgeList.Items.Count - 1
                If Len(info) > 0 Then info &= Chr(30)
                info &= knowledgeList.Items(i)
            Next
            If Not thisUser Is Nothing Then
                thisUser.preselection = info
                ' The matching UserList item is found by loginID, the same lookup the combo
                ' handler uses.
                iDx = UserList.FindStringExact(thisUser.loginID)
                UserList.Items(iDx).preselection = info
            End If
        End If
    End Sub

    Private Sub enterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enterButton.Click
        Dim file As StreamWriter
        Dim outStr As String = ""
        Dim i As Integer
        Dim thisUser As user

        On Error GoTo 888
        ' This runs first so edits to the user now shown are included.
        updateInfo()

        ' False overwrites the file, so it holds only users whose lists are non-empty now.
        file = New StreamWriter(Application.StartupPath & "\Preselections.txt", False)
        For i = 0 To UserList.Items.Count - 1
            thisUser = UserList.Items(i)
            If Len(thisUser.preselection) > 0 Then
                If Len(outStr) > 0 Then outStr &= Chr(10)
                ' For example, bob's line is "bob" & Chr(31) & "a.grules" & Chr(30) & "b.grules".
                ' Lines are joined by Chr(10) and the whole text goes through encrypt.
                outStr &= thisUser.loginID & Chr(31) & thisUser.preselection
            End If
        Next
        file.Write(encrypt(outStr))
        file.Close()
        MsgBox("File saved. ...")

        Me.Close()
        Exit Sub
888:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Sub

    Private Sub endUserCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles endUserCombo.SelectedIndexChanged
        Dim info() As String
        Dim idx As Integer

        ' This must come before Clear, or the outgoing user's list would be lost.
        updateInfo()

        knowledgeList.Items.Clear()
        If endUserCombo.SelectedIndex = 0 Then thisUser = Nothing : Exit Sub
        idx = UserList.FindStringExact(endUserCombo.SelectedItem)
        thisUser = UserList.Items.Item(idx)
        info = Split(thisUser.preselection, Chr(30))
        For i As Integer = 0 To UBound(info)
            ' Empty pieces are skipped, since Split of an empty string still yields one element.
            If Len(info(i)) > 0 Then knowledgeList.Items.Add(info(i))
        Next
    End Sub

    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        ' This writes no file, though user objects may already hold changes made when the combo
        ' changed.
        Me.Close()
    End Sub
End Class
End Namespace
