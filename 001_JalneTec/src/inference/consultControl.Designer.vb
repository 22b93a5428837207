Imports System.Windows.Forms
Namespace Global.inference
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(True)> _
Partial Class consultControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(consultControl))
        Me.explainPanel = New System.Windows.Forms.Panel()
        Me.expandButton = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numRulesCombo = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.forwardCB = New System.Windows.Forms.CheckBox()
        Me.conclusionPanel = New System.Windows.Forms.Panel()
        Me.conclusionText = New System.Windows.Forms.TextBox()
        Me.answerButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.objectiveCombo = New System.Windows.Forms.ComboBox()
        Me.startButton = New System.Windows.Forms.Button()
        Me.helpButton = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.questionPanel = New System.Windows.Forms.Panel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.factPanel = New System.Windows.Forms.Panel()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.NotAnsweredPanel = New System.Windows.Forms.Panel()
        Me.HeadingText = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CompleteCombo = New System.Windows.Forms.ComboBox()
        Me.expandCButton = New System.Windows.Forms.Button()
        Me.readmeButton = New System.Windows.Forms.Button()
        Me.fileNameTextCombo = New System.Windows.Forms.ComboBox()
        Me.conclusionPanel.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'explainPanel
        '
        Me.explainPanel.AutoScroll = True
        Me.explainPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.explainPanel.Location = New System.Drawing.Point(492, 270)
        Me.explainPanel.Name = "explainPanel"
        Me.explainPanel.Size = New System.Drawing.Size(249, 228)
        Me.explainPanel.TabIndex = 16
        '
        'expandButton
        '
        Me.expandButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.expandButton.Location = New System.Drawing.Point(721, 242)
        Me.expandButton.Name = "expandButton"
        Me.expandButton.Size = New System.Drawing.Size(18, 23)
        Me.expandButton.TabIndex = 15
        Me.expandButton.Text = "+"
        Me.expandButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(191, 477)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Step Size:"
        '
        'numRulesCombo
        '
        Me.numRulesCombo.FormattingEnabled = True
        Me.numRulesCombo.Location = New System.Drawing.Point(256, 472)
        Me.numRulesCombo.Name = "numRulesCombo"
        Me.numRulesCombo.Size = New System.Drawing.Size(49, 23)
        Me.numRulesCombo.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(492, 243)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 15)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Explanation:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(497, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 15)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Conclusion:"
        '
        'forwardCB
        '
        Me.forwardCB.AutoSize = True
        Me.forwardCB.Location = New System.Drawing.Point(112, 477)
        Me.forwardCB.Name = "forwardCB"
        Me.forwardCB.Size = New System.Drawing.Size(71, 19)
        Me.forwardCB.TabIndex = 5
        Me.forwardCB.Text = "Forward"
        Me.forwardCB.UseVisualStyleBackColor = True
        '
        'conclusionPanel
        '
        Me.conclusionPanel.AutoScroll = True
        Me.conclusionPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.conclusionPanel.Controls.Add(Me.conclusionText)
        Me.conclusionPanel.Location = New System.Drawing.Point(492, 46)
        Me.conclusionPanel.Name = "conclusionPanel"
        Me.conclusionPanel.Size = New System.Drawing.Size(249, 195)
        Me.conclusionPanel.TabIndex = 10
        '
        'conclusionText
        '
        Me.conclusionText.Location = New System.Drawing.Point(6, 31)
        Me.conclusionText.Multiline = True
        Me.conclusionText.Name = "conclusionText"
        Me.conclusionText.ReadOnly = True
        Me.conclusionText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.conclusionText.Size = New System.Drawing.Size(226, 160)
        Me.conclusionText.TabIndex = 0
        Me.conclusionText.Visible = False
        Me.conclusionText.WordWrap = False
        '
        'answerButton
        '
        Me.answerButton.Enabled = False
        Me.answerButton.Image = CType(resources.GetObject("answerButton.Image"), System.Drawing.Image)
        Me.answerButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.answerButton.Location = New System.Drawing.Point(410, 467)
        Me.answerButton.Name = "answerButton"
        Me.answerButton.Size = New System.Drawing.Size(76, 30)
        Me.answerButton.TabIndex = 9
        Me.answerButton.Text = "Answer"
        Me.answerButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.answerButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(270, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Goals:"
        '
        'objectiveCombo
        '
        Me.objectiveCombo.FormattingEnabled = True
        Me.objectiveCombo.Location = New System.Drawing.Point(317, 14)
        Me.objectiveCombo.Name = "objectiveCombo"
        Me.objectiveCombo.Size = New System.Drawing.Size(169, 23)
        Me.objectiveCombo.TabIndex = 3
        '
        'startButton
        '
        Me.startButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.startButton.Image = CType(resources.GetObject("startButton.Image"), System.Drawing.Image)
        Me.startButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.startButton.Location = New System.Drawing.Point(3, 471)
        Me.startButton.Name = "startButton"
        Me.startButton.Size = New System.Drawing.Size(103, 27)
        Me.startButton.TabIndex = 4
        Me.startButton.Text = "Start/Restart"
        Me.startButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.startButton.UseVisualStyleBackColor = True
        '
        'helpButton
        '
        Me.helpButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.helpButton.Location = New System.Drawing.Point(721, 12)
        Me.helpButton.Name = "helpButton"
        Me.helpButton.Size = New System.Drawing.Size(18, 23)
        Me.helpButton.TabIndex = 12
        Me.helpButton.Text = "?"
        Me.helpButton.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(2, 47)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(488, 418)
        Me.TabControl1.TabIndex = 35
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.questionPanel)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(480, 390)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "New Questions"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'questionPanel
        '
        Me.questionPanel.AutoScroll = True
        Me.questionPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.questionPanel.Location = New System.Drawing.Point(6, 6)
        Me.questionPanel.Name = "questionPanel"
        Me.questionPanel.Size = New System.Drawing.Size(467, 378)
        Me.questionPanel.TabIndex = 19
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.factPanel)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(480, 390)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Previous Answers && Facts"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'factPanel
        '
        Me.factPanel.AutoScroll = True
        Me.factPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.factPanel.Location = New System.Drawing.Point(3, 6)
        Me.factPanel.Name = "factPanel"
        Me.factPanel.Size = New System.Drawing.Size(470, 381)
        Me.factPanel.TabIndex = 21
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.NotAnsweredPanel)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(480, 390)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Not-Answered Questions"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'NotAnsweredPanel
        '
        Me.NotAnsweredPanel.AutoScroll = True
        Me.NotAnsweredPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NotAnsweredPanel.Location = New System.Drawing.Point(4, 6)
        Me.NotAnsweredPanel.Name = "NotAnsweredPanel"
        Me.NotAnsweredPanel.Size = New System.Drawing.Size(470, 381)
        Me.NotAnsweredPanel.TabIndex = 22
        '
        'HeadingText
        '
        Me.HeadingText.ForeColor = System.Drawing.Color.Navy
        Me.HeadingText.Location = New System.Drawing.Point(4, 14)
        Me.HeadingText.Name = "HeadingText"
        Me.HeadingText.Size = New System.Drawing.Size(185, 22)
        Me.HeadingText.TabIndex = 0
        '
        'CompleteCombo
        '
        Me.CompleteCombo.FormattingEnabled = True
        Me.CompleteCombo.Items.AddRange(New Object() {"Quick", "Complete"})
        Me.CompleteCombo.Location = New System.Drawing.Point(317, 472)
        Me.CompleteCombo.Name = "CompleteCombo"
        Me.CompleteCombo.Size = New System.Drawing.Size(73, 23)
        Me.CompleteCombo.TabIndex = 8
        '
        'expandCButton
        '
        Me.expandCButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.expandCButton.Location = New System.Drawing.Point(699, 12)
        Me.expandCButton.Name = "expandCButton"
        Me.expandCButton.Size = New System.Drawing.Size(18, 23)
        Me.expandCButton.TabIndex = 11
        Me.expandCButton.Text = "+"
        Me.expandCButton.UseVisualStyleBackColor = True
        '
        'readmeButton
        '
        Me.readmeButton.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.readmeButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.readmeButton.Location = New System.Drawing.Point(195, 12)
        Me.readmeButton.Name = "readmeButton"
        Me.readmeButton.Size = New System.Drawing.Size(58, 22)
        Me.readmeButton.TabIndex = 1
        Me.readmeButton.Text = "ReadMe"
        Me.readmeButton.UseVisualStyleBackColor = True
        Me.readmeButton.Visible = False
        '
        'fileNameTextCombo
        '
        Me.fileNameTextCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fileNameTextCombo.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fileNameTextCombo.ForeColor = System.Drawing.Color.Black
        Me.fileNameTextCombo.FormattingEnabled = True
        Me.fileNameTextCombo.Location = New System.Drawing.Point(573, 243)
        Me.fileNameTextCombo.Name = "fileNameTextCombo"
        Me.fileNameTextCombo.Size = New System.Drawing.Size(144, 23)
        Me.fileNameTextCombo.TabIndex = 14
        '
        'consultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.fileNameTextCombo)
        Me.Controls.Add(Me.readmeButton)
        Me.Controls.Add(Me.expandCButton)
        Me.Controls.Add(Me.CompleteCombo)
        Me.Controls.Add(Me.HeadingText)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.helpButton)
        Me.Controls.Add(Me.explainPanel)
        Me.Controls.Add(Me.expandButton)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.numRulesCombo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.forwardCB)
        Me.Controls.Add(Me.conclusionPanel)
        Me.Controls.Add(Me.answerButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.objectiveCombo)
        Me.Controls.Add(Me.startButton)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "consultControl"
        Me.Size = New System.Drawing.Size(745, 504)
        Me.conclusionPanel.ResumeLayout(False)
        Me.conclusionPanel.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents explainPanel As System.Windows.Forms.Panel
    Friend WithEvents expandButton As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numRulesCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents forwardCB As System.Windows.Forms.CheckBox
    Friend WithEvents conclusionPanel As System.Windows.Forms.Panel
    Friend WithEvents conclusionText As System.Windows.Forms.TextBox
    Friend WithEvents answerButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents objectiveCombo As System.Windows.Forms.ComboBox
    Friend WithEvents startButton As System.Windows.Forms.Button
    Friend WithEvents helpButton As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents questionPanel As System.Windows.Forms.Panel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents factPanel As System.Windows.Forms.Panel
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents NotAnsweredPanel As System.Windows.Forms.Panel
    Friend WithEvents HeadingText As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CompleteCombo As System.Windows.Forms.ComboBox
    Friend WithEvents expandCButton As System.Windows.Forms.Button
    Friend WithEvents readmeButton As System.Windows.Forms.Button
    Friend WithEvents fileNameTextCombo As System.Windows.Forms.ComboBox

End Class
End Namespace
