' Shows the license type and user name taken from systemInfo when the form loads, and lets the
' user open the vendor's page or a registration page for their key. On load, the first systemInfo
' entry is split on "LICENSE: ", and the key's first five characters pick a type label. The second
' entry is split on character 30, and its first field must hold "UserName: ". Registration goes
' ahead only for a non-empty, non-evaluation key that matches systemLicense when case is ignored.
' Errors in the two web buttons are shown in a message box naming the form and the method.
Namespace JalneTec
Public Class aboutForm
    Private Sub aboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The text is uppercased first so the marker matches in any case; exactly one marker must
        ' appear, which gives two parts.
        Dim aa() As String = Split(UCase(systemInfo(0)), "LICENSE: ")
        If UBound(aa) <> 1 Then MsgBox("Wrong License.") : Exit Sub
        ' Fifteen characters, as in "MIVIREX-9999-9999": 5 + 1 + 4 + 1 + 4.
        If Len(aa(1)) <> 15 And aa(1) <> "MIVIREX-9999-9999" Then MsgBox("Wrong License.") : Exit Sub
        Dim licenseStart As String = Mid(aa(1), 1, 5)
        ' The evaluation key is checked before the prefix test because it also starts with MIVIREX
        ' and would otherwise show as Single User; any unlisted prefix leaves the type box empty.
        If aa(1) = "MIVIREX-9999-9999" Then
            licenseType.Text = "Evaluation"
        ElseIf (licenseStart = "MIVIREX") Or (licenseStart = "FJRIS") Or (licenseStart = "DLSIS") Or (licenseStart = "CMRIS") Or (licenseStart = "BNRIS") Then
            licenseType.Text = "Single User"
        ElseIf licenseStart = "KERIS" Then
            licenseType.Text = "(<= 20 Users)"
        ElseIf licenseStart = "FISIS" Then
            licenseType.Text = "(<= 1000 Users)"
        ElseIf licenseStart = "NASIS" Then
            licenseType.Text = "(site license)"
        End If

        aa = Split(systemInfo(1), Chr(30))
        ' For example, "UserName: Ann" gives bb(1) = "Ann"; a second marker would make UBound 2
        ' and fail the check.
        Dim bb() As String = Split(aa(0), "UserName: ")
        If UBound(bb) <> 1 Then MsgBox("Wrong System Info.") : Exit Sub
        NameText.Text = bb(1)
    End Sub

    Private Sub enquiryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enquiryButton.Click
        On Error GoTo 888
        System.Diagnostics.Process.Start("http://www.vendorsite.example/mivirex")
        Exit Sub
888:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    Private Sub RegisterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterButton.Click
        On Error GoTo 888
        ' The trimmed, uppercased key is written back, so the box shows the exact text that gets
        ' compared.
        licenseText.Text = UCase(Trim(licenseText.Text))
        If Len(licenseText.Text) = 0 Then MsgBox("Please enter license on the right.") : Exit Sub
        If licenseText.Text = "MIVIREX-9999-9999" Then MsgBox("Evaluation copy does not need to register.") : Exit Sub
        If UCase(licenseText.Text) <> UCase(systemLicense) Then MsgBox("License entered does not match that of your system.") : Exit Sub

        ' Escaping keeps characters such as & or spaces in the key from breaking the query string.
        Dim proc As Process = System.Diagnostics.Process.Start("http://www.vendorsite.example/mivirex/members.php?license=" & Uri.EscapeDataString(licenseText.Text))
        Exit Sub
888:
        Dim str As String = Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod.Name & "::" & Err.Description
        MsgBox(str)
    End Sub

    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
