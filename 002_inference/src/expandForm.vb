' Shows either a file's contents or a summary of conclusions, scaled by currentZoomsize. The
' file-name constructor sets mode 1, and Load asks getDisplayObject for a control to host in
' Panel1. If no control comes back, Load opens the file with its default application and closes
' the form. The Panel constructor sets mode 3 and fills a read-only text box from that panel's
' controls and DisplayModule.getCurrentFacts. In that mode Load only reveals detailButton, which
' toggles between the plain and detailed facts.
Imports System.Windows.Forms
Public Class expandForm


    Dim fileName As String
    Dim fileType As Integer

    Dim browser As System.Windows.Forms.WebBrowser
    Dim rtfBox As System.Windows.Forms.RichTextBox
    Dim picBox As System.Windows.Forms.PictureBox
    Dim textboxx As TextBox
    Dim textreader As System.IO.TextReader
    Dim rtfString As String
    Dim mode As Integer '1-display file expand, 2-Display conclusion, 3-Display conclusion with detail

    Sub setFileName(ByVal _fileName As String)
        fileName = _fileName
    End Sub
    Private Sub expandForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo Err_handler
        MaximizeBox = False
        MinimizeBox = False
        Width = CInt(Width * currentZoomsize)
        Height = CInt(Height * currentZoomsize)
        ' Designer base sizes are multiplied by the zoom, e.g. 1.5 gives 1128 by 730, since 730.5
        ' rounds to even when stored as Integer.
        Panel1.Width = 752 * currentZoomsize
        Panel1.Height = 487 * currentZoomsize
        viewButton.Top = 499 * currentZoomsize
        viewButton.Left = 487 * currentZoomsize
        exitButton.Top = 499 * currentZoomsize
        exitButton.Left = 665 * currentZoomsize
        detailButton.Top = 499 * currentZoomsize
        detailButton.Left = 4 * currentZoomsize
        ' The conclusion text was already built in the constructor, so file display is skipped.
        If mode = 3 Then
            detailButton.Visible = True
            Exit Sub
        End If
        Dim d As Object
        d = getDisplayObject(fileName, Panel1.Height, Panel1.Width)
        If Not (d Is Nothing) Then
            Panel1.Controls.Add(d)
        Else
            ' With no display control, the file is passed to the shell instead.
            System.Diagnostics.Process.Start(fileName)
            Me.Close()
        End If
        Exit Sub
Err_handler:
        MsgBox(Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)
    End Sub
    Public Sub New(ByVal _fileName As String)
        MyBase.New()
        mode = 0
        mode = 1
        fileName = _fileName
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub
    Dim fPanel As Panel
    Dim conclusionTextBox As System.Windows.Forms.TextBox
    Public Sub New(ByRef f As Panel)
        MyBase.New()
        mode = 0
        conclusionTextBox = New System.Windows.Forms.TextBox
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mode = 3
        ' Sized here as well because the text box takes Panel1's size before Load runs.
        Panel1.Width = 752 * currentZoomsize
        Panel1.Height = 487 * currentZoomsize
        conclusionTextBox.Multiline = True
        conclusionTextBox.ReadOnly = True
        conclusionTextBox.Width = Panel1.Width
        conclusionTextBox.Height = Panel1.Height
        conclusionTextBox.BackColor = Color.Ivory
        conclusionTextBox.ScrollBars = ScrollBars.Both

        ' fPanel must be set before displayConclusion reads it.
        fPanel = f
        displayConclusion(False)
        conclusionTextBox.Top = 0
        conclusionTextBox.Left = 0
        Panel1.Controls.Add(conclusionTextBox)
        ' This mode has no file name, so there is nothing to open.
        viewButton.Enabled = False
    End Sub

    Private Sub viewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles viewButton.Click
        On Error GoTo Err_handler
        System.Diagnostics.Process.Start(fileName)
        Me.Close()
        Exit Sub
Err_handler:
        MsgBox(Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name & "::" & Err.Description)

    End Sub

    Private Sub displayConclusion(ByVal detail As Boolean)
        Dim txt As String = ""
        ' Text of controls whose names contain textButton or _refButton collects as "   text;"
        ' with <nl> turned into spaces. Any other control is put in front of that text and ends
        ' the line. For example, "A<nl>B" followed by "C" yields "C;      A   B;".
        For i = 1 To fPanel.Controls.Count - 1 ' The first control As the select demo button control_click
            If InStr(fPanel.Controls(i).Name, "textButton", CompareMethod.Text) > 0 Then
                txt &= "   " & Replace(fPanel.Controls(i).Text, "<nl>", "   ", 1, -1, CompareMethod.Text) & ";"
            ElseIf InStr(fPanel.Controls(i).Name, "_refButton", CompareMethod.Text) > 0 Then
                txt &= "   " & Replace(fPanel.Controls(i).Text, "<nl>", "   ", 1, -1, CompareMethod.Text) & ";"
            Else
                txt = fPanel.Controls(i).Text & ";   " & txt
                conclusionTextBox.Text &= txt & vbCrLf
                txt = ""
            End If
        Next
        ' The gathered lines are wrapped with a heading and the current facts, in detail or not.
        conclusionTextBox.Text = "Conclusion:" & vbCrLf & conclusionTextBox.Text & vbCrLf & DisplayModule.getCurrentFacts(detail) & vbCrLf
        conclusionTextBox.SelectionStart = 0
        Panel1.Focus()
        ' Scrolls back to the top after the text is rebuilt.
        Panel1.VerticalScroll.Value = 0
    End Sub

    Private Sub detailButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles detailButton.Click
        ' displayConclusion appends to the existing text, so it is cleared first.
        conclusionTextBox.Text = ""
        ' The button caption holds the toggle state.
        If detailButton.Text = "More detail" Then
            displayConclusion(True)
            detailButton.Text = "Revert"
        Else
            displayConclusion(False)
            detailButton.Text = "More detail"
        End If
    End Sub

    Private Sub exitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        Me.Close()
    End Sub
End Class
