' Lets the user view, add, edit, remove and sort file-extension entries, then save them to an
' encrypted system file. fileTypeList holds the fileTypeClass records, while extensionList shows
' one padded "extension|type|category" string per record, rebuilt by updateDisplay after each add
' or edit. Edit and remove split the selected display string and look up the matching record by
' its extension. Entries shown as Sys are refused. Saving serialises fileTypeList into the shared
' systemInfo array, joins and encrypts it, and overwrites the file in the startup folder.
Option Explicit On
Imports System.IO

Namespace JalneTec
Public Class changeFileTypeForm
    Private Sub changeFileTypeForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        updateDisplay()

        ToolTip1.ShowAlways = True
        ' Tooltips stay visible for 10000 ms, that is ten seconds.
        ToolTip1.AutoPopDelay = 10000

        ToolTip1.SetToolTip(editButton, "Edit selected file extension.")
        ToolTip1.SetToolTip(addExtButton, "Add new file extension.")
        ToolTip1.SetToolTip(enterEditedButton, "Enter edited file extension.")
        ToolTip1.SetToolTip(removeExtButton, "Remove selected file extension.")
        ToolTip1.SetToolTip(exitButton, "Exit without save.")
        ToolTip1.SetToolTip(enterButton, "Save and exit.")
        ToolTip1.SetToolTip(sortButton, "Sort the file extensions in aphabetical order.")
    End Sub
    Private Sub updateDisplay()
        ' fileType index 0 is unused, so type codes 1 to 3 map to Text, Image and Web, and cat 0
        ' is Sys and 1 is User. The combo boxes use the same 1 to 3 indices, with 0 meaning no
        ' choice.
        Dim fileType(3), cat(1), tempExt As String
        tempExt = ""

        extensionList.Items.Clear()

        fileType(1) = "Text"
        fileType(2) = "Image"
        fileType(3) = "Web"
        cat(0) = "Sys"
        cat(1) = "User"

        For i As Integer = 0 To fileTypeList.Items.Count - 1
            With CType(fileTypeList.Items(i), fileTypeClass)
                ' Pads the extension to 15 characters so the columns line up. For example, "txt"
                ' gets 12 spaces, giving "txt            |Text|User", and longer extensions get
                ' one space. Trim removes the padding when the string is read back.
                If Len(.extension) < 15 Then
                    tempExt = StrDup(15 - Len(.extension), " ")
                Else
                    tempExt = " "
                End If

                extensionList.Items.Add(.extension & tempExt & "|" & fileType(.fileType) & "|" & cat(.cat))
            End With
        Next
    End Sub

    Private Sub editButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editButton.Click
        Dim item() As String

        If extensionList.SelectedIndex < 0 Then
            MsgBox("No extension selected.")
            Exit Sub
        End If

        ' System rows end in "|Sys", so this substring test keeps them read-only.
        If InStr(CType(extensionList.SelectedItem, String), "|Sys") > 0 Then
            MsgBox("System entry cannot be edited.")
            Exit Sub
        End If

        ' Decode combined string
        item = Split(CType(extensionList.SelectedItem, String), "|")

        ' Put info into controls
        editedExt.Text = Trim(item(0))
        ' Maps the type name back to the combo index. Anything other than Image or Web becomes
        ' Text (1).
        If UCase(item(1)) = "IMAGE" Then
            editExtCombo.SelectedIndex = 2
        ElseIf UCase(item(1)) = "WEB" Then
            editExtCombo.SelectedIndex = 3
        Else
            editExtCombo.SelectedIndex = 1
        End If
    End Sub

    Private Sub enterButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles enterButton.Click
        Dim fileTypeRec As fileTypeClass
        Dim sysString As String

        On Error GoTo 888

        ' Rebuilds element 5 as "FileTypes" followed by one record per entry, each prefixed by
        ' Chr(30) and written as extension|cat|fileType, for example "FileTypes" & Chr(30) &
        ' "txt|1|1". Records follow fileTypeList order, not the display order.
        systemInfo(5) = "FileTypes"
        For i As Integer = 0 To fileTypeList.Items.Count - 1
            fileTypeRec = CType(fileTypeList.Items(i), fileTypeClass)
            systemInfo(5) = systemInfo(5) & Chr(30) & fileTypeRec.extension & "|" & CStr(fileTypeRec.cat) & "|" & CStr(fileTypeRec.fileType)
        Next
        fileTypeString = systemInfo(5)

        ' Create combined string
        sysString = systemInfo(0)
        ' Joins every systemInfo element in index order, separated by Chr(10), into the one string
        ' that gets encrypted.
        For i As Integer = 1 To UBound(systemInfo)
            sysString &= Chr(10) & systemInfo(i)
        Next

        ' Encrypt combined string
        Dim encryptedString As String = encrypt(sysString)

        ' False opens the file for overwrite, so the previous contents are replaced rather than
        ' appended to.
        Dim fileExt As New System.IO.StreamWriter(Application.StartupPath & "\MivirexSystem.txt", False)
        fileExt.Write(encryptedString)

        fileExt.Close()

        MsgBox("File extensions saved for next login.")

        Me.Close()
        Exit Sub

888:
        ' Any error during the save lands here, reports the form, method and message, and leaves
        ' the form open.
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Sub

    Private Sub addExtButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addExtButton.Click
        If addExtCombo.SelectedIndex < 1 Then
            MsgBox("No file type selected.")
            Exit Sub
        End If

        newExt.Text = Trim(newExt.Text)
        If Len(newExt.Text) = 0 Then
            MsgBox("No file extension entered.")
            Exit Sub
        End If

        ' FindStringExact compares the whole text fileTypeList shows for each record, ignoring
        ' case, so "TXT" counts as a duplicate of "txt".
        If fileTypeList.FindStringExact(newExt.Text) < 0 Then
            fileTypeList.Items.Add(New fileTypeClass(newExt.Text, 1, addExtCombo.SelectedIndex))
        Else
            MsgBox("File extension already added.")
            Exit Sub
        End If

        updateDisplay()

        newExt.Text = ""
        ' Resets the inputs; index 0 is the no-choice position rejected above.
        addExtCombo.SelectedIndex = 0
    End Sub

    Private Sub removeExtButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles removeExtButton.Click
        Dim item() As String, index As Integer

        If extensionList.SelectedIndex < 0 Then
            MsgBox("No extension selected.")
            Exit Sub
        End If

        If InStr(CType(extensionList.SelectedItem, String), "|Sys") > 0 Then
            MsgBox("System entry cannot be removed.")
            Exit Sub
        End If

        item = Split(CType(extensionList.SelectedItem, String), "|")

        ' Remove from internal list
        index = fileTypeList.FindStringExact(Trim(item(0)))
        ' A display row with no matching record is still removed from the display below.
        If index >= 0 Then
            fileTypeList.Items.RemoveAt(index)
        End If

        ' Remove from display
        extensionList.Items.Remove(extensionList.SelectedItem)
    End Sub

    Private Sub sortButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sortButton.Click
        ' Sorts only the display strings by plain comparison. Each row starts with the padded
        ' extension, so rows order by extension, and "ab" sorts before "abc" because the padding
        ' space is lower than any letter. fileTypeList is untouched, so the next updateDisplay and
        ' the save use its unsorted order.
        Dim swapRaw As String = ""

        ' Do a selection sort

        '' From first item to second-last item
        For i As Integer = 0 To extensionList.Items.Count - 2

            '' From item next to current item (i) to last item
            For j As Integer = i + 1 To extensionList.Items.Count - 1

                '' Is current item beyond next item
                If extensionList.Items.Item(i) > extensionList.Items.Item(j) Then

                    '' Swap the items
                    swapRaw = CType(extensionList.Items.Item(i), String)        ' save current item 
                    extensionList.Items.Item(i) = extensionList.Items.Item(j)   ' move next item into current item
                    extensionList.Items.Item(j) = swapRaw                       ' save current item into next item
                End If
            Next
        Next
    End Sub

    Private Sub enterEditedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enterEditedButton.Click
        Dim item() As String, index As Integer, duplicateIndex As Integer, modExt As fileTypeClass, tempString As String
        tempString = ""

        On Error GoTo 888

        If extensionList.SelectedIndex < 0 Then
            MsgBox("No extension selected.")
            Exit Sub
        End If

        If editExtCombo.SelectedIndex = 0 Then
            MsgBox("No file type selected.")
            Exit Sub
        End If

        If Len(editedExt.Text) = 0 Then
            MsgBox("No file extension added.")
            Exit Sub
        End If

        If InStr(CType(extensionList.SelectedItem, String), "|Sys") > 0 Then
            MsgBox("System entry cannot be edited.")
            Exit Sub
        End If

        ' Get existing object
        item = Split(CType(extensionList.SelectedItem, String), "|")
        ' If the extension is not found, index is -1, and reading Items(-1) raises an error that
        ' the handler below reports.
        index = fileTypeList.FindStringExact(Trim(item(0)))
        modExt = CType(fileTypeList.Items(index), fileTypeClass)

        editedExt.Text = Trim(editedExt.Text)
        ' Update existing object
        ' Extension; the entry itself may keep its extension.
        duplicateIndex = fileTypeList.FindStringExact(editedExt.Text)
        ' The new extension is accepted if no record has it, or only the edited entry does, so an
        ' entry can keep its name or change only its case.
        If duplicateIndex < 0 Or duplicateIndex = index Then
            modExt.extension = editedExt.Text
        Else
            MsgBox("File extension already added.")
            Exit Sub
        End If

        ' File type
        modExt.fileType = editExtCombo.SelectedIndex

        ' Update internal list
        fileTypeList.Items(index) = modExt

        ' Rebuilding the display shows the changed record and clears the selection in
        ' extensionList.
        updateDisplay()

        editedExt.Text = ""
        editExtCombo.SelectedIndex = 0
        Exit Sub

888:
        ' Errors such as a missing record show the form, method and message, leaving the inputs as
        ' they were.
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Sub

    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        ' Closes without writing the file, so nothing changed here is saved for the next login.
        Me.Close()
    End Sub
End Class
End Namespace
