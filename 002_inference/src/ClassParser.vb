Public Class Classparser
    Public Class parser
        ' parse the rules text into rules, formulae, variables and default facts
        Public Function readRules(ByRef _rulesString As String, ByRef u As UserControl) As Boolean

            ' ruleno counts only the non-empty rule chunks and numbers them in error messages; the
            ' four strings collect the joined bodies of every Rule, Vari, Defi and Form section.
            Dim ruleno%
            Dim rulesx$ = "", classVariables$ = "", defaultVariables$ = "", formulaeString As String = ""


            ' Any runtime error jumps to L0, which shows the error text; because no Return follows
            ' there, the function then ends with its default result False.
            On Error GoTo L0
            ' parseOK starts True and is cleared by rule and section failures further down; the
            ' function returns its final value.
            parseOK = True
            ' Tag removal and searches work on this local copy; the text passed in is not
            ' reassigned.
            Dim stringx As String = _rulesString
            Dim locOpen As Integer
            Dim locClose As Integer
            ' check heading
            locOpen = InStr(stringx, "<head>", vbTextCompare)
            ' With vbTextCompare the tags are found in any letter case; InStr returns a 1-based
            ' position, or 0 when the tag is absent.
            locClose = InStr(stringx, "</head>", vbTextCompare)
            ' And binds tighter than Or, so this fires when exactly one of the two tags is
            ' present. Only the first occurrence of each tag is compared here.
            If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                MsgBox("Error in <Head> section. Unbalanced tag.")
                Return False
            End If
            If locOpen > 0 And locClose > locOpen Then
                ' 6 is the length of "<head>", so Mid starts just after the tag and takes locClose
                ' - locOpen characters, up to "</head>". For "<head>Hi</head>", locOpen 1 becomes
                ' 7, locClose is 9, and Mid returns "Hi". Only the first head pair is read.
                locOpen = locOpen + 6 ' len(heading)
                heading = Trim(Mid(stringx, locOpen, locClose - locOpen))
            End If

            'remove all <comm>'s
            locOpen = InStr(stringx, "<comm>", vbTextCompare)
            locClose = InStr(stringx, "</comm>", vbTextCompare)
            If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                MsgBox("Error in <Comm>. Unbalanced tag.")
                Return False
            End If
            ' Each pass cuts out one comment block and searches again from the start of the
            ' shortened text. The loop ends when no opening tag remains or a closing tag comes
            ' before the opening one.
            Do While locOpen > 0 And locClose > locOpen
                ' Left keeps the text before "<comm>" and Mid resumes after "</comm>", which is 7
                ' characters long (locClose + 6 + 1). For "a<comm>x</comm>b", locOpen is 2 and
                ' locClose is 9, giving "a" & Mid(s, 16), which is "ab".
                stringx = Left(stringx, locOpen - 1) & Mid(stringx, locClose + 6 + 1)
                locOpen = InStr(stringx, "<comm>", vbTextCompare)
                locClose = InStr(stringx, "</comm>", vbTextCompare)
                If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                    MsgBox("Error in <Comm>. Unbalanced tag.")
                    Return False
                End If

            Loop

            'Get Goals
            locOpen = InStr(stringx, "<goal>", vbTextCompare)
            ' Comment blocks are already gone, so tags inside them are ignored. Each goal body
            ' loses its line breaks and is appended to objectivesString with a comma separator.
            ' objectivesString is not cleared here, so it builds on whatever it already held.
            locClose = InStr(stringx, "</goal>", vbTextCompare)
            If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                MsgBox("Error in <Goal> section. Unbalanced tag.")
                Return False
            End If
            Dim tempString$
            Do While locOpen > 0 And locClose > locOpen
                locOpen = locOpen + 6
                tempString = Trim(Mid(stringx, locOpen, locClose - locOpen))
                tempString = Replace(tempString, vbCr, "")
                tempString = Replace(tempString, vbLf, "")
                If Len(objectivesString) > 0 Then objectivesString = objectivesString & ","
                objectivesString = objectivesString & tempString

                ' Searching on from the current closing tag moves past the pair just read, so each
                ' pair is taken once and in order; the read, rule, form, vari and defi loops below
                ' step the same way.
                locOpen = InStr(locClose + 6, stringx, "<goal>", vbTextCompare)
                locClose = InStr(locClose + 6, stringx, "</goal>", vbTextCompare)
                If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                    MsgBox("Error in <Goal> section. Unbalanced tag.")
                    Return False
                End If
            Loop

            'Get Read me
            locOpen = InStr(stringx, "<read>", vbTextCompare)
            locClose = InStr(stringx, "</read>", vbTextCompare)
            If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                MsgBox("Error in <Read> section. Unbalanced tag.")
                Return False
            End If
            Do While locOpen > 0 And locClose > locOpen
                locOpen = locOpen + 6
                ' Read-me bodies keep their line breaks and are joined with the marker "<nl>".
                If Len(readMeString) > 0 Then readMeString = readMeString & "<nl>"
                readMeString = readMeString & Trim(Mid(stringx, locOpen, locClose - locOpen))

                locOpen = InStr(locClose + 6, stringx, "<read>", vbTextCompare)
                locClose = InStr(locClose + 6, stringx, "</read>", vbTextCompare)
                If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                    MsgBox("Error in <Read> section. Unbalanced tag.")
                    Return False
                End If
            Loop

            'Start tag
            locOpen = InStr(stringx, "<start>", vbTextCompare)
            locClose = InStr(stringx, "</start>", vbTextCompare)
            If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                MsgBox("Error in <Start> section. Unbalanced tag.")
                Return False
            End If

            ' 7 is the length of "<start>". The body is "name" or "name, seconds"; the second part
            ' becomes sleepTime only when there are exactly two parts and the second is numeric.
            If locOpen > 0 And locClose > 1 Then
                locOpen = locOpen + 7
                Dim tmpx() As String
                Dim tmpSx As String

                tmpx = Split(Trim(Mid(stringx, locOpen, locClose - locOpen)), ",")
                tmpSx = Trim(tmpx(0))
                If Len(tmpSx) > 0 Then
                    If UBound(tmpx) = 1 AndAlso IsNumeric(tmpx(1)) Then
                        sleepTime = Val(tmpx(1))
                    End If
                    ' In pcVersion the name is a file path. A name containing ":" is taken as
                    ' absolute; otherwise it goes in the folder of rulesFileName, up to and
                    ' including its last backslash. For rulesFileName "C:\kb\main.txt" and
                    ' "intro.txt" the result is "C:\kb\intro.txt".
                    If pcVersion Then
                        If InStr(tmpSx, ":") > 0 Then
                            startFileName = tmpSx
                        Else
                            startFileName = Mid(rulesFileName, 1, InStrRev(rulesFileName, "\")) & tmpSx
                        End If
                    Else
                        If InStr(tmpSx, "http:", vbTextCompare) < 1 Then
                            startFileName = "http://" & urlPath & "/" & tmpSx
                        Else
                            startFileName = tmpSx
                        End If
                    End If
                End If
            End If
            ' Head, comm, goal, read and start sections are taken first with their line breaks.
            ' From here on CR, LF and tabs become spaces, so the keywords split on below, such as
            ' " if " and " then ", still match at a line start or end.
            stringx = Replace(stringx, vbCr, " ") ' remove all CRLF's and tabs
            stringx = Replace(stringx, vbLf, " ") ' remove all CRLF's and tabs
            stringx = Replace(stringx, vbTab, " ")
            'Get Rules
            locOpen = InStr(stringx, "<Rule>", vbTextCompare)
            ' Rule bodies from every Rule section are joined with a space; text outside Rule
            ' sections never becomes part of a rule.
            locClose = InStr(stringx, "</rule>", vbTextCompare)
            If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                MsgBox("Error in <Rule> section. Unbalanced tag.")
                Return False
            End If
            Do While locOpen > 0 And locClose > locOpen
                locOpen = locOpen + 6
                rulesx = rulesx & " " & Trim(Mid(stringx, locOpen, locClose - locOpen))
                locOpen = InStr(locClose + 6, stringx, "<Rule>", vbTextCompare)
                locClose = InStr(locClose + 6, stringx, "</rule>", vbTextCompare)
                If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                    MsgBox("Error in <Rule> section. Unbalanced tag.")
                    Return False
                End If
            Loop
            ' Having no Rule section at all is fatal, and this failure also clears parseOK.
            If Len(rulesx) = 0 Then
                MsgBox("Rules not found.")
                parseOK = False
                Return False
            End If

            'get <Form>
            locOpen = InStr(stringx, "<Form>", vbTextCompare)
            ' Formula bodies are gathered the same way and later split on <F> by parseMivirexPart.
            locClose = InStr(stringx, "</Form>", vbTextCompare)
            If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                MsgBox("Error in <Form> section. Unbalanced tag.")
                Return False
            End If
            Do While locOpen > 0 And locClose > locOpen
                locOpen = locOpen + 6
                formulaeString = formulaeString & " " & Trim(Mid(stringx, locOpen, locClose - locOpen))
                locOpen = InStr(locClose + 6, stringx, "<Form>", vbTextCompare)
                locClose = InStr(locClose + 6, stringx, "</Form>", vbTextCompare)
                If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                    MsgBox("Error in <Form> section. Unbalanced tag.")
                    Return False
                End If
            Loop


            'get class variables defn
            locOpen = InStr(stringx, "<vari>", vbTextCompare)
            ' Vari bodies hold variable properties; they reach parseMivirexPart as its
            ' questionsString parameter.
            locClose = InStr(stringx, "</vari>", vbTextCompare)
            If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                MsgBox("Error in <Vari> section. Unbalanced tag.")
                Return False
            End If
            Do While locOpen > 0 And locClose > locOpen
                locOpen = locOpen + 6
                classVariables = classVariables & " " & Trim(Mid(stringx, locOpen, locClose - locOpen))

                locOpen = InStr(locClose + 6, stringx, "<Vari>", vbTextCompare)
                locClose = InStr(locClose + 6, stringx, "</Vari>", vbTextCompare)
                If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                    MsgBox("Error in <Vari> section. Unbalanced tag.")
                    Return False
                End If
            Loop
            'Get Default Values
            locOpen = InStr(stringx, "<Defi>", vbTextCompare)
            ' Defi bodies hold default facts and are split on <D> by parseMivirexPart.
            locClose = InStr(stringx, "</defi>", vbTextCompare)
            If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                MsgBox("Error in <Defi> section. Unbalanced tag.")
                Return False
            End If
            Do While locOpen > 0 And locClose > locOpen
                locOpen = locOpen + 6
                defaultVariables = defaultVariables & " " & Trim(Mid(stringx, locOpen, locClose - locOpen))
                locOpen = InStr(locClose + 6, stringx, "<defi>", vbTextCompare)
                locClose = InStr(locClose + 6, stringx, "</defi>", vbTextCompare)
                If locOpen > 0 And locClose = 0 Or locOpen = 0 And locClose > 0 Then
                    MsgBox("Error in <Defi> section. Unbalanced tag.")
                    Return False
                End If
            Loop
            'finished get components


            Dim rulesArray() As String = Split(rulesx, "<R>", , vbTextCompare)


            ' Element 0 holds any text before the first <R> and is skipped by the loop below, so
            ' UBound < 1 means the joined rules contain no <R> marker.
            If UBound(rulesArray) < 1 Then
                MsgBox("Rules not found.")
                parseOK = False
                Return False
            End If

            classPresent = False
            Dim temp$


            For N1 As Integer = 1 To UBound(rulesArray)
                rulesArray(N1) = Trim(rulesArray(N1))
                If Len(rulesArray(N1)) > 0 Then
                    ' Empty chunks, such as those between two markers in a row, are skipped
                    ' without taking a number.
                    ruleno = ruleno + 1
                    temp = rulesArray(N1)
                    temp = Replace(temp, vbTab, " ")
                    temp = Replace(temp, vbCr, "")
                    temp = Replace(temp, vbLf, " ")

                    ' Splitting on " if " with a space on each side keeps words that contain "if"
                    ' whole. Exactly one must occur, and the text before it is the rule label. For
                    ' "R1 if a = b then c = d" the parts are "R1" and "a = b then c = d".
                    Dim subAr() As String = Split(temp, " if ", , vbTextCompare)
                    If UBound(subAr) <> 1 Then
                        MsgBox("Error in rule: " & ruleno & " Possible errors: Rule Label missing OR One ' If ' expected. ")
                        parseOK = False
                        Return False
                    End If
                    Dim ruleString = Trim(subAr(0)) 'the tag part of the rule
                    ' temp now holds the premises, the then-part and any else-part without the
                    ' label; this is the text handed to checkRule and Classes.rule.
                    temp = subAr(1)

                    ' Exactly one " then " must follow, and the premise text before it may not be
                    ' empty.
                    subAr = Split(subAr(1), " then ", , vbTextCompare)
                    If UBound(subAr) <> 1 Then
                        MsgBox("Error in rule: " & ruleno & ":" & ruleString & ". ' then ' expected. ")
                        parseOK = False
                        Return False
                    End If
                    Dim premiseString = Trim(subAr(0))


                    If Len(premiseString) = 0 Then
                        MsgBox("Error in rule: " & ruleno & ":" & ruleString & ". Premises expected. ")
                        parseOK = False
                        Return False
                    End If

                    ' The else-part is optional: one " else " gives two conclusion branches, and
                    ' more than one is rejected.
                    Dim conclArray() As String = Split(subAr(1), " else ", , vbTextCompare)

                    If UBound(conclArray) > 1 Then
                        MsgBox("Error in rule: " & ruleno & ":" & ruleString & ". Conclusion: One '=' sign expected. ")
                        parseOK = False
                        Return False
                    End If


                    ' Both branches are checked alike. Each is split on "<&>" into assignments,
                    ' and each assignment needs exactly one "=". Its value is split on "<p>":
                    ' element 0 is the value itself and each later element is a property spec.
                    For x = 0 To UBound(conclArray) 'check conclusion part for validity
                        subAr = Split(conclArray(x), "<&>")
                        For n As Integer = 0 To UBound(subAr)
                            ' check for attribute name and values 
                            Dim atr() As String = Split(subAr(n), "=")
                            If UBound(atr) <> 1 Then
                                MsgBox("Error in rule: " & ruleno & ":" & ruleString & ". Conclusion: One '=' sign expected. ")
                                parseOK = False
                                Return False
                            End If
                            Dim conclusionAtr() As String = Split(Trim(atr(1)), "<p>", , vbTextCompare) ' could contain <p>
                            For m As Integer = 1 To UBound(conclusionAtr)
                                ' Specs are matched by containment, not prefix, in this order: cnf
                                ' must leave a number, file and text must leave some text, pscore
                                ' must leave a number, and anything else is rejected. For "yes <p>
                                ' cnf 80" the spec " cnf 80" leaves " 80". These replacements
                                ' change only the local array; temp keeps the original text.
                                If InStr(conclusionAtr(m), "cnf ", vbTextCompare) > 0 Then 'CNF 
                                    conclusionAtr(m) = Replace(conclusionAtr(m), "cnf ", "", , , vbTextCompare)
                                    If Not IsNumeric(conclusionAtr(m)) Then
                                        MsgBox("CNF integer expected. at Rule:" & ruleno & ":" & ruleString)
                                        parseOK = False
                                        Return False
                                    End If

                                ElseIf InStr(conclusionAtr(m), "file ", vbTextCompare) > 0 Then 'file, can not check 
                                    conclusionAtr(m) = Replace(conclusionAtr(m), "file ", "", , , vbTextCompare)
                                    If Len(Trim(conclusionAtr(m))) = 0 Then
                                        MsgBox("File name expected." & ruleno & ":" & ruleString)
                                        parseOK = False
                                        Return False
                                    End If
                                ElseIf InStr(conclusionAtr(m), "text ", vbTextCompare) > 0 Then 'text can not check 
                                    conclusionAtr(m) = Replace(conclusionAtr(m), "text ", "", , , vbTextCompare)
                                    If Len(Trim(conclusionAtr(m))) = 0 Then
                                        MsgBox("Text expected." & ruleno & ":" & ruleString)
                                        parseOK = False
                                        Return False
                                    End If
                                ElseIf InStr(conclusionAtr(m), "Pscore ", vbTextCompare) <> 0 Then
                                    conclusionAtr(m) = Replace(conclusionAtr(m), "pscore ", "", , , vbTextCompare)
                                    If Len(Trim(conclusionAtr(m))) = 0 Or Not IsNumeric(conclusionAtr(m)) Then
                                        MsgBox("Positive integer Pscore expected." & ruleno & ":" & ruleString)
                                        parseOK = False
                                        Return False
                                    End If
                                Else
                                    MsgBox("Specification expected after <p> at Rule number:" & ruleno & ":" & ruleString)
                                    parseOK = False
                                    Return False
                                End If
                            Next
                        Next
                    Next

                    'check rule (if part and conclusion) for validity
                    Dim parsError As String = parserx.checkRule(temp)
                    ' checkRule only compares bracket counts; the Classes.rule constructor then
                    ' parses the full rule text.
                    If Len(parsError) > 0 Then
                        MsgBox("Error in rule: " & ruleno & ":" & ruleString & ":" & parsError)
                        parseOK = False
                        Return False
                    End If

                    parsError = ""
                    ' parsError is cleared and passed to the constructor. A non-empty value
                    ' afterwards is treated as the constructor's error report and stops the parse.
                    Dim newRule As New Classes.rule(temp, ruleno, ruleString, parsError)

                    If Len(parsError) > 0 Then
                        MsgBox("Error in rule: " & ruleno & ":" & ruleString & vbCrLf & parsError)
                        parseOK = False
                        Return False
                    Else
                        ' Rules accepted before a failing rule stay in ruleList, because returning
                        ' early does not remove them.
                        ruleList.Items.Add(newRule)
                    End If
                End If
            Next N1

            ' Exceeding maxRule in an evaluation copy clears parseOK but does not return, so the
            ' Defi, Form and Vari sections are still parsed before False is returned.
            If evaluationCopy Then
                If ruleList.Items.Count > maxRule Then
                    MsgBox("Evaluation Copy. Max. number of rules = " & maxRule)
                    parseOK = False
                End If
            End If

            ' The arguments go in the order Defi, Form, Vari, matching the factsString,
            ' formulaeString and questionsString parameters.
            If False = parseMivirexPart(defaultVariables, formulaeString, classVariables) Then parseOK = False
            Return parseOK

' Reached only through On Error; the normal path returns above.
L0:
            MsgBox("ReadRulesModule:" & System.Reflection.MethodInfo.GetCurrentMethod().Name & "::" & Err.Description)
        End Function

        ' check if the input string represents a loop spec.
        Private Function isLoop(ByVal stringx As String) As Boolean
            ' A loop spec is start/end/step with three numeric parts and a step other than 0, e.g.
            ' "0/10/2.5".
            Dim x() As String = Split(stringx, "/")
            ' Exactly two "/" give three parts; text with one or three slashes is not a loop.
            If UBound(x) <> 2 Then Return False
            ' The zero-step test matters because the callers feed these numbers to a For ... Step
            ' loop, which would never finish with Step 0. A negative step counts down, and a step
            ' that points away from the end value yields no values.
            If IsNumeric(x(0)) And IsNumeric(x(1)) And IsNumeric(x(2)) AndAlso Val(x(2)) <> 0 Then Return True Else Return False
        End Function

        ' parse Defi, Form, Questions sections
        Private Function parseMivirexPart(ByRef factsString As String, ByRef formulaeString As String, ByRef questionsString As String) As Boolean
            ' formNum numbers the formulas and j numbers the Vari entries, both only for error
            ' messages; errorx receives errors from constructors and from parseFormula.
            Dim formNum%, j%
            Dim errorx$ = ""


            ' Runtime errors here, including those raised inside parseFormula, which has no
            ' handler of its own, land at L0, and the function then returns False.
            On Error GoTo L0
            Dim errStr As String = ""
            ' cnfx goes back to 100 on each Defi row, so a row that gives no CNF gets 100.
            Dim cnfx As Int16 = 100
            ' The loop starts at 0, so text before the first <D> is also read as a row, unlike the
            ' rule list.
            Dim rowx() As String = Split(factsString, "<D>", , vbTextCompare)
            For N1 = 0 To UBound(rowx)
                rowx(N1) = Trim(rowx(N1))
                If Len(rowx(N1)) > 0 Then
                    ' Everything from the first <P> onward holds properties, and the row keeps
                    ' only the text before it. Because Mid starts at the <P> itself, the split
                    ' below yields an empty first part that matches no property.
                    Dim pl As Integer = InStr(rowx(N1), "<P>", vbTextCompare)
                    Dim tempText$ = ""
                    cnfx = 100
                    If pl > 0 Then
                        Dim properties$ = Trim(Mid(rowx(N1), pl))
                        rowx(N1) = Trim(Mid(rowx(N1), 1, pl - 1))

                        Dim spropertyX() As String = Split(properties, "<P>", , vbTextCompare)
                        For N2 = 0 To UBound(spropertyX)
                            spropertyX(N2) = Trim(spropertyX(N2))
                            ' TEXT keeps the last text given. CNF must lie in 10..100: Val reads
                            ' the number after "CNF ", so "CNF 80" gives 80, while unreadable text
                            ' gives 0 and is rejected. A number too large for Int16 raises an
                            ' error that goes to L0. Other properties are ignored.
                            If UCase(Mid(spropertyX(N2), 1, 5)) = "TEXT " Then
                                tempText = Trim(Mid(spropertyX(N2), 6))
                            ElseIf UCase(Mid(spropertyX(N2), 1, 4)) = "CNF " Then
                                cnfx = Val(Mid(Trim(spropertyX(N2)), 5))
                                If cnfx < 10 Or cnfx > 100 Then
                                    MsgBox("Error in CNF in Define Section.")
                                    Return False
                                End If
                            End If

                        Next

                    End If
                    Dim facts As Classes.attribute
                    ' A "<=>" row defines a numeric range, such as "Temp <=> 0,100"; all other
                    ' rows list values after a single "=".
                    If InStr(rowx(N1), "<=>") > 0 Then

                        Dim atr() As String = Split(rowx(N1), "<=>")
                        If UBound(atr) <> 1 Then
                            MsgBox("Error in Define Section.")
                            Return False
                        End If
                        ' attributeTable is keyed by the trimmed upper-case name, so names match
                        ' in any letter case. Item gives Nothing for a missing key, and the
                        ' attribute is then created and added.
                        facts = attributeTable.Item(UCase(Trim(atr(0))))
                        If facts Is Nothing Then
                            facts = New Classes.attribute(Trim(atr(0)), errStr, 0)
                            If Len(errStr) > 0 Then
                                MsgBox(errStr)
                                Return False
                            Else
                                attributeTable.Add(UCase(facts.name), facts)
                            End If
                        End If
                        'check if facts can have numeric(infinite)values
                        If facts.displayObjectType = -99 Then
                            ' -99 marks an attribute already taken as a rule conclusion or formula
                            ' result, and such an attribute cannot get default values. Otherwise
                            ' the attribute is marked -9, hidden from the UI.
                            MsgBox("Error in Define Section. It is the conclusion of a rule or the result of a formula.")
                            Return False
                        End If
                        facts.displayObjectType = -9 ' not shown in UI

                        ' valueType codes in this file: 0 not yet set, 1 discrete, 2 discrete
                        ' multivalued, 3 numeric, 4 scrollbar, 5 numeric multivalued. A range
                        ' cannot be placed on a discrete attribute, and an unset one becomes
                        ' numeric.
                        If facts.valueType = 1 Or facts.valueType = 2 Then
                            MsgBox("Error in Define Section. Attempt to cast discrete as numeric")
                            Return False
                        ElseIf facts.valueType = 0 Then
                            facts.valueType = 3 ' numeric
                        End If
                        'add the values to the facts
                        Dim parts() As String = Split(atr(1), ",")
                        ' The range needs exactly one comma, two numeric limits and lower <=
                        ' upper, so "0,100" passes and "100,0" fails.
                        If UBound(parts) <> 1 Then
                            MsgBox("Error with <=> in <Defi> ")
                            Return False
                        End If
                        If Not IsNumeric(parts(0)) Then
                            MsgBox("Error with <=> in <Defi>, Nonumeric lower limit.")
                            Return False
                        End If
                        If Not IsNumeric(parts(1)) Then
                            MsgBox("Error with <=> in <Defi>, Nonnumeric upper limit")
                            Return False
                        End If
                        If Val(parts(0)) > Val(parts(1)) Then
                            MsgBox("Error with <=> in <Defi>, lower limit larger than upper limit.")
                            Return False
                        End If

                        ' The range is stored as a single value "low,high" with spaces trimmed.
                        ' The CNF and the "(D)" source are appended only when addValueF returns
                        ' True.
                        atr(1) = Trim(parts(0)) & "," & Trim(parts(1))
                        If facts.addValueF(Trim(atr(1))) Then

                            facts.assignedCNFs.Add(cnfx)
                            facts.sources.Add("(D)")
                        End If
                        ' TEXT from several rows is joined with single spaces.
                        If Len(facts.elabText) > 0 And Len(tempText) > 0 Then facts.elabText = facts.elabText & " "
                        facts.elabText = facts.elabText & tempText

                    Else

                        ' Here the row must contain exactly one "="; range rows were recognised
                        ' first because "<=>" also contains "=".
                        Dim atr() As String = Split(rowx(N1), "=")
                        If UBound(atr) <> 1 Then
                            MsgBox("Error in Define Section. One and Only One = expected.")
                            Return False
                        End If
                        facts = attributeTable.Item(UCase(Trim(atr(0))))
                        If facts Is Nothing Then
                            facts = New Classes.attribute(Trim(atr(0)), errStr, 0)
                            If Len(errStr) > 0 Then
                                MsgBox(errStr)
                                Return False
                            Else
                                attributeTable.Add(UCase(facts.name), facts)
                            End If
                        End If
                        'check if facts can have numeric(infinite)values
                        If facts.displayObjectType = -99 Then
                            MsgBox("Error in Define Section. It is the conclusion of a rule or the result of a formula.")
                            Return False
                        End If

                        facts.displayObjectType = -9 ' not shown in UI 
                        ' An attribute with no type starts as numeric. Any existing type is kept
                        ' unless a value below is not numeric, which switches the attribute to
                        ' discrete.
                        If facts.valueType = 0 Then facts.valueType = 3 ' numeric

                        'add the new values to the attribute
                        atr(1) = Replace(atr(1), "<,>", ChrW(30))
                        ' A literal comma is written "<,>" and hidden as ChrW(30) while splitting
                        ' on ",", then restored. For "Colour = red, dark<,>blue" the values are
                        ' "red" and "dark,blue", and the attribute becomes discrete.
                        Dim parts() As String = Split(atr(1), ",")
                        For N2 = 0 To UBound(parts)
                            parts(N2) = Replace(parts(N2), ChrW(30), ",")
                            If Not IsNumeric(parts(N2)) Then facts.valueType = 1 ' discrete
                            If facts.addValueF(Trim(parts(N2))) Then
                                facts.assignedCNFs.Add(cnfx)
                                facts.sources.Add("(D)")
                            End If

                        Next
                        If Len(facts.elabText) > 0 And Len(tempText) > 0 Then facts.elabText = facts.elabText & " "
                        facts.elabText = facts.elabText & tempText

                    End If

                    ' origFacts keeps a second attribute object for each Defi name. It is found
                    ' with FindStringExact by name, created when absent, and given the same type,
                    ' display code and text.
                    Dim attI As Integer = origFacts.FindStringExact(facts.name)
                    Dim attORG As Classes.attribute
                    If attI < 0 Then
                        attORG = New Classes.attribute(facts.name, errorx, 0)
                        If Len(errorx) > 0 Then
                            MsgBox(errorx)
                            Return False
                        Else
                            origFacts.Items.Add(attORG)
                        End If

                    Else
                        attORG = origFacts.Items(attI)
                    End If
                    attORG.valueType = facts.valueType
                    attORG.displayObjectType = facts.displayObjectType
                    attORG.elabText = facts.elabText

                    For N2 = 0 To facts.values.Count - 1

                        ' Every value now on facts is offered, including values from earlier rows
                        ' with the same name. Each value that addValueF accepts gets this row's
                        ' cnfx and a "(D)" source.
                        If attORG.addValueF(facts.values(N2)) Then
                            attORG.assignedCNFs.Add(cnfx)
                            attORG.sources.Add("(D)")
                        End If
                    Next



                End If

            Next
            ' now for the formulae


            rowx = Split(formulaeString, "<F>", , vbTextCompare)

            ' Formula rows are split on <F>, and as with Defi, text before the first marker counts
            ' as a row.
            For N1 = 0 To UBound(rowx)
                rowx(N1) = Trim(rowx(N1))
                If Len(rowx(N1)) > 0 Then
                    ' TEXT is the only property allowed after <P>: pl + 3 skips "<P>" and Mid from
                    ' 6 drops "TEXT ". A formula followed by "<P> CNF 80" is rejected.
                    Dim pl As Integer = InStr(rowx(N1), "<P>", vbTextCompare)
                    Dim tempText$ = ""
                    If pl > 0 Then
                        tempText = Trim(Mid(rowx(N1), pl + 3))
                        rowx(N1) = Mid(rowx(N1), 1, pl - 1)
                        If UCase(Mid(tempText, 1, 5)) <> "TEXT " Then
                            MsgBox("Unidentified Property in Formula:" & rowx(N1))
                            Return False
                        End If
                        tempText = Mid(tempText, 6)

                    End If
                    ' formNum is raised before parsing, so the first formula is numbered 1 in
                    ' messages.
                    formNum = formNum + 1
                    ' parseFormula validates the row and may rewrite its brackets in rowx(N1); an
                    ' error string ends the whole parse.
                    errorx = parserx.parseFormula(rowx(N1), formNum)
                    If Len(errorx) > 0 Then
                        MsgBox(errorx)
                        Return False
                    End If
                    Dim formula As New Classes.formula(rowx(N1), errStr)
                    If Len(errStr) > 0 Then
                        MsgBox(errStr)
                        Return False
                    End If
                    ' A formula whose result name FindStringExact already finds in formulaList is
                    ' rejected as a duplicate.
                    pl = formulaList.FindStringExact(formula.resultName)
                    If pl >= 0 Then
                        MsgBox("Duplication of formula result detected for: " & rowx(N1))
                        Return False
                    End If
                    formulaList.Items.Add(formula)
                    ' for scoping affect the attributetable
                    Dim atbl As Classes.attribute = attributeTable.Item(UCase(formula.resultName))
                    ' A new result attribute is marked -99 and numeric. An existing one is marked
                    ' -99 and has the text appended, but keeps its valueType. The -99 mark is what
                    ' the Defi check above rejects.
                    If atbl Is Nothing Then
                        atbl = New Classes.attribute(formula.resultName, errorx, 0)
                        If Len(errorx) > 0 Then
                            MsgBox(errorx)
                            Return False
                        End If
                        atbl.displayObjectType = -99 ' formula
                        atbl.valueType = 3 ' numeric
                        atbl.elabText = tempText

                        attributeTable.Add(UCase(atbl.name), atbl)
                    Else
                        atbl.displayObjectType = -99
                        atbl.elabText = atbl.elabText & tempText
                    End If
                    'collect the variables in the formula and add to attribute table if they do not exist there
                    For N2 = 0 To formula.variableList.Items.Count - 1
                        ' Each variable the formula uses gets an attribute, created with 3 as the
                        ' third argument when missing. fList is then appended with formulaNumber -
                        ' 1 only when that is larger than its last entry, so a variable used twice
                        ' in one formula gets the index once and the list stays ascending. Reading
                        ' the last entry requires fList to hold at least one entry already;
                        ' otherwise the error goes to L0.
                        atbl = attributeTable.Item(UCase(formula.variableList.Items(N2).ToString))
                        If atbl Is Nothing Then
                            atbl = New Classes.attribute(formula.variableList.Items(N2), "", 3)
                            attributeTable.Add(UCase(atbl.name), atbl)
                        End If

                        ' check if need to add the formula to the flist
                        If atbl.fList(atbl.fList.Count - 1) < formula.formulaNumber - 1 Then atbl.fList.Add(formula.formulaNumber - 1)

                        ' When origFacts holds an attribute of the same name, it is replaced by
                        ' the table's object, so both lists refer to the same attribute.
                        pl = origFacts.FindStringExact(atbl.name)
                        If pl >= 0 Then
                            origFacts.Items(pl) = atbl
                        End If
                    Next


                End If

            Next

            ' Vari entries are split on <V>. In each entry, the text before the first <p> is the
            ' variable name and each later part is one property.
            Dim rulex() As String = Split(questionsString, "<V>", , vbTextCompare)

            For N1 = 0 To UBound(rulex)
                rulex(N1) = Trim(rulex(N1))
                If Len(rulex(N1)) > 0 Then
                    j = j + 1
                    Dim temp$ = rulex(N1)
                    Dim subAr() As String = Split(temp, "<p>", , vbTextCompare)

                    ' attributeTable(...) uses the default Item property, like the lookups above.
                    Dim facts As Classes.attribute = attributeTable(UCase(Trim(subAr(0))))
                    If facts Is Nothing Then
                        facts = New Classes.attribute(subAr(0), errorx, 0)
                        If Len(errorx) > 0 Then
                            MsgBox(errorx)
                            Return False
                        End If
                        ' -88 marks an attribute first met in a Vari entry; attributes already
                        ' known keep their display code.
                        facts.displayObjectType = -88
                        attributeTable.Add(UCase(facts.name), facts)
                    End If


                    If UBound(subAr) > 0 Then


                        ' Properties apply in the order written, and the order matters:
                        ' SINGLEVALUE after MULTISELECT is rejected, CAPS limits given before SBAR
                        ' are kept, and a later TEXT replaces earlier text. Keywords are compared
                        ' in upper case, so any letter case works.
                        For N2 = 1 To UBound(subAr)
                            subAr(N2) = Trim(subAr(N2))

                            If Len(subAr(N2)) > 0 Then
                                ' sortValueSet picks the swap mode for the sort at the end: 0
                                ' alphabetical ascending, 1 alphabetical descending, 2 numeric
                                ' ascending, 3 numeric descending. NOSORT stores 9, which the sort
                                ' skips.
                                If UCase(subAr(N2)) = "CNF" Then
                                    facts.displayCNFFlag = True
                                ElseIf UCase(subAr(N2)) = "NOSORT" Then
                                    facts.sortValueSet = 9
                                ElseIf UCase(subAr(N2)) = "SORTAA" Then
                                    facts.sortValueSet = 0
                                ElseIf UCase(subAr(N2)) = "SORTAD" Then
                                    facts.sortValueSet = 1
                                ElseIf UCase(subAr(N2)) = "SORTNA" Then
                                    facts.sortValueSet = 2
                                ElseIf UCase(subAr(N2)) = "SORTND" Then
                                    facts.sortValueSet = 3
                                ElseIf UCase(subAr(N2)) = "LOCK" Then
                                    facts.locked = True
                                ElseIf UCase(Mid(subAr(N2), 1, 5)) = "QUES " Then
                                    ' Only the first "ques " is removed, and each "<nl>" becomes a
                                    ' CR/LF line break in the question text.
                                    subAr(N2) = Replace(subAr(N2), "ques ", "", 1, 1, vbTextCompare)
                                    facts.question = Replace(subAr(N2), "<nl>", vbCrLf, , , vbTextCompare)
                                ElseIf UCase(Mid(subAr(N2), 1, 5)) = "FILE " Then
                                    subAr(N2) = Replace(subAr(N2), "file ", "", 1, 1, vbTextCompare)
                                    facts.reference = Trim(subAr(N2))
                                ElseIf UCase(subAr(N2)) = "MULTISELECT" Then
                                    ' Throughout this block, a negative valueType is left as it
                                    ' is; only non-negative types are changed.
                                    If facts.valueType >= 0 Then
                                        facts.valueType = 2 ' discrete multivalued
                                        facts.multivalue = True
                                    End If
                                ElseIf UCase(subAr(N2)) = "SINGLEVALUE" Then

                                    If Not (facts.valueType = 2) Then
                                        facts.multivalue = False
                                    Else
                                        MsgBox("Single Value cannot be delared after multiselect.")
                                        Return False
                                    End If

                                ElseIf UCase(Mid(subAr(N2), 1, 5)) = "TEXT " Then
                                    ' TEXT replaces any elaboration text already stored, including
                                    ' text from Defi rows. Removing the word "text" once leaves
                                    ' the following space at the start.
                                    facts.elabText = Replace(subAr(N2), "text", "", 1, 1, vbTextCompare)


                                ElseIf UCase(Mid(subAr(N2), 1, 8)) = "DISCRETE" Then
                                    ' Values follow "Discrete" separated by commas, with "<,>" for
                                    ' a literal comma and start/end/step loops allowed. After the
                                    ' list the attribute becomes discrete (1) unless it is
                                    ' multivalued (2) or negative, so even an all-numeric list
                                    ' ends as type 1.
                                    subAr(N2) = Replace(subAr(N2), "Discrete", "", 1, 1, vbTextCompare)

                                    subAr(N2) = Replace(subAr(N2), "<,>", ChrW(30))
                                    Dim v() As String = Split(subAr(N2), ",")

                                    For N3 As Integer = 0 To UBound(v)
                                        v(N3) = Trim(Replace(v(N3), ChrW(30), ","))
                                        If Len(v(N3)) > 0 Then
                                            If isLoop(v(N3)) Then
                                                ' generate values using loop
                                                Dim w() As String = Split(v(N3), "/")
                                                ' decp is the number of digits after the last "."
                                                ' in the step, or 0 without one, and is used as the
                                                ' number of decimals to round to. Step "0.5" gives
                                                ' 1, so "0/1/0.5" adds 0, 0.5 and 1. Rounding
                                                ' removes the drift from adding a Single step
                                                ' repeatedly.
                                                Dim decp As Integer = If(InStr(w(2), ".") > 0, Len(w(2)) - InStrRev(w(2), "."), 0)
                                                For x As Single = Val(w(0)) To Val(w(1)) Step Val(w(2))

                                                    facts.addValue(Math.Round(x, decp))
                                                Next

                                            Else
                                                If Not IsNumeric(v(N3)) And facts.valueType <> 2 Then ' multivalue discrete
                                                    facts.valueType = 1
                                                End If
                                                facts.addValue(v(N3))
                                            End If
                                        End If
                                    Next
                                    ' added not to include multivalue discrete
                                    If Not facts.valueType = 2 And facts.valueType >= 0 Then facts.valueType = 1




                                ElseIf UCase(Mid(subAr(N2), 1, 5)) = "SBAR " Then
                                    ' SBAR needs a non-discrete attribute and exactly two integer
                                    ' limits, lower first, as in "SBAR 0,10"; Mid from 5 drops
                                    ' "SBAR". Any "." counts as non-integer, so "0.0" is rejected.
                                    If facts.valueType = 1 Or facts.valueType = 2 Then
                                        MsgBox("Error:Scrollbar for Numeric variable only:Variable:" & j & ":" & facts.name)
                                        Return False
                                    End If
                                    If facts.valueType >= 0 Then facts.valueType = 3 ' numeric

                                    Dim v() As String = Split(Mid(subAr(N2), 5), ",")
                                    If UBound(v) <> 1 Then
                                        MsgBox("Error in scrollbar definition in Variable:" & j & ":" & facts.name)
                                        Return False
                                    End If
                                    If Not IsNumeric(v(0)) Or Not IsNumeric(v(1)) Then
                                        MsgBox("Error in scrollbar definition in Variable:" & j & ":" & facts.name)
                                        Return False
                                    End If
                                    If InStr(v(0), ".") > 0 Or InStr(v(1), ".") > 0 Then
                                        MsgBox("Only integer allowed in scrollbar definition in Variable:" & j & ":" & facts.name)
                                        Return False

                                    End If
                                    If Val(v(0)) > Val(v(1)) Then
                                        MsgBox("Error in scrollbar range, upper limit needs to be >= lower limit in Variable:" & j & ":" & facts.name)
                                        Return False
                                    End If
                                    facts.sllimit = Val(v(0))
                                    facts.suLimit = Val(v(1))
                                    ' Caps already set by an earlier CAPS property win; otherwise
                                    ' the caps follow the scrollbar range.
                                    If facts.capson = False Then
                                        facts.llimit = facts.sllimit
                                        facts.uLimit = facts.suLimit
                                    End If
                                    If facts.valueType >= 0 Then facts.valueType = 4 ' scrollbar type

                                ElseIf UCase(Mid(subAr(N2), 1, 5)) = "CAPS " Then
                                    ' CAPS sets llimit and uLimit on a non-discrete attribute.
                                    ' With a scrollbar present, both caps are compared with the
                                    ' scrollbar upper limit: the lower cap may not exceed it and
                                    ' the upper cap may not fall below it. With scrollbar 0,10,
                                    ' caps 5,20 pass and caps 11,20 fail.
                                    If facts.valueType = 1 Or facts.valueType = 2 Then
                                        MsgBox("Error:Caps(limits) for Numeric variable only:Variable:" & j & ":" & facts.name)
                                        Return False
                                    End If

                                    Dim v() As String = Split(Mid(subAr(N2), 5), ",")
                                    If UBound(v) <> 1 Then
                                        MsgBox("Error in limit declaration in Property:" & j)
                                        Return False
                                    End If
                                    If Not IsNumeric(v(0)) Or Not IsNumeric(v(1)) Then
                                        MsgBox("Error in limit declaration Variable:" & j & ":" & facts.name)
                                        Return False
                                    End If
                                    facts.llimit = Val(v(0))
                                    facts.uLimit = Val(v(1))
                                    ' check if there is a scrollbar definition, and the limit conflicts
                                    If facts.valueType = 4 Then
                                        If facts.llimit > facts.suLimit Or facts.uLimit < facts.suLimit Then
                                            MsgBox("Error: limit conflict with scrollbar limit " & j & ":" & facts.name)
                                            Return False
                                        End If
                                    End If
                                    ' Reversed limits such as "CAPS 10,5" are rejected. capson
                                    ' then tells a later SBAR to leave the caps alone.
                                    If facts.uLimit < facts.llimit Then
                                        MsgBox("Error in limit declaration Uplimit < LowLimit:" & j & ":" & facts.name)
                                        Return False
                                    End If
                                    facts.capson = True

                                ElseIf UCase(Mid(subAr(N2), 1, 7)) = "NUMERIC" Then
                                    ' NUMERIC lists numeric choices or start/end/step loops and
                                    ' sets type 5, and a non-numeric choice is rejected. Only the
                                    ' first "NUMERIC" is removed, in any letter case.
                                    If facts.valueType = 1 Or facts.valueType = 2 Then
                                        MsgBox("Error:Numeric specification not for discrete Variable:" & j & ":" & facts.name)
                                        Return False

                                    End If
                                    If facts.valueType >= 0 Then facts.valueType = 3 ' numeric
                                    subAr(N2) = Replace(subAr(N2), "NUMERIC", "", 1, 1, vbTextCompare)

                                    Dim v() As String = Split(subAr(N2), ",")
                                    For N3 = 0 To UBound(v)
                                        v(N3) = Trim(v(N3))
                                        If Len(v(N3)) > 0 Then
                                            If isLoop(v(N3)) Then
                                                ' generate values using loop
                                                Dim w() As String = Split(v(N3), "/")
                                                ' This rounds the same way as the discrete loop:
                                                ' "0/1/0.25" gives decp 2 and the values 0, 0.25,
                                                ' 0.5, 0.75 and 1.
                                                Dim decp As Integer = If(InStr(w(2), ".") > 0, Len(w(2)) - InStrRev(w(2), "."), 0)
                                                For x As Single = Val(w(0)) To Val(w(1)) Step Val(w(2))
                                                    facts.addValue(Math.Round(x, decp))
                                                Next

                                            Else

                                                If Not IsNumeric(v(N3)) Then
                                                    MsgBox("Error:Numeric choices expected for :Variable:" & j & ":" & facts.name)
                                                    Return False
                                                End If
                                                facts.addValue(v(N3))
                                            End If
                                        End If
                                    Next
                                    If facts.valueType >= 0 Then facts.valueType = 5 ' multival- numeric
                                Else
                                    ' Any other non-empty property is rejected, and the message
                                    ' names the entry.
                                    MsgBox("Error:Unidentified property or missing parameter at <Vari> Section for variable: " & facts.name & "<p>" & subAr(N2))
                                    Return False
                                End If
                            End If


                        Next

                    End If

                End If

            Next

            ' After all sections are read, each attribute whose sortValueSet is 0 to 3 has its
            ' valueSet items sorted in place; 9 and any other value keep the order as entered.
            For Each entry As DictionaryEntry In attributeTable
                Dim d1 As Classes.attribute = entry.Value


                If d1.sortValueSet < 4 Then
                    Dim lstBox As ListBox = d1.valueSet
                    If lstBox.Items.Count > 0 Then

                        ' Each item is compared with every later one, and the pair is exchanged
                        ' when swap says it is out of order, so position M1 ends holding the right
                        ' item for its place. In mode 2, "10" then "9" swap to "9", "10"; in mode
                        ' 0 they stay, since "1" sorts before "9" as text.
                        For M1 As Integer = 0 To lstBox.Items.Count - 2
                            For M2 As Integer = M1 + 1 To lstBox.Items.Count - 1

                                If swap(d1.sortValueSet, lstBox.Items(M1), lstBox.Items(M2)) Then
                                    Dim temp$ = lstBox.Items(M1)
                                    lstBox.Items(M1) = lstBox.Items(M2)
                                    lstBox.Items(M2) = temp
                                End If
                            Next
                        Next

                        d1.valueSet = lstBox
                    End If
                End If

            Next

            ' True means all three sections were accepted; readRules turns False into a cleared
            ' parseOK.
            Return True
L0:
            ' Reached only through On Error; with no Return, the function yields False.
            MsgBox("ModuleReadRules:" & System.Reflection.MethodInfo.GetCurrentMethod().Name & "::" & Err.Description)
        End Function

        ''' <summary>
        ''' Returns True when x must come after y for the mode. Modes 0 and 1 compare the strings
        ''' with &gt; and &lt; under the Option Compare setting. Modes 2 and 3 compare the numbers
        ''' that Val reads, where text with no leading number counts as 0. Any other mode never asks
        ''' for an exchange.
        ''' </summary>
        Private Function swap(ByVal mode As Integer, ByRef x As String, ByRef y As String) As Boolean
            If mode = 0 Then
                If x > y Then Return True Else Return False
            ElseIf mode = 1 Then
                If x < y Then Return True Else Return False
            ElseIf mode = 2 Then
                If Val(x) > Val(y) Then Return True Else Return False
            ElseIf mode = 3 Then
                If Val(x) < Val(y) Then Return True Else Return False
            Else
                Return False
            End If


        End Function
        ' returns error String if there is any
        ' checks that the brackets are balanced
        Public Function checkRule(ByRef rulex As String) As String
            Dim errorMess$ = ""
            Dim rulexy$ = ""
            Dim bracketLevel% = 0
            ' The rule text is only read, and brackets are replaced in a copy. Square brackets
            ' count as round ones, so "[a)" balances.
            rulexy = rulex
            rulexy = Replace(rulexy, "[", "(") ' change the [] to ()
            rulexy = Replace(rulexy, "]", ")")
            ' check if the bracket balanced
            While InStr(rulexy, "(") > 0

                ' Each pass turns the first "(" into a space and raises the level, and the next
                ' loop lowers it once for each ")". Only the totals are compared, so "(a(b))"
                ' gives 2 and then 0, and passes.
                rulexy = Replace(rulexy, "(", " ", , 1)
                bracketLevel = bracketLevel + 1
            End While
            While InStr(rulexy, ")") > 0
                rulexy = Replace(rulexy, ")", " ", , 1)
                bracketLevel = bracketLevel - 1
            End While

            If bracketLevel <> 0 Then Return "()/[] Brackets not balanced. "

            ' check if the bracket balanced
            While InStr(rulexy, "{") > 0

                ' The level is 0 whenever this point is reached, so curly braces are counted
                ' separately from round ones.
                rulexy = Replace(rulexy, "{", " ", , 1)
                bracketLevel = bracketLevel + 1
            End While
            While InStr(rulexy, "}") > 0
                rulexy = Replace(rulexy, "}", " ", , 1)
                bracketLevel = bracketLevel - 1
            End While

            If bracketLevel <> 0 Then Return "{} Brackets not balanced. "


            ' The result is empty when both kinds of bracket balance.
            Return errorMess

        End Function

        'Given _premiseString and length of attributeName
        ' on exit: relation is assigned if it does not fail
        ' return; "Error:...." if there is any or ""

        Public Sub checkPremise(ByVal _premiseString As String, ByRef attributeName As String,
ByRef relation As String, ByRef attributeValue As String, ByRef nameRelationValue As String,
ByRef errorMessage As String)

            ' Validation failures jump to L1 through GoTo and runtime errors through On Error. L1
            ' appends Err.Description, which is empty unless a runtime error occurred.
            On Error GoTo L1
            ' relation is set before any check, so it holds a value even when the premise fails.
            relation = "="
            _premiseString = Trim(_premiseString)
            ' posEq is the first "=". A two-character operator ending in "=" is accepted only when
            ' its own "=" is that first one. In "x >= 5", InStr finds ">=" at 3 and posEq is 4.
            Dim posEq As Integer = InStr(_premiseString, "=")
            Dim subAr() As String

            ' "<=>" is tested first because it contains both "<=" and "=". The right side is
            ' either a $ name or a range "low,high" with numeric limits in order, as in "t <=>
            ' 0,50".
            If InStr(_premiseString, "<=>") > 0 Then ' this is the operator to use if the second term is a $(output of formula)
                relation = "<=>"
                subAr = Split(_premiseString, relation)
                If UBound(subAr) <> 1 Then
                    errorMessage = "Error with <=>"
                    GoTo L1
                End If
                subAr(1) = Trim(subAr(1))
                If Mid(subAr(1), 1, 1) = "$" Then ' _premiseString is a variable

                Else 'check if numeric
                    Dim parts() As String = Split(subAr(1), ",")
                    If UBound(parts) <> 1 Then
                        errorMessage = "Error with <=>"
                        GoTo L1
                    End If
                    If Not IsNumeric(parts(0)) Then
                        errorMessage = "Error with <=> "
                        GoTo L1
                    End If
                    If Not IsNumeric(parts(1)) Then
                        errorMessage = "Error with <=>"
                        GoTo L1
                    End If
                    If Val(parts(0)) > Val(parts(1)) Then
                        errorMessage = "Error with <=>, lower limit larger than upper limit."
                        GoTo L1
                    End If
                End If
            ElseIf InStr(_premiseString, "~=") > 0 And InStr(_premiseString, "~=") < posEq Then
                ' "~=" expects "$name, threshold". The threshold is read with Val and must be 1 to
                ' 100, and its last character must be a digit or C, D or E. For "x ~= $y, 70D",
                ' Val gives 70 and the option letter is D.
                relation = "~="
                subAr = Split(_premiseString, relation)
                If UBound(subAr) <> 1 Then
                    errorMessage = "Error with ~="
                    GoTo L1
                End If


                Dim parts() As String = Split(subAr(1), ",")
                If UBound(parts) <> 1 Then
                    errorMessage = "Error with ~=: one , expected "
                    GoTo L1
                End If

                If Mid(Trim(parts(0)), 1, 1) <> "$" Then
                    errorMessage = "Error with ~=, $ expected. "
                    GoTo L1
                End If
                parts(1) = Trim(parts(1))
                If Val(parts(1)) < 1 Or Val(parts(1)) > 100 Then
                    errorMessage = "Positive Threshold 1-100 expected."
                    GoTo L1
                End If
                Dim chex$ = UCase(Mid(parts(1), Len(parts(1)), 1))
                If Not IsNumeric(chex) And chex <> "C" And chex <> "D" And chex <> "E" Then
                    errorMessage = "Error with ~=, UnRecognised Option "
                    GoTo L1
                End If


            ElseIf InStr(_premiseString, ">=") > 0 And InStr(_premiseString, ">=") < posEq Then
                ' ">=" and "<=" take a value that starts with $ or is numeric, as in "age >= 18"
                ' or "age >= $min".
                relation = ">="
                subAr = Split(_premiseString, relation)
                If UBound(subAr) <> 1 Then
                    errorMessage = "Error with >="
                    GoTo L1
                End If
                If InStr(Trim(subAr(1)), "$") <> 1 And Not IsNumeric(subAr(1)) Then
                    errorMessage = "Error with >="
                    GoTo L1

                End If

            ElseIf InStr(_premiseString, "<=") > 0 And InStr(_premiseString, "<=") < posEq Then
                relation = "<="
                subAr = Split(_premiseString, relation)
                If UBound(subAr) <> 1 Then
                    errorMessage = "Error with <="
                    GoTo L1
                End If
                If InStr(Trim(subAr(1)), "$") <> 1 And Not IsNumeric(subAr(1)) Then
                    errorMessage = "Error with <="
                    GoTo L1

                End If


            ElseIf InStr(_premiseString, "<>") > 0 Then
                ' "<>" is tested after the two-character comparisons and before "=" because it
                ' contains no "="; its value is not checked.
                relation = "<>"
                subAr = Split(_premiseString, relation)
                If UBound(subAr) <> 1 Then
                    errorMessage = "Error with <>"
                    GoTo L1
                End If

            ElseIf InStr(_premiseString, "=") > 0 Then

                ' For "=", the value is everything after the first "=", so it may itself contain
                ' "=": "a = b=c" gives name "a" and value "b=c".
                relation = "="
                subAr = Split(_premiseString, relation)
                subAr(1) = Mid(_premiseString, posEq + 1)
            ElseIf InStr(_premiseString, ">") > 0 Then
                relation = ">"
                subAr = Split(_premiseString, relation)
                If UBound(subAr) <> 1 Then
                    errorMessage = "Error with > "
                    GoTo L1
                End If
                If InStr(Trim(subAr(1)), "$") <> 1 And Not IsNumeric(subAr(1)) Then
                    errorMessage = "Error with > : Nonnumeric "
                    GoTo L1

                End If

            ElseIf InStr(_premiseString, "<") > 0 Then
                relation = "<"
                subAr = Split(_premiseString, relation)
                If UBound(subAr) <> 1 Then
                    errorMessage = "Error with < "
                    GoTo L1
                End If
                If InStr(Trim(subAr(1)), "$") <> 1 And Not IsNumeric(subAr(1)) Then
                    errorMessage = "Error with < : Nonumeric"
                    GoTo L1

                End If
            Else
                errorMessage = "Missing Relational Operator "
                GoTo L1
            End If

            ' Name and value are trimmed. On success, nameRelationValue joins them without spaces
            ' ("age>=18" from "age >= 18") and the Sub exits before L1. A blank name or value
            ' falls through into L1.
            attributeName = Trim(subAr(0))
            attributeValue = Trim(subAr(1))
            If Len(attributeName) = 0 Or Len(attributeValue) = 0 Then
                errorMessage = "Error: blank Variable Name/value "
            Else
                nameRelationValue = attributeName & relation & attributeValue
                Exit Sub
            End If

' errorMessage is appended to here, so any text the caller passed in stays in front of the
' message.
L1:
            errorMessage = errorMessage & Err.Description
        End Sub

        ' tokenize and validate a formula; returns an error string or ""
        Public Function parseFormula(ByRef formula As String, formNum As Integer) As String
            ' sameSign is set by "(" and cleared by any other bracket, brace or "=". While it is
            ' set, a "+" or "-" is added to the current token instead of standing alone, so "(-4"
            ' yields "(" and "-4".
            Dim sameSign As Boolean = False
            Dim errStr$ = ""
            ' tempList receives the tokens in order, and the checks below read them by position.
            Dim tempList As New List(Of String)


            Dim tmpString = "" 'temp storage of string
            ' formula is passed ByRef, so this bracket rewrite reaches the caller. parseMivirexPart
            ' builds Classes.formula from the text after "[" and "]" have already become "(" and
            ' ")".
            formula = Replace(formula, "[", "(") ' change the [] to ()
            formula = Replace(formula, "]", ")")

            ' Tokens end at spaces. Characters accepted by formRPNModule.isOperator, and the
            ' characters ( ) { } =, each form a token of their own unless sameSign attaches a
            ' sign. All other characters build up names and numbers, and blank text is never added
            ' as a token.
            For N1 = 1 To Len(formula)
                Dim chx As String = Mid(formula, N1, 1)
                If chx <> " " Then
                    If formRPNModule.isOperator(chx) Then
                        If sameSign And (chx = "-" Or chx = "+") Then ' add -4 in formulae {-4 -5}/{..}
                            tmpString = tmpString & chx
                        Else
                            If Len(tmpString) > 0 Then
                                tempList.Add(tmpString)
                                tmpString = ""
                            End If
                            tempList.Add(chx)
                        End If
                    ElseIf chx = "(" Or chx = ")" Or chx = "{" Or chx = "}" Or chx = "=" Then
                        If chx = "(" Then sameSign = True Else sameSign = False
                        If Len(Trim(tmpString)) > 0 Then
                            tempList.Add(tmpString)
                            tmpString = ""
                        End If
                        tempList.Add(chx)

                    Else

                        tmpString = tmpString & Mid(formula, N1, 1)
                    End If
                Else
                    If Len(tmpString) > 0 Then
                        tempList.Add(tmpString)
                        tmpString = ""
                    End If
                End If
            Next
            If Len(Trim(tmpString)) > 0 Then tempList.Add(tmpString)

            ' get the attribute/variable on the left side of the formula
            Dim ptr As Integer = 0


            ' The first token must be a name: not an operator, brace, bracket or number, and not
            ' text starting with "@".
            If formRPNModule.isOperator(tempList(0)) Or tempList(0) = "{" Or tempList(0) = "}" Or tempList(0) = "[" Or
                        tempList(0) = "]" Or IsNumeric(tempList(0)) Or InStr(tempList(0), "@") = 1 Then
                Return "Variable Name expected in Left hand side in Formula:" & formNum


            End If
            ' The second token decides the kind of formula: ":" declares centroids, while "="
            ' declares either a graph, when braces occur, or an arithmetic expression.
            If tempList(1) <> "=" And tempList(1) <> ":" Then

                Return "Equal sign absent in Forumula:" & formNum

            End If


            ' check if the bracket balanced
            ptr = InStr(formula, "{")
            ' ptr and ptr1 are the positions of the first "{" and the first "}" anywhere in the
            ' formula text, or 0 when absent.
            Dim ptr1 As Integer = InStr(formula, "}")

            ' check if assigning centroid
            If tempList(1) = ":" Then
                ' The fourth token must be "{" and the last "}", so exactly one token sits between
                ' ":" and the braces. Each comma-separated entry needs three "/"-separated parts
                ' with numeric second and third parts, such as "a/1/2"; the first part is not
                ' checked.
                If ptr1 < ptr Then Return "Error in Cenetroid Declaration in Formula:" & formNum

                If tempList(3) <> "{" Or tempList(tempList.Count - 1) <> "}" Then Return "Error in Centroid Declaration in Formula:" & formNum

                Dim braceText$ = Mid(formula, ptr + 1, ptr1 - ptr - 1)
                Dim ar() As String = Split(braceText, ",")
                For N2 As Integer = 0 To UBound(ar)
                    Dim ctrd() As String = Split(ar(N2), "/")
                    If UBound(ctrd) <> 2 Then Return "Error in Graph Declaration in Formula:" & formNum
                    If Not IsNumeric(ctrd(2)) Or Not IsNumeric(ctrd(1)) Then Return "Error in Centroid Declaration in Formula:" & formNum

                Next
                Return ""
            End If
            If ptr > 0 Or ptr1 > 0 Then
                ' A graph also needs "{" as the fourth token and "}" as the last. Each non-empty
                ' entry is "x/y" with both parts numeric, x may not decrease, and at least two
                ' entries are required. "{0/0, 5/10, 5/20}" passes; "{5/0, 3/1}" fails on the
                ' second x.
                If ptr1 < ptr Then Return "Error (missing bracket) in Graph Declaration in Formula:" & formNum

                If tempList(3) <> "{" Or tempList(tempList.Count - 1) <> "}" Then Return "Error (unbalanced bracket) in Graph Declaration in Formula:" & formNum

                Dim braceText$ = Mid(formula, ptr + 1, ptr1 - ptr - 1)
                Dim ar() As String = Split(Trim(braceText), ",")
                Dim prvX As Single
                Dim cntX As Integer
                For N2 As Integer = 0 To UBound(ar)


                    ' Empty entries, such as one from a trailing comma, are skipped and not
                    ' counted.
                    If Len(Trim(ar(N2))) > 0 Then

                        cntX = cntX + 1
                        Dim componentString() As String = Split(ar(N2), "/")

                        If UBound(componentString) <> 1 Then Return "Error (unbalanced component) in Graph Declaration in Formula:" & formNum
                        If Not IsNumeric(componentString(0)) Or Not IsNumeric(componentString(1)) Then Return "Error (nonmueric) in Graph Declaration in Formula:" & formNum

                        If cntX = 1 Then
                            prvX = Val(componentString(0))
                        Else
                            If Val(componentString(0)) < prvX Then
                                Return "Error (x coordinate should be >= the previous one) in Graph Declaration in Formula:" & formNum
                            End If
                            prvX = Val(componentString(0))
                        End If
                    End If
                Next
                ' check if at least 2 coordinates has been declared
                If cntX < 2 Then Return "Error (at least 2 sets of coordinates required) in Graph Declaration in Formula:" & formNum


                Return ""

            Else
                ' Plain expressions are walked token by token after "=". identifier means an
                ' operand may come next; afterIdentifier means the last token was an operand, so
                ' an operator may follow; ptr, still 0 here, counts operators. For "y = a b", "a"
                ' clears identifier and "b" then fails.
                Dim bracketCntr As Integer = 0
                Dim identifier As Boolean = True
                Dim afterIdentifier As Boolean = False
                For N1 = 2 To tempList.Count - 1
                    If tempList(N1) = "(" Or tempList(N1) = "{" Then
                        bracketCntr = bracketCntr + 1
                        identifier = True
                        afterIdentifier = False
                    ElseIf tempList(N1) = ")" Or tempList(N1) = "}" Then
                        bracketCntr = bracketCntr - 1
                        ' A closing bracket leaves afterIdentifier as it was, so "(a)" may be
                        ' followed by an operator. A token containing "@" allows an operand next
                        ' without counting as one.
                        identifier = True
                    ElseIf InStr(tempList(N1), "@") > 0 Then
                        identifier = True
                    ElseIf formRPNModule.isOperator(tempList(N1)) Then
                        If afterIdentifier Then
                            afterIdentifier = False
                            ptr = ptr + 1
                        Else
                            Return "Error: expecting Arithmatic operator in Formula:" & formNum
                        End If
                        identifier = True

                    Else

                        ' check if this is a valid variable
                        If identifier Then
                            identifier = False
                        Else
                            Return "Error: expecting Identifier in Formula:" & formNum
                        End If
                        afterIdentifier = True
                    End If

                Next
                ' Unbalanced brackets and a trailing operator are both reported in one string. An
                ' expression with no operator at all, such as "y = a", passes.
                If bracketCntr <> 0 Then errStr = "Error: Bracket not balanced in Formula:" & formNum
                If Not afterIdentifier And ptr > 0 Then errStr = errStr & "  Error: identifier expected in Formula:" & formNum
                Return errStr
            End If
        End Function

    End Class
End Class
