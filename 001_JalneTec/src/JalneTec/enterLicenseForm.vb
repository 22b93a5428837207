Namespace JalneTec
Public Class enterLicenseForm

    Dim decryptedText As String
    Dim license, preselectString As String

    Private Sub enterLicenseForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error jumps to ErrH, which reports the form, the method and the error text.
        ' Examples are a missing file, or a systemInfo with fewer than four lines.
        On Error GoTo ErrH

        Dim f As New IO.StreamReader(Application.StartupPath + "\MivirexSystem.txt")          'read in file
        decryptedText = decrypt(f.ReadToEnd())
        f.Close()
        ' systemInfo is shared with saveButton_Click, which rewrites entries 1 to 3 and writes the
        ' whole array back, so this load must have run first.
        systemInfo = Split(decryptedText, vbLf)

        licenseText.Text = ""

        Dim inputString2() As String = Split(UCase(systemInfo(0)), "LICENSE: ")
        If (UBound(inputString2) <> 1) Then
            MsgBox("Wrong License.")
            Exit Sub
        End If
        ' Any key whose length is not 15 is rejected, unless it is the evaluation key.
        If Len(inputString2(1)) <> 15 And inputString2(1) <> "MIVIREX-9999-9999" Then
            MsgBox("Wrong License.")
            Exit Sub
        End If
        currentLicense.Text = inputString2(1)
        ' The first five characters choose the type label. A prefix not listed leaves licenseType
        ' unchanged.
        Dim checkString As String = Mid(inputString2(1), 1, 5)
        If inputString2(1) = "MIVIREX-9999-9999" Then
            licenseType.Text = "Evaluation"
        ElseIf checkString = "MIVIREX" Or checkString = "FJRIS" Or checkString = "DLSIS" Or checkString = "CMRIS" Or _
        checkString = "BNRIS" Then
            licenseType.Text = "Single User"
        ElseIf checkString = "KERIS" Then
            licenseType.Text = "(<= 20 Users)"
        ElseIf checkString = "FISIS" Then
            licenseType.Text = "(<= 1000 Users)"
        ElseIf checkString = "NASIS" Then
            licenseType.Text = "(site license)"
        End If

        ' Fields within a line are separated by ChrW(30). The first field of the name line carries
        ' the "UserName: " prefix, and save keeps its second field as it is.
        Dim inputString() As String = Split(systemInfo(1), ChrW(30))        'User name
        Dim inputString1() As String = Split(inputString(0), "UserName: ")
        If (UBound(inputString1) <> 1) Then
            MsgBox("Wrong System Info.")
            Exit Sub
        End If
        nameText.Text = inputString1(1)

        ' The login line must have exactly four fields: a label, the password, the hint and the
        ' preselect flag.
        inputString = Split(systemInfo(2), ChrW(30))                  'Mivirex Login
        If (UBound(inputString) <> 3) Then
            MsgBox("Wrong System Info.")
            Exit Sub
        End If
        ' Both the password box and its confirm box get the stored value, so saving without edits
        ' passes the match check.
        password1.Text = inputString(1)
        password1b.Text = inputString(1)
        hint1.Text = inputString(2)
        ' Only "true", in any letter case, ticks the box. Any other value clears it.
        If UCase(inputString(3)) = "TRUE" Then
            preselectCheckBox.Checked = True
        Else
            preselectCheckBox.Checked = False
        End If

        ' The admin line uses the same four-field layout. Its fourth field is not read here, and
        ' save always writes "false" for it.
        inputString = Split(systemInfo(3), ChrW(30))                  'Mivirex Admin
        If (UBound(inputString) <> 3) Then
            MsgBox("Wrong System Info.")
            Exit Sub
        End If
        password2.Text = inputString(1)
        password2b.Text = inputString(1)
        hint2.Text = inputString(2)

        If evaluationCopy Then
            password2.Enabled = False                                           'protect admin access
            password2b.Enabled = False
        Else
            password2.Enabled = True
            password2b.Enabled = True
        End If

        '-------------------------------------------------------------Tooltip
        ToolTip1.ShowAlways = True
        ' The delay is in milliseconds, so tooltips stay up for 10 seconds.
        ToolTip1.AutoPopDelay = 10000

        ToolTip1.SetToolTip(Me.exitButton, "Exit without save.")
        ToolTip1.SetToolTip(Me.saveButton, "Save and Exit.")

        Exit Sub
ErrH:
888:    MsgBox(Me.Name + ":" + System.Reflection.MethodInfo.GetCurrentMethod.Name + "::" + Err.Description)
    End Sub

    Private Sub saveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveButton.Click

        On Error GoTo ErrH

        ' Trimmed values are written back into the controls, so the user sees the stored form even
        ' when a later check fails.
        nameText.Text = Trim(nameText.Text)
        password1.Text = Trim(password1.Text)
        password2.Text = Trim(password2.Text)
        password1b.Text = Trim(password1b.Text)
        password2b.Text = Trim(password2b.Text)
        hint1.Text = Trim(hint1.Text)
        hint2.Text = Trim(hint2.Text)
        If password1.Text <> password1b.Text Then
            MsgBox("Password for User not verified.")
            Exit Sub
        End If
        If password2.Text <> password2b.Text Then
            MsgBox("Password for Admin not verified.")
            Exit Sub
        End If

        If Len(hint1.Text) = 0 Or Len(hint2.Text) = 0 Or Len(password1.Text) = 0 Or _
        Len(nameText.Text) = 0 Or Len(password2.Text) = 0 Then
            MsgBox("Some mandatory fields empty.")
            Exit Sub
        End If

        ' Lengths are checked after trimming: 80 characters pass and 81 are rejected.
        If Len(hint1.Text) > 80 Or Len(hint2.Text) > 80 Or Len(password1.Text) > 80 Or _
        Len(nameText.Text) > 80 Or Len(password2.Text) > 80 Then
            MsgBox("Max. length for each field is 80 characters.")
            Exit Sub
        End If

        Dim skipOnline As Boolean = False
        licenseText.Text = Trim(UCase(licenseText.Text))
        ' "JUMP-" is removed wherever it appears in the key. The flag then skips both online
        ' activation and the later registration prompt.
        If InStr(licenseText.Text, "JUMP-") > 0 Then
            licenseText.Text = Replace(licenseText.Text, "JUMP-", "")
            skipOnline = True
        End If
        ' An empty key box keeps the current license and skips every key check.
        If Len(licenseText.Text) > 0 Then                  'if entered license key , check it 
            ' The evaluation key is accepted without calling checkLicense.
            If licenseText.Text = "MIVIREX-9999-9999" Or checkLicense(licenseText.Text) Then
                license = licenseText.Text
                If license = "MIVIREX-9999-9999" Then
                    evaluationCopy = True
                Else
                    If (skipOnline) Then
                    Else
                        ' Leaving here happens before anything is written, so the file stays as it
                        ' was.
                        If Not My.Computer.Network.IsAvailable Then
                            'only activate license when online
                            MsgBox("Sorry, You need to be online to activate the license.")
                            Exit Sub
                        End If
                        Dim strHostName As String
                        Dim strIPAddress As String
                        strHostName = System.Net.Dns.GetHostName()            'IP lookup
                        ' This takes the third address of this host. A list shorter than three
                        ' raises an error that the handler reports, and nothing is saved.
                        strIPAddress = System.Net.Dns.GetHostEntry(strHostName).AddressList(2).ToString
                        Dim x As System.Net.WebClient = New System.Net.WebClient      'activate
                        Dim y As String = x.DownloadString("http://www.WelnoTo.example/mivirex/activate.php/?license=" + _
                                                           licenseText.Text + "&ip=" + strIPAddress)
                        ' The reply is searched for "success" anywhere, ignoring case. Any other
                        ' reply ends the save without writing.
                        If InStr(y, "success", CompareMethod.Text) < 1 Then
                            MsgBox("Sorry, For some reasons, your license could not be activated. Please contact WelnoTo.example/mivirex")
                            Exit Sub
                        End If
                        evaluationCopy = False
                    End If
                End If
            Else
                MsgBox("Invalid License, Not recorded.")
                Exit Sub
            End If

        Else
            license = currentLicense.Text                          'keep current license
        End If

        Dim decryptedText As String = "License: " + license           'OK, Change the info
        Dim LResult() As String
        LResult = Split(systemInfo(1), ChrW(30))
        ' Only the name is replaced, and the line's second field is carried over. A line without a
        ' separator raises an index error before the file is written.
        systemInfo(1) = "UserName: " + nameText.Text + ChrW(30) + LResult(1)          'return name
        systemInfo(2) = "Mivirex" + ChrW(30) + password1.Text + ChrW(30) + hint1.Text + ChrW(30) + preselectCheckBox.Checked.ToString()   'return Mivirex login
        systemInfo(3) = "MivirexAdmin" + ChrW(30) + password2.Text + ChrW(30) + hint2.Text + ChrW(30) + "false"     'return Mivirex admin
        For i = 1 To UBound(systemInfo)
            decryptedText = decryptedText + vbLf + systemInfo(i)
        Next
        Dim encryptedText As String = encrypt(decryptedText)
        ' False makes the writer overwrite the file rather than append.
        Dim f As New IO.StreamWriter(Application.StartupPath + "\MivirexSystem.txt", False)      'overwrite info
        f.Write(encryptedText)
        f.Close()

        If Len(licenseText.Text) > 0 Then
            MsgBox("New License Info. recorded. You may need to logout and re-login.")
            ' systemLicense is updated only when a new key was typed.
            systemLicense = licenseText.Text                            'return system license
        Else
            MsgBox("New License Info. recorded.")
        End If

        'suggestion to register only if entered license and online
        If (Not evaluationCopy And Not skipOnline And Len(licenseText.Text) > 0) Then
            Dim question As Integer
            question = MsgBox("License activated. Do you want to register", MsgBoxStyle.YesNo)
            If question = vbYes Then
                Dim RegProc As System.Diagnostics.Process
                ' The registration page is passed to Process.Start with the key in its query.
                RegProc = System.Diagnostics.Process.Start("http://www.WelnoTo.example/mivirex/members.php?license=" + licenseText.Text)
            End If
        End If
        Me.Close()                       'leave form
        Exit Sub
ErrH:
888:    MsgBox(Me.Name + ":" + System.Reflection.MethodInfo.GetCurrentMethod.Name + "::" + Err.Description)
    End Sub

    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        ' Closes without writing, so edits since loading are discarded.
        Me.Close()                       'leave form
    End Sub

End Class
End Namespace
