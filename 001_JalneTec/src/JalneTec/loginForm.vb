Imports System.Security.Cryptography
Imports System.IO


Namespace JalneTec

Public Class loginForm
    ''' <summary>
    ''' Reads any command-line file arguments, then decrypts the system file and fills the license,
    ''' registered name, minimum CNF, users, colors and file types. Per-user preselections are
    ''' attached last. Any runtime error jumps to 888, which reports it and leaves the form only
    ''' partly filled.
    ''' </summary>
    Private Sub loginForm_Load(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load

        sKnowledgeFile = ""
        On Error GoTo 888
        If My.Application.CommandLineArgs.Count > 0 Then
            ' Each argument overwrites the previous one, so only the last argument counts. For
            ' example, if a.txt exists and b.txt is missing, sKnowledgeFile ends up empty.
            For Each sCmdFile As String In My.Application.CommandLineArgs
                sKnowledgeFile = sCmdFile
                ' A path with no colon is treated as relative and resolved against the startup
                ' folder.
                If InStr(sKnowledgeFile, ":") <= 0 Then
                    sKnowledgeFile = Application.StartupPath + "\" + sCmdFile
                End If
                If System.IO.File.Exists(sKnowledgeFile) Then
                Else
                    MsgBox("File: " + sKnowledgeFile + " not found.")
                    sKnowledgeFile = ""
                End If
            Next
        End If
        ' A zoom other than 1 is forced back to 1, and both forms return to their base sizes of
        ' 780x553 and 800x600.
        If currentZoomsize <> 1.0R Then
            currentZoomsize = 1.0F
            Me.Width = CInt(780.0F * currentZoomsize)
            Me.Height = CInt(553.0F * currentZoomsize)
            topForm.Width = CInt(800.0F * currentZoomsize)
            topForm.Height = CInt(600.0F * currentZoomsize)
        End If

        Dim desKey As String = "PLACEHOLDER_DES_KEY"

        ' decrypt depends on the key and IV set here. loginButton_Click and resetSystemFile set
        ' the same pair, so files written through encrypt read back here.
        TripleDes.Key = TruncateHash(desKey, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
        Dim sR As StreamReader = New StreamReader(Application.StartupPath _
                                                    + "\MivirexSystem.txt")
        Dim encryptedStr As String = sR.ReadToEnd
        Dim decryptedStr As String = decrypt(encryptedStr)
        sR.Close()
        UserList.Items.Clear()
        ' Line layout: 0 license, 1 registered name and minimum CNF, 2 and 3 two fixed users, 4
        ' colors, 5 file types, 6 extra users. This matches the text resetSystemFile writes.
        systemInfo = Split(decryptedStr, vbLf)
        Dim itemInfo() As String
        itemInfo = Split(UCase(systemInfo(1)), vbRecordSeparator)
        If UBound(itemInfo) <> 1 Then
            MsgBox("Wrong System Info.")
            Exit Sub
        End If
        Dim keyValues() As String
        ' The split keeps everything after the label, so "UserName: Evaluation" yields "
        ' EVALUATION", with its leading space and in upper case.
        keyValues = Split(itemInfo(0), "UserName:", , CompareMethod.Text)
        userName = keyValues(1)
        keyValues = Split(itemInfo(1), "minimumCNF:", , CompareMethod.Text)
        ' Val reads the leading number and stops at the first non-numeric character, so "30" gives
        ' 30.
        minimumCNF = Val(keyValues(1))

        itemInfo = Split(systemInfo(2), vbRecordSeparator)
        If UBound(itemInfo) <> 3 Then
            MsgBox("Wrong System Info.")
            Exit Sub
        End If
        UserList.Items.Add(New user(itemInfo(0), _
                                    itemInfo(1), itemInfo(2), itemInfo(3)))
        itemInfo = Split(systemInfo(3), vbRecordSeparator)
        If UBound(itemInfo) <> 3 Then
            MsgBox("Wrong System Info.")
            Exit Sub
        End If
        UserList.Items.Add(New user(itemInfo(0), _
                                itemInfo(1), itemInfo(2), itemInfo(3)))

        itemInfo = Split(UCase(systemInfo(0)), "LICENSE: ")
        If UBound(itemInfo) <> 1 Then
            MsgBox("Wrong License.")
            Exit Sub
        End If
        systemLicense = itemInfo(1)
        Dim Response As Integer

        ' The evaluation license sets evaluationCopy and only offers the license dialog. Any other
        ' license must pass checkLicense, or loading stops.
        If UCase(itemInfo(1)) = "MIVIREX-9999-9999" Then
            evaluationCopy = True
            Response = MsgBox("Evaluation copy with limit of " & _
                 maxRule & " rules. Activate with license? " & "(Y/N) ?", _
                   MsgBoxStyle.YesNo)
            If Response = vbYes Then
                enterLicenseForm.ShowDialog()
            End If
        Else
            If checkLicense(itemInfo(1)) = False Then
                MsgBox("Incorrect license information.")
                Exit Sub
            End If
            Dim sRIS As String
            evaluationCopy = False
            ' The first five characters of the license choose the suffix added to userName. A
            ' prefix not listed leaves userName unchanged.
            sRIS = Mid(itemInfo(1), 1, 5)
            If sRIS = "MIVIREX" Or sRIS = "FJRIS" Or _
                sRIS = "DLSIS" Or sRIS = "CMRIS" Or sRIS = "BNRIS" Then
                userName = userName + " Single User"

            ElseIf sRIS = "KERIS" Then
                userName = userName + " (<= 20 Users)"
            ElseIf sRIS = "FISIS" Then
                userName = userName + " (<= 1000 Users)"
            ElseIf sRIS = "NASIS" Then
                userName = userName + " (site license)"
            End If
        End If
        ' Mid from position 8 drops the seven-character "Colors:" label. "Colors: -8000, -16256,
        ' -67622" then gives -8000, -16256 and -67622, because Val skips leading spaces.
        itemInfo = Split(Mid(systemInfo(4), 8), ",")
        color1 = Val(itemInfo(0))
        color2 = Val(itemInfo(1))
        color3 = Val(itemInfo(2))
        itemInfo = Split(systemInfo(5), vbRecordSeparator)
        fileTypeString = systemInfo(5)
        setFileTypes(fileTypeString)
        itemInfo = Split(systemInfo(6), vbUnitSeparator)
        Dim i As Integer
        For i = 0 To UBound(itemInfo)
            If Len(Trim(itemInfo(i))) > 0 Then
                keyValues = Split(itemInfo(i), vbRecordSeparator)
                UserList.Items.Add(New user(keyValues(0), _
                        keyValues(1), keyValues(2), keyValues(3)))
            End If
        Next
        ' The combo lists login IDs in UserList order. Setting index 0 raises
        ' SelectedIndexChanged, which clears the password box.
        loginIDCombo.Items.Clear()
        For i = 0 To UserList.Items.Count - 1
            Dim user As user = UserList.Items(i)
            loginIDCombo.Items.Add(user.loginID)
        Next
        loginIDCombo.SelectedIndex = 0
        sR = New StreamReader(Application.StartupPath _
                                 + "\Preselections.txt")
        encryptedStr = sR.ReadToEnd
        sR.Close()

        ' An empty or whitespace-only preselections file skips decrypt entirely.
        If Len(Trim(encryptedStr)) > 0 Then
            Dim preselections As String
            Dim idx As Integer
            preselections = decrypt(encryptedStr)
            itemInfo = Split(preselections, vbLf)
            For i = 0 To UBound(itemInfo)
                If Len(itemInfo(i)) > 0 Then
                    ' Each line is a name and a preselection separated by a unit separator. The
                    ' name is matched against UserList's displayed text, and names with no match
                    ' are ignored.
                    keyValues = Split(itemInfo(i), vbUnitSeparator)
                    idx = UserList.FindStringExact(keyValues(0))
                    If idx >= 0 Then
                        Dim user As user = UserList.Items(idx)
                        user.preselection = keyValues(1)
                    End If
                End If
            Next
        End If
        ' Keeps the normal path from falling into the error handler.
        Exit Sub
888:
        MsgBox(Me.Name + ":" + _
                  System.Reflection.MethodBase.GetCurrentMethod.Name + "::" + _
              Err.Description)
    End Sub
    ''' <summary>
    ''' Returns True only when the selected login exists and the trimmed password matches it
    ''' ignoring case. An error reaches 888 and the function returns the Boolean default, False.
    ''' </summary>
    Private Function readMivirexSystem() As Boolean
        On Error GoTo 888
        Dim loginID As String
        Dim passwordStr As String
        loginID = loginIDCombo.SelectedItem
        passwordStr = Trim(passwordText.Text)
        Dim idx As Integer
        idx = UserList.FindStringExact(loginID)
        If idx < 0 Then
            MsgBox("Wrong system Info")
            Return False
        End If
        currentUser = UserList.Items(idx)
        ' The admin ID is compared ignoring case, using the combo's Text rather than SelectedItem.
        If UCase(loginIDCombo.Text) = "MIVIREXADMIN" Then
            userType = 1
        Else
            userType = 0
        End If

        If userType = 1 And checkLicense(UCase(passwordText.Text)) Then
            systemInfo(3) = "MivirexAdmin" + vbRecordSeparator + _
                            "MivirexAdmin" + vbRecordSeparator + _
                        "Password is MivirexAdmin unless changed." + vbRecordSeparator + "false"
            Dim newStr As String
            Dim i As Integer
            newStr = systemInfo(0)
            For i = 1 To UBound(systemInfo)
                newStr = newStr + vbLf + systemInfo(i)
            Next
            Dim encryptedStr As String
            encryptedStr = encrypt(newStr)
            Dim sW As StreamWriter = New StreamWriter(Application.StartupPath _
                                + "\MivirexSystem.txt", False)
            sW.Write(encryptedStr)
            sW.Close()
            ' End stops the application at once, so the new file is read only at the next start.
            MsgBox("Password for Admin reset to MivirexAdmin. The program will close. You need to login again.")
            End
        End If
        If UCase(passwordStr) <> UCase(currentUser.password) Then
            MsgBox("Wrong password.")
            Return False
        End If
        Return True
888:
        MsgBox(Me.Name + ":" + _
                  System.Reflection.MethodBase.GetCurrentMethod.Name + "::" + _
               Err.Description)


    End Function


    Private Sub loginButton_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles loginButton.Click
        On Error GoTo 888

        ' The trimmed text is written back, so readMivirexSystem sees the same value.
        passwordText.Text = Trim(passwordText.Text)
        If Len(passwordText.Text) = 0 Then
            MsgBox("Please enter password")
            Exit Sub
        End If

        Dim desKey As String = "PLACEHOLDER_DES_KEY"

        TripleDes.Key = TruncateHash(desKey, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
        ' The next form is shown only after a successful check; this form closes afterwards.
        If readMivirexSystem() = False Then
            Exit Sub
        End If
        topForm.showInferenceForm()
        Me.Close()
        Exit Sub
888:
        MsgBox(Me.Name + ":" + _
                  System.Reflection.MethodBase.GetCurrentMethod.Name + "::" + _
               Err.Description)
    End Sub
    ''' <summary>
    ''' Item 0 is the "FileTypes" header and is skipped. Each later item "ext|a|b" is converted with
    ''' Val, so "jpg|0|2" becomes fileTypeClass("jpg", 0, 2). An item with fewer than two pipes
    ''' raises an error that this sub does not handle itself.
    ''' </summary>
    Private Sub setFileTypes(ByVal fileTypeString As String)
        fileTypeList.Items.Clear()
        Dim keyValues() As String
        Dim items() As String
        items = Split(fileTypeString, vbRecordSeparator)
        Dim i As Integer
        For i = 1 To UBound(items)
            keyValues = Split(items(i), "|")
            fileTypeList.Items.Add(New fileTypeClass(keyValues(0), _
                    Val(keyValues(1)), Val(keyValues(2))))

        Next
    End Sub

    Private Sub passwordText_KeyDown(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) _
      Handles passwordText.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the password box acts as the login button.
            loginButton.PerformClick()
        End If
    End Sub

    Private Sub hintButton_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles hintButton.Click
        Dim selectedID As String
        Dim idx As Integer
        ' Uses the same exact-text lookup as login, so the hint shown belongs to the selected
        ' entry.
        selectedID = Trim(CType(loginIDCombo.SelectedItem, String))
        idx = UserList.FindStringExact(selectedID)
        If idx < 0 Then
            MsgBox("No user found")
        Else
            Dim user As user = CType(UserList.Items(idx), user)
            MsgBox(user.passwordHint)
        End If
    End Sub

    Private Sub loginIDCombo_SelectedIndexChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles loginIDCombo.SelectedIndexChanged
        ' A password typed for the previous login ID is cleared.
        passwordText.Text = ""
    End Sub
    ''' <summary>
    ''' Overwrites the system file with defaults in the layout Load parses: the evaluation license,
    ''' two default users, colors, seven file types and a blank extra-users line. There is no error
    ''' handler, so a write failure surfaces to the caller.
    ''' </summary>
    Private Sub resetSystemFile()
        Dim desKey As String = "PLACEHOLDER_DES_KEY"
        TripleDes.Key = TruncateHash(desKey, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)

        Dim systemStr As String = "LICENSE: MIVIREX-9999-9999" + _
                Chr(10) + "UserName: Evaluation" + vbRecordSeparator + "minimumCNF:30" + vbLf + _
                    "Mivirex" + vbRecordSeparator + "Mivirex" + vbRecordSeparator + "Password is " + _
                     "Mivirex unless changed." + vbRecordSeparator + "false" + vbLf + _
                       "MivirexAdmin" + vbRecordSeparator + "MivirexAdmin" + vbRecordSeparator + _
                        "Password is MivirexAdmin unless changed." + vbRecordSeparator + "false" + vbLf + _
                    "Colors: -8000, -16256, -67622" + vbLf + _
                    "FileTypes" + vbRecordSeparator + "jpg|0|2" + vbRecordSeparator + _
                    "gif|0|2" + vbRecordSeparator + "png|0|2" + vbRecordSeparator + "jpeg|0|2" + vbRecordSeparator + "txt|0|1" + _
                    vbRecordSeparator + "htm|0|3" + vbRecordSeparator + _
                       "html|0|3" + vbLf + _
                    " "
        Dim encryptedStr As String
        encryptedStr = encrypt(systemStr)
        Dim sW As StreamWriter = New StreamWriter(Application.StartupPath _
                                + "\MivirexSystem.txt", False)
        sW.Write(encryptedStr)
        sW.Close()
        MsgBox("Default Sysystem File Saved.")
    End Sub


    ''' <summary>
    ''' End terminates the whole application immediately rather than closing only this form.
    ''' </summary>
    Private Sub exitButton_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles exitButton.Click
        End
    End Sub
End Class
End Namespace
