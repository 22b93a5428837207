Imports System.Collections.Generic
''' <summary>
''' Turns a written premise into tokens in reverse Polish order. For example, "a and (b or c)"
''' becomes a, b, c, or, and.
''' </summary>
Module ModuleRPN

    Public Function convertToLogicalRPN(ByVal premiseString As String) As String()
        ' Any error shows a message naming the method, and the function then returns Nothing.
        On Error GoTo L0
        Dim token As String = ""
        Dim tokenStack As List(Of String) = New List(Of String)
        ' Square brackets are treated as round ones, so the two kinds may be mixed.
        premiseString = Replace(premiseString, "[", "(")
        premiseString = Replace(premiseString, "]", ")")
        ' Runs of spaces shrink to one, so " and " and " or " still match when padded with extra
        ' spaces.
        While InStr(premiseString, "  ") > 0
            premiseString = Replace(premiseString, "  ", " ")
        End While
        ' Operators become single control characters so the scan below can split on one character.
        ' Matching ignores case, but a word with no space between it and a bracket, as in "and(",
        ' stays plain text.
        premiseString = Replace(premiseString, " and ", Chr(30), 1, -1, CompareMethod.Text)
        premiseString = Trim(Replace(premiseString, " or ", Chr(31), 1, -1, CompareMethod.Text))

        Dim i As Integer
        For i = 1 To Len(premiseString)
            Select Case Mid(premiseString, i, 1)
                Case "(", ")"
                    ' Whitespace-only text is not emitted and stays in token, becoming a prefix of
                    ' the next token. Emitted tokens keep their spaces.
                    If Len(Trim(token)) > 0 Then
                        tokenStack.Add(token)
                        token = ""
                    End If
                    tokenStack.Add(Mid(premiseString, i, 1))
                Case Chr(30)
                    If Len(Trim(token)) > 0 Then
                        tokenStack.Add(token)
                        token = ""
                    End If
                    tokenStack.Add("and")
                Case Chr(31)
                    If Len(Trim(token)) > 0 Then
                        tokenStack.Add(token)
                        token = ""
                    End If
                    tokenStack.Add("or")
                Case Is = ""

                Case Else
                    token &= Mid(premiseString, i, 1)
            End Select
        Next
        ' Text after the last operator or bracket is added here.
        If Len(Trim(token)) > 0 Then tokenStack.Add(token)

        Dim revStack As Stack(Of String) = convertToLogicalRPN2(tokenStack)
        ' ToArray lists the stack from the top down, so the copy below reverses it into push
        ' order, which is the RPN order.
        Dim revStackArray() As String = revStack.ToArray

        ' For an empty premise UBound is -1, and an empty array is returned.
        Dim retArray(0 To UBound(revStackArray)) As String
        For i = 0 To UBound(revStackArray)
            retArray(UBound(retArray) - i) = revStackArray(i)
        Next


        Return retArray
L0:
        MsgBox("ModuleRPN:" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Function
    'When defining precedence, symbols of greater number are higher priority
    Private Function logicalPrecedence(ByVal operatorName As String) As Integer

        ' Anything other than "and" or "or" gets 999. Opening brackets are tested separately
        ' wherever this is used.
        Select Case operatorName
            Case Is = "and"
                Return 2
            Case Is = "or"
                Return 1
            Case Else
                Return 999

        End Select

    End Function

    ''' <summary>
    ''' Shunting-yard pass over the tokens. The bottom of the returned stack holds the first RPN
    ''' token.
    ''' </summary>
    Public Function convertToLogicalRPN2(ByVal tokenList As List(Of String)) As Stack(Of String)
        On Error GoTo L0
        Dim tokenPos As Integer
        Dim numberStack, operatorStack As Stack(Of String)
        numberStack = New Stack(Of String)
        operatorStack = New Stack(Of String)

        Dim token As String = ""
        For tokenPos = 0 To tokenList.Count - 1
            token = tokenList(tokenPos)
            If token = "(" Then
                'IF token is opening brace, then push to operator stack
                operatorStack.Push(token)
            Else
                If (Not isLogicalOperator(token)) And (token <> ")") Then
                    numberStack.Push(token)
                Else
                    If isLogicalOperator(token) Then
                        If operatorStack.Count = 0 Then
                            'else the operator stack is empty
                            '   push to operator stack
                            operatorStack.Push(token)
                        Else
                            ''if the operator is not empty
                            If operatorStack.Peek = "(" Or logicalPrecedence(operatorStack.Peek) < logicalPrecedence(token) Then

                                'and the token has a higher precedence than the topmost token from the operator stack
                                'or the top of the operator stack is an opening brace
                                'then push token to operator stack
                                operatorStack.Push(token)
                            Else
                                'else the token does not have a higher precedence
                                Dim insert As Boolean = False
                                ' Popping stops at an opening bracket or an empty stack, and the
                                ' new operator is pushed in both cases.
                                While operatorStack.Count > 0 And Not insert
                                    ' Equal precedence also pops, so same operators group left to
                                    ' right: "a or b or c" gives a, b, or, c, or.
                                    If operatorStack.Peek <> "(" And (logicalPrecedence(token) <= logicalPrecedence(operatorStack.Peek)) Then
                                        numberStack.Push(operatorStack.Pop)
                                    Else
                                        insert = True
                                    End If
                                End While
                                operatorStack.Push(token)
                                '   token has lower or equal precedence
                                '   pop topmost token from operator stack to the number stack
                                '   keep repeating
                            End If
                        End If
                    Else
                        'If token is an closing brace, 
                        While operatorStack.Peek <> "("
                            ' A ")" with no matching "(" empties the stack, so Peek raises and the
                            ' handler at L0 runs.
                            If isLogicalOperator(operatorStack.Peek) Then
                                numberStack.Push(operatorStack.Peek)
                            End If
                            operatorStack.Pop()
                        End While
                        'if the top of the operator stack is an opening brace
                        If operatorStack.Peek = "(" Then
                            '   Pop the opening brace from operator stack and discard.
                            operatorStack.Pop()
                        End If

                    End If
                End If
            End If
        Next

        ' Operators still waiting after the last token are appended in pop order.
        While operatorStack.Count > 0
            'move remaining tokens from operator stack to token stack
            numberStack.Push(operatorStack.Pop)
        End While
        Return numberStack

L0:
        MsgBox("ModuleRPN:" & System.Reflection.MethodBase.GetCurrentMethod().Name & "::" & Err.Description)
    End Function

    Private Function isLogicalOperator(ByVal token As String) As Boolean
        ' Comparison is case-sensitive, and convertToLogicalRPN always emits lower case.
        If token = "and" Or token = "or" Then Return True Else Return False
    End Function

End Module
