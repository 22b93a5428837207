' Builds the Windows Forms controls that show an attribute's question and answer fields, places
' them on a panel, and writes a text summary of the answers, derived facts and rules used. Each
' create function makes one control without placing it, names it after the attribute plus a suffix
' for its kind, and scales its width by the global currentZoomsize. setDisplayPosition then adds
' each control to a panel using a top/left cursor passed by reference, so successive calls lay out
' rows: a question string moves the cursor down one row, and the other kinds are placed relative
' to it. getCurrentFacts reads the global answers, facts, ruleList and premiseList and returns the
' summary; its facts pass marks which rules the detailed rule section prints.
Option Strict Off
Option Explicit On

Module DisplayModule

    ''' <summary>
    ''' Returns a combo box whose item 0 is the "--" placeholder, followed by the trimmed entries of
    ''' the attribute's value set. The first current value is preselected by a case-insensitive
    ''' match; with no value or no match, "--" stays selected. A locked attribute gets DropDownList
    ''' style, so only listed entries can be chosen.
    ''' </summary>
    Public Function createDiscreteCombo(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.ComboBox
        Dim newControl As New System.Windows.Forms.ComboBox
        newControl.Name = attributex.name & ":ComboBox"
        If attributex.locked Then
            newControl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        End If
        newControl.Items.Add("--")
        Dim valueSet As System.Windows.Forms.ListBox
        valueSet = attributex.valueSet
        Dim selectedValue As Integer
        selectedValue = 0


        Dim idx As Integer
        ' Because "--" sits at index 0, value-set entry idx appears at combo index idx + 1. For
        ' example, a match at value-set index 2 selects combo index 3. If several entries match,
        ' the last one is selected.
        For idx = 0 To valueSet.Items.Count - 1
            newControl.Items.Add(Trim(valueSet.Items.Item(idx)))
            If attributex.values.Count > 0 Then
                If UCase(valueSet.Items.Item(idx)) = UCase(attributex.values.Item(0)) Then
                    selectedValue = idx + 1
                End If
            End If
        Next
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        newControl.SelectedIndex = selectedValue
        createDiscreteCombo = newControl

    End Function
    ''' <summary>
    ''' Returns a multi-select list box with the same "--" placeholder and value-set entries as the
    ''' combo. Every current value that has an exact item match is selected.
    ''' </summary>
    Public Function createDiscreteListBox(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.ListBox
        Dim newControl As New System.Windows.Forms.ListBox
        newControl.Name = attributex.name & ":ListBox"
        newControl.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        newControl.Items.Add("--")
        Dim valueSet As System.Windows.Forms.ListBox = attributex.valueSet
        Dim selectedValue As Integer = 0
        Dim idx As Integer
        Dim itemIdx As Integer

        For idx = 0 To valueSet.Items.Count - 1
            newControl.Items.Add(Trim(valueSet.Items.Item(idx)))
        Next

        ' In MultiSimple mode, setting SelectedIndex adds that item to the selection rather than
        ' replacing it, so each matched value stays selected. FindStringExact ignores case and
        ' returns a negative index when nothing matches, and that value is skipped.
        For idx = 0 To attributex.values.Count - 1
            itemIdx = newControl.FindStringExact(Trim(attributex.values.Item(idx)))
            If itemIdx >= 0 Then
                newControl.SelectedIndex = itemIdx
            End If
        Next idx
        createDiscreteListBox = newControl

    End Function
    Public Function createTextBox(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.TextBox
        Dim newControl As New System.Windows.Forms.TextBox
        newControl.Name = attributex.name & ":TextBox"
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        createTextBox = newControl
    End Function
    ''' <summary>
    ''' Returns a horizontal scroll bar covering the attribute's sllimit..suLimit range. The step
    ''' sizes come from the range width.
    ''' </summary>
    Public Function createScrollbar(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.HScrollBar
        Dim newControl As New System.Windows.Forms.HScrollBar
        newControl.Minimum = attributex.sllimit
        Dim largeChange As Integer
        ' LargeChange is a tenth of the range, and at least 1. With Option Strict Off the division
        ' result is rounded into an Integer, so a range of 5 gives 0.5, which rounds to 0 and is
        ' then raised to 1.
        largeChange = (attributex.suLimit - attributex.sllimit) / 10
        If largeChange < 1 Then
            largeChange = 1
        End If
        ' A scroll bar can only reach Maximum - LargeChange + 1, so LargeChange - 1 is added to
        ' bring the top reachable value to suLimit. For example, the range 0..100 gives
        ' LargeChange 10 and Maximum 109, and the reachable top is 100.
        newControl.Maximum = attributex.suLimit - 1 + largeChange
        newControl.LargeChange = largeChange
        ' SmallChange is a tenth of LargeChange when that is above 1, otherwise 1. For the range
        ' 0..1000, LargeChange is 100 and SmallChange is 10. For 0..100, 10 / 10 = 1 is not above
        ' 1, so SmallChange is 1.
        If largeChange / 10 > 1 Then
            newControl.SmallChange = largeChange / 10
        Else
            newControl.SmallChange = 1
        End If
        newControl.Name = attributex.name & ":HScrollBar"
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        createScrollbar = newControl
    End Function
    Public Function createScrollBarTextBox(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.TextBox
        Dim newControl As New System.Windows.Forms.TextBox
        newControl.Name = attributex.name & ":ScrollBarTextBox"
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        createScrollBarTextBox = newControl
    End Function
    Public Function createChoiceCont(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.ComboBox
        Dim newControl As New System.Windows.Forms.ComboBox
        newControl.Name = attributex.name & ":comboCont"
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        Dim valueSet As System.Windows.Forms.ListBox
        valueSet = attributex.valueSet
        If attributex.locked Then
            newControl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        End If
        Dim selectedValue As Integer
        selectedValue = 0


        Dim idx As Integer
        For idx = 0 To valueSet.Items.Count - 1
            newControl.Items.Add(Trim(valueSet.Items.Item(idx)))
            If attributex.values.Count > 0 Then
                If UCase(valueSet.Items.Item(idx)) = UCase(attributex.values.Item(0)) Then
                    selectedValue = idx + 1
                End If
            End If
        Next
        ' With no match, selectedValue stays 0, so the index becomes -1 and no entry is selected.
        newControl.SelectedIndex = selectedValue - 1
        createChoiceCont = newControl

    End Function
    Public Function createNoteButton(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.Button
        Dim newControl As New System.Windows.Forms.Button

        newControl.Name = attributex.name & ":ElabButton"
        newControl.Text = "Note:         " & attributex.elabText

        newControl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        createNoteButton = newControl
    End Function
    Public Function createRefButton(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.Button
        Dim newControl As New System.Windows.Forms.Button

        newControl.Name = attributex.name & ":RefButton"
        newControl.Text = "Ref:          " & attributex.reference
        newControl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        createRefButton = newControl
    End Function
    Public Function createCNFLabel(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.Label
        Dim newControl As New System.Windows.Forms.Label
        newControl.Text = "CNF"
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        newControl.Name = attributex.name & ":CNFLabel"
        createCNFLabel = newControl
    End Function
    ''' <summary>
    ''' Fills the confidence combo with the numbers 100 down to 10 in steps of 1, which is 91 items,
    ''' and preselects 100 at index 0.
    ''' </summary>
    Public Function createCNFCombo(ByRef attributex As Classes.attribute, ByVal w As Integer, ByVal h As Integer) As System.Windows.Forms.ComboBox
        Dim newControl As New System.Windows.Forms.ComboBox
        newControl.Name = attributex.name & ":CNFCombo"
        Dim m As Integer
        m = 100
        Do
            newControl.Items.Add(m)
            m = m - 1
        Loop While m >= 10
        newControl.SelectedIndex = 0
        newControl.Width = w * currentZoomsize
        newControl.Height = h
        createCNFCombo = newControl
    End Function
    ''' <summary>
    ''' displayObject is late-bound because Option Strict is Off, so any control with the properties
    ''' used here is accepted. The caller's top and left are updated only by cases 0 and 2. Any
    ''' error shows a message box naming this method and ends the call at the step that failed.
    ''' </summary>
    Public Sub setDisplayPosition(ByRef displayPanel As System.Windows.Forms.Panel, ByRef displayObject As Object, ByVal displayObjectType As Integer, ByRef top As Integer, ByRef left As Integer, Optional ByRef attributex As Classes.attribute = Nothing)
        'This sub positions a question/answer on the screen automatically.
        On Error GoTo errorHandler
        Select Case displayObjectType
            Case 0 'Question string
                ' A question is shown as a borderless read-only multiline text box without word
                ' wrap. Its height is set to fit the text.
                displayObject.Top = top
                displayObject.Left = left
                displayObject.multiline = True
                displayObject.readOnly = True
                displayObject.backcolor = System.Drawing.Color.FromArgb(color1)
                displayObject.forecolor = System.Drawing.Color.FromArgb(255, System.Drawing.Color.FromArgb(&H80FF&))
                displayObject.borderStyle = BorderStyle.None
                displayObject.wordwrap = False

                'translate the <nl> into the crlf:
                displayObject.text = Replace(displayObject.text, "<nl>", vbCrLf)
                ' The text's preferred height is scaled by 15/13 and padded by 5 px. For example,
                ' a preferred height of 26 gives 26 / 13 * 15 + 5 = 35. The <nl> replacement above
                ' must come first so that every line is counted.
                displayObject.height = (displayObject.preferredSize.height / 13 * 15) + 5

                ' Word wrap is off, so text wider than the box (less a 45 px margin) gets a
                ' horizontal scroll bar, with 20 px added for the bar to the
                ' height worked out above. Otherwise the bar is removed.
                If displayObject.preferredSize.width > displayObject.width - 45 Then
                    displayObject.scrollbars = ScrollBars.Horizontal
                    displayObject.height = displayObject.height + 20
                Else
                    displayObject.scrollbars = ScrollBars.None
                End If

                displayPanel.Controls.Add(displayObject)
                'Add button for the attribute if there is reference/notes
                left = 360 * currentZoomsize
                If attributex IsNot Nothing Then
                    If attributex.elabButton IsNot Nothing Then
                        attributex.elabButton.Top = top
                        attributex.elabButton.Left = left
                        displayPanel.Controls.Add(attributex.elabButton)
                        left += 50 * currentZoomsize
                    End If
                    If attributex.refButton IsNot Nothing Then
                        attributex.refButton.Top = top
                        attributex.refButton.Left = left
                        displayPanel.Controls.Add(attributex.refButton)
                    End If
                End If

                ' After a question, the cursor drops below it and returns to column 0, so the next
                ' row starts under the question.
                top = top + displayObject.height
                left = 0


            Case 1 'Label of pulldown/list box/read only
                displayObject.Top = top
                displayObject.Left = left + 10 * currentZoomsize

                displayPanel.Controls.Add(displayObject)

            Case 2 'Question answer text entry / slider 
                ' A control whose name contains ":Button" sits just 2 px right of the cursor and
                ' leaves left unchanged. Any other entry control is indented 10 * zoom, and the
                ' cursor moves to its right edge so the next control follows on the same row.
                If InStr(displayObject.name, ":Button") > 0 Then
                    displayObject.Top = top
                    displayObject.Left = left + 2
                    displayPanel.Controls.Add(displayObject)
                Else
                    displayObject.Top = top
                    displayObject.Left = left + 10 * currentZoomsize
                    displayPanel.Controls.Add(displayObject)
                    left = displayObject.left + displayObject.width
                End If
            Case 3 'Question answer date
                displayObject.Top = top
                displayObject.Left = left + 10 * currentZoomsize
                displayPanel.Controls.Add(displayObject)
            Case 4 'Cont answer scroll bar
                displayObject.Top = top
                displayObject.Left = left + 10 * currentZoomsize
                displayPanel.Controls.Add(displayObject)
            ' Cases 5 and later place controls at fixed offsets or fixed columns scaled by zoom,
            ' and they leave top and left unchanged.
            Case 5 'Cont answer
                displayObject.Top = top
                displayObject.Left = left + 240 * currentZoomsize
                displayPanel.Controls.Add(displayObject)
            Case 6 'Explanation facility
                displayObject.Top = top
                displayObject.Left = left + 10 * currentZoomsize
                displayPanel.Controls.Add(displayObject)
            Case 7 'Reference object
                displayObject.Top = top
                displayObject.Left = 360 * currentZoomsize
                displayPanel.Controls.Add(displayObject)
            Case 8 'CNF label
                displayObject.Top = top
                displayObject.Left = 410 * currentZoomsize
                displayPanel.Controls.Add(displayObject)
            Case 9 'dnf label
                displayObject.Top = top
                displayObject.Left = 360 * currentZoomsize
                displayPanel.Controls.Add(displayObject)
            Case 10 'cnf combo box
                displayObject.Top = top
                displayObject.Left = 410 * currentZoomsize
                displayPanel.Controls.Add(displayObject)

        End Select
        Exit Sub
errorHandler:
        MsgBox("ModuleDisplay:" & System.Reflection.MethodInfo.GetCurrentMethod().Name & "::" & Err.Description)


    End Sub
    ''' <summary>
    ''' Returns a summary that explains a conclusion: one line per source of each answered question,
    ''' then each derived fact, then, if detail is set, the text of each rule named in the facts'
    ''' sources. An empty summary returns "" without the legend header.
    ''' </summary>
    Public Function getCurrentFacts(ByVal detail As Boolean) As String
        Dim retStr As String = ""
        Dim retStr2 As String = ""
        Dim idx As Integer
        Dim prevAttribute As String
        Dim idx2 As Integer
        ' Holds one flag per rule: entry n - 1 is set to 1 when rule number n appears in a fact's
        ' source. The second part then prints only the flagged rules, in rule-number order.
        Dim ruleNumberArray(ruleList.Items.Count - 1) As Integer
        Dim sp1() As String
        Dim cnfString As String
        Dim tA As Classes.attribute
        Dim iv As New Stack(Of String)
        Dim ruleText As String
        Dim currentRule As Classes.rule
        Dim operand1 As String
        Dim operand2 As String
        Dim currentPremise As Classes.premise
        Dim idx3 As Integer
        Dim currentConclusion As Classes.classConclusion
        Dim f As Boolean = True
        On Error GoTo errorHandler
        'First, the questions and answers:
        For idx = 0 To answers.Items.Count - 1
            tA = CType(answers.Items.Item(idx), Classes.attribute)
            ' Only answered attributes with a positive display type appear here; derived facts,
            ' which have a negative type, are listed in the next loop. Each attribute's values,
            ' sources and assignedCNFs are read at the same index.
            If tA.answered = 1 And tA.displayObjectType > 0 Then
                prevAttribute = ""
                For idx2 = 0 To tA.values.Count - 1
                    ' Consecutive values from the same source are joined with "; " on one line. A
                    ' change of source starts a new line that repeats the source, name and
                    ' formula.
                    If prevAttribute <> tA.sources(idx2) Then
                        If idx2 > 0 Then
                            retStr = retStr & vbCrLf
                        End If
                        prevAttribute = tA.sources(idx2)
                        If detail Then
                            retStr = retStr & tA.sources(idx2) & " " & tA.name & " " & tA.formula & ": " & Replace(tA.question, vbCrLf, "  ") & " Answer: "
                        Else
                            retStr = retStr & tA.sources(idx2) & " " & tA.name & " " & tA.formula & ": "
                        End If
                    Else
                        retStr = retStr & "; "
                    End If
                    cnfString = ""
                    ' A confidence is shown only when it is below 100, so values held with full
                    ' confidence print bare.
                    If Val(tA.assignedCNFs(idx2)) < 100 Then
                        cnfString = " CNF=" & tA.assignedCNFs(idx2)
                    End If
                    retStr = retStr & " " & tA.values(idx2) & cnfString


                Next
                retStr = retStr & vbCrLf

            End If
        Next

        For idx = 0 To facts.Items.Count - 1
            tA = CType(facts.Items.Item(idx), Classes.attribute)
            If tA.displayObjectType < 0 Then
                prevAttribute = ""
                For idx2 = 0 To tA.values.Count - 1
                    If prevAttribute <> tA.sources(idx2) Then
                        prevAttribute = tA.sources(idx2)
                        If idx2 > 0 Then
                            retStr = retStr & vbCrLf
                        End If
                        ' A rule source is a run of "(R:number:label)" groups. Splitting on ")"
                        ' leaves the text after the last ")" as the final piece, which the loop
                        ' skips. For example, "(R:3:x)" gives the piece "(R:3:x"; splitting that
                        ' on ":" gives "3" as ss(1), which sets flag index 2.
                        If InStr(tA.sources(idx2), "(R:") > 0 Then
                            sp1 = Split(tA.sources(idx2), ")")
                            For idx3 = 0 To UBound(sp1) - 1
                                Dim ss() As String = Split(sp1(idx3), ":")
                                ' A rule number larger than ruleList's count falls outside the
                                ' array and goes to the error handler.
                                ruleNumberArray(Val(ss(1) - 1)) = 1
                            Next
                        End If

                        retStr = retStr & tA.sources(idx2) & " " & tA.name & " " & tA.formula & ": "
                    Else
                        retStr = retStr & "; "
                    End If
                    ' In detail mode, a fact's elaboration text is placed before each of its
                    ' values.
                    If detail And Len(tA.elabText) > 0 Then
                        retStr = retStr & " " & tA.elabText & " : "
                    End If
                    cnfString = ""
                    If Val(tA.assignedCNFs(idx2)) < 100 Then
                        cnfString = " CNF=" & tA.assignedCNFs(idx2)
                    End If
                    retStr = retStr & " " & tA.values(idx2) & cnfString
                Next
                retStr = retStr & vbCrLf
            End If
        Next

        'Next, the rules:
        If detail Then
            For idx = 0 To UBound(ruleNumberArray)
                If ruleNumberArray(idx) = 1 Then
                    ruleText = ""
                    ' The flag f makes the rules header appear only once, before the first printed
                    ' rule.
                    If f = True Then
                        f = False
                        ruleText = vbCrLf & "Rules details: (Precedence here is from left to right. In rule syntax, 'and' has higher precedence)" & vbCrLf

                    End If
                    ' FindStringExact finds the ruleList item whose display text equals the rule
                    ' number, and that index selects the rule object.
                    currentRule = ruleList.Items.Item(Val(ruleList.FindStringExact(idx + 1)))
                    ruleText = ruleText & "Rule: " & currentRule.ruleNumber & ": " & currentRule.ruleLabel
                    iv.Clear()
                    ruleText = ruleText & " if "
                    ' premiseStrings is read as postfix: premise indices push "name relation
                    ' value" text, and "and" or "or" pop two operands. Each operator writes its
                    ' text at once and pushes "" in place of its result. That is why the header
                    ' says precedence runs left to right.
                    For idx2 = 0 To UBound(currentRule.premiseStrings)
                        If currentRule.premiseStrings(idx2) = "and" Then
                            operand1 = iv.Pop
                            operand2 = iv.Pop
                            If operand1 = "" Then
                                ruleText = ruleText & "  and " & operand2
                            Else
                                If operand2 = "" Then
                                    ruleText = ruleText & "  and " & operand1
                                Else
                                    ruleText = ruleText & " " & operand1 & " and " & operand2
                                End If
                            End If
                            iv.Push("")
                        ElseIf currentRule.premiseStrings(idx2) = "or" Then
                            ruleText = ruleText & " " & iv.Pop & " or " & iv.Pop
                            iv.Push("")
                        Else

                            currentPremise = premiseList.Items.Item(Val(currentRule.premiseStrings(idx2)))

                            iv.Push(currentPremise.attributeName & currentPremise.relation & currentPremise.attributeValue)


                        End If

                    Next
                    ruleText = ruleText & " " & iv.Pop & " then "
                    ' Conclusions are joined by " <&> ". Else conclusions follow after " else "
                    ' and use the same format, including a confidence only when it is below 100.
                    For idx2 = 0 To currentRule.conclusionList.Items.Count - 1
                        currentConclusion = currentRule.conclusionList.Items.Item(idx2)
                        If idx2 > 0 Then
                            ruleText = ruleText & " <&> "
                        End If
                        ruleText = ruleText & currentConclusion.conclusionVar & "=" & currentConclusion.conclusionVal
                        If currentConclusion.cnf < 100 Then
                            ruleText = ruleText & " CNF=" & currentConclusion.cnf
                        End If
                    Next
                    For idx2 = 0 To currentRule.elseConclusionList.Items.Count - 1
                        currentConclusion = currentRule.elseConclusionList.Items.Item(idx2)
                        If idx2 > 0 Then
                            ruleText = ruleText & " <&> "
                        Else
                            ruleText = ruleText & " else "
                        End If
                        ruleText = ruleText & currentConclusion.conclusionVar & "=" & currentConclusion.conclusionVal
                        If currentConclusion.cnf < 100 Then
                            ruleText = ruleText & " CNF=" & currentConclusion.cnf
                        End If
                    Next
                    retStr = retStr & ruleText & vbCrLf
                End If

            Next
        End If
        If Len(retStr) = 0 Then
            getCurrentFacts = ""
            Exit Function
        End If
        ' The legend in the header explains the source tags that start each summary line.
        getCurrentFacts = "Conclusion based on: ((A)Answer (D)Defined (F)Formula (R:Number:label)Rule )" & vbCrLf & retStr

        Exit Function
errorHandler:
        MsgBox("ModuleDisplay:" & System.Reflection.MethodInfo.GetCurrentMethod().Name & "::" & Err.Description)
    End Function
End Module
