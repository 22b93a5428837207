Namespace JalneTec
''' <summary>
''' Lists the current user's preselected knowledge files and passes the chosen path to
''' startInferenceForm.
''' </summary>
Public Class preselectedFilesForm
    Dim fileName As String = ""

    Private Sub preselectedFilesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error GoTo error1
        ' ChrW(30) matches vbRecordSeparator. Empty segments are skipped, so an empty preselection
        ' yields no items.
        Dim names() As String = Split(currentUser.preselection, ChrW(30))
        knowledgeList.Items.Clear()
        Dim i As Integer
        For i = 0 To UBound(names)
            If Len(names(i)) > 0 Then knowledgeList.Items.Add(New fullFileName(names(i)))
        Next
        'close if no items
        If knowledgeList.Items.Count = 0 Then
            MsgBox("No selection available. You need to ask admin. to add knowledge files for your selection OR Uncheck preselect.")
            Me.Close()
        End If
        Exit Sub
error1:
        MsgBox(Me.Name + ":" + System.Reflection.MethodBase.GetCurrentMethod().Name + "::" + Err.Description)

    End Sub

    Private Sub enterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enterButton.Click
        If knowledgeList.SelectedIndex < 0 Then
            MsgBox("No selection")
        Else
            ' SelectedItem is Object, so fullName is resolved at run time.
            fileName = CStr(knowledgeList.SelectedItem.fullName)
            ' File existence is checked only on Enter, so missing files still appear in the list.
            If Not IO.File.Exists(fileName) Then
                MsgBox("File does not exist. Inform Knowledge Engineer. / Admin to update.")

            Else

                startInferenceForm.setPreSelectFile(CStr(knowledgeList.SelectedItem.fullName))
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits a path at its last backslash. "C:\kb\a.txt" gives fileName "a.txt" and subdirectory
    ''' "C:\kb\". A path with no backslash gives the whole string as fileName and an empty
    ''' subdirectory.
    ''' </summary>
    Public Class fullFileName
        Public subdirectory As String
        Public fileName As String
        Public fullName As String

        Sub New(ByVal _fullFileName As String)

            fileName = Mid(_fullFileName, InStrRev(_fullFileName, "\") + 1)
            subdirectory = Mid(_fullFileName, 1, InStrRev(_fullFileName, "\"))
            fullName = _fullFileName

        End Sub

        Public Overrides Function ToString() As String
            Return fileName
        End Function
    End Class

    Private Sub knowledgeList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles knowledgeList.Click
        If knowledgeList.SelectedIndex < 0 Or knowledgeList.Items.Count = 0 Then Exit Sub
        subDirText.Text = ""
        ' subDirectory binds at run time to the subdirectory field.
        subDirText.Text = knowledgeList.SelectedItem.subDirectory

    End Sub

    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
