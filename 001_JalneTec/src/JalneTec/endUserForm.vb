' Lets the user maintain the extra end users, keeping each on-screen row of endUserList, formatted
' as "loginID | password | hint | preselect", matched by login ID to a user object in UserList.
' Add, Remove and Enter Edited change both lists together, and Edit must run before Enter Edited
' because it caches the selected user in thisUser. Save and Exit packs the rows into
' systemInfo(6), encrypts all of systemInfo into MivirexSystem.txt, then writes the preselections
' file. Exit closes without writing either file.
Imports System.Reflection
Namespace JalneTec
''' <summary>
''' Lists the extra end users (not MIVIREX or MIVIREXADMIN) and keeps UserList and the on-screen rows in
''' step; files are written only by Save and Exit.
''' </summary>
Public Class endUserForm
    ''' <summary>
    ''' Holds the row text built by Add and Enter Edited, which must use the same " | " layout that
    ''' Edit and Save split on.
    ''' </summary>
    Dim temString As String                          'Used for endUserList.Items.Add and .Replace
    ''' <summary>
    ''' Set by Edit from UserList and read by Enter Edited, which checks that it still matches the
    ''' selected row before changing it.
    ''' </summary>
    Dim thisUser As user    ' Used to collect UserList of Edited Entry.

    Private Sub endUserForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ''-----> Writes, on form, items in UserList, if other than "MIVIREX"
        ''     (Called also from loginScreen.vb)
        endUserList.Items.Clear()
        For i = 0 To UserList.Items.Count - 1
            Dim t As user = UserList.Items(i)
            ' UCase makes the exclusion case-insensitive, so "mivirex" is hidden as well.
            If UCase(t.loginID) <> "MIVIREX" And UCase(t.loginID) <> "MIVIREXADMIN" Then
                endUserList.Items.Add(t.loginID & " | " & _
                t.password & " | " & t.passwordHint & " | " & t.preselect)
            End If
        Next

        newLoginID.Text = "" : newPassword.Text = "" : newPasswordHint.Text = ""
        oldLoginID.Text = "" : oldPassword.Text = "" : oldPasswordHint.Text = ""
        ' AutoPopDelay is in milliseconds, so each tooltip stays for 10 seconds.
        ToolTip1.ShowAlways = True : ToolTip1.AutoPopDelay = 10000

        ''     ToolTips
        ToolTip1.SetToolTip(Me.editButton, "Edit selected user.")
        ToolTip1.SetToolTip(Me.addUserButton, "Add new user of info. on the left.")
        ToolTip1.SetToolTip(Me.removeExtButton, "Remove selected user.")
        ToolTip1.SetToolTip(Me.enterButton, "Save and Exit.")
        ToolTip1.SetToolTip(Me.exitButton, "Exit without save.")
        ToolTip1.SetToolTip(Me.enterEditedButton, "Enter edited user info.")

    End Sub

    Private Sub addUserButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addUserButton.Click

        ' Any runtime error jumps to label 888, which reports the form name, the method name and
        ' the error text.
        On Error GoTo 888

        newLoginID.Text = Trim(newLoginID.Text)
        newPassword.Text = Trim(newPassword.Text)
        newPasswordHint.Text = Trim(newPasswordHint.Text)

        If Len(newLoginID.Text) = 0 Then
            MsgBox("No login ID")
            Exit Sub
        ElseIf Len(newPassword.Text) = 0 Then
            MsgBox("No Password")
            Exit Sub
        ElseIf Len(newPasswordHint.Text) = 0 Then
            MsgBox("No Password Hint.")
            Exit Sub
        End If

        ' The duplicate check runs before either list changes, so a rejected ID leaves both lists
        ' untouched.
        Dim index As Integer = UserList.FindStringExact(newLoginID.Text)
        If index >= 0 Then
            MsgBox("LoginID already exists")
            Exit Sub
        End If

        ' Checked is added as its Boolean text, "True" or "False", which Edit later reads back.
        temString = newLoginID.Text & " | " & newPassword.Text & " | " & _
                           newPasswordHint.Text & " | " & newPreselect.Checked
        endUserList.Items.Add(temString)

        UserList.Items.Add( _
        New user(newLoginID.Text, newPassword.Text, newPasswordHint.Text, _
                            newPreselect.Checked))

        newLoginID.Text = "" : newPassword.Text = "" : newPasswordHint.Text = ""
        Exit Sub

888:
        MsgBox(Me.Name & ":" & _
          MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    Private Sub removeExtButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeExtButton.Click

        If endUserList.SelectedIndex < 0 Then
            MsgBox("No selection")
            Exit Sub
        End If

        ' s(0) is the login ID with a trailing space, so it is trimmed before the lookup.
        Dim s() As String = Split(endUserList.SelectedItem, "|")
        Dim index As Integer = UserList.FindStringExact(Trim(s(0)))
        If index > 0 Then UserList.Items.RemoveAt(index)

        endUserList.Items.RemoveAt(endUserList.SelectedIndex)
    End Sub

    Private Sub editButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editButton.Click

        ''-----> Accesses to Edit entry.

        If endUserList.SelectedIndex < 0 Then
            oldLoginID.Text = "" : oldPassword.Text = "" : oldPasswordHint.Text = ""
            MsgBox("No selection")
            Exit Sub
        End If

        ' Splitting on "|" gives the four fields in row order; each still carries spaces, so every
        ' field is trimmed below.
        Dim s As String = endUserList.SelectedItem              'Collects selected item.
        Dim p() As String = Split(s, "|")
        Dim index As Integer = UserList.FindStringExact(Trim(p(0)))
        ' The cached user is the one Enter Edited will update.
        thisUser = UserList.Items(index)

        oldLoginID.Text = Trim(p(0)) : oldPassword.Text = Trim(p(1)) : _
                oldPasswordHint.Text = Trim(p(2))
        ' The comparison is upper-case, so "True" written by Add or Enter Edited checks the box.
        If UCase(Trim(p(3))) = "TRUE" Then
            oldpreselect.Checked = True
        Else
            oldpreselect.Checked = False
        End If

    End Sub

    Private Sub enterEditedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enterEditedButton.Click

        '-------------- Enters Edited User information on LoginScreen until changed again.

        oldLoginID.Text = Trim(oldLoginID.Text)
        oldPassword.Text = Trim(oldPassword.Text)
        oldPasswordHint.Text = Trim(oldPasswordHint.Text)

        If endUserList.SelectedIndex < 0 Then
            MsgBox("No selection")
            Exit Sub
        ElseIf thisUser Is Nothing OrElse UCase(Trim(Split(endUserList.SelectedItem, "|")(0))) <> UCase(thisUser.loginID) Then
            ' The selected row must be the one Edit took thisUser from.
            MsgBox("Press Edit for the selected user first.")
            Exit Sub
        ElseIf Len(oldLoginID.Text) = 0 Then
            MsgBox("No login ID")
            Exit Sub
        ElseIf Len(oldPassword.Text) = 0 Then
            MsgBox("No Password")
            Exit Sub
        ElseIf Len(oldPasswordHint.Text) = 0 Then
            MsgBox("No Password Hint.")
            Exit Sub
        End If

        'Check on Duplicate User Name inserted.
        If UCase(oldLoginID.Text) <> UCase(thisUser.loginID) Then
            Dim index As Integer = UserList.FindStringExact(oldLoginID.Text)
            If index >= 0 Then
                MsgBox("LoginID already exists.")
                Exit Sub
            End If
        End If
        'Processes edited changes.
        temString = oldLoginID.Text & " | " & oldPassword.Text & " | " & _
                           oldPasswordHint.Text & " | " & oldpreselect.Checked
        ' Replacing the row by index keeps it in its original place in the list.
        endUserList.Items(endUserList.SelectedIndex) = temString

        ' Only the fields of thisUser are set here; the UserList lookup happened in Edit.
        thisUser.loginID = oldLoginID.Text
        thisUser.password = oldPassword.Text : thisUser.passwordHint = oldPasswordHint.Text
        thisUser.preselect = oldpreselect.Checked

        oldLoginID.Text = "" : oldPassword.Text = "" : oldPasswordHint.Text = ""
    End Sub

    Private Sub enterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enterButton.Click

        Dim s As String = ""

        On Error GoTo 888

        Dim p() As String

        ' Each row is re-packed so that fields are separated by Chr(30) and users by Chr(31). For
        ' example, "ann | pw | hi | True" becomes ann, pw, hi and True joined by Chr(30).
        For i = 0 To endUserList.Items.Count - 1
            p = Split(endUserList.Items(i), "|")
            Dim uVal As String = Trim(p(0))
            For j = 1 To UBound(p)
                uVal = uVal & Chr(30) & Trim(p(j))
            Next j

            ' The separator is added only between users, so an empty list leaves s empty.
            If Len(s) > 0 Then s = s & Chr(31)
            s = s & uVal
        Next
        ' Slot 6 of systemInfo holds the extra end users; the other slots are written back
        ' unchanged.
        systemInfo(6) = s

        ''  The following is a rewrite of master copy with addition of Additional End-User at systemInfo(k).
        Dim ss As String = systemInfo(0)                      'Starts with Mivirex End User.
        ' All slots are joined by Chr(10), starting with slot 0, before the whole text is
        ' encrypted.
        For k = 1 To UBound(systemInfo)
            ss = ss & Chr(10) & systemInfo(k)
        Next

        Dim encString As String = encrypt(ss)
        ' The False argument overwrites the file instead of appending to it.
        Dim writer As New System.IO.StreamWriter(Application.StartupPath & _
                  "\MivirexSystem.txt", False)
        writer.Write(encString) : writer.Close()

        '-------------- Write all User which have Preselect on. See loginScreen.

        s = ""
        ' Only users with a non-empty preselection are written, one per Chr(10)-separated line,
        ' with Chr(31) between the login ID and its preselection.
        For i = 0 To UserList.Items.Count - 1
            Dim oneUser As user = UserList.Items(i)
            If Len(oneUser.preselection) > 0 Then
                If Len(s) > 0 Then s = s & Chr(10)
                s = s & oneUser.loginID & Chr(31) & oneUser.preselection
            End If
        Next
        writer = New System.IO.StreamWriter(Application.StartupPath & _
             "\Preselections.txt", False)
        writer.Write(encrypt(s)) : writer.Close()
        '-----------------------------
        MsgBox("Changes saved for next login.")
        ' Exit Sub keeps a successful save from falling through into the error message.
        Me.Close() : Exit Sub

888:
        MsgBox(Me.Name & ":" & _
          MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    ''' <summary>
    ''' Closes without writing MivirexSystem.txt or Preselections.txt.
    ''' </summary>
    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
