' Computes numeric values from formula objects and formula strings, taking variable values from
' the shared answers and facts collections by exact name. findMemberShip reads a piecewise-linear
' graph at one variable's value. findDeviation sums how far several variables lie from
' per-variable targets. evaluateFormula splits a string into tokens and replaces names with fact
' values. It then reorders the tokens into postfix with convertToRPN and runs them through
' evaluateResult, which relies on precedence, isOperator, isUnary and calculate. Most errors are
' shown in a message box, but evaluateFormula reports them through errorMessage, and a failing
' function yields 0, or Nothing for convertToRPN.
Namespace Global.inference
Module formRPNModule
    ''' <summary>
    ''' Returns the graph's y for the current value of the formula's first variable, interpolating
    ''' linearly between rows of graphValues. Column 0 holds x and column 1 holds y. Rows are tested
    ''' in order, and interpolation only fires when x lies between row i and row i+1, so the x
    ''' column must rise. On an error a message box is shown and 0 is returned.
    ''' </summary>
    Public Function findMemberShip(ByRef formulax As Classes.formula) As Single
        Dim index As Integer
        Dim variablex As Single = 0
        Dim found As Boolean = False
        On Error GoTo 888
        Dim point(,) As Single

        point = formulax.graphValues
        'get variable from facts

        'need to get variablex from answer list and in same Case from facts(text)
        index = answers.FindStringExact(formulax.variableList.Items(0))
        If index >= 0 Then
            variablex = answers.Items(index).values(0)
        Else
            index = facts.FindStringExact(formulax.variableList.Items(0))
            If index >= 0 Then
                variablex = facts.Items(index).values(0)
            End If
        End If

        Dim i As Integer = 0
        Dim variabley As Single
        ' UBound gives the last row index of the 2-D array. Example with rows (0,0) and (10,1) and
        ' variablex 4: row 0 fails the first three tests, and 4 lies between 0 and 10, so y = 0 +
        ' 4/10 * (1 - 0) = 0.4.
        Do While (i <= UBound(point)) And Not found
            If i = 0 And variablex <= point(i, 0) Then
                found = True
                Return point(i, 1)
            ElseIf i = UBound(point) Then
                found = True
                Return point(i, 1)
            ElseIf variablex = point(i, 0) Then
                Return point(i, 1)
            ElseIf (variablex > point(i, 0)) And (variablex < point(1 + i, 0)) Then
                variabley = point(i, 1) + (variablex - point(i, 0)) / (point(1 + i, 0) - point(i, 0)) * (point(1 + i, 1) - point(i, 1))
                Return (variabley)
            End If
            i += 1
        Loop
        Return 0

888:
        MsgBox("ModuleFormRPN:" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)

    End Function
    ''' <summary>
    ''' Sums |value - target| / scale over every variable in the formula's list, where row k of
    ''' graphValues holds the target in column 0 and the scale in column 1 for variable k. Example:
    ''' value 12, target 10 and scale 4 add 0.5. graphValues needs at least as many rows as there
    ''' are variables; otherwise the indexing fails, a message box appears and 0 is returned.
    ''' </summary>
    Public Function findDeviation(ByRef formulax As Classes.formula) As Single
        Dim index As Integer
        Dim variablex As Single = 0
        Dim found As Boolean = False
        On Error GoTo 888
        Dim point(,) As Single
        Dim deviation As Single = 0
        point = formulax.graphValues
        'get variable from facts

        For index1 As Integer = 0 To formulax.variableList.Items.Count - 1
            'need to get variablex from answer list and in same Case from facts(text)
            variablex = 0
            ' With variablex reset to 0 just above, a name missing from both answers and facts is
            ' measured as 0 rather than reusing the previous variable's value.
            index = answers.FindStringExact(formulax.variableList.Items(index1))
            If index >= 0 Then
                variablex = answers.Items(index).values(0)
            Else
                index = facts.FindStringExact(formulax.variableList.Items(index1))
                If index >= 0 Then
                    variablex = facts.Items(index).values(0)
                End If
            End If
            ' A scale of 0 makes the Single division give infinity, or NaN when the value equals
            ' the target, instead of raising an error.
            deviation += Math.Abs((variablex - point(index1, 0)) / (point(index1, 1)))
        Next

        Return deviation
888:
        MsgBox("ModuleFormRPN:" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Function

    ''' <summary>
    ''' Evaluates an infix formula string whose names are fact attributes. Tokens are split on
    ''' spaces, the six operator characters and brackets. Everything else, including digits, '.',
    ''' '@' and letters, accumulates into one token. On an unknown name or any runtime error it
    ''' returns 0 and fills errorMessage; on success errorMessage is left untouched.
    ''' </summary>
    Public Function evaluateFormula(ByVal formula As String, ByRef errorMessage As String) As Single
        Dim token As String = ""
        Dim tokenList As New List(Of String)
        Dim unaryFlag As Boolean = False
        Dim thisToken As String
        Dim attributex As Classes.attribute
        Dim index As Integer

        On Error GoTo 888
        'first need to replace all variables defined as facts or answers to values
        'then need to pass in to convert to RPN and then evaluate RPN list.
        For i As Integer = 1 To Len(formula)
            thisToken = Mid(formula, i, 1)
            If thisToken <> " " Then
                If isOperator(thisToken) Then
                    ' While unaryFlag is set (from an opening bracket until a closing one), a + or
                    ' - that starts a token is kept inside it instead of becoming an operator, so
                    ' "(-x)" yields the token "-x" and "(a-b)" the tokens "a", "-", "b".
                    If unaryFlag And (thisToken = "-" Or thisToken = "+") And Len(token) = 0 Then
                        'this ia a negative number or positive number
                        token = token & thisToken
                    Else
                        If Len(token) > 0 Then
                            tokenList.Add(token)
                            token = ""
                        End If
                        tokenList.Add(thisToken)
                    End If
                Else
                    ' A bracket ends any pending token, so "@SIN(x)*2" gives @SIN, (, x, ), *, 2
                    ' with the function name standing before its bracket.
                    If thisToken = "(" Or thisToken = ")" Then
                        If thisToken = "(" Then
                            unaryFlag = True
                        Else
                            unaryFlag = False
                        End If
                        If Len(Trim(token)) > 0 Then
                            tokenList.Add(token) : token = ""
                        End If
                        tokenList.Add(thisToken)
                    Else
                        'add character to variable
                        token = token & Mid(formula, i, 1)
                    End If
                End If
            Else
                If Len(token) > 0 Then
                    'end of variable
                    tokenList.Add(token)
                    token = ""
                End If
            End If
        Next
        'add in any remaining variable
        If Len(Trim(token)) > 0 Then tokenList.Add(token)
        ' replace all variables with defined values in tokenList
        Dim returnFlag As Boolean = True
        ' Only facts is consulted here, unlike findMemberShip and findDeviation, which check
        ' answers first. Each name is overwritten in place by the fact's first value, converted to
        ' a string.
        For index0 As Integer = 0 To tokenList.Count - 1
            If tokenList(index0) = "(" Then
            ElseIf tokenList(index0) = ")" Then
            ElseIf isOperator(tokenList(index0)) Then
            ElseIf isUnary(tokenList(index0)) Then
            ElseIf IsNumeric(tokenList(index0)) Then
            Else
                'is not bracket, operator, unary or numeric
                'so replace variable with its value
                index = facts.FindStringExact(tokenList(index0))
                If index >= 0 Then
                    'found a value for the attribute
                    attributex = facts.Items(index)
                    tokenList(index0) = attributex.values(0)
                    returnFlag = True
                Else
                    'see if token is -<attribute> or +<attribute> then find attribute value
                    If Mid(tokenList(index0), 1, 1) = "-" Or Mid(tokenList(index0), 1, 1) = "+" Then
                        index = facts.FindStringExact(Mid(tokenList(index0), 2))
                        If index >= 0 Then
                            attributex = facts.Items(index)
                            If Mid(tokenList(index0), 1, 1) = "-" Then
                                'if token is negative attribute
                                tokenList(index0) = -1 * attributex.values(0)
                            Else
                                tokenList(index0) = attributex.values(0)
                            End If
                            returnFlag = True
                        Else
                            'did not find an attribute
                            returnFlag = False
                            Exit For
                        End If
                    Else
                        'did not find a attribute
                        returnFlag = False
                        Exit For
                    End If
                End If
            End If
        Next
        'now evaluate list to return a numeric value.
        ' On any unresolved name the formula is not evaluated and 0 is returned with errorMessage
        ' set.
        If Not returnFlag Then
            errorMessage = "Evaluate Formula Error. "
            Return 0
        End If

        'convert list to RPN
        Dim myStack As Stack(Of String) = convertToRPN(tokenList)
        ' ToArray lists a stack from top to bottom, so resultArray holds the postfix sequence
        ' reversed, which is why evaluateResult walks it from the end.
        Dim resultArray As String() = myStack.ToArray()
        Return evaluateResult(resultArray)
888:
        errorMessage = "ModuleFormRPN:" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description
    End Function
    
    ''' <summary>
    ''' Function names fall to 99, above every operator, so a function applies to the operand or
    ''' bracket right after it. Because convertToRPN pops on equal precedence, all operators are
    ''' left-associative: "2^3^2" is (2^3)^2 = 64.
    ''' </summary>
    Private Function precedence(ByVal operatorName As String) As Integer
        'Higher scores mean higher precedence
        If operatorName = "^" Then
            Return 4
        ElseIf operatorName = "*" Or operatorName = "/" Then
            Return 3
        ElseIf operatorName = "%" Then
            Return 2
        ElseIf operatorName = "+" Or operatorName = "-" Then
            Return 1
        ElseIf operatorName = "(" Or operatorName = ")" Then
            Return 9
        Else
            Return 99
        End If
    End Function
    ''' <summary>
    ''' Reorders infix tokens into postfix with two stacks. Operands go straight to outputStack.
    ''' Operators and @ functions wait on operatorStack until a token of equal or lower precedence,
    ''' a closing bracket or the end of the list moves them to output. The push order of outputStack
    ''' is the postfix order; for example, 2 + 3 * 4 gives 2 3 4 * +.
    ''' </summary>
    Private Function convertToRPN(tokenList As List(Of String)) As Stack(Of String)
        Dim operatorStack, outputStack As New Stack(Of String)
        On Error GoTo 888
        Dim char1 As String = ""
        For i As Integer = 0 To tokenList.Count - 1
            char1 = tokenList.Item(i)
            If char1 = "(" Then
                operatorStack.Push(char1)
            ElseIf (Not isOperator(char1)) And (Not isUnary(char1)) And (Not char1 = ")") Then
                outputStack.Push(char1)
            Else
                If isOperator(char1) Or isUnary(char1) Then
                    'Operator
                    If operatorStack.Count = 0 Then
                        operatorStack.Push(char1)
                        Continue For
                    End If
                    ' A '(' on top is never popped by an operator, so the contents of a bracket
                    ' start their own precedence level.
                    If operatorStack.Peek = "(" Or precedence(operatorStack.Peek) < precedence(char1) Then
                        operatorStack.Push(char1)
                    Else
                        Dim found2 As Boolean = False
                        While operatorStack.Count > 0 And Not found2
                            If (Not operatorStack.Peek = "(") And (precedence(char1) <= precedence(operatorStack.Peek)) Then
                                outputStack.Push(operatorStack.Pop)
                            Else
                                found2 = True
                            End If
                        End While
                        operatorStack.Push(char1)
                    End If
                Else
                    'close of bracket check functions first
                    Do Until operatorStack.Peek = "("
                        If isOperator(operatorStack.Peek) Or isUnary(operatorStack.Peek) Then
                            outputStack.Push(operatorStack.Peek)
                        End If
                        operatorStack.Pop()
                    Loop
                    If operatorStack.Peek = "(" Then
                        operatorStack.Pop()
                    End If
                End If
            End If
        Next
        While operatorStack.Count > 0
            outputStack.Push(operatorStack.Pop)
        End While
        Return outputStack
888:
        MsgBox("ModuleFormRPN:" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Function
    Public Function isOperator(charx As String) As Boolean
        If charx = "+" Or charx = "-" Or charx = "*" Or charx = "/" Or charx = "^" Or charx = "%" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Matches the twelve @ function names regardless of case. UCase changes only the local copy,
    ''' since token is passed ByVal.
    ''' </summary>
    Public Function isUnary(token As String) As Boolean
        token = UCase(token)
        If token = "@ABS" Or token = "@COS" Or token = "@SIN" Or token = "@TAN" Or token = "@NEG" Or token = "@SQRT" _
            Or token = "@ACOS" Or token = "@ASIN" Or token = "@ATAN" Or token = "@EXP" Or token = "@LOG" Or token = "@SQR" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' num1 is the left operand and num2 the right. Single division by 0 gives infinity or NaN
    ''' rather than an error. Mod keeps the dividend's sign, e.g. 7.5 % 2 = 1.5 and -7 % 3 = -1.
    ''' </summary>
    Private Function calculate(ByVal operatorName As String, ByVal num1 As Single, ByVal num2 As Single) As Single
        If operatorName = "+" Then
            Return num1 + num2
        ElseIf operatorName = "-" Then
            Return num1 - num2
        ElseIf operatorName = "*" Then
            Return num1 * num2
        ElseIf operatorName = "/" Then
            Return num1 / num2
        ElseIf operatorName = "^" Then
            Return num1 ^ num2
        ElseIf operatorName = "%" Then
            Return num1 Mod num2
        End If

        Return -999999999
    End Function
    ''' <summary>
    ''' Walks the array from its last element to index 0, which is postfix order, using
    ''' operatorStack as a stack of values. Each operator pops the right operand first and then the
    ''' left: for 7 2 - it pops 2, then 7, and pushes 5. An empty array or a missing operand makes
    ''' Pop throw.
    ''' </summary>
    Private Function evaluateResult(ByRef strings() As String) As Single
        Dim operatorStack As New Stack(Of String)
        Dim result, num1, num2 As Single
        On Error GoTo 888
        For index As Integer = UBound(strings) To 0 Step -1
            If isOperator(strings(index)) Then
                num1 = Val(operatorStack.Pop)
                result = calculate(strings(index), Val(operatorStack.Pop), Val(num1))
                ' Str writes a "." whatever the locale, as Val reads it.
                operatorStack.Push(Str(result))
            ElseIf isUnary(strings(index)) Then
                strings(index) = UCase(strings(index))
                num1 = Val(operatorStack.Pop)
                ' The trig functions work in radians, @LOG is the natural logarithm, and @SQR
                ' squares its argument while @SQRT takes the root.
                If strings(index) = "@SIN" Then
                    result = Math.Sin(num1)
                ElseIf strings(index) = "@COS" Then
                    result = Math.Cos(num1)
                ElseIf strings(index) = "@ABS" Then
                    result = Math.Abs(num1)
                ElseIf strings(index) = "@TAN" Then
                    result = Math.Tan(num1)
                ElseIf strings(index) = "@NEG" Then
                    result = -1 * num1
                ElseIf strings(index) = "@SQRT" Then
                    result = Math.Sqrt(num1)
                ElseIf strings(index) = "@ACOS" Then
                    result = Math.Acos(num1)
                ElseIf strings(index) = "@ASIN" Then
                    result = Math.Asin(num1)
                ElseIf strings(index) = "@ATAN" Then
                    result = Math.Atan(num1)
                ElseIf strings(index) = "@EXP" Then
                    result = Math.Exp(num1)
                ElseIf strings(index) = "@LOG" Then
                    result = Math.Log(num1)
                ElseIf strings(index) = "@SQR" Then
                    result = num1 * num1
                End If
                operatorStack.Push(Str(result))
            Else
                operatorStack.Push(strings(index))
            End If
        Next
        ' The top value is the answer; any values left below it, as from "2 3", are ignored.
        Return Val(operatorStack.Pop)
888:
        ' evaluateFormula's handler turns the error into its errorMessage.
        Err.Raise(Err.Number, , Err.Description)
    End Function

End Module

End Namespace
