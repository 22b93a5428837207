' Lets the user recolour three swatch text boxes and choose a minimum value from a combo box, then
' saves both. Load fills the boxes from the shared color1 to color3 and minimumCNF. Clicking a box
' selects it for changeButton. saveButton rewrites entries 1 and 4 of the shared systemInfo array,
' joins every entry with line feeds, passes the text through encrypt and overwrites
' MivirexSystem.txt in the startup folder. Any close copies the box colours back into color1 to
' color3.
Imports System.IO
Namespace JalneTec
Public Class changeColorForm

    Dim WithEvents tboxes As New List(Of TextBox)
    ''' <summary>
    ''' -1 means no box has been clicked yet, so changeButton shows a prompt instead of the colour
    ''' dialog until selectedColor sets a real index.
    ''' </summary>
    Dim selectedColorIndex As Integer = -1

    Private Sub changeColorForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo 888

        Me.MinimizeBox = False
        Me.MaximizeBox = False
        tboxes.Add(TextBox0)
        tboxes.Add(TextBox1)
        tboxes.Add(TextBox2)
        tboxes(0).BackColor = Color.FromArgb(color1)
        tboxes(1).BackColor = Color.FromArgb(color2)
        tboxes(2).BackColor = Color.FromArgb(color3)

        ' Offers 10, 15, … 100, which is 19 items.
        For i = 10 To 100 Step 5
            minCNFCombo.Items.Add(i)
        Next

        ' If minimumCNF is not one of these steps, nothing is selected, and saving then keeps the
        ' current minimumCNF.
        For i = 0 To minCNFCombo.Items.Count - 1
            If Val(minCNFCombo.Items(i)) = minimumCNF Then
                minCNFCombo.SelectedIndex = i
            End If
        Next

        ToolTip1.ShowAlways = True
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.SetToolTip(changeButton, "Change the selected color.")
        ToolTip1.SetToolTip(exitButton, "Exit without save.")
        ToolTip1.SetToolTip(saveButton, "Save the changes and exit.")
        ToolTip1.SetToolTip(defaultButton, "Restore the default colors that came with the package.")
        Exit Sub
888:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    Private Sub changeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles changeButton.Click


        If selectedColorIndex < 0 Then
            MsgBox("Please select a color ")
        Else
            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                tboxes(selectedColorIndex).BackColor = ColorDialog1.Color
            End If
        End If
    End Sub

    Private Sub selectedColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.Click, TextBox1.Click, TextBox2.Click
        On Error GoTo 888

        For i = 0 To 2
            tboxes(i).BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        Next

        Dim clickedBox As TextBox = sender
        ' Character 8 of the names TextBox0 to TextBox2 is their digit, so a click on TextBox2
        ' gives 2, matching its position in tboxes.
        selectedColorIndex = Val(Mid(clickedBox.Name, 8, 1))
        tboxes(selectedColorIndex).BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        Exit Sub
888:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    Private Sub saveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveButton.Click
        On Error GoTo 888
        color1 = TextBox0.BackColor.ToArgb
        color2 = TextBox1.BackColor.ToArgb
        color3 = TextBox2.BackColor.ToArgb

        systemInfo(4) = "Colors: " & color1 & "," & color2 & "," & color3
        ' Only field 0 of entry 1, before the ChrW(30) separator, survives. Everything after it is
        ' replaced by the single minimumCNF field.
        Dim MINInfo() = Split(systemInfo(1), ChrW(30))

        If minCNFCombo.SelectedIndex >= 0 Then minimumCNF = Val(minCNFCombo.SelectedItem)
        systemInfo(1) = MINInfo(0) & ChrW(30) & "minimumCNF:" & minimumCNF

        'write to the text file.
        Dim result = systemInfo(0)
        For i = 1 To UBound(systemInfo)
            result &= Chr(10) & systemInfo(i)
        Next

        Dim encryptedStr As String = encrypt(result)
        ' False means the file is replaced, not appended to, so every systemInfo entry must be in
        ' result.
        Dim writer As New StreamWriter(Application.StartupPath & "\MivirexSystem.txt", False)
        writer.Write(encryptedStr)
        writer.Close()

        MsgBox("Color changes saved for next login.")
        Me.Close()

        Exit Sub
888:
        MsgBox(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    Private Sub changeColorForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This runs for save, exit and the window's own close button alike. Colours picked and
        ' then left by exitButton still stay in color1 to color3 for the running session.
        color1 = TextBox0.BackColor.ToArgb
        color2 = TextBox1.BackColor.ToArgb
        color3 = TextBox2.BackColor.ToArgb
    End Sub

    Private Sub defaultButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles defaultButton.Click
        ' These defaults change only memory and the boxes. Nothing reaches the file unless
        ' saveButton is pressed afterwards.
        color1 = -8000
        color2 = -16256
        color3 = -67622
        tboxes(0).BackColor = Color.FromArgb(color1)
        tboxes(1).BackColor = Color.FromArgb(color2)
        tboxes(2).BackColor = Color.FromArgb(color3)
    End Sub

    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
