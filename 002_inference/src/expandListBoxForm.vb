''' <summary>
''' Dialog that lets the user view and change the selected values of one attribute in a larger list.
''' The constructor receives the caller's ListBox and the attribute name. Load copies the caller's
''' items and selections into ListBox1, scaled by currentZoomsize, and addButton appends typed
''' values. exitButton rebuilds the caller's list from "--" plus the attribute's valueSet and
''' reapplies selections by position, so manually added values survive only while selected.
''' </summary>
Public Class expandListBoxForm
    ''' <summary>
    ''' The caller's ListBox; exitButton clears and refills this same object, so the changes appear
    ''' in the caller's control.
    ''' </summary>
    Dim temListBox As ListBox
    Dim attributeName As String
    Dim attributex As Classes.attribute
    Public Sub New(ByRef _temListBox As ListBox, ByVal _attributeName As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        temListBox = _temListBox
        attributeName = _attributeName
        ' The attribute must be present in attributeTable under its upper-case name; for locked
        ' attributes, the controls for adding values are hidden.
        attributex = attributeTable.Item(UCase(attributeName))
        If attributex.locked Then
            addButton.Visible = False
            removeButton.Visible = False
            newTextBox.Visible = False
        End If

        ' Add any initialization after the InitializeComponent() call.
        ToolTip1.ShowAlways = True
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.SetToolTip(addButton, "This feature is for extraordinary use only, to add answers that are not on the list.")
        ToolTip1.SetToolTip(removeButton, "To remove answers that were previously added manually, Unselect, then click Update and Exit.")

    End Sub
    Private Sub expandListBoxForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler

        Me.MaximizeBox = False              'disable maximize
        Me.MinimizeBox = False              'disable minimize

        ' Design-time sizes and positions are multiplied by currentZoomsize; at zoom 1.5, ListBox1
        ' becomes 741 by 681 pixels.
        Me.Width = Me.Width * currentZoomsize
        Me.Height = Me.Height * currentZoomsize
        ListBox1.Width = 494 * currentZoomsize
        ListBox1.Height = 454 * currentZoomsize
        ListBox1.Top = 9 * currentZoomsize
        ListBox1.Left = 12 * currentZoomsize
        exitButton.Width = 122 * currentZoomsize
        exitButton.Height = 38 * currentZoomsize
        exitButton.Top = 471 * currentZoomsize
        exitButton.Left = 387 * currentZoomsize
        newTextBox.Width = 260 * currentZoomsize
        newTextBox.Height = 22 * currentZoomsize
        newTextBox.Top = 480 * currentZoomsize
        newTextBox.Left = 12 * currentZoomsize
        addButton.Width = 22 * currentZoomsize
        addButton.Height = 22 * currentZoomsize
        addButton.Top = 480 * currentZoomsize
        addButton.Left = 280 * currentZoomsize
        removeButton.Width = 22 * currentZoomsize
        removeButton.Height = 22 * currentZoomsize
        removeButton.Top = 480 * currentZoomsize
        removeButton.Left = 308 * currentZoomsize


        ListBox1.Items.Clear()
        ' Items are copied first so that the selection indices below refer to the same positions
        ' in ListBox1.
        For i = 0 To temListBox.Items.Count - 1
            ListBox1.Items.Add(temListBox.Items(i))
        Next
        For i = 0 To temListBox.SelectedIndices.Count - 1
            ListBox1.SetSelected(temListBox.SelectedIndices(i), True)
        Next
        Exit Sub
' Any error raised above is reported as form name, method name and error description, and the
' method then ends.
ErrHandler:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    Private Sub addButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addButton.Click
        On Error GoTo ErrHandler
        newTextBox.Text = Trim(newTextBox.Text)
        ' Input is trimmed before this check, and FindStringExact ignores case, so "Red" is
        ' refused when "red" is already listed.
        If Len(newTextBox.Text) = 0 Then
            MsgBox("No text entered")
            Exit Sub
        Else
            If ListBox1.FindStringExact(newTextBox.Text) >= 0 Then
                MsgBox("Already in ")
                Exit Sub
            End If
            ListBox1.Items.Add(newTextBox.Text)
            ' The new value is selected at once, because exitButton carries back only selected
            ' entries that lie beyond the attribute's value set.
            ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
            newTextBox.Text = ""
        End If


        Exit Sub
ErrHandler:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

    ''' <summary>
    ''' Removes nothing; it only explains that unselecting an added value and exiting drops it,
    ''' because exitButton keeps unselected additions out.
    ''' </summary>
    Private Sub removeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeButton.Click

        MsgBox("You can only remove items that you have added." & vbCrLf & _
        "You can just unselect the item you entered previously and then click 'Update and Exit'.  ")

    End Sub

    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        On Error GoTo ErrHandler
        temListBox.Items.Clear()
        temListBox.Items.Add("--")
        ' Index 0 is always "--", so valueSet item k lands at index k+1.
        For i = 0 To attributex.valueSet.Items.Count - 1
            temListBox.Items.Add(attributex.valueSet.Items.Item(i))
        Next
        ' Selections are mapped by position, which relies on ListBox1 starting with the same "--"
        ' and valueSet order. With three values, the rebuilt list holds indices 0 to 3; a selected
        ' index 5 exceeds 3, so that entry is appended as index 4 and selected, while unselected
        ' extra entries are dropped.
        For i = 0 To ListBox1.SelectedIndices.Count - 1
            If ListBox1.SelectedIndices(i) > temListBox.Items.Count - 1 Then
                temListBox.Items.Add(ListBox1.Items(ListBox1.SelectedIndices(i)))
                temListBox.SetSelected(temListBox.Items.Count - 1, True)
            Else
                temListBox.SetSelected(ListBox1.SelectedIndices(i), True)
            End If
        Next
        Me.Close()
        Exit Sub
ErrHandler:
        MsgBox(Me.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub

End Class
