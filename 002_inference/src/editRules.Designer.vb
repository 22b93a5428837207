<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditRules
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
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ruleText = New System.Windows.Forms.TextBox()
        Me.fileName1Text = New System.Windows.Forms.TextBox()
        Me.findText = New System.Windows.Forms.TextBox()
        Me.findTextButton = New System.Windows.Forms.Button()
        Me.replaceButton = New System.Windows.Forms.Button()
        Me.replaceAllButton = New System.Windows.Forms.Button()
        Me.replaceText = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ruleText
        '
        Me.ruleText.BackColor = System.Drawing.Color.White
        Me.ruleText.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ruleText.Location = New System.Drawing.Point(5, 52)
        Me.ruleText.Multiline = True
        Me.ruleText.Name = "ruleText"
        Me.ruleText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ruleText.Size = New System.Drawing.Size(737, 445)
        Me.ruleText.TabIndex = 2
        '
        'fileName1Text
        '
        Me.fileName1Text.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.fileName1Text.Location = New System.Drawing.Point(5, 6)
        Me.fileName1Text.Multiline = True
        Me.fileName1Text.Name = "fileName1Text"
        Me.fileName1Text.ReadOnly = True
        Me.fileName1Text.Size = New System.Drawing.Size(490, 40)
        Me.fileName1Text.TabIndex = 1
        '
        'findText
        '
        Me.findText.Location = New System.Drawing.Point(579, 3)
        Me.findText.Name = "findText"
        Me.findText.Size = New System.Drawing.Size(101, 22)
        Me.findText.TabIndex = 4
        '
        'findTextButton
        '
        Me.findTextButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.findTextButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.findTextButton.Location = New System.Drawing.Point(500, 4)
        Me.findTextButton.Name = "findTextButton"
        Me.findTextButton.Size = New System.Drawing.Size(75, 22)
        Me.findTextButton.TabIndex = 2
        Me.findTextButton.Text = "Find:"
        Me.findTextButton.UseVisualStyleBackColor = True
        '
        'replaceButton
        '
        Me.replaceButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.replaceButton.Location = New System.Drawing.Point(500, 26)
        Me.replaceButton.Name = "replaceButton"
        Me.replaceButton.Size = New System.Drawing.Size(75, 22)
        Me.replaceButton.TabIndex = 3
        Me.replaceButton.Text = "Replace:"
        Me.replaceButton.UseVisualStyleBackColor = True
        '
        'replaceAllButton
        '
        Me.replaceAllButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.replaceAllButton.Location = New System.Drawing.Point(684, 3)
        Me.replaceAllButton.Name = "replaceAllButton"
        Me.replaceAllButton.Size = New System.Drawing.Size(59, 45)
        Me.replaceAllButton.TabIndex = 6
        Me.replaceAllButton.Text = "Replace" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "All"
        Me.replaceAllButton.UseVisualStyleBackColor = True
        '
        'replaceText
        '
        Me.replaceText.Location = New System.Drawing.Point(579, 27)
        Me.replaceText.Name = "replaceText"
        Me.replaceText.Size = New System.Drawing.Size(101, 22)
        Me.replaceText.TabIndex = 5
        '
        'EditRules
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Controls.Add(Me.replaceText)
        Me.Controls.Add(Me.replaceAllButton)
        Me.Controls.Add(Me.replaceButton)
        Me.Controls.Add(Me.findTextButton)
        Me.Controls.Add(Me.findText)
        Me.Controls.Add(Me.ruleText)
        Me.Controls.Add(Me.fileName1Text)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "EditRules"
        Me.Size = New System.Drawing.Size(747, 504)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ruleText As System.Windows.Forms.TextBox
    Friend WithEvents fileName1Text As System.Windows.Forms.TextBox
    Friend WithEvents findText As System.Windows.Forms.TextBox
    Friend WithEvents findTextButton As System.Windows.Forms.Button
    Friend WithEvents replaceButton As System.Windows.Forms.Button
    Friend WithEvents replaceAllButton As System.Windows.Forms.Button
    Friend WithEvents replaceText As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
