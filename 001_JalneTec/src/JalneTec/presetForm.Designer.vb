Namespace JalneTec
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class presetForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(presetForm))
        Me.knowledgeList = New System.Windows.Forms.ListBox
        Me.removeExtButton = New System.Windows.Forms.Button
        Me.addExtButton = New System.Windows.Forms.Button
        Me.exitButton = New System.Windows.Forms.Button
        Me.enterButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.endUserCombo = New System.Windows.Forms.ComboBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'knowledgeList
        '
        Me.knowledgeList.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.knowledgeList.FormattingEnabled = True
        Me.knowledgeList.HorizontalScrollbar = True
        Me.knowledgeList.ItemHeight = 16
        Me.knowledgeList.Location = New System.Drawing.Point(9, 47)
        Me.knowledgeList.Name = "knowledgeList"
        Me.knowledgeList.Size = New System.Drawing.Size(465, 372)
        Me.knowledgeList.TabIndex = 1
        '
        'removeExtButton
        '
        Me.removeExtButton.Image = CType(resources.GetObject("removeExtButton.Image"), System.Drawing.Image)
        Me.removeExtButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.removeExtButton.Location = New System.Drawing.Point(9, 439)
        Me.removeExtButton.Name = "removeExtButton"
        Me.removeExtButton.Size = New System.Drawing.Size(113, 43)
        Me.removeExtButton.TabIndex = 2
        Me.removeExtButton.Text = "Remove"
        Me.removeExtButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.removeExtButton.UseVisualStyleBackColor = True
        '
        'addExtButton
        '
        Me.addExtButton.Image = CType(resources.GetObject("addExtButton.Image"), System.Drawing.Image)
        Me.addExtButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.addExtButton.Location = New System.Drawing.Point(343, 439)
        Me.addExtButton.Name = "addExtButton"
        Me.addExtButton.Size = New System.Drawing.Size(129, 43)
        Me.addExtButton.TabIndex = 3
        Me.addExtButton.Text = "Add"
        Me.addExtButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.addExtButton.UseVisualStyleBackColor = True
        '
        'exitButton
        '
        Me.exitButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exitButton.Image = CType(resources.GetObject("exitButton.Image"), System.Drawing.Image)
        Me.exitButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.exitButton.Location = New System.Drawing.Point(9, 491)
        Me.exitButton.Margin = New System.Windows.Forms.Padding(6)
        Me.exitButton.Name = "exitButton"
        Me.exitButton.Size = New System.Drawing.Size(113, 43)
        Me.exitButton.TabIndex = 4
        Me.exitButton.Text = "Exit"
        Me.exitButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.exitButton.UseVisualStyleBackColor = True
        '
        'enterButton
        '
        Me.enterButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.enterButton.Image = CType(resources.GetObject("enterButton.Image"), System.Drawing.Image)
        Me.enterButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.enterButton.Location = New System.Drawing.Point(342, 489)
        Me.enterButton.Margin = New System.Windows.Forms.Padding(6)
        Me.enterButton.Name = "enterButton"
        Me.enterButton.Size = New System.Drawing.Size(129, 45)
        Me.enterButton.TabIndex = 5
        Me.enterButton.Text = "Save and Exit"
        Me.enterButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.enterButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(197, 30)
        Me.Label1.TabIndex = 126
        Me.Label1.Text = "Use Add or Remove to Select " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Knowledge sources for End User ->"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'endUserCombo
        '
        Me.endUserCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.endUserCombo.FormattingEnabled = True
        Me.endUserCombo.Location = New System.Drawing.Point(233, 11)
        Me.endUserCombo.Name = "endUserCombo"
        Me.endUserCombo.Size = New System.Drawing.Size(241, 23)
        Me.endUserCombo.TabIndex = 0
        '
        'presetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 539)
        Me.Controls.Add(Me.endUserCombo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.knowledgeList)
        Me.Controls.Add(Me.removeExtButton)
        Me.Controls.Add(Me.addExtButton)
        Me.Controls.Add(Me.exitButton)
        Me.Controls.Add(Me.enterButton)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "presetForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PreSelect Knowledge Sources"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents knowledgeList As System.Windows.Forms.ListBox
    Friend WithEvents removeExtButton As System.Windows.Forms.Button
    Friend WithEvents addExtButton As System.Windows.Forms.Button
    Friend WithEvents exitButton As System.Windows.Forms.Button
    Friend WithEvents enterButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents endUserCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
