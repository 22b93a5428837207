' Runs forward-chaining inference over a rule base, turning answers, formula results and rule
' conclusions into a list of facts whose values carry certainty factors (CNFs) from 0 to 100.
' updateFacts is the entry point: it detects changed answers, resets derived state when needed,
' and loads answered attributes into facts. It then repeatedly evaluates the premises, formulas
' and rules linked to each new fact until a pass adds nothing. Rules are tested by validateRule
' against a postfix premise list, and their conclusions are merged by addConclusion, which
' combines certainty from different rules and settles clashes on single-valued attributes. All
' procedures share module-level state, including the facts, rule, premise and formula lists,
' attributeTable keyed by upper-case name, and the flags newfactAdded, newValueAdded,
' newFactsChanged and cnfChanged that steer the loop in updateFacts.
Imports inference.Classes

Module InferenceModule
    ''' <summary>
    ''' Drives inference until no pass adds a fact; combox supplies the objective, and consultx is
    ''' typed as Object, so its clearDisplay2 call is resolved at run time. Any runtime error jumps
    ''' to the handler, which reports the method name and description and abandons the rest of the
    ''' run.
    ''' </summary>
    Public Sub updateFacts(ByRef combox As ComboBox, ByRef consultx As Object)
        Dim i As Integer
        Dim j As Integer
        Dim formulax As formula
        Dim attributey As attribute

        On Error GoTo errorHandler
        ' The unique-attribute warning in addConclusion appears at most once per call, because
        ' this flag is cleared only here.
        warned = False

        ' When answers differ from the snapshot taken on the last call, all derived facts are
        ' discarded. The default third argument lifts conclusion suppressions and does not restore
        ' the previous answers.
        Dim previousFactsChanged As Boolean = checkPreviousAnswers()
        If previousFactsChanged Then
            resetInference(combox, consultx)
        End If

        Dim startFact As Integer
        ' On the first run, formulas are tried against the initial facts before any answers are
        ' loaded; a formula whose variables are not all facts yet stays at satisfied 0 and is
        ' retried later.
        If init Then
            For i = 0 To formulaList.Items.Count - 1
                formulax = DirectCast(formulaList.Items.Item(i), formula)
                If formulax.satisfied = 0 Then
                    checkFormula(formulax)
                End If
            Next i
        End If
        ' It always returns 0, so the first pass scans every fact.
        startFact = factsBeforeInduction(previousFactsChanged)

        ' The loop is entered only if newfactAdded is set, which factsBeforeInduction does when
        ' init holds with facts present or when an answer adds a new fact.
        newFactsChanged = False
        Do While (newfactAdded Or newFactsChanged)

            ' Each new fact is pushed to the premises that test its attribute, found in
            ' attributeTable by upper-case name. plist entries are premise indexes read from
            ' position 1, so position 0 is not visited.
            For i = startFact To facts.Items.Count - 1
                attributey = DirectCast(attributeTable(UCase(facts.Items.Item(i).name)), attribute)
                With attributey.plist
                    For j = 1 To .Count - 1
                        evaluatePremise2(premiseList.Items.Item(.Item(j)), facts.Items.Item(i))
                    Next j
                End With
            Next

            ' Flags are cleared after premise evaluation and before formulas and rules run, so
            ' they record only what this pass of checks produced.
            newfactAdded = False
            newValueAdded = False
            cnfChanged = False

            ' Facts appended during this pass become the start of the next pass, so facts already
            ' scanned are not scanned again unless a reset below sets startFact to 0.
            Dim factsBeforeCheckFormula As Integer = facts.Items.Count

            ' Formulas and rules are reached through the fList and rlist indexes on each scanned
            ' fact, again from position 1, so only those that mention a newly scanned fact are
            ' tried.
            For i = startFact To facts.Items.Count - 1
                attributey = DirectCast(facts.Items.Item(i), attribute)
                With attributey.fList
                    Dim nx As Integer
                    For j = 1 To .Count - 1
                        formulax = DirectCast(formulaList.Items.Item(.Item(j)), formula)
                        If formulax.satisfied = 0 Then
                            ' A formula whose result attribute is already a fact is skipped, so
                            ' each result is computed at most once until a reset clears the facts.
                            nx = facts.FindStringExact(formulax.resultName)
                            If nx < 0 Then
                                checkFormula(formulax)
                            End If
                        End If
                    Next
                End With

                With attributey.rlist
                    For j = 1 To .Count - 1
                        ' Only rules still at satisfied 0 are checked here; rules at 1 or -1 are
                        ' rechecked only after the resets below or through updateCNFs.
                        If DirectCast(ruleList.Items.Item(.Item(j)), rule).satisfied = 0 Then      'failed
                            checkRule(DirectCast(ruleList.Items.Item(.Item(j)), rule))
                        End If
                    Next
                End With

            Next

            startFact = factsBeforeCheckFormula

            ' newFactsChanged means addConclusion replaced the value of a single-valued fact.
            ' Facts are rebuilt from origFacts and the snapshot answers, the suppression marks are
            ' kept, and scanning restarts at the first fact. The loop then goes on only if
            ' newfactAdded was set during this pass.
            If newFactsChanged Then
                resetInference(combox, consultx, True)
                startFact = 0
                newFactsChanged = False
            ElseIf newValueAdded Then             'reevaluate all rules coz new value added or Can.F is updated
                startFact = 0
                For i = 0 To ruleList.Items.Count - 1
                    ruleList.Items.Item(i).satisfied = 0
                Next
                ' Rechecking satisfied rules carries a changed certainty through to the facts
                ' those rules conclude.
                If cnfChanged Then
                    updateCNFs()
                End If
            Else

                If cnfChanged Then
                    updateCNFs()
                End If

            End If

        Loop

        Exit Sub
errorHandler:
        MsgBox("ModuleInference:" + System.Reflection.MethodBase.GetCurrentMethod.Name + "::" + Err.Description)
    End Sub

    ''' <summary>
    ''' Compares current answers with the snapshot from the last factsBeforeInduction call and
    ''' returns True at the first difference: an attribute now answered that was unanswered before,
    ''' an answered attribute whose values differ in count or at any position, or an unanswered
    ''' attribute that is still a fact.
    ''' </summary>
    Private Function checkPreviousAnswers() As Boolean
        Dim aIndex As Integer
        Dim fIndex As Integer
        Dim previousFactsChanged As Boolean

        previousFactsChanged = False

        aIndex = 0
        ' On the first call both snapshots are empty, so the loop does not run and the result is
        ' False; it also stops as soon as a change is found.
        Do While (aIndex <= answers.Items.Count - 1) And (previousFactsChanged = False) And (previousAnswers.Items.Count > 0 Or NonAnswers.Items.Count > 0)

            If answers.Items.Item(aIndex).answered = 1 Then
                fIndex = NonAnswers.FindStringExact(answers.Items.Item(aIndex).name)		'New in Fact Base
                If fIndex >= 0 Then
                    previousFactsChanged = True
                Else
                    fIndex = previousAnswers.FindStringExact(answers.Items.Item(aIndex).name)				'Change in answers
                    If fIndex >= 0 Then

                        ' Values are compared by position, so the same values in another order
                        ' count as a change: red, blue against blue, red returns True.
                        If answers.Items.Item(aIndex).values.count <> previousAnswers.Items.Item(fIndex).values.count Then
                            previousFactsChanged = True
                        End If
                        Dim jcount As Integer
                        jcount = 0
                        ' When the counts differ the flag is already set and this loop does not
                        ' run, so a longer current list is never indexed past the end of the
                        ' previous one.
                        Do While (jcount <= answers.Items.Item(aIndex).values.count - 1) And (previousFactsChanged = False)
                            If answers.Items.Item(aIndex).values(jcount) <> previousAnswers.Items.Item(fIndex).values(jcount) Then           'different, someone changed the basic attributes!!!
                                previousFactsChanged = True
                            End If
                            jcount = jcount + 1
                        Loop
                    End If
                End If
            Else
                fIndex = facts.FindStringExact(answers.Items.Item(aIndex).name)	'New Fact
                If fIndex >= 0 Then
                    previousFactsChanged = True
                End If
            End If

            aIndex = aIndex + 1
        Loop

        Return previousFactsChanged

    End Function

    ''' <summary>
    ''' Returns inference to its starting state: rule, premise and formula flags go back to 0,
    ''' values on attributes marked -99 are cleared, and facts is rebuilt from origFacts. With
    ''' previousFactsChanged True, the conclusion suppressions are kept and the snapshot answers are
    ''' written back into their attributes and facts. With False, suppressions are lifted and no
    ''' answers are restored, which leaves reloading them to factsBeforeInduction.
    ''' </summary>
    Private Sub resetInference(ByRef combox As ComboBox, ByRef consultx As Object, Optional ByVal previousFactsChanged As Boolean = False)
        Dim attributey As attribute
        Dim rulex As rule
        Dim i As Integer
        Dim findex As Integer
        Dim jcount As Integer

        On Error GoTo errorHandler

        For i = 0 To ruleList.Items.Count - 1
            rulex = DirectCast(ruleList.Items.Item(i), rule)
            rulex.satisfied = 0
            If Not previousFactsChanged Then
                For findex = 0 To rulex.conclusionList.Items.Count - 1
                    rulex.conclusionList.Items.Item(findex).suppressed = False
                Next findex
                For findex = 0 To rulex.elseConclusionList.Items.Count - 1
                    rulex.elseConclusionList.Items.Item(findex).suppressed = False
                Next findex
            End If

            ' The premise reset sits inside the rule loop, so it repeats once per rule and happens
            ' only when ruleList holds at least one rule; match 100 is the full percentage that
            ' validateRule scales CNFs by.
            For findex = 0 To premiseList.Items.Count - 1
                premiseList.Items.Item(findex).satisfied = 0
                premiseList.Items.Item(findex).match = 100
            Next findex
        Next i

        For i = 0 To formulaList.Items.Count - 1
            formulaList.Items.Item(i).satisfied = 0
        Next i

        Dim eAttrib As IDictionaryEnumerator
        eAttrib = attributeTable.GetEnumerator()
        Dim a As DictionaryEntry
        Dim attrib1 As attribute
        While eAttrib.MoveNext()
            a = DirectCast(eAttrib.Current, DictionaryEntry)
            attributey = CType(a.Value, attribute)
            ' Only attributes marked -99 by checkFormula or addConclusion lose their values;
            ' attributes without that mark keep theirs.
            If attributey.displayObjectType = -99 Then
                attributey.values.Clear()
                attributey.assignedCNFs.Clear()
                attributey.sources.Clear()
            End If
        End While
        facts.Items.Clear()
        For i = 0 To origFacts.Items.Count - 1
            facts.Items.Add(origFacts.Items.Item(i))
            attrib1 = CType(attributeTable(UCase(origFacts.Items.Item(i).name)), attribute)
            If Not attrib1 Is Nothing Then
                attrib1 = CType(facts.Items.Item(facts.Items.Count - 1), attribute)
            End If
        Next i

        ' Each snapshot clone supplies values, CNFs and sources index by index, so the three lists
        ' stay parallel; an attribute missing from attributeTable is reported and skipped.
        If previousFactsChanged Then
            For i = 0 To previousAnswers.Items.Count - 1
                attributey = CType(attributeTable(UCase(previousAnswers.Items.Item(i).name)), attribute)
                If Not attributey Is Nothing Then
                    attributey.values.Clear()
                    attributey.assignedCNFs.Clear()
                    attributey.sources.Clear()
                    For jcount = 0 To previousAnswers.Items.Item(i).values.count - 1
                        attributey.values.Add(previousAnswers.Items.Item(i).values(jcount))
                        attributey.assignedCNFs.Add(previousAnswers.Items.Item(i).assignedcnfs(jcount))
                        attributey.sources.Add(previousAnswers.Items.Item(i).sources(jcount))
                    Next jcount
                    facts.Items.Add(attributey)
                Else
                    MsgBox("Error at resetInference")
                End If
            Next
        End If

        ' When index 0 of the objective box is selected, the entry at index 1 becomes the
        ' objective if it exists; otherwise the previous objective is kept.
        If combox.SelectedIndex = 0 Then
            If combox.Items.Count > 1 Then
                objectiveString = CStr(combox.Items.Item(1))
                objectiveNum = 1
            End If
        Else
            objectiveString = combox.Text
            objectiveNum = combox.SelectedIndex
        End If

        consultx.clearDisplay2()
        nextRuleIndex = 0
        nextAttributeIndex = 0

        Exit Sub
errorHandler:
        MsgBox("ModuleInference:" + System.Reflection.MethodBase.GetCurrentMethod.Name + "::" + Err.Description)
    End Sub

    ''' <summary>
    ''' Rebuilds both answer snapshots and brings facts in line with the answers. Each answered
    ''' attribute is cloned into previousAnswers, registered in attributeTable if missing, and
    ''' either replaces the fact with matching text or is appended with newfactAdded set. Each
    ''' unanswered attribute goes into NonAnswers and is removed from facts. An error jumps to the
    ''' closing label, which reports nothing and leaves the result 0.
    ''' </summary>
    Public Function factsBeforeInduction(ByVal previousAnswerChanged As Boolean) As Integer
        Dim ansIndex As Integer
        Dim findex As Integer
        Dim attributey As attribute

        On Error GoTo errorHandler


		NonAnswers.Items.Clear
		previousAnswers.Items.Clear

		' On a first run with facts already present, this guarantees at least one pass of the loop
		' in updateFacts even when no answer has been given.
		If (init And facts.Items.Count > 0) Then
			newfactAdded = True
		End If

		For ansIndex = 0 To answers.Items.Count - 1
			If answers.Items.Item(ansIndex).answered = 1 Then

				' Any answered attribute ends the first-run state, so updateFacts skips its
				' initial formula pass on later calls.
				init = False
				' This clone is what checkPreviousAnswers compares against next time and what
				' resetInference restores from.
				previousAnswers.Items.Add(answers.Items.Item(ansIndex).clonecopy)
				attributey = DirectCast(answers.Items.Item(ansIndex),attribute)
				' The attributeTable entry takes precedence over the answer object, so facts and
				' premises share one object per upper-case name; the answer object is registered
				' only when no entry exists.
				attributey = CType(attributeTable(UCase(answers.Items.Item(ansIndex).name)), attribute)
				If attributey Is Nothing Then
					attributey = DirectCast(answers.Items.Item(ansIndex), attribute)
					attributeTable.Add(UCase(attributey.name), attributey)
				End If

				findex = facts.FindStringExact(attributey.name)
				If findex >= 0 Then
					facts.Items.Item(findex)=attributey
				Else
					facts.Items.Add(attributey)
					newfactAdded = True
				End if

			Else
				NonAnswers.Items.Add(answers.Items.Item(ansIndex))
				findex = facts.FindStringExact(answers.Items.Item(ansIndex).name)
				If findex >= 0 Then
					' FindStringExact gives the first matching item, so only one entry with that
					' text is removed.
					facts.Items.RemoveAt(findex)
				End If
			End If
		Next

		Return 0

errorHandler:
    End Function

    ''' <summary>
    ''' Used by updateFacts to test a premise against one fact: compare receives the fact's values
    ''' and CNFs, typed by the premise's own attribute, and the outcome is stored as 1 or -1. Unlike
    ''' evaluatePremise, the missing-value flag is not consulted, so every call decides the premise.
    ''' </summary>
    Private Function evaluatePremise2(ByRef premiseX As premise, ByRef attributey As attribute) As Boolean
        Dim attribs As attribute
        Dim result As Boolean
        Dim pMissing As Boolean
        attribs = DirectCast(premiseX.attribute, attribute)
        result = premiseX.compare(attributey.values, attributey.assignedCNFs, attribs.valueType, pMissing)
        If result Then
            premiseX.satisfied = 1
        Else     'failed
            premiseX.satisfied = -1
        End If
        Return result
    End Function

    ''' <summary>
    ''' Looks up the premise attribute in facts and compares on demand. When the fact is absent or
    ''' compare reports a missing value, satisfied is left as it was and the answer follows the
    ''' mode: False in backward mode, True in forward mode, so a forward test treats an unknown
    ''' premise as possibly true.
    ''' </summary>
    Private Function evaluatePremise(ByRef premiseX As premise, ByVal mode As Integer, ByRef missingValue As Boolean) As Boolean
        'Mode = 0, Backward ; Mode = 1 Forward

        Dim attribs As attribute
        Dim attributey As attribute
        Dim result As Boolean
        Dim findex As Integer

        attributey = Nothing
        attribs = premiseX.attribute

        findex = facts.FindStringExact(attribs.name)

        If findex >= 0 Then
            attributey = CType(facts.Items.Item(findex), attribute)
            result = premiseX.compare(attributey.values, attributey.assignedCNFs, attribs.valueType, missingValue)
            If missingValue Then
                If mode = 0 Then
                    Return False
                Else
                    Return True
                End If
            Else
                If result Then
                    premiseX.satisfied = 1
                Else     'failed
                    premiseX.satisfied = -1
                End If
            End If
        Else
            missingValue = True
            If mode = 0 Then
                Return False
            Else
                Return True
            End If
        End If

        ' result is compare's outcome, which has also been stored in satisfied.
        Return result

    End Function

    ''' <summary>
    ''' Evaluates a formula once every variable it names is a usable fact, and stores the rounded
    ''' result as the single value of the result attribute. The result CNF is the lowest first CNF
    ''' among the variables, starting at 100: variables at 80 and 60 give 60, and variables with no
    ''' CNFs leave 100.
    ''' </summary>
    Private Sub checkFormula(ByRef formulax As formula)
        Dim resultinCNF As Integer
        Dim finalResult As Single
        Dim FactIndex As Integer
        Dim path As Boolean
        Dim i As Integer
        Dim attributey As attribute

        resultinCNF = 100
        On Error GoTo errorHandler
        path = True
        i = 0
        ' Stops at the first variable that is not a fact, or is unanswered with no values; the
        ' formula then keeps satisfied 0 and is retried when later facts arrive.
        Do While i <= (formulax.variableList.Items.Count - 1) And path
            FactIndex = facts.FindStringExact(CStr(formulax.variableList.Items.Item(i)))

            If FactIndex < 0 Then		'Not Found
                path = False
            Else
                attributey = CType(facts.Items.Item(FactIndex), attribute)
                With attributey
                    If .answered = 0 And .values.Count = 0 Then
                        path = False
                    ElseIf (.assignedCNFs.Count > 0) Then
                        If .assignedCNFs.Item(0) < resultinCNF Then
                            resultinCNF = .assignedCNFs.Item(0)
                        End If
                    End If
                End With
            End If
            i = i + 1
        Loop

        If path Then			'Evaluate the formula
            ' centroid takes precedence over graph; only when neither is set is the formula text
            ' evaluated.
            If formulax.centroid Then
                finalResult = findDeviation(formulax)

            ElseIf formulax.graph Then
                finalResult = findMemberShip(formulax)
            Else
                Dim errorStr As String
                errorStr = ""
                finalResult = evaluateFormula(formulax.formulaString, errorStr)
                ' An evaluation error is shown and the formula stays at satisfied 0, so no fact is
                ' produced and a later pass can try it again.
                If Len(errorStr) > 0 Then
                    MsgBox(errorStr)
                    Exit Sub
                End If
            End If

            'Add a new Global fact

            attributey = CType(attributeTable(UCase(formulax.resultName)), attribute)
            If attributey Is Nothing Then			'Attribute is not in the attribute Table
                attributey = New attribute(formulax.resultName, "", 1)
                attributeTable.Add(UCase(attributey.name), attributey)
            End If

            ' The result is rounded to 2 decimals before it is stored as text, so 3.14159 is
            ' stored as 3.14, with a "." whatever the locale, as Val reads it back.
            finalResult = CType(System.Math.Round(finalResult, 2), Single)

            ' Only slot 0 is written, so a recomputed result replaces the earlier one instead of
            ' adding a second value; the (F) source marks a formula result.
            If attributey.values.Count = 0 Then			'New Attribute
                attributey.values.Add(finalResult.ToString(Globalization.CultureInfo.InvariantCulture))
                attributey.assignedCNFs.Add(resultinCNF)
                attributey.sources.Add("(F)")

            Else				'Existing Attribute
                attributey.values.Item(0) = finalResult.ToString(Globalization.CultureInfo.InvariantCulture)
                attributey.assignedCNFs.Item(0) = resultinCNF
                attributey.sources.Item(0) = "(F)"
            End If

            formulax.satisfied = 1			'Evaluated successfully
            attributey.setFormula(formulax.formulaString)
            attributey.answered = 1
            ' The -99 mark makes resetInference clear this attribute's values.
            attributey.displayObjectType = -99

            ' Setting newfactAdded keeps the loop in updateFacts running so the new fact is
            ' scanned.
            If facts.findstringExact(attributey.name) < 0 Then
                facts.Items.Add(attributey)
                newfactAdded = True
            End If

        End If

        Exit Sub
errorHandler:
        MsgBox("ModuleInference:" + System.Reflection.MethodBase.GetCurrentMethod.Name + "::" + Err.Description)
    End Sub

    ''' <summary>
    ''' Fires a rule from validateRule's verdict. Backward mode 0 is tried first; on success the
    ''' non-suppressed conclusions are added with the CNFs validateRule scaled. On failure with no
    ''' missing value, the else conclusions fire at their own CNFs. On failure caused by a missing
    ''' value, the rule is retested in forward mode, where unknown premises count as true. Only if
    ''' it still fails does the else branch fire; otherwise satisfied stays 0 and the rule waits.
    ''' For example, p1 and p2 with p1 true and p2 unknown is left pending, while p1 false fires the
    ''' else branch.
    ''' </summary>
    Private Sub checkRule(ByRef rulex As rule)
        Dim cIndex As Integer
        Dim conclusionx As classConclusion
        Dim roleReversal As Boolean

		On error goto errorHandler

        ' validateRule does not clear this flag, so it is reset before each call.
        roleReversal = False
        If validateRule(rulex, 0, roleReversal) Then		'Rule Succeeded
            rulex.satisfied = 1
            For cIndex = 0 To rulex.conclusionList.Items.Count - 1
                conclusionx = DirectCast(rulex.conclusionList.Items.Item(cIndex), classConclusion)

                If conclusionx.suppressed = False Then
                    addConclusion(rulex, conclusionx)
                End If
            Next
        Else
            If Not roleReversal Then
                rulex.satisfied = -1
                For cIndex = 0 To rulex.elseConclusionList.Items.Count - 1
                    conclusionx = DirectCast(rulex.elseConclusionList.Items.Item(cIndex), classConclusion)

                    ' Else conclusions carry no rule certainty, so their stored CNF is used
                    ' unchanged.
                    conclusionx.calculatedCNF = conclusionx.cnf

                    If conclusionx.suppressed = False Then
                        addConclusion(rulex, conclusionx)
                    End If
                Next
            Else
                roleReversal = False
                If Not validateRule(rulex, 1, roleReversal) Then 'Rule failed to satisfy, return else section
                    rulex.satisfied = -1
                    For cIndex = 0 To rulex.elseConclusionList.Items.Count - 1
                        conclusionx = DirectCast(rulex.elseConclusionList.Items.Item(cIndex), classConclusion)
                        conclusionx.calculatedCNF = conclusionx.cnf
                        If conclusionx.suppressed = False Then
                            addConclusion(rulex, conclusionx)
                        End If
                    Next
                End If
            End If

        End If

        Exit Sub
errorHandler:
        MsgBox("ModuleInference:" + System.Reflection.MethodBase.GetCurrentMethod.Name + "::" + Err.Description)

    End Sub

    ''' <summary>
    ''' Evaluates premiseStrings as a postfix expression: a numeric token is an index into
    ''' premiseList and pushes that premise's truth and certainty, while and/or pop two entries and
    ''' push one. For example, 0 1 and 2 or means (p0 and p1) or p2. valueStack and stackMatch move
    ''' in step, one certainty for each truth value.
    ''' </summary>
    Public Function validateRule(ByRef focusRule As rule, ByVal mode As Integer, ByRef missingValue As Boolean) As Boolean
        'Mode = 0, Backward ; Mode = 1 Forward
        Dim pushResult As Boolean
        Dim factsEmpty As Boolean
        Dim index As Integer
        Dim rulePremise As String
        Dim premisex As premise
        Dim pResult As Boolean
        Dim attributey As attribute
        Dim resultConclusion As Boolean
        Dim i As Integer
        Dim stackConclusionCNF As Integer
        Dim knownMatch As Integer

        pushResult = True
        factsEmpty = True


        Dim valueStack As New System.Collections.Generic.Stack(Of Boolean)
        Dim stackMatch As New System.Collections.Generic.Stack(Of Integer)
        Dim topResult(1) As Boolean
        Dim topMatch(1) As Integer


        On Error GoTo errorHandler

        For index = 0 To UBound(focusRule.premiseStrings)
            rulePremise = focusRule.premiseStrings(index)

            ' and is true only when both operands are, keeping the smaller certainty: 80 and 60
            ' give 60; a false result carries 0.
            If LCase(rulePremise) = "and" Then
                topResult(0) = valueStack.Pop
                topMatch(0) = stackMatch.Pop
                topResult(1) = valueStack.Pop
                topMatch(1) = stackMatch.Pop
                If (topResult(0) And topResult(1)) Then
                    valueStack.Push(True)
                    If topMatch(0) > topMatch(1) Then
                        stackMatch.Push(topMatch(1))
                    Else
                        stackMatch.Push(topMatch(0))
                    End If
                Else
                    valueStack.Push(False)
                    stackMatch.Push(0)
                End If
            ElseIf LCase(rulePremise) = "or" Then
                ' or keeps the larger certainty when both operands are true, otherwise the
                ' certainty of the true one: true 70 or false 0 gives 70.
                topResult(0) = valueStack.Pop
                topMatch(0) = stackMatch.Pop
                topResult(1) = valueStack.Pop
                topMatch(1) = stackMatch.Pop
                If (topResult(0) Or topResult(1)) Then
                    valueStack.Push(True)
                    If (topResult(0) And topResult(1)) Then
                        If topMatch(0) < topMatch(1) Then
                            stackMatch.Push(topMatch(1))
                        Else
                            stackMatch.Push(topMatch(0))
                        End If
                    Else
                        If (topResult(0)) Then
                            stackMatch.Push(topMatch(0))
                        Else
                            stackMatch.Push(topMatch(1))
                        End If

                    End If
                Else
                    valueStack.Push(False)
                    stackMatch.Push(0)
                End If
            ElseIf IsNumeric(rulePremise) Then
                ' Each premise starts at 100, which is what a true premise pushes when no fact
                ' certainty applies.
                stackConclusionCNF = 100
                premisex = CType(premiseList.Items(CType(Val(rulePremise), Int32)), premise)

                ' An already satisfied premise takes the CNF of the value it names; if several
                ' values match, the last one wins.
                If premisex.satisfied = 1 Then
                    pResult = True
                    attributey = premisex.attribute
                    Dim a As Boolean
                    a = False
                    For i = 0 To attributey.assignedCNFs.Count - 1
                        If premisex.attributeValue = attributey.values.Item(i) Then
                            a = True
                            stackConclusionCNF = attributey.assignedCNFs.Item(i)
                        End If
                    Next
                    If Not a Then
                        ' With no exact value match, a premise value starting with $ scales the
                        ' first CNF by the premise's match percentage, so CNF 80 with match 50
                        ' gives 40; any other premise takes the first CNF as it stands.
                        If Mid(premisex.attributeValue, 1, 1) = "$" Then
                            stackConclusionCNF = CType(attributey.assignedCNFs.Item(0) * premisex.match / 100, Int32)
                        Else
                            stackConclusionCNF = attributey.assignedCNFs.Item(0)
                        End If
                    End If
                Else
                    ' A premise still at 0 is unknown: $ premises are evaluated now against facts,
                    ' while any other counts as a missing value, false in backward mode and true
                    ' in forward mode.
                    If premisex.satisfied = -1 Then
                        pResult = False
                    Else
                        If Mid(premisex.attributeValue, 1, 1) = "$" Then
                            pResult = evaluatePremise(premisex, mode, missingValue)
                        Else
                            missingValue = True
                            If mode = 0 Then
                                pResult = False
                            Else
                                pResult = True
                            End If
                        End If

                    End If
                End If

                If pResult Then
                    ' Forward mode only asks whether the rule could still succeed, so it pushes a
                    ' neutral 100 instead of the fact certainty.
                    If mode = 0 Then
                        stackMatch.Push(stackConclusionCNF)
                    Else
                        stackMatch.Push(100)
                    End If
                    valueStack.Push(True)
                Else
                    stackMatch.Push(0)
                    valueStack.Push(False)
                End If
            End If
        Next

        ' The top entries are the rule's truth and certainty; a Pop on an empty stack throws,
        ' which the handler reports before the function returns False.
        resultConclusion = valueStack.pop
        knownMatch = stackMatch.pop

        If mode = 0 Then
            ' Each conclusion's calculatedCNF becomes its own CNF scaled by the rule certainty: 60
            ' with a conclusion CNF of 90 gives 54. Forward mode and failed rules leave
            ' calculatedCNF untouched.
            If resultConclusion And (knownMatch > 0) Then
                Dim nx As Integer
                For nx = 0 To focusRule.conclusionList.Items.Count - 1
                    focusRule.conclusionList.Items.Item(nx).calculatedCNF = (knownMatch * focusRule.conclusionList.Items(nx).cnf) / 100
                Next
            End If
        End If

        Return resultConclusion

errorHandler:
        MsgBox("ModuleInference:" + System.Reflection.MethodBase.GetCurrentMethod.Name + "::" + Err.Description)
    End Function

    ''' <summary>
    ''' Merges one conclusion into facts. The conclusion attribute is found in facts or created,
    ''' then marked derived (-99) and answered. The value is then combined with an equal existing
    ''' value, appended as a new value, or, on a single-valued attribute, allowed to replace the old
    ''' value only with a higher certainty. The flags it sets tell updateFacts whether to go on,
    ''' reset all rules, rebuild facts or propagate CNFs.
    ''' </summary>
    Public Sub addConclusion(ByVal rulex As rule, ByRef conclusionx As classConclusion)
        Dim findex As Integer
        Dim existingFact As Boolean
        Dim attributex As attribute
        Dim index As Integer
        Dim stackCNF As Integer
        Dim j As Integer
        Dim newCF As Integer

        On Error GoTo errorHandler

        findex = 0
        existingFact = False
        ' existingFact is taken before any fact is created, so a fact made in this call counts as
        ' new for the flags below.
        findex = facts.FindStringExact(conclusionx.conclusionVar)

        If findex < 0 Then		'No fact before by the same name
            existingFact = False
        Else
            existingFact = True
        End If

        Dim foundIndex As Integer

        foundIndex = facts.FindStringExact(conclusionx.conclusionVar)
        If foundIndex < 0 Then           'first time
            attributex = CType(attributeTable(UCase(conclusionx.conclusionVar)), attribute)
            If attributex Is Nothing Then
                attributex = New attribute(conclusionx.conclusionVar, "", 0)
                attributeTable.Add(UCase(attributex.name), attributex)
            End If
            facts.Items.Add(attributex)
            newfactAdded = True
            foundIndex = facts.Items.Count - 1
        Else
            attributex = CType(facts.Items.Item(foundIndex), attribute)
        End If

        index = foundIndex
        attributex.displayObjectType = -99
        attributex.answered = 1

        Dim matchFound As Boolean
        matchFound = False

        stackCNF = 0
        If attributex.values.Count > 0 Then
            Do While stackCNF <= (attributex.values.Count - 1) And (Not matchFound)
                ' Values are matched case-insensitively, so Yes and yes are one value.
                If UCase(attributex.values.Item(stackCNF)) = UCase(conclusionx.conclusionVal) Then                	'	So the value already exists for this attribute

                    ' A rule that has not yet contributed to this value combines its certainty as
                    ' j + n - j*n/100, clamped to 0..100 and rounded, so 60 and 50 give 80. The
                    ' rule's tag is appended to the source, so a later recheck of the same rule
                    ' takes the overwrite branch instead of combining again.
                    If Not (InStr(attributex.sources.Item(stackCNF), "R:" & CType(rulex.ruleNumber, String) & ":") > 0) Then           'Combine
                        j = CType(Val(attributex.assignedCNFs(stackCNF)), Int32)
                        newCF = CType(Val(conclusionx.calculatedCNF), Int32)
                        Dim a As Single
                        Dim b As Integer
                        a = CType(j + newCF - (j * newCF) / 100, Single)
                        If a > 100 Then
                            a = 100
                        End If
                        If a < 0 Then
                            a = 0
                        End If
                        b = CType(Int(Math.Round(a)), Int32)
                        attributex.assignedCNFs(stackCNF) = b
                        attributex.sources(stackCNF) += "(R:" + CType(rulex.ruleNumber, String) + ":" + rulex.ruleLabel + ")"
                        ' cnfChanged is raised only for facts that existed before this call and
                        ' whose CNF actually moved, which makes updateFacts rerun satisfied rules
                        ' through updateCNFs.
                        If existingFact And j <> b Then
                            cnfChanged = True
                        End If

                    Else				'Overwrite
                        ' The overwrite applies only when this rule is the sole recorded source;
                        ' when other rules have combined into the value, its certainty is left as
                        ' it is.
                        If (attributex.sources.Item(stackCNF)) = "(R:" & CType(rulex.ruleNumber, String) & ":" & rulex.ruleLabel & ")" Then
                            If attributex.assignedCNFs.Item(stackCNF) <> conclusionx.calculatedCNF Then
                                cnfChanged = True
                            End If
                            attributex.assignedCNFs.Item(stackCNF) = conclusionx.calculatedCNF
                        Else
                            'how come a different rule is touching this attribute!
                        End If
                    End If
                    matchFound = True
                End If
                stackCNF = stackCNF + 1
            Loop
        End If

        Dim uniqueFlag As Boolean

        uniqueFlag = False
        If Not matchFound Then
            uniqueFlag = False
            If (attributex.values.Count > 0 And Not attributex.multivalue) Then
                ' different value, but unique attribute
                If Not warned Then
                    warned = True
                    MsgBox("Warning: Conclusion: " + attributex.name + " delared unique. New conclusion may/may not overwrite previous conclusion." + "This implies possible inconsistency in your answer or error in the systems intelligence.")
                End If

                ' Before replacing, every rule and else conclusion that set this attribute to the
                ' old value is suppressed, so it cannot assert that value again after the rebuild;
                ' FindStringExact gives only the first entry with matching text in each list.
                If conclusionx.calculatedCNF > attributex.assignedCNFs.Item(0) Then            'Possible Overwriting 
                    Dim ruleIndex As Integer
                    Dim ruleConclusionIndex As Integer
                    For ruleIndex = 0 To ruleList.Items.Count - 1
                        With DirectCast(ruleList.Items.Item(ruleIndex), rule)
                            ruleConclusionIndex = .conclusionList.FindStringExact(attributex.name)
                            If ruleConclusionIndex >= 0 Then
                                If (.conclusionList.Items.Item(ruleConclusionIndex).conclusionVar = attributex.name) And (.conclusionList.Items.Item(ruleConclusionIndex).conclusionVal = attributex.values.Item(0)) Then
                                    .conclusionList.Items.Item(ruleConclusionIndex).suppressed = True
                                End If
                            End If
                            ruleConclusionIndex = .elseConclusionList.FindStringExact(attributex.name)
                            If ruleConclusionIndex >= 0 Then
                                If (.elseConclusionList.Items.Item(ruleConclusionIndex).conclusionVar = attributex.name) And (.elseConclusionList.Items.Item(ruleConclusionIndex).conclusionVal = attributex.values.Item(0)) Then
                                    .elseConclusionList.Items.Item(ruleConclusionIndex).suppressed = True
                                End If
                            End If
                        End With
                    Next
                    ' All parallel value lists are emptied together, so their indexes stay aligned
                    ' for the new value added below.
                    attributex.values.Clear()
                    attributex.assignedCNFs.Clear()
                    attributex.references.Clear()
                    attributex.texts.Clear()
                    attributex.sources.Clear()
                    ' The replaced value of an older fact may already have fired other rules, so
                    ' newFactsChanged makes updateFacts rebuild facts and rerun inference with
                    ' these suppressions in place.
                    If (existingFact) Then
                        newFactsChanged = True
                    End If
                Else
                    ' A lower or equal CNF keeps the existing value and drops the new conclusion:
                    ' an existing 70 against a new 60 or 70 keeps the old value.
                    uniqueFlag = True
                End If
            End If

            ' The five lists grow together, one entry per value, and the source tag holds the rule
            ' number and label.
            If Not uniqueFlag Then          'new value
                attributex.values.Add(conclusionx.conclusionVal)
                attributex.assignedCNFs.Add(conclusionx.calculatedCNF)
                attributex.references.Add(conclusionx.reference)
                attributex.texts.Add(conclusionx.elabText)
                attributex.sources.Add("(R:" + CType(rulex.ruleNumber, String) + ":" + rulex.ruleLabel + ")")

                facts.Items.Item(index) = attributex

                newfactAdded = True
                ' A new value on a fact that existed before sets newValueAdded, so updateFacts
                ' resets every rule and rescans all facts.
                If existingFact Then           'new val in old fact
                    newValueAdded = True
                End If
            End If
        End If

        Exit Sub
errorHandler:
        MsgBox("ModuleInference:" + System.Reflection.MethodBase.GetCurrentMethod.Name + "::" + Err.Description)
    End Sub

    ''' <summary>
    ''' Rechecks every rule already marked satisfied, so checkRule recomputes its certainty and
    ''' addConclusion overwrites or combines it into the concluded facts. While a recheck raises
    ''' cnfChanged it recurses for another full pass, ending only after a pass with no CNF change;
    ''' each pass adds one level of recursion.
    ''' </summary>
    Private Sub updateCNFs()
        Dim i As Integer
        Dim therule As rule

        For i = 0 To ruleList.Items.Count - 1
            therule = DirectCast(ruleList.Items.Item(i), rule)
            If therule.satisfied = 1 Then
                checkRule(therule)
            End If
        Next
        If cnfChanged Then
            cnfChanged = False
            updateCNFs()
        End If

    End Sub

End Module
