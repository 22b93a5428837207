' Parses rule text for an inference engine into rule, premise, conclusion, attribute and formula
' objects, and checks premises against input values. Most objects register themselves in shared
' stores: an attribute table looked up by upper-cased name (a Nothing result means absent), a
' premise list and a formula list. A rule's constructor drives parsing in a fixed order: it builds
' its conclusions, turns each braced atom formula into a named formula object, converts the rest
' of the condition to logical RPN, and creates or reuses premises that then link to attributes.
' Premise and formula numbers come from list counts at creation time, so the order in which
' objects are created and added must be kept.
Namespace Global.inference
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Classes

    ''' <summary>
    ''' Pairs a file extension with two integer codes; ToString returns the extension, so list
    ''' controls holding these objects show the extension.
    ''' </summary>
    Class fileTypeClass
        Public extension As String
        Public cat As Integer
        Public fileType As Integer

        Sub New(ByVal _extension As String, ByVal _cat As Integer, ByVal _fileType As Integer)
            extension = _extension
            cat = _cat 'category
            fileType = _fileType
        End Sub

        Overrides Function ToString() As String
            Return extension
        End Function

    End Class

    ''' <summary>
    ''' Keeps a full path together with its last path segment; ToString returns the segment, so list
    ''' controls show the bare file name.
    ''' </summary>
    Class fileNameClass
        Public fullFileName As String
        Public fileName As String

        Sub New(ByVal _fullFileName As String)
            fullFileName = _fullFileName
            ' A forward slash is checked before a backslash, so for "a/b\c.txt" the text after the
            ' last "/" is kept, giving "b\c.txt"; the backslash branch runs only when no "/" is
            ' present, and a name with neither is used whole.
            If InStr(fullFileName, "/") > 0 Then
                fileName = Mid(fullFileName, InStrRev(fullFileName, "/") + 1)
            ElseIf InStr(fullFileName, "\") > 0 Then
                fileName = Mid(fullFileName, InStrRev(fullFileName, "\") + 1)
            Else
                fileName = fullFileName
            End If
        End Sub

        Overrides Function ToString() As String
            Return fileName
        End Function

    End Class
    '==============================================================================================
    'RULE CLASS
    '==============================================================================================
    Class rule
        ''' <summary>
        ''' Holds the premise most recently found or created by the constructor; after construction
        ''' it is the last premise of the rule.
        ''' </summary>
        Public premisex As premise
        ''' <summary>
        ''' Premise objects of this rule in the order they appear in the RPN tokens; linkAttribute
        ''' searches it by attribute name, because premise ToString returns attributeName.
        ''' </summary>
        Public rulePremiseList As New ListBox
        ''' <summary>
        ''' After construction these are the RPN tokens of the condition, with every premise phrase
        ''' replaced by its premise number and "and"/"or" left in place.
        ''' </summary>
        Public premiseStrings As String()
        Public ruleLabel As String    'id name
        Public ruleNumber As Integer  'just for reference -- no functional purpose
        ''' <summary>
        ''' Passed ByRef to every classConclusion, so a "pscore" option in any conclusion writes it
        ''' here and the last one parsed wins.
        ''' </summary>
        Public pscore As Integer = 0
        Public satisfied As Integer = 0
        Public conclusionList As New ListBox
        Public elseConclusionList As New ListBox

        ''' <summary>
        ''' Parses text of the form "condition then var=val &lt;&amp;&gt; var=val else var=val".
        ''' Every failure, whether reported by a called method or raised at run time, falls through
        ''' to L1, which appends the rule label to errorMessage; the caller must test errorMessage
        ''' and not the object.
        ''' </summary>
        Sub New(ByVal _ruleString As String, ByVal _ruleNumber As Integer, ByVal _ruleLabel As String, ByRef errorMessage As String) 'initialise with a newly connected rule
            Dim elseString As String = ""
            Dim sarray As String()
            Dim sarray2 As String()
            Dim ifString As String
            Dim thenString As String
            Dim p As String
            Dim myFormula As String
            Dim start As Integer
            Dim finish As Integer
            Dim i As Integer
            Dim formulaString As String
            Dim myFormulaObj As formula
            Dim pcount As Integer  'counter of current premise in the rule
            Dim aVariable As attribute
            Dim logicalstack As Stack(Of Boolean) ' to check that the logical terms are balanced
            Dim nameX As String = ""
            Dim relation As String = ""
            Dim value As String = ""
            Dim errorstring As String = ""
            Dim found As Boolean = False

            ' A rule with no " then " leaves sarray with one element, so the read of sarray(1)
            ' raises an error that lands in L1.
            On Error GoTo L1
            ruleLabel = _ruleLabel
            ruleNumber = _ruleNumber

            ' Line breaks become spaces so a rule written over several lines still splits on the
            ' space-padded " then " and " else " separators, which are matched without regard to
            ' case.
            _ruleString = Trim(Replace(_ruleString, vbCrLf, " "))
            sarray = Split(_ruleString, " then ", , vbTextCompare) 'true action separator

            ifString = sarray(0) 'all premise strings are saved in ruleString with the premises separated
            sarray = Split(sarray(1), " else ", , vbTextCompare)
            thenString = sarray(0)
            ' elseString is set only when the then-part splits into exactly two pieces around "
            ' else ".
            If UBound(sarray) = 1 Then
                elseString = Trim(sarray(1)) 'there is  an else string
            End If

            ' Each "<&>" piece must split into exactly two parts around "="; a piece with no "="
            ' or more than one is skipped without an error. For "risk=high <p> cnf 80" the
            ' variable is "risk" and the value passed on is "high <p> cnf 80", which
            ' classConclusion splits further.
            sarray = Split(thenString, "<&>")
            For i = 0 To UBound(sarray)
                sarray2 = Split(Trim(sarray(i)), "=")
                If UBound(sarray2) = 1 Then
                    conclusionList.Items.Add(New classConclusion(Trim(sarray2(0)), Trim(sarray2(1)), errorMessage, pscore))
                End If
                ' classConclusion passes errorMessage to the attribute constructor, so an invalid
                ' conclusion name, such as a numeric one, stops rule parsing here.
                If Len(errorMessage) > 0 Then
                    GoTo L1
                End If
            Next

            If Len(elseString) > 0 Then
                sarray = Split(elseString, "<&>")
                For i = 0 To UBound(sarray)
                    sarray2 = Split(Trim(sarray(i)), "=")
                    If UBound(sarray2) = 1 Then
                        elseConclusionList.Items.Add(New classConclusion(Trim(sarray2(0)), Trim(sarray2(1)), errorMessage, pscore))
                    End If
                    If Len(errorMessage) > 0 Then
                        GoTo L1
                    End If
                Next
            End If

            ' Numbers the braced atom formulas within this rule so each generated name is unique,
            ' for example fn_R7_1 and fn_R7_2 for a rule labelled R7.
            i = 1 'atom formula counter
            start = InStr(ifString, "{")

            ' Each pass replaces the first remaining braced block with its generated name, so the
            ' next InStr for "{" finds the following block and the loop ends once none are left.
            While start > 0
                finish = InStr(ifString, "}")

                ' finish is the first "}" in what remains of the condition; a missing "}" (finish
                ' 0) or a "}" ahead of the "{" aborts the rule.
                If finish < start Then
                    GoTo L1
                End If

                p = "fn_" & ruleLabel & "_" & i
                i = i + 1 'increment the atom formula counter
                formulaString = Mid(ifString, start, finish - start + 1) 'extract the atom formula string
                ' The replace is case-insensitive and covers every occurrence, so identical blocks
                ' repeated in one condition share the same generated name and formula.
                ifString = Replace(ifString, formulaString, p, , , vbTextCompare) 'replace formula with formula name
                myFormula = Replace(formulaString, "{", "")
                myFormula = Replace(myFormula, "}", "")
                ' For the block "{x*2}" in rule R7 the text becomes "fn_R7_1=x*2", which is the
                ' form the formula constructor splits on "=".
                myFormula = p & "=" & myFormula 'myformula is now just a formula with curly braces removed and with added formula name
                ' Any non-empty string returned by the parser is treated as an error and aborts
                ' the rule before a formula object is built.
                errorMessage = parserx.parseFormula(myFormula, 0) 'check syntax and whether continous variables have an associated formula
                If Len(errorMessage) > 0 Then
                    GoTo L1
                End If

                myFormulaObj = New formula(myFormula, errorMessage)

                If Len(errorMessage) > 0 Then
                    GoTo L1
                End If

                ' The formula constructor reads the list count before this add, so its
                ' formulaNumber equals its 1-based position in the list.
                formulaList.Items.Add(myFormulaObj) 'module variable list of formula objects

                ' The generated name gets a numeric attribute, so the premise that now refers to
                ' it by name finds an entry in the table; an existing entry is only re-flagged.
                aVariable = attributeTable(UCase(p))
                If aVariable Is Nothing Then
                    aVariable = New attribute(p, errorMessage)
                    If Len(errorMessage) > 0 Then
                        GoTo L1
                    End If
                    aVariable.displayObjectType = -99   'don't ask, the system will send it through formula
                    aVariable.valueType = dataType.number
                    attributeTable.Add(UCase(aVariable.name), aVariable)
                Else
                    aVariable.displayObjectType = -99
                End If
                start = InStr(ifString, "{")
            End While
            'multiple  process for complex premise decomposition
            logicalstack = New Stack(Of Boolean)
            nameX = ""
            relation = ""
            value = ""
            errorstring = ""
            found = False
            ' From here the condition contains only premise phrases and generated formula names,
            ' in a form the RPN conversion can split into tokens.
            premiseStrings = convertToLogicalRPN(ifString)

            For pcount = 0 To UBound(premiseStrings)
                premiseStrings(pcount) = Trim(premiseStrings(pcount))
                ' Only lower-case "and" and "or" are taken as operators; any other token is
                ' treated as a premise phrase.
                If premiseStrings(pcount) <> "and" And premiseStrings(pcount) <> "or" Then 'this is a premise phrase
                    errorMessage = ""
                    ' nameX, relation, value and errorstring are read after this call as the parts
                    ' of the phrase, and errorstring serves as the name-relation-value key for
                    ' reuse.
                    parserx.checkPremise(premiseStrings(pcount), nameX, relation, value, errorstring, errorMessage) 'break down the premise phrase

                    If Len(errorMessage) > 0 Then
                        GoTo L1
                    End If

                    ' A premise is reused when the attribute's plist already holds a premise whose
                    ' NameRelationValue equals the key, ignoring case. The scan starts at index 1
                    ' because index 0 is the -1 placeholder added by the attribute constructor,
                    ' and plist entries are premise numbers, which are also indexes into
                    ' premiseList.
                    aVariable = attributeTable(UCase(nameX)) 'is the variable attribute  in the    repository?
                    If aVariable Is Nothing Then
                        found = False
                    Else
                        With aVariable.plist  'look for it in the attribute's premise list
                            found = False
                            i = 1
                            While i <= .Count - 1 And found = False  'does it exist
                                If (UCase(premiseList.Items(.Item(i)).NameRelationValue)) _
                                   = UCase(errorstring) Then
                                    found = True
                                    premisex = premiseList.Items(.Item(i))
                                End If
                                i = i + 1
                            End While
                        End With
                    End If


                    ' A new premise takes the current premiseList count as its number, and it is
                    ' added straight away so that number stays equal to its index.
                    If Not found Then  'new premise which is not yet declared and is unique not occuring in the final rule set
                        premisex = New premise(nameX, relation, value, errorMessage) 'create a new pemise and link it to the duplicated variable
                        If Len(errorMessage) > 0 Then
                            GoTo L1
                        End If
                        premiseList.Items.Add(premisex) 'add the  new premise to the module level premise list
                    End If

                    ' The premise number replaces the phrase as a string, so later evaluation of
                    ' the RPN can fetch the premise by index.
                    premiseStrings(pcount) = premisex.premiseNumber  'replace the premise pharase with the index of the premise
                    ' This runs for reused premises as well; linkAttribute then finds the existing
                    ' attribute and only updates its counts, value set and plist.
                    premisex.linkAttribute(rulePremiseList, errorMessage)    'link the premise to its varible i.e complete the premise class
                    If Len(errorMessage) > 0 Then
                        GoTo L1
                    End If
                    ' The premise is added after linking, so the duplicate-name test inside
                    ' linkAttribute sees only this rule's earlier premises.
                    rulePremiseList.Items.Add(premisex)
                    ' Balance check for RPN: each operand pushes one entry and each binary
                    ' operator pops one (two consumed, one produced). For "a b and c or" the stack
                    ' goes 1, 2, 1, 2, 1, so exactly one entry remains.
                    logicalstack.Push(True)
                Else
                    ' An operator with nothing on the stack, such as a leading "and", means it
                    ' lacks operands.
                    If logicalstack.Count = 0 Then
                        errorMessage = "Error in Premise logical terms not balanced. "
                        GoTo L1
                    Else
                        logicalstack.Pop()
                    End If
                End If
            Next

            ' Any count other than one means operands or operators are left over; for "a and" the
            ' stack ends at zero and the rule is rejected.
            If logicalstack.Count <> 1 Then
                errorMessage = "Error in Premise logical terms not balanced. "
            Else
                Return
            End If

L1:
            ' Err().Description is empty when the jump came from a reported error rather than a
            ' runtime error, so then only the label text is added.
            errorMessage = errorMessage & "Class Rule: Error in Rule: " & ruleLabel & Err().Description

        End Sub

        ''' <summary>
        ''' The integer rule number is converted implicitly to the returned string.
        ''' </summary>
        Overrides Function ToString() As String
            Return ruleNumber
        End Function
    End Class

    ''' <summary>
    ''' A single comparison "attribute relation value" that can be shared by several rules; the rule
    ''' constructor creates it, linkAttribute binds it to an attribute, and compare evaluates it
    ''' against input.
    ''' </summary>
    Class premise
        Public attribute As attribute 'premise- variable link
        ''' <summary>
        ''' Index of this premise in premiseList, given at construction from the list count.
        ''' </summary>
        Public premiseNumber As Integer
        Public i As Integer
        Public relation As String = "="
        Public attributeName As String    'name of the attribute
        Public attributeValue As String   'value of the attribute
        ''' <summary>
        ''' Deduplication key built from name, relation and value, for example "age", "&gt;" and
        ''' "30" give "age&gt;30".
        ''' </summary>
        Public NameRelationValue As String
        ''' <summary>
        ''' Partial-match score set by compare for "~=" set premises, from 0 for none to 100 for
        ''' full; other relations leave it unchanged.
        ''' </summary>
        Public match As Int16 = 100 'partial match value = 0 for no match 100 for full match
        Public satisfied As Int16 = 0
        Sub New(ByVal _attributeName As String, ByVal _relation As String, ByVal _attributeValue As String, ByRef errorMessage As String)
            attributeName = _attributeName
            attributeValue = _attributeValue
            relation = _relation
            NameRelationValue = attributeName & relation & attributeValue
            ' The premise number equals the list count, so the caller must add the premise before
            ' another premise is created, or numbers and indexes drift apart.
            premiseNumber = premiseList.Items.Count
        End Sub
        ''' <summary>
        ''' Binds the premise to its attribute, creating the attribute when the table has none, and
        ''' records the value, rule frequency and premise number on it. For "$" values it also makes
        ''' sure the referenced variable exists as a numeric attribute.
        ''' </summary>
        Public Sub linkAttribute(ByRef rulePremiseList As ListBox, ByRef errorMessage As String)
            Dim aVariable As attribute
            Dim oldPremiseFlag As Boolean
            Dim i As Integer
            '-----------------------------------------------------------------------------------------
            On Error GoTo L1
            aVariable = attributeTable(UCase(attributeName))

            If aVariable Is Nothing Then
                ' A value beginning with "$" names another variable rather than a literal, so the
                ' new attribute is typed as a number.
                If InStr(attributeValue, "$") = 1 Then
                    attribute = New attribute(attributeName, errorMessage, dataType.number)
                Else
                    ' A numeric literal or the range relation "<=>" gives a number attribute; any
                    ' other literal gives text.
                    If IsNumeric(attributeValue) Or relation = "<=>" Then
                        attribute = New attribute(attributeName, errorMessage, dataType.number)
                    Else
                        attribute = New attribute(attributeName, errorMessage, dataType.text)
                    End If
                End If

                If Len(errorMessage) > 0 Then
                    GoTo L1
                End If

                attribute.freq = 1
                ' number is the table size before this attribute is added.
                attribute.number = attributeTable.Count
                ' "$" references are not literal values, so they are kept out of the value set.
                If InStr(attributeValue, "$") <> 1 Then
                    attribute.valueSet.Items.Add(attributeValue)
                End If
                attribute.plist.Add(premiseNumber)
                attributeTable.Add(UCase(attribute.name), attribute)
            Else
                oldPremiseFlag = False
                ' FindStringExact matches premises in this rule by attribute name, so a second
                ' premise on the same attribute within one rule does not raise freq again; freq
                ' counts rules, not premises.
                If rulePremiseList.FindStringExact(attributeName) >= 0 Then
                    oldPremiseFlag = True
                End If
                attribute = aVariable  'bind it
                If Not oldPremiseFlag Then
                    attribute.freq = attribute.freq + 1
                End If
                ' A new non-numeric value under a relation other than "<=>" switches the attribute
                ' to text, and no branch here switches it back to number.
                If InStr(attributeValue, "$") <> 1 Then
                    If (attribute.valueSet.FindStringExact(attributeValue) < 0) Then
                        attribute.valueSet.Items.Add(attributeValue)
                        If Not IsNumeric(attributeValue) And relation <> "<=>" Then
                            attribute.valueType = dataType.text
                        End If
                    End If
                End If

                ' plist stays in ascending order, and a reused premise whose number is not above
                ' the last entry is not added again; the -1 placeholder means the last element
                ' always exists.
                If attribute.plist(attribute.plist.Count - 1) < premiseNumber Then
                    attribute.plist.Add(premiseNumber)
                End If
            End If
            '-----------------------------------------------------------------------------------------
            If InStr(attributeValue, "$") = 1 Then 'we have a formula premise 
                If relation = "~=" Then
                    ' For "~=" the value has the form "$name,percent"; for "$symptoms,60" the
                    ' comma is at position 10, so Mid(2, 8) gives "symptoms". Without a comma, i
                    ' is 0, the negative length raises an error, and control goes to L1.
                    i = InStr(attributeValue, ",")
                    aVariable = attributeTable(UCase(Trim(Mid(attributeValue, 2, i - 2))))
                    If aVariable Is Nothing Then
                        aVariable = New attribute(Trim(Mid(attributeValue, 2, i - 2)), errorMessage, dataType.number)
                        attributeTable.Add(UCase(aVariable.name), aVariable)
                    End If
                Else
                    aVariable = attributeTable(UCase(Mid(attributeValue, 2)))
                    If aVariable Is Nothing Then
                        aVariable = New attribute(Mid(attributeValue, 2), errorMessage, dataType.number)
                        attributeTable.Add(UCase(aVariable.name), aVariable)
                    End If
                End If
            End If
            Exit Sub
L1:
            errorMessage = errorMessage & " Class premise:New:::" & Err().Description
        End Sub

        ''' <summary>
        ''' Returns True when the input values satisfy this premise, in most branches as soon as one
        ''' input does. missingValue is set to True only when a referenced "$" fact is not found in
        ''' facts, which lets callers tell "unknown" apart from "false".
        ''' </summary>
        Public Function compare(ByRef inputValues As List(Of String), ByRef inputCnfs As List(Of Integer), ByVal valueType As Integer, ByRef missingValue As Boolean) As Boolean
            Dim facts1 As New List(Of String)
            Dim inputValue As String = ""
            Dim min As Integer = 100
            Dim factCNFs As List(Of Integer)
            Dim rq As Integer
            Dim factValues As List(Of String)
            Dim factCount As Integer
            Dim indexx As Integer
            Dim factFound As Boolean
            Dim i As Integer
            On Error GoTo L0
            ' An empty input list gives False without setting missingValue.
            If inputValues.Count = 0 Then
                Return False
            End If

            ' Ordering and range relations always compare numerically, whatever valueType the
            ' caller passed.
            If relation = ">" Or relation = "<" Or relation = ">=" Or relation = "<=" Or relation = "<=>" Then
                valueType = dataType.number
            End If
            ' By default the comparison target is the premise's own literal value; "$" references
            ' replace it below.
            facts1.Add(attributeValue)

            If InStr(attributeValue, "$") = 1 Then
                If relation = "~=" Then
                    ' rq is the required match percent after the comma; Val reads the leading
                    ' digits, so "$set,60C" gives 60 and leaves the trailing letter for the
                    ' scoring mode below.
                    rq = Val(Mid(attributeValue, InStr(attributeValue, ",") + 1))
                    indexx = facts.FindStringExact(Mid(attributeValue, 2, InStr(attributeValue, ",") - 2))

                    If indexx >= 0 Then
                        factValues = facts.Items.Item(indexx).values
                        factCNFs = facts.Items.Item(indexx).assignedcnfs
                    Else
                        missingValue = True
                        Return False
                    End If

                    factCount = 0
                    Dim questioncount As Int16 = factValues.Count
                    Dim p As Integer
                    Dim q As Integer
                    Dim y As Integer
                    ' Each fact value counts at most once, when some input equals it exactly
                    ' (case-sensitive) and both that input's CNF and the fact's CNF are at least
                    ' minimumCNF.
                    For p = 0 To factValues.Count - 1
                        q = 0
                        factFound = False
                        While q <= inputValues.Count - 1 And factFound = False
                            If inputValues.Item(q) = factValues.Item(p) And Val(inputCnfs(q)) >= minimumCNF And Val(factCNFs(p)) >= minimumCNF Then
                                factCount = factCount + 1
                                factFound = True
                            End If
                            q = q + 1
                        End While
                    Next

                    ' The percent of fact values matched: with facts {a,b,c,d} and inputs {a,c} at
                    ' sufficient CNF, 2 of 4 gives 50, which passes "$set,50" but fails "$set,60".
                    Dim matchPercent As Int16 = Int(Math.Round(factCount / questioncount * 100, 0))
                    ' The last character of the value picks how match is scored: C scales the
                    ' lowest fact CNF by the percent, D uses the percent, E uses the lowest CNF,
                    ' and any other ending leaves match unchanged.
                    If matchPercent >= rq Then
                        'if all member of the set are less than 100
                        If UCase(Mid(attributeValue, Len(attributeValue), 1)) = "C" Then
                            For y = 0 To factCNFs.Count - 1
                                If min > factCNFs(y) Then
                                    min = factCNFs(y)
                                End If
                            Next
                            ' min starts at 100, so it never exceeds 100; with a lowest fact CNF
                            ' of 80 and 50 percent, match is Math.Round(0.8 * 50) = 40.
                            match = Math.Round(min / 100 * matchPercent, 0)
                        ElseIf UCase(Mid(attributeValue, Len(attributeValue), 1)) = "D" Then
                            match = matchPercent
                        ElseIf UCase(Mid(attributeValue, Len(attributeValue), 1)) = "E" Then
                            'if all member of the set are less than 100
                            For y = 0 To factCNFs.Count - 1
                                If min > factCNFs(y) Then
                                    min = factCNFs(y)
                                End If
                            Next
                            match = min
                        End If

                        Return True
                    Else
                        Return False
                    End If
                Else
                    ' A plain "$name" reference compares the input against all values stored for
                    ' that fact.
                    indexx = facts.FindStringExact(Mid(attributeValue, 2))
                    If indexx >= 0 Then
                        facts1 = facts.Items.Item(indexx).values
                    Else
                        missingValue = True
                        Return False
                    End If
                End If

                ' A non-numeric first fact value turns the comparison into text unless the
                ' relation is a range.
                If Not IsNumeric(facts1(0)) And relation <> "<=>" Then
                    valueType = dataType.text  ' change to text if the reference formula is a text value
                End If

                ' A fact holding several values always goes to the list branches below, even if
                ' each value is numeric.
                If facts1.Count > 1 Then
                    valueType = dataType.text ' change to text if the formula is a list of values
                End If
            End If

            ' The numeric branch compares each input with facts1(0) through Val and returns True
            ' on the first input that satisfies the relation; Val reads non-numeric text as 0.
            If valueType = dataType.number Or valueType = dataType.date Or valueType = dataType.time Then
                For i = 0 To inputValues.Count - 1
                    inputValue = inputValues(i)
                    If relation = "=" Then
                        If Val(facts1(0)) = Val(inputValue) Then
                            Return True
                        End If
                    ElseIf relation = "<>" Then
                        If Val(facts1(0)) <> Val(inputValue) Then
                            Return True
                        End If
                    ElseIf relation = ">" Then
                        If Val(inputValue) > Val(facts1(0)) Then
                            Return True
                        End If
                    ElseIf relation = ">=" Then
                        If Val(inputValue) >= Val(facts1(0)) Then
                            Return True
                        End If
                    ElseIf relation = "<" Then
                        If Val(inputValue) < Val(facts1(0)) Then
                            Return True
                        End If
                    ElseIf relation = "<=" Then
                        If Val(inputValue) <= Val(facts1(0)) Then
                            Return True
                        End If
                    ElseIf relation = "<=>" Then
                        Dim sarray As String()
                        ' Range values take the form "low,high" with both ends included: "10,20"
                        ' accepts an input of 15 and rejects 21.
                        sarray = Split(facts1(0), ",")
                        If Val(inputValue) >= Val(sarray(0)) And Val(inputValue) <= Val(sarray(1)) Then
                            Return True
                        End If
                    Else
                    End If
                Next
                Return False
            ElseIf facts1.Count = 1 Then  'input is list and one fact
                For i = 0 To inputValues.Count - 1
                    inputValue = inputValues(i)
                    If relation = "=" Then
                        If UCase(facts1(0)) = UCase(Trim(inputValue)) Then
                            Return True
                        End If
                    ElseIf relation = "<>" Then
                        If UCase(facts1(0)) <> UCase(Trim(inputValue)) Then
                            Return True
                        End If
                    End If
                Next
                Return False
            ElseIf inputValues.Count = 1 And facts1.Count > 1 Then 'input is single value and there is a list of facts
                ' want cross product
                inputValue = inputValues(0)
                ' With one input and several fact values, "=" holds if the input equals any of
                ' them and "<>" if any of them differs.
                For i = 0 To facts1.Count - 1
                    If relation = "=" Then
                        If UCase(facts1(i)) = UCase(Trim(inputValue)) Then
                            Return True
                        End If
                    ElseIf relation = "<>" Then
                        If UCase(facts1(i)) <> UCase(Trim(inputValue)) Then
                            Return True
                        End If
                    End If
                Next
                Return False
            Else
                'want ALL values cross product
                Dim found As Boolean
                Dim found1 As Boolean = True
                Dim j As Integer
                i = 0
                ' found1 stays True only if every input appears among the facts. Inputs {a,b}
                ' against facts {a,b,c} satisfy "=", while {a,d} fail "=" and so satisfy "<>".
                While i <= inputValues.Count - 1 And found1 = True
                    found = False
                    j = 0
                    While j <= facts1.Count - 1 And found = False
                        If UCase(facts1(j)) = UCase(Trim(inputValues(i))) Then found = True
                        j = j + 1
                    End While
                    If found = False Then found1 = False
                    i = i + 1
                End While

                If relation = "=" Then
                    If found1 = True Then
                        Return True
                    End If
                    Return False
                ElseIf relation = "<>" Then
                    If found1 = True Then Return False
                    Return True
                End If
            End If
            ' Relations not handled in the branch taken end here as False.
            Return False
L0:
            ' After the message box the function ends without a Return, so the caller gets False.
            MsgBox("Class premise:compare:" & Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err().Description)
        End Function

        Overrides Function ToString() As String
            Return attributeName
        End Function
    End Class
    '==============================================================================================
    'conclusion class
    '==============================================================================================

    Class classConclusion
        ''' <summary>
        ''' Name of the attribute the conclusion assigns; ToString returns it, so conclusion lists
        ''' show attribute names.
        ''' </summary>
        Public conclusionVar As String 'the attribute name
        Public conclusionVal As String 'the attribute value or formula
        Public reference As String = ""
        Public elabText As String = ""
        Public suppressed As Boolean = False
        ''' <summary>
        ''' Confidence assigned by the conclusion, 100 unless a "cnf" option gives another number.
        ''' </summary>
        Public cnf As Integer = 100
        Public calculatedCNF As Integer = 100

        ''' <summary>
        ''' Splits the value on "&lt;p&gt;", ignoring case: the first piece is the value and each
        ''' later piece is an option starting with cnf, file, text or pscore. "high &lt;p&gt; cnf 80
        ''' &lt;p&gt; text see note" gives the value "high", cnf 80 and elabText "see note".
        ''' </summary>
        Sub New(ByVal _conclusionVar As String, ByVal _conclusionVal As String, ByRef errorMessage As String, ByRef pscore As Integer)
            Dim sarray As String()
            Dim i As Integer

            On Error GoTo L0

            conclusionVar = _conclusionVar
            ' The assigned attribute is created as text when it is absent; any name error from the
            ' constructor reaches the rule through errorMessage.
            Dim conclusionAttribute As attribute = attributeTable(UCase(conclusionVar))

            If conclusionAttribute Is Nothing Then
                conclusionAttribute = New attribute(conclusionVar, errorMessage, dataType.text)
                conclusionAttribute.displayObjectType = -99
                attributeTable.Add(UCase(conclusionAttribute.name), conclusionAttribute)
            Else
                conclusionAttribute.displayObjectType = -99
            End If

            sarray = Split(_conclusionVal, "<p>", , vbTextCompare)
            conclusionVal = Trim(sarray(0))
            For i = 1 To UBound(sarray)
                sarray(i) = Trim(sarray(i))
                ' The cnf prefix needs no trailing space, so "cnf80" and "CNF 80" both give 80; a
                ' non-numeric remainder leaves cnf at 100.
                If UCase(Mid(sarray(i), 1, 3)) = "CNF" Then
                    sarray(i) = Replace(sarray(i), "cnf", "", , , vbTextCompare)
                    If IsNumeric(Trim(sarray(i))) Then
                        cnf = Val(sarray(i))
                    End If
                ElseIf UCase(Mid(sarray(i), 1, 5)) = "FILE " Then
                    ' Only the first "file " is removed, so the same word later in the reference
                    ' text is kept.
                    sarray(i) = Replace(sarray(i), "file ", "", 1, 1, vbTextCompare)
                    reference = Trim(sarray(i))
                ElseIf UCase(Mid(sarray(i), 1, 5)) = "TEXT " Then
                    sarray(i) = Replace(sarray(i), "text ", "", 1, 1, vbTextCompare)
                    elabText = Trim(sarray(i))
                ElseIf UCase(Mid(sarray(i), 1, 7)) = "PSCORE " Then
                    sarray(i) = Replace(sarray(i), "pscore ", "", 1, 1, vbTextCompare)
                    ' pscore is ByRef, so this writes straight into the calling rule's pscore.
                    pscore = Val(sarray(i))
                End If
            Next
            Exit Sub
L0:
            ' Errors here are shown in a message box, not added to errorMessage, so the rule
            ' constructor does not see them.
            MsgBox("Class conclusion:" & Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err().Description)
        End Sub

        Overrides Function ToString() As String
            Return conclusionVar
        End Function
    End Class
    '==============================================================================================
    'IdInfo Class
    '==============================================================================================
    Class IdInfo
        ''' <summary>
        ''' Integer carried by an attribute; DeepCopy gives the copy a new IdInfo holding the same
        ''' number.
        ''' </summary>
        Public IdNumber As Integer
        Public Sub New(ByVal IdNumber As Integer)
            Me.IdNumber = IdNumber
        End Sub

    End Class
    '==============================================================================================
    ' Attribute CLASS  master class--------------------------------------------------------------------------------------
    Class attribute
        ''' <summary>
        ''' Upper-cased, this name is the key under which the attribute is stored in the attribute
        ''' table.
        ''' </summary>
        Public name As String                'name of the attribute
        Public label As String                'Label of the attribute
        Public number As Int32              'uid of the attribute
        ''' <summary>
        ''' Distinct literal values seen in premises; ListBox.FindStringExact, used for lookups,
        ''' ignores case, so "High" and "high" count as one value.
        ''' </summary>
        Public valueSet As ListBox      'list of values
        Public valueType As Integer       'maintain the type of value
        ''' <summary>
        ''' Number of rules using the attribute in premises, kept by premise.linkAttribute.
        ''' </summary>
        Public freq As Integer = 0         'number of rules the attribute has occoured in
        Public questionLabel As TextBox = New TextBox
        Public uLimit As Single                'upper limit of the attribute
        Public llimit As Single             'lower limit of the attribute
        Public suLimit As Single              'upper limit of the attribute
        Public sllimit As Single           'lower limit of the attribute
        Public capson As Boolean = False     'add value capitalisation enabled
        Public locked As Boolean = False
        Public formula As String             'formula used to calulate the attribute value
        Public question As String = ""     'question to be used to pick the attribute
        Public displayCNFFlag As Boolean = False
        Public elabButton As Button
        Public refButton As Button          'Button used to display the currentliy reference
        Public elabText As String = ""
        Public reference As String = ""    'current reference
        Public cnfLabel As Label = New Label   'Label used to display cnf
        Public cnfCombo As ComboBox
        ''' <summary>
        ''' values, assignedCNFs and sources are parallel lists that cloneCopy reads at the same
        ''' index, so entries must be added to all three together.
        ''' </summary>
        Public values As New List(Of String) 'concolidated list of values
        Public displayObjectType As Integer
        Public answered As Integer = 0
        Public displayObject1s As New List(Of Object)
        Public displayObject2s As New List(Of Object)
        Public assignedCNFs As New List(Of Integer)
        Public sources As New List(Of String)
        Public references As New List(Of String)
        Public texts As New List(Of String)
        ''' <summary>
        ''' fList, rlist and plist each start with a -1 placeholder, so reading the last element
        ''' never fails and any real index is larger.
        ''' </summary>
        Public fList As New List(Of Integer) 'list of formulas that the attribute occours by number in the formula list
        Public rlist As New List(Of Integer)  'list of rules in which the attribute occoures
        Public plist As New List(Of Integer)  'list of premises in which the attribute has been used
        Public IdInfo As IdInfo 'not to be used as identification information
        Public multivalue As Boolean = True
        Public sortValueSet As Int16 = 0

        ''' <summary>
        ''' Validates the name and sets up default question and display controls. A bad name only
        ''' sets errorMessage and the object is still built, so callers must test errorMessage
        ''' before using it.
        ''' </summary>
        Sub New(ByVal _name As String, ByRef errorMessage As String, Optional ByVal _valueType As Integer = 0) ' constructor when declaring the attribute
            Dim ops As String() = {"^", "+", "-", "*", "/", "%", "$", ","}
            Dim i As Int16
            name = Trim(_name)

            ' A purely numeric name such as "42" is rejected.
            If IsNumeric(name) Then
                errorMessage = "Attribute Name must not be numeric"
            End If

            i = 0
            ' The scan stops at the first restricted character found; an errorMessage that is
            ' already non-empty on entry skips the scan.
            While i <= UBound(ops) And Len(errorMessage) = 0
                If (InStr(name, ops(i)) > 0) Then
                    errorMessage = "Attribute Name must not contain restricted chars: " & ops(i)
                End If
                i = i + 1
            End While

            valueType = _valueType
            valueSet = New ListBox
            ' Default prompt, used until setQuestion supplies a non-blank one.
            question = "What is the value of " & name & " ?"
            questionLabel.Name = name & "_QuestionLabel"
            questionLabel.Width = 340
            questionLabel.Height = 20
            cnfLabel.Name = name & "_CNFLabel"
            cnfLabel.Text = "CNF:"

            cnfLabel.Width = 40
            fList.Add(-1)
            rlist.Add(-1)
            plist.Add(-1)
        End Sub

        Public Sub setFormula(ByVal _formula As String)
            ' The formula is stored with one space added at each end.
            _formula = " " & _formula & " "
            formula = _formula
        End Sub

        Public Sub setQuestion(ByVal _question As String)
            ' Blank or all-space questions are ignored so the default prompt is kept.
            If Len(Trim(_question)) > 0 Then
                question = _question
            End If
        End Sub

        'add a list of values to the input valueset
        Public Function addValue(ByVal _value As String) As Boolean
            _value = Trim(_value)
            Dim sarray As String()

            Dim i As Integer
            Dim j As Integer
            ' For valueType above 2 the input is a comma-separated list and each new item is
            ' added; the return is False when every item was already present, because addValue was
            ' never set.
            If valueType > 2 Then
                sarray = Split(_value, ",")
                ' True when at least one value of the list was new.
                For i = 0 To UBound(sarray)
                    j = valueSet.FindStringExact(sarray(i))
                    If j < 0 Then
                        valueSet.Items.Add(sarray(i))
                        addValue = True
                    End If
                Next
                Return addValue
            Else
                ' Single value: True only when it was not already in the set, compared without
                ' regard to case.
                j = valueSet.FindStringExact(_value)
                If j < 0 Then
                    valueSet.Items.Add(_value)
                    Return True
                End If
                Return False
            End If
            Return True
        End Function

        'add a list of values to the input valuelist -- used when reading from data satructure file
        Public Function addValueF(ByVal _value As String) As Boolean
            Dim i As Integer = 0
            Dim found As Boolean = False
            _value = Trim(_value)
            While i <= values.Count - 1 And found = False
                If (UCase(values(i)) = UCase(_value)) Then
                    found = True
                End If
                i += 1
            End While

            If found = False Then
                values.Add(_value)
                Return True
            End If
            Return False
        End Function
        Overrides Function ToString() As String 'provided so I can override the tostring functonality
            Return name
        End Function
        Public Function ShallowCopy() As attribute
            ' The copy shares every list, control and IdInfo with the original, so changes made
            ' through one appear in the other.
            Return Me.MemberwiseClone()
        End Function

        ''' <summary>
        ''' Only IdInfo is replaced; lists and controls are still shared with the original, and
        ''' IdInfo must be set before this is called.
        ''' </summary>
        Public Function DeepCopy() As attribute
            Dim returnAttribute As attribute
            returnAttribute = Me.MemberwiseClone()
            returnAttribute.IdInfo = New IdInfo(Me.IdInfo.IdNumber)
            Return returnAttribute
        End Function
        ''' <summary>
        ''' Builds a fresh attribute through the constructor, with new lists, controls and
        ''' placeholders, and copies only name, type and the parallel values, assignedCNFs and
        ''' sources lists; other settings such as formula and question are not copied.
        ''' </summary>
        Public Function cloneCopy() As attribute
            Dim returnAttribute As attribute
            Dim i As Integer

            returnAttribute = New attribute(name, "", valueType)
            For i = 0 To values.Count - 1
                returnAttribute.values.Add(values(i))
                returnAttribute.assignedCNFs.Add(assignedCNFs(i))
                returnAttribute.sources.Add(sources(i))
            Next
            Return returnAttribute
        End Function

    End Class
    '==============================================================================================

    'Formula Class---------------------------------------------------------------------------------- .
    Class formula
        ''' <summary>
        ''' Holds a named calculation in one of three forms: a centroid graph, a one-variable graph
        ''' lookup, or an arithmetic expression whose variables are registered in the attribute
        ''' table.
        ''' </summary>
        Public result As Single     'resulting value 
        Public formulaString As String 'string to be evaluated
        Public resultName As String 'variable (atom) to which the result is saved  
        Public variableList As ListBox 'list of factors used for the calculation
        Public memberShip As Single
        ''' <summary>
        ''' Rows of point pairs for graph forms; column 0 and column 1 hold the two numbers given
        ''' for each point.
        ''' </summary>
        Public graphValues As Single(,)
        Public graph As Boolean = False
        Public centroid As Boolean = False
        Public satisfied As Integer = 0
        ''' <summary>
        ''' 1-based position in formulaList; variables record it as formulaNumber - 1 in their
        ''' fList.
        ''' </summary>
        Public formulaNumber As Integer
        Dim temString As String 'temporary string variable

        Sub New(ByVal _formulaString As String, ByRef errorMessage As String)
            On Error GoTo L1
            Dim sarray As String()
            Dim start As Integer
            Dim finish As Integer
            Dim i As Integer

            ' formulaNumber is read before the caller adds this object to formulaList, which keeps
            ' it equal to the final 1-based position.
            formulaNumber = formulaList.Items.Count + 1

            variableList = New ListBox
            ' ":=" with braces selects the centroid form, for example "out := {low/0/10,
            ' high/1/20}", which gives resultName "out", variables low and high, and rows (0,10)
            ' and (1,20).
            If InStr(_formulaString, ":=") > 0 And InStr(_formulaString, "{") > 0 And InStr(_formulaString, "}") > 0 Then
                start = InStr(_formulaString, "{")
                finish = InStr(_formulaString, "}")
                ' Braces in the wrong order leave the graph fields unset, yet the constructor
                ' still exits without an error.
                If finish > start Then
                    centroid = True
                    sarray = Split(Trim(Mid(_formulaString, 1, start - 1)), ":=")
                    resultName = Trim(sarray(0))
                    sarray = Split(Mid(_formulaString, start + 1, finish - start - 1), ",")
                    ReDim graphValues(UBound(sarray), 1)
                    For i = 0 To UBound(sarray)
                        Dim sarray2 = Split(sarray(i), "/")
                        variableList.Items.Add(Trim(sarray2(0)))
                        graphValues(i, 0) = Val(Trim(sarray2(1)))
                        graphValues(i, 1) = Val(Trim(sarray2(2)))
                    Next
                    graph = True
                    formulaString = "Graph"
                End If
                ' Graph forms return here and so skip the recursion check at the end.
                Exit Sub
            ElseIf InStr(_formulaString, "{") > 0 And InStr(_formulaString, "}") > 0 Then
                start = InStr(_formulaString, "{")
                finish = InStr(_formulaString, "}")

                If finish > start Then
                    ' Graph lookup on a single input variable: "y = x {0/0,10/5}" gives resultName
                    ' "y", variable "x" and rows (0,0) and (10,5).
                    sarray = Split(Trim(Mid(_formulaString, 1, start - 1)), "=")
                    resultName = Trim(sarray(0))
                    variableList.Items.Add(Trim(sarray(1)))
                    sarray = Split(Mid(_formulaString, start + 1, finish - start - 1), ",")
                    ReDim graphValues(UBound(sarray), 1)
                    For i = 0 To UBound(sarray)
                        ' A point without "/" makes InStr return 0, and the negative length then
                        ' raises an error that reaches L1.
                        graphValues(i, 0) = Val(Mid(sarray(i), 1, InStr(sarray(i), "/") - 1))
                        graphValues(i, 1) = Val(Mid(sarray(i), InStr(sarray(i), "/") + 1))
                    Next
                    graph = True
                    formulaString = "Graph"
                End If
                Exit Sub
            Else

                ' Only the text between the first and second "=" is used as the expression.
                sarray = Split(_formulaString, "=")
                resultName = Trim(sarray(0)) 'replace all brackets with indifferent brackets
                ' Square brackets become parentheses in the stored formulaString, so later
                ' evaluation sees only one kind of bracket.
                sarray(1) = Replace(sarray(1), "[", "(")
                sarray(1) = Replace(sarray(1), "]", ")")

                formulaString = Trim(sarray(1))

                ' Operators and function names are all replaced by one delimiter character so a
                ' single Split leaves only factors. "@sqrt" is replaced before "@sqr" so the
                ' longer name is not cut down to a stray "t". Replacing "-" means "-3" leaves "3",
                ' which is treated as a constant.
                temString = sarray(1)     'screen out the formula delimiters
                temString = Replace(temString, "^", Chr(30))
                temString = Replace(temString, "/", Chr(30))
                temString = Replace(temString, "*", Chr(30))
                temString = Replace(temString, "+", Chr(30))
                temString = Replace(temString, "-", Chr(30))
                temString = Replace(temString, "%", Chr(30))
                temString = Replace(temString, "(", Chr(30))
                temString = Replace(temString, ")", Chr(30))
                temString = Replace(temString, "[", Chr(30))
                temString = Replace(temString, "]", Chr(30))
                temString = Replace(temString, "@abs", Chr(30), , , vbTextCompare)

                temString = Replace(temString, "@cos", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@sin", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@tan", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@neg", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@sqrt", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@acos", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@asin", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@atan", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@exp", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@log", Chr(30), , , vbTextCompare)
                temString = Replace(temString, "@sqr", Chr(30), , , vbTextCompare)

                sarray = Split(temString, Chr(30))
                For i = 0 To UBound(sarray)
                    sarray(i) = Trim(sarray(i))       'extract the factors associated with the formula 
                    ' Numeric tokens are constants; every other token is recorded once in
                    ' variableList as a variable.
                    If Len(sarray(i)) > 0 And Not IsNumeric(sarray(i)) Then
                        Dim index As Integer = variableList.FindStringExact(sarray(i))
                        If index < 0 Then
                            variableList.Items.Add(sarray(i))
                        End If
                        ' A variable not yet in the table is created as a number, and a bad name
                        ' aborts the formula through L1.
                        Dim aVariable As attribute = attributeTable(UCase(sarray(i)))
                        If aVariable Is Nothing Then
                            aVariable = New attribute(sarray(i), errorMessage, dataType.number)
                            If Len(errorMessage) > 0 Then
                                GoTo L1
                            End If
                            attributeTable.Add(UCase(aVariable.name), aVariable) 'add the variable to  the attribute repository and link it to the current formular 
                        End If
                        ' fList holds 0-based formula indexes in ascending order; for formula 3 a
                        ' variable used twice adds 2 the first time, and the second check fails
                        ' because 2 is not below 2.
                        If aVariable.fList.Item(aVariable.fList.Count - 1) < formulaNumber - 1 Then 'add the formula to the variables formula list
                            aVariable.fList.Add(formulaNumber - 1)
                        End If
                    End If
                Next
            End If

            ' For plain expressions, the result name appearing among its own factors, as in
            ' "i=i+1", is reported as an error.
            If variableList.FindStringExact(resultName) >= 0 Then
                errorMessage = "Due to recursion, RHS of Formula cannot contain LHS. e.g. i=i+1 not allowed. "
            Else
                Exit Sub
            End If

L1:
            ' Err().Description is empty after a reported error, so then only the class prefix is
            ' appended to the existing message.
            errorMessage = errorMessage & " Error in Class Formula " & Err().Description
        End Sub

        Overrides Function ToString() As String
            Return resultName
        End Function
    End Class
End Class
End Namespace
