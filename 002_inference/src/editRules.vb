''' <summary>
''' A user control for editing a rules text: on load it copies a shared rules string into a text box
''' and applies the shared background color and zoom scaling. Its buttons run case-insensitive find,
''' replace and replace-all over that text; find and replace share a 1-based start position, so each
''' click continues past the last match and wraps to the top. The host calls setFileName before
''' saveFile, which writes the text to that file and returns the name only if the user chooses to
''' reload now. getCompressedRules hands the text, passed through RTFCompress, to a caller.
''' </summary>
Public Class EditRules


    Private hardDisk As Boolean
    Private browser As WebBrowser
    Private textBoxX As TextBox
    Private path As String

    ''' <summary>
    ''' Zoom factor last applied, so changesize scales the controls only when currentZoomsize
    ''' differs; at the initial 1.0, a zoom of 1 causes no resize.
    ''' </summary>
    Private mySize As Single = 1.0!


    ''' <summary>
    ''' A negative value makes saveFile show the "new file" message; set only by setFileName and
    ''' defaulting to 0.
    ''' </summary>
    Private saveMode As Integer = 0
    Private meTop As UserControl

    Public Sub setMeTop(ByRef _meTop As UserControl)
        meTop = _meTop
    End Sub

    Public Sub changesize()
        If mySize = currentZoomsize Then Exit Sub
        mySize = currentZoomsize
        resizeObject.resizeControl(Me, False, meTop)

    End Sub

    Public Sub changeColors()
        Me.BackColor = System.Drawing.Color.FromArgb(color1)

    End Sub

    Public Sub updateBackground()
        changeColors()
        ' The resizer is created once; the control's original sizes are recorded before the first
        ' resize, and the originalSizesloaded flag keeps that from happening twice.
        If resizeObject Is Nothing Then
            resizeObject = New ClassReSizeUC
            If Not originalSizesloaded Then
                resizeObject.recordOriginalSizes(Me)
                originalSizesloaded = True
            End If
        End If

        changesize()


    End Sub



    Private Sub EditRules_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolTip1.ShowAlways = True


        ToolTip1.AutoPopDelay = 10000

        ToolTip1.SetToolTip(findTextButton, "Search for the text on the right.")

        ToolTip1.SetToolTip(replaceButton, "Replace the text found with the text on the right.")

        ToolTip1.SetToolTip(replaceAllButton, "Replace all of the text found with the text on the lower left.")


        ' The editor starts from orulesString; edits stay in the text box and are not written back
        ' to that string here.
        ruleText.Text = orulesString


        updateBackground()
    End Sub

    Public Sub setPath(ByVal _path As String, ByVal _hardDisk As Boolean)

        On Error GoTo 888
        hardDisk = _hardDisk
        path = _path
        Exit Sub
888:
        MsgBox(Me.Name + System.Reflection.MethodBase.GetCurrentMethod().Name + "::" + Err.Description)
    End Sub
    ''' <summary>
    ''' Returns "" with a message when the text is empty; on a runtime error it shows the message
    ''' and, with no Return reached, the result is Nothing.
    ''' </summary>
    Public Function getCompressedRules() As String
        On Error GoTo 888
        If Len(ruleText.Text) = 0 Then
            MsgBox("No rules loaded")
            Return ""
        End If
        Return RTFCompress(ruleText.Text)
        Exit Function
888:
        MsgBox(Me.Name + System.Reflection.MethodBase.GetCurrentMethod().Name + "::" + Err.Description)

    End Function


    Public Sub setFileName(ByVal _fileName As String, Optional ByVal _saveMode As Integer = 0)
        fileName1Text.Text = _fileName
        Dim current_file = New System.IO.FileInfo(_fileName)

        saveMode = _saveMode
        Return
    End Sub


    ''' <summary>
    ''' Returns the file name when the user answers Yes, so the caller can reload it; returns "" for
    ''' No or a missing name, and Nothing after an error.
    ''' </summary>
    Public Function saveFile() As String
        Dim fileName As String = ""
        Dim fileContents As String = ""
        On Error GoTo 888

        If Len(fileName1Text.Text) = 0 Then
            MsgBox("No file Name")
            Return ""
        End If
        fileName = fileName1Text.Text
        fileContents = ruleText.Text

        ' WriteAllText closes the file even when the write fails.
        System.IO.File.WriteAllText(fileName, fileContents)
        Dim y As Integer
        If saveMode < 0 Then
            y = MsgBox("New file Saved. You need to reload to run the new file. Do you want to reload now? Y/N", MsgBoxStyle.YesNo)
        Else
            y = MsgBox("Saved. You need to reload the file for new changes. Do you want to reload now? Y/N", MsgBoxStyle.YesNo)
        End If

        If y = vbYes Then
            Return fileName1Text.Text
        Else
            Return ""
        End If
        Exit Function
888:
        MsgBox(Me.Name + System.Reflection.MethodBase.GetCurrentMethod().Name + "::" + Err.Description)
    End Function
    Private Sub fileName1Text_Click(sender As Object, e As EventArgs) Handles fileName1Text.Click
        MsgBox("File Name: " & ControlChars.CrLf & fileName1Text.Text)

    End Sub

    Private Sub EditRules_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

    End Sub


    ''' <summary>
    ''' 1-based position in ruleText where the next find begins; reset to 1 when the search text
    ''' changes, when replace has no selection, and on wrap-around.
    ''' </summary>
    Dim startSearch As Integer = 1

    Private Sub findTextButton_Click(sender As Object, e As EventArgs) Handles findTextButton.Click
        On Error GoTo 888
        If Len(Trim(findText.Text)) = 0 Then
            MsgBox("No text to be searched entered.")
            Return
        End If
        Dim y As Integer
        If (startSearch < 1) Then startSearch = 1
        ' CompareMethod.Text makes the search ignore case. InStr is 1-based, so a match at the start
        ' returns 1 and the caret index below is y - 1.
        y = InStr(startSearch, ruleText.Text, findText.Text, CompareMethod.Text)
        If y > 0 Then
            ruleText.SelectionStart = y - 1


            ruleText.SelectionLength = Len(findText.Text)

            ruleText.Focus()
            ruleText.ScrollToCaret()
            ' The next search begins just past this match; a match at 5 of length 3 sets it to 8.
            startSearch = y + Len(findText.Text)
        Else
            ' Wrap-around: no match after startSearch, so the search is retried from the top. If a
            ' match exists there, the click is repeated with startSearch at 1, which then finds
            ' it, so the recursion stops after one call.
            y = InStr(1, ruleText.Text, findText.Text, CompareMethod.Text)
            startSearch = 1
            If y > 0 Then
                findTextButton.PerformClick()
            Else

            MsgBox("No (more) match found.")
            End If

        End If


        Exit Sub
888:
        MsgBox(Me.Name + System.Reflection.MethodBase.GetCurrentMethod().Name + "::" + Err.Description)

    End Sub

    Private Sub replaceButton_Click(sender As Object, e As EventArgs) Handles replaceButton.Click
        On Error GoTo 888
        If Len(Trim(findText.Text)) = 0 Then
            MsgBox("No text to be searched entered.")
            Return
        End If
        ' The replacement must contain non-blank text, so this button cannot replace a match with
        ' nothing.
        If Len(Trim(replaceText.Text)) = 0 Then
            MsgBox("No text to replace entered.")
            Return
        End If

        ' With nothing selected there is no match to replace yet, so the first match from the top
        ' is found and selected instead.
        If Len(ruleText.SelectedText) = 0 Then
            startSearch = 1
            findTextButton.PerformClick()
            Return
        End If

        ruleText.Focus()
        ' Paste puts the replacement in place of the selected match; the clipboard is left alone.
        ruleText.Paste(replaceText.Text)
        ' startSearch pointed just past the old match; shifting it by the length difference points
        ' past the inserted text. Replacing "ab" found at 5 with "xyz" moves it from 7 to 8.
        startSearch = startSearch + Len(replaceText.Text) - Len(findText.Text)
        findTextButton.PerformClick()


        Exit Sub
888:
        MsgBox(Me.Name + System.Reflection.MethodBase.GetCurrentMethod().Name + "::" + Err.Description)

    End Sub

    Private Sub findText_TextChanged(sender As Object, e As EventArgs) Handles findText.TextChanged
        ' A new search text restarts the search from the top.
        startSearch = 1
    End Sub

    Private Sub replaceAllButton_Click(sender As Object, e As EventArgs) Handles replaceAllButton.Click
        Dim count As Integer = 0
        On Error GoTo 888
        If Len(Trim(findText.Text)) = 0 Then
            MsgBox("No text to be searched entered.")
            Return
        End If
        If Len(Trim(replaceText.Text)) = 0 Then
            MsgBox("No text to replace entered.")
            Return
        End If

        Dim myStrings() As String
        ' Splitting on the search text yields one more piece than there are matches, so UBound
        ' gives the match count; "a,b,a" split on "a" gives 3 pieces and a count of 2.
        myStrings = Split(ruleText.Text, findText.Text, -1, CompareMethod.Text)

        count = UBound(myStrings, 1)

        ' Start 1, count -1 and CompareMethod.Text replace every match, ignoring case.
        ruleText.Text = Replace(ruleText.Text, findText.Text, replaceText.Text, 1, -1, CompareMethod.Text)

        myStrings = Nothing

        MsgBox("Number of replacements: " & count)

        Exit Sub
888:
        MsgBox(Me.Name + System.Reflection.MethodBase.GetCurrentMethod().Name + "::" + Err.Description)
    End Sub

End Class
