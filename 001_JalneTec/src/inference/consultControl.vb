Option Explicit On
Imports System.IO

Imports System.Windows.Forms
Imports System.Collections.Generic
Namespace Global.inference
Public Class consultControl
    ''' <summary>
    ''' Attributes currently on screen in any panel. Earlier rounds' questions stay here until
    ''' resetData empties the list. Lookups use FindStringExact, which compares the items' display
    ''' text without regard to case.
    ''' </summary>
    Dim displayedQuestions As New ListBox
    ''' <summary>
    ''' Created on first use by showElabText and reused afterwards for every note shown in
    ''' explainPanel.
    ''' </summary>
    Dim elabTextBox As TextBox
    ''' <summary>
    ''' Zoom factor last applied. Because it starts at 1, changesize does nothing until
    ''' currentZoomsize moves away from 1; displayQuestions and reDisplayQuestions also record the
    ''' zoom here.
    ''' </summary>
    Dim mysize As Single = 1
    ''' <summary>
    ''' Control handed in through setMeTop and passed to resizeControl; changesize needs it set
    ''' first.
    ''' </summary>
    Dim meTop As System.Windows.Forms.UserControl
    ''' <summary>
    ''' Base widths and heights for question-row controls, filled in consultControl_Load. Index 6 is
    ''' never assigned and stays zero. Widths are multiplied by currentZoomsize where they are used,
    ''' while most heights are used unscaled.
    ''' </summary>
    Dim ws(11) As Integer, hs(11) As Integer
    ''' <summary>
    ''' One string per rule and per formula, indexed by number minus 1, that collects the call
    ''' references under which that rule or formula was entered, such as ',R3,' or ',F2,'. Meeting
    ''' the same reference again signals a loop. getDisplayQuestionsBC re-dimensions both arrays,
    ''' which empties them, before each objective rule is explored.
    ''' </summary>
    Private ruleLoopIndices() As String, formulaLoopIndices() As String
    ''' <summary>
    ''' Empties the conclusion area but keeps conclusionText. Disposing a child removes it from
    ''' conclusionPanel.Controls, so i stays on the same index while the other children are disposed
    ''' and only steps past conclusionText; the loop ends when that one control is left. Resetting
    ''' conclusionPanelTop makes the next createConclusion row start at the top.
    ''' </summary>
    Public Sub clearDisplay2()
        Dim i As Integer
        conclusionText.Text = ""
        Do While conclusionPanel.Controls.Count > 1
            If conclusionPanel.Controls(i).Name <> "conclusionText" Then
                conclusionPanel.Controls(i).Dispose()
            Else
                i += 1
            End If

        Loop
        conclusionPanelTop = 0
        conclusionText.Visible = False

    End Sub

    ''' <summary>
    ''' Runs when the control loads. It applies the panel colours, fills numRulesCombo with 1 to 10,
    ''' selects the first completeness option, sets the tooltips and fills the base sizes in ws and
    ''' hs. Any error is shown in a message box and the handler then ends.
    ''' </summary>
    Private Sub consultControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        On Error GoTo ERR_
        changeColors()
        For i = 1 To 10
            numRulesCombo.Items.Add(i)
        Next
        ' Index 0 holds 1, so a fresh control consults one rule per batch in backward mode and
        ' three attributes per batch in forward mode.
        numRulesCombo.SelectedIndex = 0
        HeadingText.Text = heading

        ' Index 0 is the Quick option and index 1 is Complete, as the tooltip text and the
        ' SelectedIndex checks elsewhere assume.
        CompleteCombo.SelectedIndex = 0

        ToolTip1.ShowAlways = True
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.SetToolTip(objectiveCombo, "Objective(s) for consultation.")
        ToolTip1.SetToolTip(numRulesCombo, "Number of rules to be consulted at a time. The large the number, more questions will be asked and faster the consultation.")
        ToolTip1.SetToolTip(forwardCB, "Default is backward consultation. Selecting this option changes to forward consultation.")
        ToolTip1.SetToolTip(answerButton, "Submit answers.")
        ToolTip1.SetToolTip(startButton, "Start or Restart the consultation.")
        ToolTip1.SetToolTip(expandButton, "Open file on left Or Expand/Elaborate the following.")
        ToolTip1.SetToolTip(expandCButton, "Expand View on Conclusion.")
        ToolTip1.SetToolTip(helpButton, "Help/Instructions.")
        ToolTip1.SetToolTip(CompleteCombo, "Quick Option stops when all objectives are concluded based on " & _
                            "existing facts. Complete Option does a thorough search.")
        ToolTip1.SetToolTip(fileNameTextCombo, "File Name:")

        ' Each index matches the code argument used with the create and setDisplayPosition calls
        ' in displayQuestions: 0 question label, 1 combo, 2 list, 3 text box, 4 scroll bar, 5
        ' scroll-bar text box, 7 note button, 8 reference button, 9 CNF label, 10 CNF combo, 11
        ' list expand button.
        ws(0) = 340 : hs(0) = 20
        ws(1) = 270 : hs(1) = 40
        ws(2) = 270 : hs(2) = 40
        ws(3) = 270 : hs(3) = 25
        ws(4) = 220 : hs(4) = 20
        ws(5) = 40 : hs(5) = 25
        ws(7) = 50 : hs(7) = 20
        ws(8) = 50 : hs(8) = 20
        ws(9) = 40 : hs(9) = 25
        ws(10) = 50 : hs(10) = 25
        ws(11) = 25 : hs(11) = 25
        Return
ERR_:   MsgBox(Name & ":" & System.Reflection.MethodBase.GetCurrentMethod.Name & "::" & Err.Description)

    End Sub

    ''' <summary>
    ''' Loads a rule text into the shared structures and rebuilds the objective list. It returns
    ''' True on success and False when readRules rejects the text; it also returns the default False
    ''' after an error message. The order matters: clearData empties attributeTable, ruleList and
    ''' the other lists, so resetData mainly adds the clearing of displayedQuestions and
    ''' objectiveString. newRules is raised only afterwards, so the next startButton_Click copies
    ''' origFacts into facts and sorts the attributes instead of resetting.
    ''' </summary>
    Public Function setRules(ByRef _rulesString As String) As Boolean
        On Error GoTo ERR_
        ' A fresh parser is made for each load; on the success path it is released again once the
        ' objectives are built.
        parserx = New Classparser.parser

        clearData()
        clearDisplay()
        resetData()
        newRules = True

        ' readRules is handed this control. On False the function returns with the control cleared
        ' and no objectives listed.
        If parserx.readRules(_rulesString, Me) = False Then Return False

        ' The readme button is shown only when the readme text has visible characters.
        readmeButton.Visible = Len(Trim(readMeString)) > 0

        HeadingText.Text = heading
        ' 'All' is always item 0. Later code treats index 0 as "consult every objective in turn"
        ' and items from 1 on as real objectives.
        objectiveCombo.Items.Add("All")

        ' Objectives arrive as one comma-separated string; each is trimmed, and blanks and
        ' duplicates are dropped. FindStringExact ignores case, so 'Disease, cost,,disease' leaves
        ' the combo as All, Disease, cost.
        If Len(objectivesString) > 0 Then
            Dim objectives() As String = Split(objectivesString, ",")
            Dim i As Integer
            For i = 0 To UBound(objectives)
                objectives(i) = Trim(objectives(i))
                If Len(objectives(i)) > 0 Then
                    If objectiveCombo.FindStringExact(objectives(i)) < 0 Then
                        objectiveCombo.Items.Add(objectives(i))
                    End If
                End If
            Next
        Else
            ' With no objectives, the user may accept 'class' as the objective when classPresent
            ' is set. Otherwise only forward reasoning can run, because startButton_Click refuses
            ' backward chaining while the combo holds only 'All'.
            If classPresent Then
                Dim msgbyte As Integer = MsgBox("No objective is defined. Can the system assume 'class' as the objective ? (Y/N)", _
                            MsgBoxStyle.YesNo)
                If msgbyte = MsgBoxResult.Yes Then
                    objectiveCombo.Items.Add("class")
                End If
            Else
                MsgBox("Warning: no objective defined. Only forward reasoning is possible.")
            End If
        End If

        ' Selects 'All', so consulting every objective is the default.
        objectiveCombo.SelectedIndex = 0

        parserx = Nothing

        Return True
ERR_:
        MsgBox(Me.Name & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)

    End Function

    'Accept from main form
    Public Sub setMeTop(ByRef _meTop As UserControl)

        ' Stored for changesize, which passes it to resizeControl; call this before any zoom
        ' change.
        meTop = _meTop
    End Sub

    ''' <summary>
    ''' Reapplies the colours and the zoom. The resizer is created only once, and the original
    ''' control sizes are recorded only once under the originalSizesloaded flag, so later calls
    ''' reuse the sizes from the first call.
    ''' </summary>
    Public Sub updateBackground()
        changeColors()
        If resizeObject Is Nothing Then
            resizeObject = New ClassReSizeUC
            If Not originalSizesloaded Then
                resizeObject.recordOriginalSizes(Me)
                originalSizesloaded = True
            End If
        End If

        changesize()

    End Sub

    ''' <summary>
    ''' Panel colours come from the shared integers color1 to color3, read as ARGB values. The fact
    ''' and conclusion panels share color2; the not-answered and explanation panels share color3.
    ''' </summary>
    Public Sub changeColors()
        questionPanel.BackColor = Color.FromArgb(color1)
        factPanel.BackColor = Color.FromArgb(color2)
        conclusionPanel.BackColor = Color.FromArgb(color2)
        NotAnsweredPanel.BackColor = Color.FromArgb(color3)
        explainPanel.BackColor = Color.FromArgb(color3)
    End Sub

    ''' <summary>
    ''' Acts only when the shared zoom differs from the last one applied in mysize. It then resizes
    ''' through resizeObject, which updateBackground must have created first, and lays out the
    ''' current questions again at the new widths.
    ''' </summary>
    Public Sub changesize()

        If mysize <> currentZoomsize Then
            mysize = currentZoomsize

            resizeObject.resizeControl(Me, False, meTop)

            reDisplayQuestions()
        End If
    End Sub

    ''' <summary>
    ''' Removes every child control of this control, including the panels and buttons.
    ''' </summary>
    Public Sub showEdit()
        Me.Controls.Clear()

    End Sub

    ''' <summary>
    ''' Shows the start file before a consultation. If getDisplayObject can render the file, the
    ''' object covers the control with a yellow Skip button in its bottom-right corner for sleepTime
    ''' seconds. Otherwise the file is opened with Process.Start. In pcVersion a missing file is
    ''' reported and nothing is shown.
    ''' </summary>
    Public Sub showInit()

        Dim displayobj As Object = Nothing

        ' The existence check runs only in pcVersion; otherwise the name goes to getDisplayObject
        ' unchecked.
        If pcVersion And Not (File.Exists(startFileName)) Then
            MsgBox("File: " & startFileName & " not found.")
            Exit Sub
        End If

        Dim temButton As New Button
        temButton.Name = "TemButton"
        temButton.BackColor = Color.Yellow

        ' The button scales with the zoom: at 1.5 it is 150 by 60 pixels. Subtracting its size
        ' from the control's size pins it to the lower right.
        temButton.Width = 100 * currentZoomsize
        temButton.Height = 40 * currentZoomsize
        temButton.Left = Me.Width - temButton.Width
        temButton.Top = Me.Height - temButton.Height
        ' skipStart sets sleepTime to 0, which ends the countdown loop below at its next test.
        AddHandler temButton.Click, AddressOf Me.skipStart

        displayobj = getDisplayObject(startFileName, Me.Height, Me.Width)

        If displayobj IsNot Nothing Then
            displayobj.name = "DisplayObject"
            Me.Controls.Add(displayobj)
            Me.Controls.Add(temButton)

            displayobj.BringToFront()
            temButton.BringToFront()
            Application.DoEvents()
            ' Counts down one second per pass while DoEvents keeps the Skip button clickable. With
            ' sleepTime 3 the button reads Remain:3, Remain:2, Remain:1, and the splash is
            ' disposed after about three seconds. A click during the wait ends the loop once the
            ' current second is over.
            Dim i As Integer = 1
            Do While i <= sleepTime
                temButton.Text = "Skip." & vbCrLf & "Remain:" & (sleepTime - i + 1)
                Application.DoEvents()
                System.Threading.Thread.Sleep(1000)
                i += 1
            Loop

            temButton.Dispose()
            displayobj.Dispose()
        Else
            ' No renderable object came back, so the file goes to its associated program and the
            ' consultation view stays as it is.
            System.Diagnostics.Process.Start(startFileName)
        End If


    End Sub

    ''' <summary>
    ''' Handler for the Skip button. Setting sleepTime to zero makes the countdown test i &lt;=
    ''' sleepTime false.
    ''' </summary>
    Private Sub skipStart()
        sleepTime = 0
    End Sub
  
    ''' <summary>
    ''' Resets every panel and control state for a new run. The question, fact, previous-answer and
    ''' not-answered panels are emptied, the conclusion area is cleared as in clearDisplay2, and the
    ''' file list and explanation are dropped. The mode selectors are unlocked, and answerButton
    ''' stays disabled until startButton_Click enables it.
    ''' </summary>
    Private Sub clearDisplay()

        Dim i As Integer

        questionPanel.Controls.Clear()
        questionPanel.Enabled = True
        factPanel.Controls.Clear()
        previousAnswers.Controls.Clear()
        NotAnsweredPanel.Controls.Clear()

        conclusionText.Text = ""

        Do While conclusionPanel.Controls.Count > 1
            If conclusionPanel.Controls(i).Name <> "conclusionText" Then
                conclusionPanel.Controls(i).Dispose()
            Else
                i += 1
            End If

        Loop
        conclusionPanelTop = 0
        conclusionText.Visible = False

        fileNameTextCombo.Items.Clear()
        fileNameTextCombo.Text = ""

        explainPanel.Controls.Clear()
        ToolTip1.SetToolTip(fileNameTextCombo, "File Name:")

        forwardCB.Enabled = True
        CompleteCombo.Enabled = True
        answerButton.Enabled = False

    End Sub

    ''' <summary>
    ''' Starts or restarts a consultation. The first start after setRules copies origFacts into
    ''' facts and sorts the attributes and rules once. Later starts reset the display and the run
    ''' data instead, so the pscore values and rule order from the first start are kept. The chosen
    ''' mode then needs objectives: forward reasoning without any objective may continue in Complete
    ''' mode, while backward reasoning without any objective stops.
    ''' </summary>
    Private Sub startButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startButton.Click

        Dim i As Integer, msgbyte As Integer
        On Error GoTo ERR_
        If ruleList.Items.Count = 0 Then
            MsgBox("No Knowledge Base loaded.")
            Exit Sub
        End If

        If Not parseOK Then
            MsgBox("There is error in the input")
            Exit Sub
        End If

        TabControl1.SelectedIndex = 0
        If Not newRules Then
            clearDisplay()
            resetData()
        Else
            For i = 0 To origFacts.Items.Count - 1
                facts.Items.Add(origFacts.Items(i))
            Next
            newRules = False
            sortAttributes()
        End If

        answerButton.Enabled = True
        If forwardCB.Checked Then
            ' A count below 2 means the combo holds only 'All'. Forward reasoning then has no
            ' objective to stop at, so Complete mode is forced and locked.
            If objectiveCombo.Items.Count < 2 Then
                msgbyte = MsgBox("Warning. No objective defined. Complete Option Assumed. Continue? ", _
                    MsgBoxStyle.YesNo)
                If msgbyte = MsgBoxResult.No Then Exit Sub
                CompleteCombo.SelectedIndex = 1
                CompleteCombo.Enabled = False
            End If
        Else

            If objectiveCombo.Items.Count < 2 Then
                MsgBox("No objective defined. For Backward reasoning, objective is mandatory." & vbCrLf & _
                       "Otherwise, select Forward reasoning.")
                Exit Sub

            End If
        End If

        ' Backward chaining scans the rules from the start for the first objective.
        nextRuleIndex = 0

        ' 'All' at index 0 starts with the first real objective, item 1, and nextQuestionObjective
        ' later moves objectiveNum through the rest. A specific choice uses its own index. When
        ' only 'All' is present, objectiveString stays empty, as resetData left it.
        If objectiveCombo.SelectedIndex = 0 Then
            If objectiveCombo.Items.Count > 1 Then
                objectiveString = objectiveCombo.Items(1)
                objectiveNum = 1
            Else

            End If
        Else
            objectiveString = objectiveCombo.SelectedItem
            objectiveNum = objectiveCombo.SelectedIndex
        End If

        ' While init is set, backwardChainingProc calls updateFacts before it looks up the
        ' objective.
        init = True

        If forwardCB.Checked Then
            ' Forward chaining starts at the most frequent attribute in SortedAttributes.
            nextAttributeIndex = 0
            forwardChainingProc()
        Else
            backwardChainingProc()
        End If
        Return
ERR_:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    ''' <summary>
    ''' Blanks everything that describes a loaded rule base: heading, readme, objectives, rules,
    ''' attributes, formulas, premises, original and current facts, the run flags and cursors, and
    ''' the answer lists. In this code it is called only before new rules are loaded.
    ''' </summary>
    Private Sub clearData()

        HeadingText.Text = ""
        readMeString = ""
        objectivesString = ""
        objectiveCombo.Items.Clear()
        readmeButton.Visible = False
        ruleList.Items.Clear()
        attributeTable.Clear()
        formulaList.Items.Clear()
        origFacts.Items.Clear()
        premiseList.Items.Clear()

        facts.Items.Clear()

        nextRuleIndex = 0
        newfactAdded = False
        warned = False
        newValueAdded = False
        newFactsChanged = False
        cnfChanged = False
        nextAttributeIndex = 0

        objectiveNum = 0

        conclusionPanelTop = 0

        answers.Items.Clear()
        previousAnswers.Items.Clear()
        NonAnswers.Items.Clear()
        SortedAttributes.clear()

    End Sub

    ''' <summary>
    ''' Returns the run state to where it stood just after loading, so a consultation can restart
    ''' without reparsing. It always empties the answer lists, the displayed questions and the
    ''' facts. When rules were already consulted (newRules False), it also strips the answers from
    ''' every attribute that is not an original fact, restores facts from origFacts, and marks all
    ''' premises, rules and formulas unsatisfied.
    ''' </summary>
    Private Sub resetData()
        Dim de As DictionaryEntry
        Dim i As Integer

        objectiveString = ""
        answers.Items.Clear()
        displayedQuestions.Items.Clear()
        previousAnswers.Items.Clear()
        NonAnswers.Items.Clear()
        facts.Items.Clear()

        If Not newRules Then
            For Each de In attributeTable
                Dim attribute As Classes.attribute = CType(de.Value, Classes.attribute)
                Dim indexOf As Integer = origFacts.FindStringExact(attribute.name)

                ' Attributes listed in origFacts keep their values. Every other attribute loses
                ' its answer, values, CNFs, sources and display controls.
                If indexOf < 0 Then
                    'Not found in origFact
                    attribute.answered = 0
                    attribute.values.Clear()
                    ' A non-negative display type drops to 0, which displayQuestions treats as "no
                    ' controls yet", so the next display builds fresh controls. A negative type
                    ' keeps its value but loses the per-value texts and references that
                    ' createConclusion reads.
                    If attribute.displayObjectType >= 0 Then
                        attribute.displayObjectType = 0
                    Else
                        attribute.references.Clear()
                        attribute.texts.Clear()
                    End If
                    attribute.displayObject1s.Clear()
                    attribute.displayObject2s.Clear()
                    attribute.assignedCNFs.Clear()
                    attribute.sources.Clear()
                End If
            Next

            For i = 0 To origFacts.Items.Count - 1
                facts.Items.Add(origFacts.Items(i))
            Next
        

            ' Mark all premises unsatisfied.
            For i = 0 To premiseList.Items.Count - 1
                premiseList.Items(i).satisfied = 0
            Next

            'Mark all rules unsatisfied and reset their conclusions.

            For i = 0 To ruleList.Items.Count - 1
                Dim rulex As Classes.rule = CType(ruleList.Items(i), Classes.rule)
                rulex.satisfied = 0
                Dim x As ListBox = rulex.conclusionList
                Dim j As Integer
                For j = 0 To x.Items.Count - 1
                    ' Every conclusion in both the then and the else list gets calculatedCNF 100
                    ' again and is no longer suppressed.
                    x.Items(j).calculatedCNF = 100
                    x.Items(j).suppressed = False
                Next
                x = rulex.elseConclusionList
                For j = 0 To x.Items.Count - 1
                    x.Items(j).calculatedCNF = 100
                    x.Items(j).suppressed = False
                Next
              

            Next

            'Reset formula 
            For i = 0 To formulaList.Items.Count - 1
                formulaList.Items(i).satisfied = 0
            Next
           
        End If

    End Sub

    ''' <summary>
    ''' Orders the data for both chaining modes; startButton_Click calls it once per load.
    ''' SortedAttributes receives the attributes with display type 0 or more, in descending freq
    ''' order, and forward chaining walks that list in batches. Rules are then scored and reordered
    ''' so that those whose premises use frequent attributes come first. Finally each premise
    ''' attribute gets the ascending rule positions in rlist, and matching entries in facts and
    ''' origFacts are replaced by the premises' attribute objects.
    ''' </summary>
    Private Sub sortAttributes()
        Dim de As DictionaryEntry
        Dim i As Integer
        On Error GoTo ERR_

        SortedAttributes.clear()
        For Each de In attributeTable
            Dim attribute As Classes.attribute = CType(de.Value, Classes.attribute)

            If attribute.displayObjectType >= 0 Then
                SortedAttributes.Add(attribute)
            End If

        Next

        Dim i1 As Integer

        ' Exchange sort on freq, largest first; attributes with equal frequency may not keep their
        ' relative order.
        For i1 = 0 To SortedAttributes.Count - 2
            For j As Integer = i1 + 1 To SortedAttributes.Count - 1
                If SortedAttributes(i1).freq < SortedAttributes(j).freq Then
                    Dim atTem As Classes.attribute = SortedAttributes(i1)

                    SortedAttributes(i1) = SortedAttributes(j)

                    SortedAttributes(j) = atTem
                End If
            Next
        Next

        'Now the sortRule is not updated. Need to update pScore
        Dim j1 As Integer
        Dim value As Integer = ruleList.Items.Count

        For i = 0 To ruleList.Items.Count - 1
            ' Rules whose pscore is already positive are left as they are. Every other rule loses
            ' (rule count - freq) per premise attribute. With 10 rules and premise attributes of
            ' freq 4 and 7, a rule starting at 0 ends at 0 - 6 - 3 = -9; a rule whose premises
            ' have freq 9 and 8 ends at -3 and sorts ahead of it.
            If ruleList.Items(i).pscore > 0 Then Continue For
            Dim rulePremiseList As ListBox = ruleList.Items(i).rulePremiseList
            For j1 = 0 To rulePremiseList.Items.Count - 1
                Dim at As Classes.attribute = rulePremiseList.Items(j1).attribute
                ruleList.Items(i).pscore = ruleList.Items(i).pscore - (value - at.freq)
            Next

        Next

        ' The same exchange sort on pscore, highest first. ruleList positions change here, so
        ' rlist below is built from the new order.
        For i = 0 To ruleList.Items.Count - 2
            For j As Integer = i + 1 To ruleList.Items.Count - 1
                If ruleList.Items(i).pscore < ruleList.Items(j).pscore Then
                    Dim ruleTem As Classes.rule = ruleList.Items(i)

                    ruleList.Items(i) = ruleList.Items(j)

                    ruleList.Items(j) = ruleTem
                End If
            Next

        Next

        'Points to the rules where the attribute appears in premise.
        'Put an ordered rules list in the rule-list of attribute

        For i = 0 To ruleList.Items.Count - 1
            ' Rule positions are visited in ascending order, so comparing with the last rlist
            ' entry skips a rule that uses the same attribute in two premises. rlist must already
            ' hold at least one entry; indexing an empty list raises, and the handler reports it.
            Dim rulePremiseList As ListBox = ruleList.Items(i).rulePremiseList
            For j1 = 0 To rulePremiseList.Items.Count - 1
                Dim at As Classes.attribute = rulePremiseList.Items(j1).attribute
                If at.rlist(at.rlist.Count - 1) < i Then
                    at.rlist.Add(i)
                End If
                ' Replacing by name makes facts and origFacts hold the very attribute objects the
                ' premises reference, so values set through either are seen by the rules.
                Dim indexOf As Integer = facts.FindStringExact(at.name)
                If indexOf >= 0 Then
                    facts.Items(indexOf) = at
                End If
                indexOf = origFacts.FindStringExact(at.name)
                If indexOf >= 0 Then
                    origFacts.Items(indexOf) = at
                End If
            Next
        Next
        Return

ERR_:
        MsgBox("InferenceModule:" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    ''' <summary>
    ''' Continues backward chaining for objectiveString. While init is set, updateFacts first
    ''' derives what it can. The objective's index in facts, or -1 when it is not yet a fact, then
    ''' goes to nextQuestionObjective.
    ''' </summary>
    Private Sub backwardChainingProc()

        Dim wasObjectivesConcluded As Boolean = False
        Dim firstSuppressed As Boolean = False
        On Error GoTo ERR_

        If init Then updateFacts(objectiveCombo, Me)
        Dim indexOf As Integer = facts.FindStringExact(objectiveString)

        nextQuestionObjective(indexOf)
        Return

ERR_:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub


    ''' <summary>
    ''' Decides whether the current objective needs more questions or can be reported.
    ''' getDisplayQuestionsBC returns False when it has queued new questions, so a False result
    ''' shows them and the consultation then waits for answerButton_Click; True means nothing more
    ''' can be asked. Quick mode skips the search when the objective is already a fact with some
    ''' value at or above minimumCNF. When reporting, Quick mode adds conclusions one objective at a
    ''' time, while Complete mode waits for the last objective and then lists them all; moving to
    ''' the next objective recurses through backwardChainingProc.
    ''' </summary>
    Private Sub nextQuestionObjective(ByVal foundi As Integer)
        Dim wasObjectivesConcluded As Boolean = False
        Dim firstSuppressed As Boolean = False
        Dim conclusion As String
        On Error GoTo ERR_

        If CompleteCombo.SelectedIndex = 1 Or foundi < 0 Then
            wasObjectivesConcluded = getDisplayQuestionsBC()

            If Not wasObjectivesConcluded Then
                displayQuestions()
                Exit Sub
            End If
        ElseIf CompleteCombo.SelectedIndex = 0 And foundi >= 0 Then
            Dim attribute As Classes.attribute = facts.Items(foundi)
            'No extra question is asked if the attribute is concluded
            'with CNF >= minimumCNF.
            Dim concluded As Boolean = False
            Dim i As Integer
            ' Example: with minimumCNF 70, values held at CNF 60 and 85 count as concluded, while
            ' values at 60 and 65 send the search on for more questions.
            For i = 0 To attribute.values.Count - 1
                If attribute.assignedCNFs(i) >= minimumCNF Then concluded = True
            Next

            If Not concluded Then
                wasObjectivesConcluded = getDisplayQuestionsBC()
                If Not wasObjectivesConcluded Then
                    displayQuestions()
                    Exit Sub
                End If
            End If
        End If

        Dim tstring As String
        'No need to ask selected objectives 

        If CompleteCombo.SelectedIndex = 0 Then
            If foundi >= 0 Then
                Dim attribute As Classes.attribute = facts.Items(foundi)
                For i As Integer = 0 To attribute.values.Count - 1

                    ' A CNF is printed only when it is below 100: 'disease=flu CNF=80' versus
                    ' 'disease=flu'.
                    If attribute.assignedCNFs(i) < 100 Then
                        tstring = " CNF=" & attribute.assignedCNFs(i)
                    Else
                        tstring = ""
                    End If
                    conclusion = objectiveString & "=" & attribute.values(i) & tstring
                    createConclusion(conclusion, i, attribute)
                Next
            Else
                conclusion = "No conclusion for " & objectiveString
                createConclusion(conclusion)
            End If

            ' Reporting ends when the objective just handled is the last combo item or a single
            ' objective was chosen; otherwise objectiveNum moves on and the rule cursor restarts.
            ' With items All, A, B and objectiveNum 1, the test 2 > 2 fails, so A is reported and
            ' B follows. At objectiveNum 2, 3 > 2 holds and the conclusions are shown.
            If (objectiveNum + 1 > objectiveCombo.Items.Count - 1) Or _
                objectiveCombo.SelectedIndex > 0 Then

                displayConclusions()

            Else
                objectiveNum = objectiveNum + 1
                objectiveString = objectiveCombo.Items(objectiveNum)
                nextRuleIndex = 0
                backwardChainingProc()
            End If
        Else

            ' Complete mode reports nothing per objective. At the end it walks every objective
            ' from item 1, even when one specific objective was selected.
            If (objectiveNum + 1 > objectiveCombo.Items.Count - 1) Or _
           objectiveCombo.SelectedIndex > 0 Then
                For i As Integer = 1 To objectiveCombo.Items.Count - 1
                    Dim indexOf As Integer = facts.FindStringExact(objectiveCombo.Items(i))
                    If indexOf >= 0 Then
                        Dim attribute As Classes.attribute = facts.Items(indexOf)
                        For j As Integer = 0 To attribute.values.Count - 1

                            If attribute.assignedCNFs(j) < 100 Then
                                tstring = " CNF=" & attribute.assignedCNFs(j)
                            Else
                                tstring = ""
                            End If
                            conclusion = attribute.name & "=" & attribute.values(j) & tstring
                            createConclusion(conclusion, j, attribute)
                        Next
                    Else
                        conclusion = "No conclusion for " & objectiveCombo.Items(i)
                        createConclusion(conclusion)
                    End If
                Next
                displayConclusions()
            Else
                objectiveNum = objectiveNum + 1
                objectiveString = objectiveCombo.Items(objectiveNum)
                nextRuleIndex = 0
                backwardChainingProc()
            End If

        End If

        Exit Sub

ERR_:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)


    End Sub

    ''' <summary>
    ''' Finds the leaf questions for objectiveString. It takes unsatisfied rules that conclude the
    ''' objective in batches of numRulesCombo's value, starting at nextRuleIndex, and explores each
    ''' one through getQFromRuleBC. It stops once displayedQuestions holds an attribute with display
    ''' type 0, the type resetData gives to attributes without controls. If the rules give nothing
    ''' and a formula computes the objective, the formula's leaf variables become questions. Returns
    ''' False when something new must be shown and True when nothing is left to ask or the rule
    ''' search failed; after an error it also returns False.
    ''' </summary>
    Private Function getDisplayQuestionsBC() As Boolean
        Dim objectivesToDo As New List(Of Classes.rule)
        Dim objectivesConcluded As Boolean = False
        Dim displayedQ As New ListBox
        On Error GoTo ERR_
        Dim haveNewQuestion As Boolean = False

        Dim numRules As Integer = Val(numRulesCombo.Text)

        ' When newfactAdded is set, the scan restarts at rule 0, so rules already passed are
        ' considered again with the new facts.
        If newfactAdded Then nextRuleIndex = 0

        'Find  rules with desired conclusion

        While Not objectivesConcluded And nextRuleIndex <= ruleList.Items.Count - 1
            Dim j As Integer = 0
            Dim i As Integer = nextRuleIndex
            ' Scans forward until numRules matching rules are collected or the list ends, and
            ' leaves nextRuleIndex after the last rule examined. With numRules 2 and matches at
            ' positions 1, 4 and 6, the first pass takes 1 and 4 and leaves the cursor at 5.
            While i <= ruleList.Items.Count - 1 And j < numRules
                Dim rulex As Classes.rule = ruleList.Items(i)
                If rulex.satisfied = 0 Then
                    If rulex.conclusionList.FindStringExact(objectiveString) >= 0 Then
                        objectivesToDo.Add(rulex)
                        j += 1
                    End If
                End If
                i += 1
            End While
            nextRuleIndex = i
            ' objectivesToDo keeps the rules from earlier passes, so each pass explores them again
            ' along with the new ones. Both ledgers are emptied before each rule, so loop
            ' detection starts afresh for every objective rule.
            For i1 As Integer = 0 To objectivesToDo.Count - 1
                Dim rulex As Classes.rule = objectivesToDo.Item(i1)

                ReDim ruleLoopIndices(ruleList.Items.Count - 1)
                ReDim formulaLoopIndices(formulaList.Items.Count - 1)

                ' A False from getQFromRuleBC ends the whole search and reports nothing to ask.
                ' That happens on a detected loop, on a sub-rule chain that yields nothing, or on
                ' an error.
                If Not getQFromRuleBC(rulex, ",R" & rulex.ruleNumber & ",") Then Return True
            Next
            objectivesConcluded = False

            ' With no displayed questions yet, the next batch follows; the While test ends the
            ' loop once the cursor passes the last rule.
            If displayedQuestions.Items.Count = 0 Then Continue While

            For i1 As Integer = 0 To displayedQuestions.Items.Count - 1

                ' Display type 0 marks an attribute added since the last display. Older entries
                ' already carry types 1 to 6 or negative ones and do not count.
                If displayedQuestions.Items(i1).displayObjectType = 0 Then objectivesConcluded = True
            Next
        End While
        'Ask if objective is a non-rule modified attribute
        If Not objectivesConcluded Then
            ' The objective could not be reached through rules. If a formula yields it, its leaf
            ' variables are asked unless they are already answered, listed in NonAnswers or
            ' displayed.
            Dim indexOf As Integer = formulaList.FindStringExact(objectiveString)

            If indexOf >= 0 Then
                displayedQ = New ListBox
                If Not findVariableListBC(formulaList.Items(indexOf), "", displayedQ) Then
                    Return True
                End If
                Dim k As Integer, ans As Integer

                For k = 0 To displayedQ.Items.Count - 1

                    ' An attribute already in answers, NonAnswers or displayedQuestions is not
                    ' asked again.
                    ans = answers.FindStringExact(displayedQ.Items(k))
                    If ans < 0 Then ans = NonAnswers.FindStringExact(displayedQ.Items(k))
                    If ans < 0 Then ans = displayedQuestions.FindStringExact(displayedQ.Items(k))

                    If ans < 0 Then
                        Dim attribute As Classes.attribute = _
                        attributeTable.Item(UCase(displayedQ.Items(k)))
                        If attribute Is Nothing Then

                            ' One object is asked and kept in the table, so its answer reaches it.
                            attribute = New Classes.attribute(displayedQ.Items(k), "", 3)
                            displayedQuestions.Items.Add(attribute)
                            haveNewQuestion = True

                            ' attributeTable keys are upper-case names, matching the lookups that
                            ' use UCase.
                            attributeTable.Add(UCase(attribute.name), attribute)
                        Else
                            haveNewQuestion = True
                            displayedQuestions.Items.Add(attribute)
                        End If

                        'Found a question to be asked for current objective
                        objectivesConcluded = True

                    End If

                Next

            End If

        End If

        If Not objectivesConcluded Then Return True
        Return False

ERR_:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)

    End Function

    ''' <summary>
    ''' Walks one rule's premises and adds every attribute that must be asked to displayedQuestions.
    ''' callRef names the caller as ',R&lt;number&gt;,', and entering the same rule twice under the
    ''' same reference counts as a loop: it is reported and the function returns False. For each
    ''' premise attribute not yet known or displayed, it first tries a formula that computes it,
    ''' then other unsatisfied rules that conclude it, and only when neither exists treats it as a
    ''' leaf question. Returns True once the premises are processed, and False on a loop, when all
    ''' sub-rules fail, or after an error.
    ''' </summary>
    Private Function getQFromRuleBC(ByRef rule As Classes.rule, ByVal callRef As String) _
                 As Boolean
        Dim displayQUsedByRules As New List(Of Integer)
        Dim indexOf As Integer, displayedQ As New ListBox
        On Error GoTo ERR_
        Dim i As Integer, j As Integer
        ' Example: R2 needs an attribute concluded by R5, and R5 needs one concluded by R2. R2 is
        ' entered with ',R2,', R5 with ',R2,', R2 again with ',R5,' (new to its ledger), and R5
        ' again with ',R2,'. R5's ledger already holds that reference, so the loop is reported
        ' there.
        If InStr(ruleLoopIndices(rule.ruleNumber - 1), callRef) > 0 Then
            MsgBox("Infinite Loop detected in rule:" & rule.ruleNumber & " RuleLabel: " _
                   & rule.ruleLabel)
            Return 0
        Else
            ruleLoopIndices(rule.ruleNumber - 1) &= callRef
        End If

        ' premiseStrings holds 'and', 'or' and premise indices into premiseList as text. The
        ' connectors are skipped, so every premise is explored whatever the connectors between
        ' them.
        For i = 0 To UBound(rule.premiseStrings)
        
            If rule.premiseStrings(i) = "and" Or rule.premiseStrings(i) = "or" Then Continue For

            Dim premisex As Classes.premise
            premisex = premiseList.Items(Val(rule.premiseStrings(i)))

            Dim attributeNames() As String
            Dim k As Integer

            ' A value starting with '$' names another attribute, so both sides of the comparison
            ' may need asking. For '~=' the name ends before the first comma: '$weight,5' yields
            ' 'weight' (Mid from 2, length 8 - 2 = 6). For any other relation, everything after
            ' the '$' is the name.
            If InStr(premisex.attributeValue, "$") = 1 Then
                ReDim attributeNames(1)
                attributeNames(0) = premisex.attributeName
                If premisex.relation = "~=" Then
                    attributeNames(1) = Mid(premisex.attributeValue, 2, _
                                InStr(premisex.attributeValue, ",") - 2)
                Else
                    attributeNames(1) = Mid(premisex.attributeValue, 2)
                End If
            Else
                ReDim attributeNames(0)
                attributeNames(0) = premisex.attributeName
            End If

            For k = 0 To UBound(attributeNames)

                Dim tem As String = attributeNames(k)

                indexOf = answers.FindStringExact(tem)
                'If attribute value is entered by user, then no need to do 
                'backward reasoning.

                If indexOf >= 0 Then Continue For
                indexOf = NonAnswers.FindStringExact(tem)

                If indexOf >= 0 Then Continue For
                ' Facts are checked after the answer lists, so a fact that updateFacts derived
                ' also ends the search for this attribute.
                indexOf = facts.FindStringExact(tem)

                If indexOf >= 0 Then Continue For

                'May have been asked but not answered by user , 
                'so it is displayed in question panel
                indexOf = displayedQuestions.FindStringExact(tem)

                If indexOf >= 0 Then Continue For

                Dim found As Boolean = False, foundFormula As Boolean = False

                'Find indexOf If any formula can determine the value of attribute first.
                indexOf = 0
                ' A formula matches when its item text, trimmed and upper-cased, equals the
                ' attribute name; the first match wins.
                While indexOf <= formulaList.Items.Count - 1 And Not foundFormula
                    If UCase(Trim(tem)) = _
                    UCase(Trim(formulaList.Items.Item(indexOf).ToString)) Then
                        j = indexOf
                        foundFormula = True
                    End If
                    indexOf = indexOf + 1
                End While

                If foundFormula Then
                    ' The formula is explored under this rule's reference, and its failure fails
                    ' the whole rule.
                    If Not getQFromFormulaBC(formulaList.Items(j), ",R" & rule.ruleNumber & ",") _
                    Then
                        Return False
                    End If
                Else
                    'Attribute is Not a modified attribute , so look for rule which concludes 
                    'the attribute.
                    indexOf = 0
                    displayQUsedByRules.Clear()

                    ' Collects every other unsatisfied rule that concludes the attribute. The rule
                    ' itself is excluded, so a rule that concludes one of its own premises does
                    ' not call itself directly.
                    While Not indexOf > ruleList.Items.Count - 1
                        If ruleList.Items(indexOf).satisfied = 0 And _
                        ruleList.Items(indexOf).ruleNumber <> rule.ruleNumber _
                        Then

                            Dim tempList As ListBox = _
                            ruleList.Items(indexOf).conclusionList
                            If tempList.FindStringExact(tem) >= 0 Then
                                displayQUsedByRules.Add(indexOf)
                                foundFormula = True
                            End If
                        End If
                        indexOf = indexOf + 1
                    End While
                  
                    If foundFormula Then
                        ' Each candidate is explored with this rule as the caller. One success is
                        ' enough; this rule fails only when every candidate fails.
                        For j = 0 To displayQUsedByRules.Count - 1
                            If getQFromRuleBC(ruleList.Items(displayQUsedByRules(j)), _
                            ",R" & rule.ruleNumber & ",") Then found = True
                        Next
                    End If

                    If foundFormula And Not found Then Return False
                    ' No formula or rule can supply the attribute, so it is a leaf. It is fetched
                    ' from attributeTable by its upper-case name, or created and registered there,
                    ' and then queued for display.
                    If Not foundFormula Then

                        Dim attribute As Classes.attribute = _
                                    attributeTable.Item(UCase(tem))

                        If attribute Is Nothing Then

                            attribute = New Classes.attribute(tem, "", 3)

                            attributeTable.Add(UCase(attribute.name), attribute)
                        End If
                        'This is empty leaf attribute. Add to display list

                        displayedQuestions.Items.Add(attribute)

                    End If
                End If
            Next

        Next
        Return True


ERR_:

        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Function
    ''' <summary>
    ''' Formula counterpart of getQFromRuleBC. After the same ledger check it gets the formula's
    ''' leaf variables from findVariableListBC and handles each one not already known or displayed.
    ''' A missing attribute is created and queued; one with display type 0 or more is queued; one
    ''' with a negative type is explored through another formula or through the first unsatisfied
    ''' rule that concludes it. There is no error handler here, so exceptions end up in the caller's
    ''' handler.
    ''' </summary>
    Private Function getQFromFormulaBC(ByRef formulax As Classes.formula, ByVal callRef As String) _
                 As Boolean
        Dim displayedQ As New ListBox

        If InStr(formulaLoopIndices(formulax.formulaNumber - 1), callRef) > 0 Then

            MsgBox("Infinite Loop detected in Formula:" + formulax.resultName)
            Return 0
        Else
            formulaLoopIndices(formulax.formulaNumber - 1) = _
            formulaLoopIndices(formulax.formulaNumber - 1) & callRef

        End If

        If Not findVariableListBC(formulax, callRef, displayedQ) Then Return False

        For i As Integer = 0 To displayedQ.Items.Count - 1

            Dim indexOf As Integer

            indexOf = facts.FindStringExact(displayedQ.Items(i))

            If indexOf < 0 Then indexOf = answers.FindStringExact(displayedQ.Items(i))

            If indexOf < 0 Then indexOf = NonAnswers.FindStringExact(displayedQ.Items(i))

            If indexOf < 0 Then indexOf = displayedQuestions.FindStringExact(displayedQ.Items(i))

            If indexOf < 0 Then

                Dim attribute As Classes.attribute = _
                            attributeTable.Item(UCase(displayedQ.Items(i)))
                If attribute Is Nothing Then
                    attribute = New Classes.attribute(displayedQ.Items(i), "", 3)
                    displayedQuestions.Items.Add(attribute)
                    attributeTable.Add(UCase(displayedQ.Items(i)), attribute)
                Else
                    If attribute.displayObjectType >= 0 Then

                        displayedQuestions.Items.Add(attribute)

                    Else 'Find rule which concludes the attribute

                        ' Attributes with a negative display type are not queued; instead the code
                        ' looks for a formula or rule that derives them.
                        indexOf = formulaList.FindStringExact(displayedQ.Items(i))
                        'Search other Formulae for a result
                        If indexOf >= 0 Then

                            If Not getQFromFormulaBC(formulaList.Items(indexOf), _
                                    ",F" & formulax.formulaNumber & ",") Then Return False
                        Else
                            Dim foundFormula As Boolean = False, ind As Integer
                            Dim j As Integer = 0
                            While j <= ruleList.Items.Count - 1 And Not foundFormula

                                If ruleList.Items(j).satisfied = 0 Then

                                    Dim tempList As ListBox = ruleList.Items(j).conclusionList
                                    If tempList.FindStringExact(displayedQ.Items(i)) >= 0 Then
                                        ind = j
                                        foundFormula = True
                                    End If
                                End If
                                j += 1
                            End While

                            If foundFormula Then

                               
                                ' Here the rule is entered under its own number as the reference,
                                ' whereas getQFromRuleBC passes the caller's number.
                                If Not getQFromRuleBC(ruleList.Items(ind), _
                                     ",R" & ruleList.Items(ind).ruleNumber & ",") Then _
                                       Return False
                             
                            End If
                        End If
                    End If
                End If
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Expands a formula's variables into leaf names in finalVarList. A variable that is itself a
    ''' formula result is recursed into with ',F&lt;parent number&gt;,' after the same ledger check;
    ''' any other name is appended as it is. For a formula over 'price' and 'tax', where 'tax' is
    ''' computed from 'rate', the list becomes price, rate. Repeats are not filtered here, but
    ''' callers skip names already in displayedQuestions, which covers a repeat once the first copy
    ''' is queued.
    ''' </summary>
    Private Function findVariableListBC(ByRef formula As Classes.formula, ByVal callRef As String, _
    ByRef finalVarList As ListBox) As Boolean

        Dim varList As ListBox = formula.variableList
        Dim formulaIndex As Integer
        For i As Integer = 0 To varList.Items.Count - 1
            formulaIndex = formulaList.FindStringExact(varList.Items(i))

            If formulaIndex >= 0 Then
                Dim tFormula As Classes.formula = formulaList.Items(formulaIndex)
                If InStr(formulaLoopIndices(tFormula.formulaNumber - 1), callRef) > 0 Then
                    'Loop found
                    MsgBox("Infinite loop detected at Formula:" & tFormula.resultName)
                    Return False
                Else
                    formulaLoopIndices(tFormula.formulaNumber - 1) &= callRef
                End If

                If Not findVariableListBC(tFormula, _
                        ",F" & formula.formulaNumber & ",", finalVarList) Then Return False

            Else
                finalVarList.Items.Add(varList.Items(i))

            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Starts forward chaining: updateFacts derives what the known facts allow, every objective
    ''' attribute gets display type -99, and getDisplayQuestionsFC picks the first batch.
    ''' </summary>
    Private Sub forwardChainingProc()
        Dim conclusion As String = ""
        Dim checkObjectives As Boolean = False
        Dim objectiveConcluded As String = ""
        Dim objectivesConcluded As Boolean = False
        Dim found As Boolean = True
        Dim i As Integer
        On Error GoTo ERR_
        updateFacts(objectiveCombo, Me)

        For i = 1 To objectiveCombo.Items.Count - 1
            Dim attribute As Classes.attribute = _
                   attributeTable.Item(UCase(objectiveCombo.Items(i)))

            ' -99 is neither 0 nor positive, so an objective that enters displayedQuestions does
            ' not count as a fresh question in getDisplayQuestionsFC's test.
            If attribute IsNot Nothing Then
                'Set that all asked objectives Are not displayed in the question 
                'panel( don't make difference from question put in display list by chaining)
                attribute.displayObjectType = -99

            End If

        Next


        getDisplayQuestionsFC()

        Return

ERR_:

        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    ''' <summary>
    ''' Chooses the next batch of forward questions or ends the run. In Quick mode with objectives,
    ''' it first checks whether they are settled: under 'All', every objective must be a fact whose
    ''' values all reach minimumCNF, while a single chosen objective only needs to be a fact.
    ''' Otherwise it moves nextAttributeIndex through SortedAttributes, adding per pass up to three
    ''' times numRulesCombo's value of attributes not yet displayed. This repeats until a pass adds
    ''' an attribute with display type 0 or the list runs out; then the questions are shown or
    ''' finishedFC is called.
    ''' </summary>
    Private Sub getDisplayQuestionsFC()
        Dim objectivesToDo As New List(Of Classes.rule)
        Dim objectivesConcluded As Boolean = False
        On Error GoTo ERR_

      
        If CompleteCombo.SelectedIndex = 0 Then
            If objectiveCombo.Items.Count > 1 Then
                If objectiveCombo.SelectedIndex = 0 Then
                    Dim i As Integer = 1
                    Dim allConcluded As Boolean = True
                    While i <= objectiveCombo.Items.Count - 1 And allConcluded
                        Dim indexOf As Integer = facts.FindStringExact(objectiveCombo.Items(i))
                        If indexOf < 0 Then
                            allConcluded = False
                          
                        Else
                            Dim attribute As Classes.attribute = facts.Items(indexOf)
                            For j As Integer = 0 To attribute.values.Count - 1
                                ' Example: with minimumCNF 70, values at 90 and 60 leave this
                                ' objective unsettled, so the questioning goes on.
                                If attribute.assignedCNFs(j) < minimumCNF Then
                                    allConcluded = False
                                End If

                            Next

                        End If
                        i += 1
                    End While
                    If allConcluded Then
                        finishedFC()
                        Exit Sub
                    End If

                Else
                    Dim indexOf As Integer = facts.FindStringExact(objectiveCombo.SelectedItem)
                    If indexOf >= 0 Then
                        Dim allConcluded As Boolean = True
                        finishedFC()
                        Exit Sub
                    End If
                End If
            End If
        End If
        While Not objectivesConcluded And nextAttributeIndex <= SortedAttributes.Count - 1
            Dim j As Integer = 0
            Dim i As Integer = nextAttributeIndex

            ' With numRulesCombo at 2, a pass adds up to 6 attributes; names already displayed are
            ' skipped without counting.
            While i <= SortedAttributes.Count - 1 And j < Val(numRulesCombo.Text) * 3

                If displayedQuestions.FindStringExact(SortedAttributes(i).name) < 0 Then
                    displayedQuestions.Items.Add(SortedAttributes(i))
                    j += 1

                End If
                i += 1
            End While

            nextAttributeIndex = i

            objectivesConcluded = False

            'Don't display objective if concluded or previously asked
            If displayedQuestions.Items.Count = 0 Then Continue While

            For i1 As Integer = 0 To displayedQuestions.Items.Count - 1

                If displayedQuestions.Items(i1).displayObjectType = 0 _
                    Then objectivesConcluded = True
            Next

        End While
        ' Running out of attributes without finding a fresh one ends the consultation with
        ' whatever facts exist.
        If Not objectivesConcluded Then
            finishedFC()
        Else
            displayQuestions()
        End If
        Exit Sub
ERR_:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    ''' <summary>
    ''' Writes conclusion rows for the chosen objective, or under 'All' for every objective in combo
    ''' order. Each value gets one row, with a CNF suffix below 100, and an objective that is not a
    ''' fact gets 'No conclusion for ...'. With no objectives defined, only the facts text is shown.
    ''' It then shows the conclusion area and disables answering.
    ''' </summary>
    Private Sub finishedFC()

        On Error GoTo ERR_
        If objectiveCombo.Items.Count > 1 Then
            Dim indexOf As Integer
            Dim attribute As Classes.attribute

            Dim i As Integer, j As Integer, conclusion As String
            'All conclusions concluded based on current facts or no rules fire.
            If objectiveCombo.SelectedIndex > 0 Then
                indexOf = facts.FindStringExact(objectiveCombo.SelectedItem)

                If indexOf >= 0 Then
                    attribute = facts.Items(indexOf)

                    Dim impliedVal As String
                    For j = 0 To attribute.values.Count - 1

                        If attribute.assignedCNFs(j) < 100 Then
                            impliedVal = " CNF=" & attribute.assignedCNFs(j)
                        Else
                            impliedVal = ""
                        End If
                        conclusion = attribute.name & "=" & attribute.values(j) & _
                                   impliedVal
                        createConclusion(conclusion, j, attribute)

                    Next
                Else
                    conclusion = "No conclusion for " & objectiveCombo.SelectedItem
                    createConclusion(conclusion)
                End If
            Else

                For i = 1 To objectiveCombo.Items.Count - 1

                    indexOf = facts.FindStringExact(objectiveCombo.Items(i))

                    If indexOf >= 0 Then
                        attribute = facts.Items(indexOf)

                        Dim impliedVal As String
                        For j = 0 To attribute.values.Count - 1

                            If attribute.assignedCNFs(j) < 100 Then
                                impliedVal = " CNF=" & attribute.assignedCNFs(j)
                            Else
                                impliedVal = ""
                            End If
                            conclusion = attribute.name & "=" & attribute.values(j) & _
                                       impliedVal
                            createConclusion(conclusion, j, attribute)

                        Next
                    Else
                        conclusion = "No conclusion for " & objectiveCombo.Items(i)
                        createConclusion(conclusion)
                    End If
                Next
            End If


        End If
        displayConclusions()
        answerButton.Enabled = False
        Exit Sub
ERR_:
        MsgBox(Me.Name & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)

    End Sub

    ''' <summary>
    ''' Lays out every attribute in displayedQuestions. Attributes with a positive display type
    ''' already have controls; they go to factPanel when answered and to NotAnsweredPanel otherwise.
    ''' Attributes with type 0 or below get new controls in questionPanel, chosen by valueType, and
    ''' their display type is set to match. Each panel keeps its own running top, which each row
    ''' advances by its tallest control plus 10 pixels, and a read-only facts box is added under the
    ''' answered rows. Returns False when at least one new question was laid out and True otherwise;
    ''' after an error it also returns False.
    ''' </summary>
    Function displayQuestions() As Boolean
        Dim success As Boolean = True
        On Error GoTo ERR_

        factPanel.Controls.Clear()
        questionPanel.Controls.Clear()
        NotAnsweredPanel.Controls.Clear()

        Dim factTop As Integer = 0, notAnsweredTop As Integer = 0, questionTop As Integer = 0


        Dim i As Integer

        ' Recording the zoom here keeps changesize from laying out again at a zoom that is already
        ' applied.
        mysize = currentZoomsize

        For i = 0 To displayedQuestions.Items.Count - 1

            Dim attribute As Classes.attribute = displayedQuestions.Items(i)

            Dim offsetLeft As Integer, actHeightLeft As Integer

            Dim offsetRight As Integer, actHeightRight As Integer
            attribute.questionLabel.Text = attribute.question
            ' The label width follows the zoom; its height stays at the base value.
            attribute.questionLabel.Width = ws(0) * currentZoomsize
            attribute.questionLabel.Height = hs(0)
            If attribute.displayObjectType > 0 Then

                If attribute.answered = 1 Then

                    'Put the displayObject in factPanel
                    setDisplayPosition(factPanel, attribute.questionLabel, 0, factTop, offsetLeft, _
                    attribute)
                Else

                    setDisplayPosition(NotAnsweredPanel, attribute.questionLabel, 0, notAnsweredTop, _
                    offsetRight, attribute)

                End If

                ' Display type 6 (valueType 5) has no test of its own, so it falls through to the
                ' valueType = 5 branch below.
                If attribute.displayObjectType = 1 Then
                    Dim cbox As ComboBox = attribute.displayObject1s(0)
                    If attribute.answered = 1 Then

                        setDisplayPosition(factPanel, cbox, 1, factTop, offsetLeft)

                        actHeightLeft = cbox.Height

                    Else
                        setDisplayPosition(NotAnsweredPanel, cbox, 1, notAnsweredTop, offsetRight)
                        actHeightRight = cbox.Height

                    End If

                ElseIf attribute.displayObjectType = 2 Then
                    Dim lbox As ListBox = attribute.displayObject1s(0)
                    Dim listExpandButton As Button = attribute.displayObject2s(0)
                    If attribute.answered = 1 Then

                        setDisplayPosition(factPanel, lbox, 2, factTop, offsetLeft)
                        setDisplayPosition(factPanel, listExpandButton, 2, factTop, offsetLeft)

                        actHeightLeft = lbox.Height

                    Else
                        setDisplayPosition(NotAnsweredPanel, lbox, 2, notAnsweredTop, offsetRight)
                        setDisplayPosition(NotAnsweredPanel, listExpandButton, 2, _
                        notAnsweredTop, offsetRight)

                        actHeightRight = lbox.Height

                    End If

                ElseIf attribute.displayObjectType = 3 Then
                    Dim textb As TextBox = attribute.displayObject1s(0)
                    If attribute.answered = 1 Then

                        setDisplayPosition(factPanel, textb, 3, factTop, offsetLeft)
                       
                        actHeightLeft = textb.Height

                    Else
                        setDisplayPosition(NotAnsweredPanel, textb, 2, notAnsweredTop, offsetRight)
                        actHeightRight = textb.Height

                    End If

                ElseIf attribute.displayObjectType = 4 Then
                    Dim sBar As HScrollBar = attribute.displayObject2s(0)

                    Dim textb As TextBox = attribute.displayObject1s(0)
                    textb.Enabled = True
                    textb.Width = 50

                    textb.Height = textb.Height

                    If attribute.answered = 1 Then
                        setDisplayPosition(factPanel, sBar, 4, factTop, offsetLeft)
                        setDisplayPosition(factPanel, textb, 5, factTop, offsetLeft)
                      
                        actHeightLeft = textb.Height
                    Else
                        setDisplayPosition(NotAnsweredPanel, sBar, 4, notAnsweredTop, offsetRight)
                        setDisplayPosition(NotAnsweredPanel, textb, 5, notAnsweredTop, _
                                                    offsetRight)
                      
                        actHeightRight = textb.Height

                    End If

                ElseIf attribute.valueType = 5 Then
                    Dim cbox As ComboBox = attribute.displayObject1s(0)
                    If attribute.answered = 1 Then

                        setDisplayPosition(factPanel, cbox, 1, factTop, offsetLeft)
                        actHeightLeft = cbox.Height

                    Else
                        setDisplayPosition(NotAnsweredPanel, cbox, 1, notAnsweredTop, offsetRight)
                        actHeightRight = cbox.Height

                    End If
                End If
                If attribute.displayCNFFlag Then
                    attribute.cnfCombo.Visible = True
                    If attribute.answered = 1 Then

                        ' The CNF combo index is 100 minus the stored CNF, so an answer given with
                        ' CNF 80 selects index 20.
                        attribute.cnfCombo.SelectedIndex = 100 - Val(attribute.assignedCNFs(0))


                        setDisplayPosition(factPanel, attribute.cnfLabel, 9, factTop, offsetLeft)

                        setDisplayPosition(factPanel, attribute.cnfCombo, 10, factTop, offsetLeft)

                        If actHeightLeft < attribute.cnfCombo.Height Then _
                            actHeightLeft = attribute.cnfCombo.Height

                    Else

                        ' Unanswered questions are shown at index 0 again.
                        attribute.cnfCombo.SelectedIndex = 0

                        setDisplayPosition(NotAnsweredPanel, attribute.cnfLabel, 9, _
                        notAnsweredTop, offsetRight)
                        setDisplayPosition(NotAnsweredPanel, attribute.cnfCombo, 10, _
                        notAnsweredTop, offsetRight)
                        If actHeightRight < attribute.cnfCombo.Height Then

                            actHeightRight = attribute.cnfCombo.Height

                        End If
                    End If

                Else

                End If

                offsetLeft = 0
                offsetRight = 0

                'fact panel and questionPanel
                If attribute.answered = 1 Then
                    ' Example: a 21-pixel combo beside a 24-pixel CNF combo advances factTop by
                    ' 34.
                    factTop = factTop + actHeightLeft + 10

                Else
                    notAnsweredTop = notAnsweredTop + actHeightRight + 10
                End If

            Else
                ' A new question: its controls are created now and stored in the attribute's
                ' display lists, where later rounds and collectAnswer read them at index 0.
                actHeightLeft = 0
                ' success turns False as soon as one new question is laid out.
                success = False

                attribute.questionLabel.Text = attribute.question

                If Len(attribute.elabText) > 0 Then
                    ' The note and reference buttons open their content in explainPanel through
                    ' showElabText and elaborate.
                    attribute.elabButton = createNoteButton(attribute, ws(7), hs(7))
                    AddHandler attribute.elabButton.Click, AddressOf Me.showElabText
                End If

                If Len(attribute.reference) > 0 Then
                    attribute.refButton = createRefButton(attribute, ws(8), hs(8))
                    AddHandler attribute.refButton.Click, AddressOf Me.elaborate

                End If

                setDisplayPosition(questionPanel, attribute.questionLabel, 0, questionTop, _
                offsetLeft, attribute)

                ' valueType 0 is treated as free text, so 3 becomes both the value type and the
                ' display type.
                If attribute.valueType = 0 Then attribute.valueType = 3
                If attribute.valueType = 3 Then
                    attribute.displayObjectType = 3
                    Dim textb As TextBox = createTextBox(attribute, ws(3), hs(3))
                    setDisplayPosition(questionPanel, textb, 3, questionTop, offsetLeft)

                    attribute.displayObject1s.Add(textb)
                    offsetLeft = 0
                    actHeightLeft = textb.Height

                ElseIf attribute.valueType = 4 Then
                    attribute.displayObjectType = 4

                    Dim sBar As HScrollBar = createScrollbar(attribute, ws(4), hs(4))

                    setDisplayPosition(questionPanel, sBar, 4, questionTop, offsetLeft)
                    sBar.Enabled = True
                    AddHandler sBar.Scroll, AddressOf Me.updateText
                    attribute.displayObject2s.Add(sBar)

                    Dim textb As TextBox = createScrollBarTextBox(attribute, ws(5), hs(5))

                    setDisplayPosition(questionPanel, textb, 5, questionTop, offsetLeft)
                    textb.Enabled = True

                    AddHandler textb.TextChanged, AddressOf updateScroll
                    AddHandler textb.LostFocus, AddressOf errorCheckTextBox
                    attribute.displayObject1s.Add(textb)
                    ' The scroll bar and its text box point to each other through Tag, which
                    ' updateText, updateScroll and errorCheckTextBox use to keep them in step.
                    sBar.Tag = textb
                    textb.Tag = sBar
                    actHeightLeft = textb.Height

                ElseIf attribute.valueType = 5 Then
                    ' valueType 5 maps to display type 6, which collectAnswer treats as a choice
                    ' that also accepts typed text and checks as numeric.
                    attribute.displayObjectType = 6
                    Dim cbox As ComboBox = createChoiceCont(attribute, ws(1), hs(1))

                    setDisplayPosition(questionPanel, cbox, 1, questionTop, offsetLeft)
                    attribute.displayObject1s.Add(cbox)
                  
                    actHeightLeft = cbox.Height

                ElseIf attribute.valueType = 2 Then

                    attribute.displayObjectType = 2
                    Dim lbox As ListBox = createDiscreteListBox(attribute, ws(2), hs(2))
                    setDisplayPosition(questionPanel, lbox, 2, questionTop, offsetLeft)

                    lbox.Enabled = True
                    attribute.displayObject1s.Add(lbox)
                    Dim listExpandButton As New Button
                    ' expandListBox strips the ':Button' suffix again to get the attribute name,
                    ' and Tag carries the list to expand.
                    listExpandButton.Name = attribute.name & ":Button"
                    listExpandButton.Text = "+"
                    listExpandButton.Width = ws(11) * currentZoomsize
                    listExpandButton.Height = hs(11)
                    listExpandButton.Tag = lbox

                    setDisplayPosition(questionPanel, listExpandButton, 2, questionTop, offsetLeft)

                    AddHandler listExpandButton.Click, AddressOf Me.expandListBox
                    attribute.displayObject2s.Add(listExpandButton)
                    actHeightLeft = lbox.Height

                    'PutCombo box to display
                Else
                    attribute.displayObjectType = 1
                    Dim cbox As ComboBox = createDiscreteCombo(attribute, ws(1), hs(1))

                    setDisplayPosition(questionPanel, cbox, 1, questionTop, offsetLeft)
                    attribute.displayObject1s.Add(cbox)
                    actHeightLeft = cbox.Height

                End If
                ' Every new question gets a CNF combo, even a hidden one, because collectAnswer
                ' reads cnfCombo.Text for each answer.
                attribute.cnfCombo = createCNFCombo(attribute, ws(10), hs(10))
                attribute.cnfCombo.Visible = False
                If attribute.displayCNFFlag Then
                    attribute.cnfCombo.Visible = True

                    attribute.cnfLabel = createCNFLabel(attribute, ws(9), hs(9))

                    setDisplayPosition(questionPanel, attribute.cnfLabel, 9, questionTop, offsetLeft)

                    setDisplayPosition(questionPanel, attribute.cnfCombo, 10, questionTop, offsetLeft)

                    If actHeightLeft < attribute.cnfCombo.Height Then _
                    actHeightLeft = attribute.cnfCombo.Height

                End If

                questionTop = questionTop + actHeightLeft + 10

                offsetLeft = 0
            End If

        Next

        Dim txt As String = "Facts:" & vbCrLf
        If facts.Items.Count > 0 Then

            Dim factText As New TextBox
            factText.Name = "FactText"
            factText.Multiline = True

            factText.ScrollBars = ScrollBars.Both
            factText.ReadOnly = True
            ' Height is 40 pixels plus 40 per fact, capped at 200 times the zoom: 3 facts give
            ' 160, and 5 facts give 240, cut to 200 at zoom 1.
            factText.Height = 40 + facts.Items.Count * 40

            factText.Width = 430 * currentZoomsize

            If factText.Height > 200 * currentZoomsize Then _
            factText.Height = 200 * currentZoomsize

            factText.Top = factTop
            factText.Left = 10

            For i = 0 To facts.Items.Count - 1
                Dim attribute As Classes.attribute = facts.Items(i)

                ' Each value of a fact gets its own line.
                For j As Integer = 0 To attribute.values.Count - 1

                    txt = txt & attribute.name & " = " & attribute.values(j) & vbCrLf

                Next
            Next

            factText.Text = txt
            factPanel.Controls.Add(factText)

        End If

        Return success

ERR_:

        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Function

    ''' <summary>
    ''' Rebuilds the panels after a zoom change from each attribute's existing controls, with widths
    ''' rescaled from ws. Answered attributes go to factPanel. Unanswered ones listed in NonAnswers
    ''' go to NotAnsweredPanel, and the rest go back to questionPanel. The facts box lists only the
    ''' first value of each fact, and the function returns True unless an error occurs.
    ''' </summary>
    Function reDisplayQuestions() As Boolean
        Dim success As Boolean = True
        On Error GoTo ERR_

        factPanel.Controls.Clear()
        questionPanel.Controls.Clear()
        NotAnsweredPanel.Controls.Clear()

        Dim factTop As Integer = 0, notAnsweredTop As Integer = 0, questionTop As Integer = 0
        Dim i As Integer

        mysize = currentZoomsize

        For i = 0 To displayedQuestions.Items.Count - 1

            Dim attribute As Classes.attribute = displayedQuestions.Items(i)

            Dim offsetLeft As Integer, actHeightLeft As Integer

            Dim offsetRight As Integer, actHeightRight As Integer
            attribute.questionLabel.Text = attribute.question
            attribute.questionLabel.Width = ws(0) * currentZoomsize
            attribute.questionLabel.Height = hs(0)
            ' indexOf tells whether the attribute is listed in NonAnswers; only then does an
            ' unanswered attribute go to NotAnsweredPanel rather than questionPanel.
            Dim indexOf As Integer = NonAnswers.FindStringExact(attribute.name)

            If attribute.answered = 1 Then

                'Put the displayObject in factPanel
                setDisplayPosition(factPanel, attribute.questionLabel, 0, factTop, offsetLeft, _
                attribute)
            Else
                If indexOf >= 0 Then
                    setDisplayPosition(NotAnsweredPanel, attribute.questionLabel, 0, notAnsweredTop, _
                    offsetRight, attribute)
                Else
                    setDisplayPosition(questionPanel, attribute.questionLabel, 0, questionTop, _
                  offsetLeft, attribute)
                End If

            End If

            If attribute.elabButton IsNot Nothing Then _
                attribute.elabButton.Width = ws(7) * currentZoomsize

            If attribute.refButton IsNot Nothing Then _
                attribute.refButton.Width = ws(8) * currentZoomsize

            If attribute.displayObjectType = 1 Then
                Dim cbox As ComboBox = attribute.displayObject1s(0)
                cbox.Width = currentZoomsize * ws(1)
                If attribute.answered = 1 Then

                    setDisplayPosition(factPanel, cbox, 1, factTop, offsetLeft)
                    actHeightLeft = cbox.Height

                Else
                    If indexOf >= 0 Then
                        setDisplayPosition(NotAnsweredPanel, cbox, 1, notAnsweredTop, offsetRight)
                        actHeightRight = cbox.Height
                    Else
                        setDisplayPosition(questionPanel, cbox, 1, questionTop, offsetLeft)
                        actHeightRight = cbox.Height

                    End If
                End If

            ElseIf attribute.displayObjectType = 2 Then

                Dim lbox As ListBox = attribute.displayObject1s(0)
                lbox.Width = currentZoomsize * ws(2)
                Dim listExpandButton As Button = attribute.displayObject2s(0)
                If attribute.answered = 1 Then
                    setDisplayPosition(factPanel, lbox, 2, factTop, offsetLeft)
                    setDisplayPosition(factPanel, listExpandButton, 2, factTop, offsetLeft)
                    actHeightLeft = lbox.Height

                Else
                    If indexOf >= 0 Then
                        setDisplayPosition(NotAnsweredPanel, lbox, 2, notAnsweredTop, offsetRight)
                        setDisplayPosition(NotAnsweredPanel, listExpandButton, 2, _
                        notAnsweredTop, offsetRight)

                        actHeightRight = lbox.Height

                    Else
                        setDisplayPosition(questionPanel, lbox, 2, questionTop, offsetLeft)
                        setDisplayPosition(questionPanel, listExpandButton, 2, _
                        questionTop, offsetLeft)

                        actHeightRight = lbox.Height

                    End If
                End If

            ElseIf attribute.displayObjectType = 3 Then  'Textbox is displayed
                Dim textb As TextBox = attribute.displayObject1s(0)
                textb.Width = currentZoomsize * ws(3)
                If attribute.answered = 1 Then

                    setDisplayPosition(factPanel, textb, 3, factTop, offsetLeft)
                   
                    actHeightLeft = textb.Height

                Else
                    If indexOf >= 0 Then
                        setDisplayPosition(NotAnsweredPanel, textb, 2, notAnsweredTop, offsetRight)
                        actHeightRight = textb.Height
                    Else
                        setDisplayPosition(questionPanel, textb, 3, questionTop, offsetLeft)

                        actHeightRight = textb.Height
                    End If
                End If
            ElseIf attribute.displayObjectType = 4 Then
                Dim sBar As HScrollBar = attribute.displayObject2s(0)
                sBar.Width = currentZoomsize * ws(4)
                Dim textb As TextBox = attribute.displayObject1s(0)
                textb.Enabled = True

                textb.Width = 50
                textb.Width = currentZoomsize * ws(5)

                textb.Height = textb.Height

                If attribute.answered = 1 Then
                    setDisplayPosition(factPanel, sBar, 4, factTop, offsetLeft)
                    setDisplayPosition(factPanel, textb, 5, factTop, offsetLeft)
                    
                    actHeightLeft = textb.Height

                Else
                    If indexOf >= 0 Then
                        setDisplayPosition(NotAnsweredPanel, sBar, 4, notAnsweredTop, offsetRight)
                        setDisplayPosition(NotAnsweredPanel, textb, 5, notAnsweredTop, _
                                                    offsetRight)

                  
                        actHeightRight = textb.Height

                    Else

                        setDisplayPosition(questionPanel, sBar, 4, questionTop, offsetLeft)

                        setDisplayPosition(questionPanel, textb, 5, questionTop, _
                        offsetLeft)

                       
                        actHeightRight = textb.Height

                    End If
                End If

            ElseIf attribute.valueType = 5 Then
                Dim cbox As ComboBox = attribute.displayObject1s(0)
                cbox.Width = currentZoomsize * ws(1)
                If attribute.answered = 1 Then

                    setDisplayPosition(factPanel, cbox, 1, factTop, offsetLeft)
                    actHeightLeft = cbox.Height

                Else
                    If indexOf >= 0 Then
                        setDisplayPosition(NotAnsweredPanel, cbox, 1, notAnsweredTop, offsetRight)
                        actHeightRight = cbox.Height
                    Else
                        setDisplayPosition(questionPanel, cbox, 1, questionTop, offsetLeft)
                        actHeightRight = cbox.Height

                    End If
                End If
            End If

            If attribute.displayCNFFlag Then
                attribute.cnfCombo.Visible = True

                attribute.cnfLabel.Width = currentZoomsize * ws(9)
                attribute.cnfCombo.Width = currentZoomsize * ws(10)
                If attribute.answered = 1 Then

                    attribute.cnfCombo.SelectedIndex = 100 - Val(attribute.assignedCNFs(0))

                    setDisplayPosition(factPanel, attribute.cnfLabel, 9, factTop, offsetLeft)

                    setDisplayPosition(factPanel, attribute.cnfCombo, 10, factTop, offsetLeft)

                    If actHeightLeft < attribute.cnfCombo.Height Then _
                                            actHeightLeft = attribute.cnfCombo.Height


                Else
                    If indexOf >= 0 Then
                        attribute.cnfCombo.SelectedIndex = 0
                        setDisplayPosition(NotAnsweredPanel, attribute.cnfLabel, 9, _
                        notAnsweredTop, offsetRight)

                        setDisplayPosition(NotAnsweredPanel, attribute.cnfCombo, 10, _
                        notAnsweredTop, offsetRight)


                        If actHeightRight < attribute.cnfCombo.Height Then

                            actHeightRight = attribute.cnfCombo.Height

                        End If
                    Else
                        attribute.cnfCombo.SelectedIndex = 0

                        setDisplayPosition(questionPanel, attribute.cnfLabel, 9, _
                        questionTop, offsetLeft)
                        setDisplayPosition(questionPanel, attribute.cnfCombo, 10, _
                        questionTop, offsetLeft)

                        If actHeightRight < attribute.cnfCombo.Height Then

                            actHeightRight = attribute.cnfCombo.Height

                        End If
                    End If
                End If
            Else

            End If

            offsetLeft = 0
            offsetRight = 0

            'fact panel and questionPanel
            If attribute.answered = 1 Then
                factTop = factTop + actHeightLeft + 10
               
            Else
                If indexOf >= 0 Then
                    notAnsweredTop = notAnsweredTop + actHeightRight + 10

                Else

                    ' Question-panel rows advance by actHeightRight, the variable the unanswered
                    ' branches above fill.
                    questionTop = questionTop + actHeightRight + 10
                End If
            End If


        Next
        Dim txt As String = "Facts:" & vbCrLf
        If facts.Items.Count > 0 Then

            Dim factText As New TextBox
            factText.Name = "FactText"
            factText.Multiline = True

            factText.ScrollBars = ScrollBars.Both
            factText.ReadOnly = True
            factText.Height = 40 + facts.Items.Count * 40

            factText.Width = 430 * currentZoomsize

            If factText.Height > 200 * currentZoomsize Then _
            factText.Height = 200 * currentZoomsize

            factText.Top = factTop
            factText.Left = 10

            For i = 0 To facts.Items.Count - 1
                Dim attribute As Classes.attribute = facts.Items(i)

                ' Only the first value of each fact is listed here, unlike displayQuestions.
                txt = txt & attribute.name & " = " & attribute.values(0) & vbCrLf

            Next

            factText.Text = txt
            factPanel.Controls.Add(factText)

        End If

        Return True

ERR_:

        MsgBox(Me.Name & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Function

    ''' <summary>
    ''' Submits the current answers. The mode selectors are locked until conclusions are shown or
    ''' the display is reset, and the explanation is cleared. collectAnswer checks and stores the
    ''' answers; a False result leaves everything on screen for correction. updateFacts then derives
    ''' new facts, and chaining resumes in the mode chosen at the start.
    ''' </summary>
    Private Sub answerButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles answerButton.Click
        Dim i As Integer
        On Error GoTo ERR_

        forwardCB.Enabled = False
        CompleteCombo.Enabled = False
        explainPanel.Controls.Clear()

        fileNameTextCombo.Items.Clear()
        ToolTip1.SetToolTip(fileNameTextCombo, "File Name:")

        If Not collectAnswer() Then Exit Sub

        updateFacts(objectiveCombo, Me)

        ' Only the backward path reaches the tab switch below; the forward path returns first.
        If forwardCB.Checked Then
            getDisplayQuestionsFC()
            Exit Sub
        Else

            backwardChainingProc()
        End If

        TabControl1.SelectedIndex = 0

        Exit Sub
ERR_:

        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    ''' <summary>
    ''' Turns the on-screen controls of every displayed attribute into answers. A first pass checks
    ''' numeric input for text, scroll-bar and choice-combo questions and returns False at the first
    ''' bad entry. The second pass rebuilds answers: answered becomes 1, with value, CNF and source
    ''' '(A)', when something was entered, and 0 otherwise. Attributes of display types 1 to 4 and 6
    ''' are added to answers either way. Returns True on success, and False on bad input or after an
    ''' error.
    ''' </summary>
    Private Function collectAnswer() As Boolean
        Dim i As Integer
        On Error GoTo ERR_

        Dim temString As String


        'Check all answers first before any item is asserted.
        For i = 0 To displayedQuestions.Items.Count - 1
            Dim attributex As Classes.attribute = displayedQuestions.Items(i)

            ' Values, CNFs and sources are cleared for every displayed attribute, answered earlier
            ' or not, so the second pass stores only what the controls show now.
            attributex.values.Clear()
            attributex.assignedCNFs.Clear()
            attributex.sources.Clear()

            If attributex.displayObjectType = 1 Then
                Continue For


            ElseIf attributex.displayObjectType = 2 Then

                Continue For

            ElseIf attributex.displayObjectType = 3 Then
                Dim answerText As TextBox = attributex.displayObject1s(0)
                temString = Trim(answerText.Text)

                ' Any non-empty text-box answer has to be numeric and within the attribute's
                ' limits.
                If Len(temString) > 0 Then
                    If Not checkNumericOK(attributex, temString) Then Return False
                End If

            ElseIf attributex.displayObjectType = 4 Then
                Dim answerText As TextBox = attributex.displayObject1s(0)
                temString = Trim(answerText.Text)
                If Len(temString) > 0 Then
                    If Not checkNumericOK(attributex, temString) Then Return False
                End If

            ElseIf attributex.displayObjectType = 6 Then

                Dim cbox As ComboBox = attributex.displayObject1s(0)
                temString = cbox.Text

                If Len(temString) > 0 Then
                    If Not checkNumericOK(attributex, temString) Then Return False
                End If
            End If

        Next

        ' answers is rebuilt from scratch on every submission.
        answers.Items.Clear()

        For i = 0 To displayedQuestions.Items.Count - 1

            Dim attributex As Classes.attribute = displayedQuestions.Items(i)

            attributex.values.Clear()
            attributex.assignedCNFs.Clear()
            attributex.sources.Clear()
            If attributex.displayObjectType = 1 Then
                ' A combo counts as answered when an entry after the first is selected or
                ' non-blank text other than '--' is typed; index 0 alone is not an answer.
                Dim cbox As ComboBox = attributex.displayObject1s(0)
                'Store Combo box values
                If cbox.SelectedIndex > 0 Or (Len(Trim(cbox.Text)) > 0 _
                And Not cbox.Text = "--") Then

                    attributex.answered = 1

                    attributex.values.Add(cbox.Text)

                    attributex.assignedCNFs.Add(attributex.cnfCombo.Text)

                    attributex.sources.Add("(A)")
                    answers.Items.Add(attributex)
                Else

                    attributex.answered = 0
                    answers.Items.Add(attributex)

                End If

            ElseIf attributex.displayObjectType = 2 Then
                Dim lbox As ListBox = attributex.displayObject1s(0)
                ' Only a selection after the first item counts. SelectedIndex reports the lowest
                ' selected index, so any selection that includes the first item is taken as no
                ' answer. Each selected item becomes a value with the same CNF text, so choosing
                ' 'red' and 'blue' gives two values.
                If lbox.SelectedIndex > 0 Then

                    attributex.answered = 1
                    attributex.values.Add(lbox.SelectedItems(0))
                    attributex.assignedCNFs.Add(attributex.cnfCombo.Text)
                    attributex.sources.Add("(A)")

                    For j As Integer = 1 To lbox.SelectedItems.Count - 1

                        attributex.values.Add(lbox.SelectedItems(j))
                        attributex.assignedCNFs.Add(attributex.cnfCombo.Text)
                        attributex.sources.Add("(A)")
                    Next
                    answers.Items.Add(attributex)
                Else
                    attributex.answered = 0
                    answers.Items.Add(attributex)
                End If

            ElseIf attributex.displayObjectType = 3 Then
                Dim answerText As TextBox = attributex.displayObject1s(0)
                ' The trimmed text is written back to the box, so the stored value and the display
                ' agree.
                answerText.Text = Trim(answerText.Text)
                If Len(answerText.Text) > 0 Then

                    attributex.answered = 1
                    attributex.values.Add(answerText.Text)
                    attributex.assignedCNFs.Add(attributex.cnfCombo.Text)
                    attributex.sources.Add("(A)")
                    answers.Items.Add(attributex)

                Else
                    attributex.answered = 0
                    answers.Items.Add(attributex)
                End If

            ElseIf attributex.displayObjectType = 4 Then
                Dim answerText As TextBox = attributex.displayObject1s(0)
                If Len(Trim(answerText.Text)) > 0 Then

                    attributex.answered = 1
                    attributex.values.Add(answerText.Text)
                    attributex.assignedCNFs.Add(attributex.cnfCombo.Text)
                    attributex.sources.Add("(A)")
                    answers.Items.Add(attributex)
                Else

                    attributex.answered = 0
                    answers.Items.Add(attributex)

                End If

            ElseIf attributex.displayObjectType = 6 Then

                ' Here any selection, including index 0, or any non-blank typed text is an answer,
                ' and the stored value is trimmed.
                Dim cbox As ComboBox = attributex.displayObject1s(0)

                'Store Combo box values
                If cbox.SelectedIndex >= 0 Or (Len(Trim(cbox.Text)) > 0) Then

                    attributex.answered = 1

                    attributex.values.Add(Trim(cbox.Text))

                    attributex.assignedCNFs.Add(attributex.cnfCombo.Text)

                    attributex.sources.Add("(A)")

                    answers.Items.Add(attributex)
                Else

                    attributex.answered = 0
                    answers.Items.Add(attributex)

                End If

            End If

        Next

        Return True
ERR_:

        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Function

    ''' <summary>
    ''' Accepts text only when IsNumeric agrees and the text holds no comma, so grouped or
    ''' decimal-comma forms that IsNumeric may accept are rejected. Limits apply only when at least
    ''' one of llimit and uLimit is non-zero, and the upper bound allows 0.000001 of slack. With
    ''' llimit 0 and uLimit 10, '10.0000005' passes while '11' and '-1' fail; with both limits at 0,
    ''' any number passes.
    ''' </summary>
    Private Function checkNumericOK(ByRef attributex As Classes.attribute, ByRef temString As String) As Boolean
        If Not IsNumeric(temString) Or InStr(temString, ",") > 0 Then
            MsgBox("Numeric Input of " & attributex.name & " expected.")
            Return False
        End If
        If (attributex.uLimit <> 0 Or attributex.llimit <> 0) And _
        (Val(temString) > attributex.uLimit + 0.000001 Or Val(temString) < attributex.llimit) _
        Then
            MsgBox("Input value of " & attributex.name & " out of bounds specified by system.")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds one row to conclusionPanel at conclusionPanelTop: an optional note button, an optional
    ''' reference button and a label with the conclusion text, left to right. With an attribute, the
    ''' note button combines its elabText with this value's text, and the reference button combines
    ''' its reference with this value's reference. The row height is the last button's height, or
    ''' the label's when there are no buttons, and conclusionPanelTop moves down by it. Rows
    ''' therefore stack in call order from wherever clearDisplay or clearDisplay2 last reset the
    ''' top.
    ''' </summary>
    Private Sub createConclusion(ByRef conclusion As String, _
           Optional ByVal valueIndex As Integer = 0, _
           Optional ByRef attributex As Classes.attribute = Nothing)
        Dim offset As Integer = 0
        Dim maxHeight As Integer = 0
        Dim textButton As Button = Nothing, refButton As Button = Nothing

        On Error GoTo ERR_

        If attributex IsNot Nothing Then

            If attributex.texts.Count > valueIndex Or Len(attributex.elabText) > 0 Then
                If Len(attributex.elabText) > 0 Then

                    textButton = New Button()
                    textButton.Font = New Font("Times New Roman", 8.25, FontStyle.Bold)

                    textButton.Name = attributex.values(valueIndex) & "_textButton"
                    ' 'Note:' and its padding stay in the button text, and showElabText shows that
                    ' text as it is.
                    textButton.Text = "Note:      " & attributex.elabText

                End If
                If attributex.texts.Count > valueIndex Then
                    If Len(Trim(attributex.texts(valueIndex))) > 0 Then

                        If textButton Is Nothing Then
                            textButton = New Button()
                            textButton.Font = New Font("Times New Roman", 8.25, FontStyle.Bold)

                            textButton.Name = attributex.values(valueIndex) & "_textButton"
                            textButton.Text = "Note:      " & attributex.elabText _
                                   & attributex.texts(valueIndex)

                        Else
                            ' When both exist, the general note comes first and the per-value text
                            ' follows on a new line.
                            textButton.Text = textButton.Text & vbCrLf & _
                            attributex.texts(valueIndex)
                        End If
                    End If

                End If

                If textButton IsNot Nothing Then
                    ' Buttons are a fixed 40 pixels wide at any zoom, and each one shifts the
                    ' label right by its width plus 3.
                    textButton.Width = 40
                    AddHandler textButton.Click, AddressOf Me.showElabText
                    textButton.Top = conclusionPanelTop
                    textButton.Left = offset
                    conclusionPanel.Controls.Add(textButton)

                    ' Buttons are appended to the attribute's display lists after any controls
                    ' already there.
                    attributex.displayObject1s.Add(textButton)

                    offset = offset + textButton.Width + 3
                    maxHeight = textButton.Height
                End If
            End If

            If attributex.references.Count > valueIndex Or Len(attributex.reference) > 0 Then
                If Len(attributex.reference) > 0 Then
                    refButton = New Button()
                    refButton.Name = attributex.values(valueIndex) & "_refButton"
                    refButton.Font = New Font("Times New Roman", 8.25, FontStyle.Bold)
                    ' elaborate cuts this text from its sixth character and trims it, which
                    ' removes 'Ref:' and the padding and leaves the comma-separated names: 'Ref:
                    ' a.pdf,b.pdf' yields a.pdf and b.pdf.
                    refButton.Text = "Ref:      " & attributex.reference
                End If
                If attributex.references.Count > valueIndex Then
                    If Len(Trim(attributex.references(valueIndex))) > 0 Then
                        If refButton Is Nothing Then
                            refButton = New Button()
                            refButton.Name = attributex.values(valueIndex) & "_refButton"
                            refButton.Font = New Font("Times New Roman", 8.25, FontStyle.Bold)
                            refButton.Text = "Ref:      " & attributex.references(valueIndex)

                        Else
                            ' Several references are joined with commas, the separator elaborate
                            ' splits on.
                            refButton.Text = refButton.Text & "," & _
                            attributex.references(valueIndex)
                        End If

                    End If
                End If


                If refButton IsNot Nothing Then


                    refButton.Width = 40

                    AddHandler refButton.Click, AddressOf Me.elaborate

                    refButton.Top = conclusionPanelTop

                    refButton.Left = offset
                    conclusionPanel.Controls.Add(refButton)
                    attributex.displayObject2s.Add(refButton)
                    offset = offset + refButton.Width + 3
                    maxHeight = refButton.Height

                End If

            End If


        End If

        Dim questionLabel As New Label

        ' The name combines objectiveNum and the value index, so rows for different values of one
        ' objective get different names.
        questionLabel.Name = "ConclusionLabel" & objectiveNum & valueIndex

        questionLabel.Text = conclusion

        questionLabel.AutoSize = True

        questionLabel.Top = conclusionPanelTop

        questionLabel.Left = offset
        conclusionPanel.Controls.Add(questionLabel)
        If maxHeight = 0 Then maxHeight = questionLabel.Height

        conclusionPanelTop = conclusionPanelTop + maxHeight

        Return

ERR_:

        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    ''' <summary>
    ''' Switches to the result view. The question, fact, not-answered and explanation panels are
    ''' cleared and the mode selectors unlocked. conclusionText then appears below the last
    ''' conclusion row, filled from getCurrentFacts(False) and scrolled to the top. Answering stays
    ''' disabled until the next start.
    ''' </summary>
    Private Sub displayConclusions()

        factPanel.Controls.Clear()
        NonAnswers.Controls.Clear()
        questionPanel.Controls.Clear()
        NotAnsweredPanel.Controls.Clear()
        explainPanel.Controls.Clear()
        forwardCB.Enabled = True
        CompleteCombo.Enabled = True

        'Display conclusions
        conclusionText.Visible = True
        conclusionText.Top = conclusionPanelTop + 3
        conclusionText.Text = getCurrentFacts(False)

        conclusionText.SelectionStart = 0
        conclusionPanel.Focus()

        conclusionPanel.VerticalScroll.Value = 0
        answerButton.Enabled = False

    End Sub

    ''' <summary>
    ''' Opens the list behind a '+' button in a modal expandListBoxForm. The name passed is the
    ''' button name without its ':Button' suffix, matched in any letter case; displayQuestions built
    ''' that name from the attribute name.
    ''' </summary>
    Private Sub expandListBox(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim clickedButton As Button = sender

        Dim expandBoxName As String = Replace(clickedButton.Name, ":Button", "", Compare:=CompareMethod.Text)

        Dim sourceList As ListBox = clickedButton.Tag

        Dim listForm As New expandListBoxForm(sourceList, expandBoxName)

        listForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Shows the clicked button's whole text in explainPanel, in one reused read-only text box
    ''' sized to the panel. '&lt;nl&gt;' markers in any letter case become line breaks, and the file
    ''' list is cleared.
    ''' </summary>
    Private Sub showElabText(ByVal sender As System.Object, ByVal e As System.EventArgs)

        explainPanel.Controls.Clear()
        fileNameTextCombo.Items.Clear()
        ToolTip1.SetToolTip(fileNameTextCombo, "File Name:")

        If elabTextBox Is Nothing Then elabTextBox = New TextBox

        elabTextBox.Width = explainPanel.Width
        elabTextBox.Height = explainPanel.Height

        elabTextBox.Multiline = True
        elabTextBox.ReadOnly = True
        elabTextBox.ScrollBars = ScrollBars.Both

        Dim b As Button = sender

        elabTextBox.Text = Replace(b.Text, "<nl>", vbCrLf, Compare:=CompareMethod.Text)

        explainPanel.Controls.Add(elabTextBox)

    End Sub


    ''' <summary>
    ''' Turns a reference button's text into entries of fileNameTextCombo. In pcVersion, a name that
    ''' contains ':' is taken as a full path, and any other name is joined to rulesFileName up to
    ''' and including its last backslash. Names already listed, compared without regard to case, are
    ''' skipped. Setting SelectedIndex to 0 on the refilled list raises SelectedIndexChanged, which
    ''' shows the first file.
    ''' </summary>
    Private Sub elaborate(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim found As Boolean = True

        On Error GoTo ERR_
        Dim i As Integer = 1
        Dim clickedButton As Button = sender

        ' Mid from the sixth character followed by Trim removes the 'Ref:' prefix and its padding.
        Dim temString As String = Trim(Mid(clickedButton.Text, 6))
        Dim fileNames() As String = Split(temString, ",")
        explainPanel.Controls.Clear()
        If pcVersion Then

            fileNameTextCombo.Items.Clear()
            ToolTip1.SetToolTip(fileNameTextCombo, "File Name:")

            For i = 0 To UBound(fileNames)
                temString = Trim(fileNames(i))
                Dim fullFileName As String
                If InStr(temString, ":") > 0 Then
                    fullFileName = temString
                Else : fullFileName = Mid(rulesFileName, 1, _
                                                         InStrRev(rulesFileName, "\")) & temString
                End If


                found = False
                Dim j As Integer = 0
                While Not found And j <= fileNameTextCombo.Items.Count - 1

                    Dim fileX As Classes.fileNameClass = fileNameTextCombo.Items(j)
                    If UCase(fileX.fullFileName) = _
                    UCase(fullFileName) Then found = True

                    j += 1
                End While

                If Not found Then

                    fileNameTextCombo.Items.Add(New Classes.fileNameClass(fullFileName))

                End If

            Next

        Else

            fileNameTextCombo.Items.Clear()
            ToolTip1.SetToolTip(fileNameTextCombo, "File Name:")

            For i = 0 To UBound(fileNames)
                temString = Trim(fileNames(i))
                Dim fullFileName As String
                ' Outside pcVersion, names without 'http:' (in any case) get the http scheme,
                ' urlPath and a slash in front; other names are used as given.
                If InStr(temString, "http:", CompareMethod.Text) < 1 Then
                    fullFileName = "http://" & urlPath & _
                    "/" & temString
                Else : fullFileName = temString
                End If


                found = False
                Dim j As Integer = 0
                While Not found And j <= fileNameTextCombo.Items.Count - 1

                    Dim fileX As Classes.fileNameClass = fileNameTextCombo.Items(j)
                    If UCase(fileX.fullFileName) = _
                    UCase(fullFileName) Then found = True
                    j += 1

                End While

                If Not found Then

                    fileNameTextCombo.Items.Add(New Classes.fileNameClass(fullFileName))

                End If

            Next

        End If
      
        If fileNameTextCombo.Items.Count = 0 Then Exit Sub

        fileNameTextCombo.SelectedIndex = 0

        Exit Sub

ERR_:
        MsgBox(Me.Name & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)

    End Sub

    ''' <summary>
    ''' Shows a file in explainPanel through getDisplayObject, sized to the panel. When no viewer
    ''' object comes back, a label asks the user to press '+' (expandButton) to open the file
    ''' instead. In pcVersion a missing file is reported first. Errors report the file name together
    ''' with possible causes.
    ''' </summary>
    Private Sub displayFile(ByRef fileNameObject As Classes.fileNameClass, ByVal e As EventArgs)

        Dim holder As Object = Nothing

        On Error GoTo ERR_
        Dim fileName As String = fileNameObject.fullFileName

        If pcVersion And Not (File.Exists(fileName)) Then

            MsgBox("File: " & fileName & " not found.")
            Exit Sub
        End If

        explainPanel.Controls.Clear()

        holder = getDisplayObject(fileName, explainPanel.Height, explainPanel.Width)

        If holder Is Nothing Then
            Dim newLabel = New System.Windows.Forms.Label
            newLabel.Text = "Press '+' to view file:" & vbCrLf & fileNameObject.fileName

            newLabel.Width = explainPanel.Width
            newLabel.Height = explainPanel.Height

            explainPanel.Controls.Add(newLabel)


        Else

            explainPanel.Controls.Add(holder)
        End If

        Exit Sub

ERR_:
        MsgBox("ClassSearch:ViewFile::" & Err.Description & vbCrLf & _
               "File Name: " & fileName & vbCrLf & "It might have been renamed or moved" _
               & " Or the file's association application program is not found.")
    End Sub

    ''' <summary>
    ''' Opens the file selected in fileNameTextCombo in a modal expandForm; in pcVersion it first
    ''' checks that the file exists.
    ''' </summary>
    Private Sub expandButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles expandButton.Click

        On Error GoTo ERR_
        If fileNameTextCombo.Items.Count = 0 Then
            MsgBox("No filename on left detected")
            Exit Sub
        End If

        Dim fullFileName As String = fileNameTextCombo.SelectedItem.fullFileName

        If pcVersion And Not (File.Exists(fullFileName)) Then

            MsgBox("File not found")
            Exit Sub
        End If
 
        Dim fileForm = New expandForm(fullFileName)
        fileForm.ShowDialog()
        Exit Sub

ERR_:

        MsgBox(Me.Name & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)

    End Sub

    ''' <summary>
    ''' Shows the conclusion panel itself in a modal expandForm for an expanded view.
    ''' </summary>
    Private Sub expandCButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles expandCButton.Click
        Dim conclusionForm As New expandForm(conclusionPanel)
        conclusionForm.ShowDialog()

    End Sub


    ''' <summary>
    ''' Copies the scroll-bar value into the paired text box found through Tag. The resulting
    ''' TextChanged runs updateScroll, which sets the same value back on the bar, so nothing else
    ''' changes.
    ''' </summary>
    Private Sub updateText(ByVal sender As System.Object, _
                          ByVal e As System.Windows.Forms.ScrollEventArgs)

        Dim valueBar As HScrollBar = sender
        Dim entryBox As TextBox = valueBar.Tag
        entryBox.Text = valueBar.Value
    End Sub

    ''' <summary>
    ''' When the text box loses focus, a blank entry resets the paired bar to its minimum, and a
    ''' non-numeric entry is reported and cleared. Numeric values are left for checkNumericOK at
    ''' submission.
    ''' </summary>
    Private Sub errorCheckTextBox(ByVal sender As System.Object, ByVal e As EventArgs)

        Dim entryBox As TextBox = sender
        Dim valueBar As HScrollBar = entryBox.Tag
        If Len(Trim(entryBox.Text)) = 0 Then
            valueBar.Value = valueBar.Minimum
        ElseIf Not IsNumeric(entryBox.Text) Then
            MsgBox("Non numeric Input.")
            entryBox.Text = ""
            valueBar.Value = valueBar.Minimum

        Else
        End If


    End Sub

    ''' <summary>
    ''' Follows typing in the text box. A blank entry moves the bar to its minimum, and a number
    ''' inside the bar's range moves the bar to that value converted with CInt: with a range of 0 to
    ''' 100, '42.6' gives 43 and '150' leaves the bar where it was. Non-numeric text other than a
    ''' lone '-' is reported and cleared, so a negative number can be typed one character at a time.
    ''' Clearing the text runs this handler again through TextChanged, which resets the bar.
    ''' </summary>
    Private Sub updateScroll(ByVal sender As System.Object, _
                       ByVal e As System.EventArgs)

        Dim entryBox As TextBox = sender
        Dim valueBar As HScrollBar = entryBox.Tag
        If Len(Trim(entryBox.Text)) = 0 Then
            valueBar.Value = valueBar.Minimum
        Else
            If Len(Trim(entryBox.Text)) > 0 And IsNumeric(entryBox.Text) Then
                Dim a As Single = CSng(Val(entryBox.Text))
                If a <= valueBar.Maximum And a >= valueBar.Minimum Then
                    valueBar.Value = CInt(Val(entryBox.Text))
                Else
                End If
            End If
            If Len(Trim(entryBox.Text)) > 0 And Not IsNumeric(entryBox.Text) _
            And Not entryBox.Text = "-" Then
                MsgBox("Non-numeric input.")
                entryBox.Text = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the full heading text in a message box.
    ''' </summary>
    Private Sub HeadingText_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles HeadingText.Click

        If Len(Trim(HeadingText.Text)) > 0 Then

            MsgBox(HeadingText.Text)
        End If

    End Sub

    Private Sub readmeButton_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles readmeButton.Click

        ' '<nl>' markers in any letter case become line breaks.
        MsgBox(Replace(readMeString, "<nl>", vbCrLf, Compare:=CompareMethod.Text))


    End Sub

    ''' <summary>
    ''' Switching tabs drops the file or note being shown, along with the file list.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        explainPanel.Controls.Clear()
        fileNameTextCombo.Items.Clear()
        ToolTip1.SetToolTip(fileNameTextCombo, "File Name:")

    End Sub

    Private Sub objectiveCombo_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objectiveCombo.SelectedValueChanged
        ' The tooltip names the currently selected objective.
        ToolTip1.SetToolTip(objectiveCombo, "Objective(s) for consultation.:" & _
        objectiveCombo.SelectedItem)

    End Sub
   
    ''' <summary>
    ''' Each change of file selection puts the full file name in the tooltip and shows the file
    ''' through displayFile.
    ''' </summary>
    Private Sub fileNameTextCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileNameTextCombo.SelectedIndexChanged
        ToolTip1.SetToolTip(fileNameTextCombo, "File Name:" & _
                                fileNameTextCombo.SelectedItem.fullFileName)
        displayFile(fileNameTextCombo.SelectedItem, e)
    End Sub

    Private Sub helpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles helpButton.Click
        displayHelp()
    End Sub

End Class
End Namespace
