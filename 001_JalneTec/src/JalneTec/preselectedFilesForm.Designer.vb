Namespace JalneTec
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class preselectedFilesForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(preselectedFilesForm))
        Me.exitButton = New System.Windows.Forms.Button
        Me.enterButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.knowledgeList = New System.Windows.Forms.ListBox
        Me.subDirText = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'exitButton
        '
        Me.exitButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exitButton.Image = CType(resources.GetObject("exitButton.Image"), System.Drawing.Image)
        Me.exitButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.exitButton.Location = New System.Drawing.Point(14, 489)
        Me.exitButton.Margin = New System.Windows.Forms.Padding(7)
        Me.exitButton.Name = "exitButton"
        Me.exitButton.Size = New System.Drawing.Size(124, 50)
        Me.exitButton.TabIndex = 2
        Me.exitButton.Text = "Exit"
        Me.exitButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.exitButton.UseVisualStyleBackColor = True
        '
        'enterButton
        '
        Me.enterButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.enterButton.Image = CType(resources.GetObject("enterButton.Image"), System.Drawing.Image)
        Me.enterButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.enterButton.Location = New System.Drawing.Point(372, 487)
        Me.enterButton.Margin = New System.Windows.Forms.Padding(7)
        Me.enterButton.Name = "enterButton"
        Me.enterButton.Size = New System.Drawing.Size(140, 52)
        Me.enterButton.TabIndex = 3
        Me.enterButton.Text = "Select and Exit"
        Me.enterButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.enterButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(17, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(276, 15)
        Me.Label1.TabIndex = 128
        Me.Label1.Text = "Select One from below and click ""Select and Exit'"
        '
        'knowledgeList
        '
        Me.knowledgeList.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.knowledgeList.FormattingEnabled = True
        Me.knowledgeList.HorizontalScrollbar = True
        Me.knowledgeList.ItemHeight = 16
        Me.knowledgeList.Location = New System.Drawing.Point(15, 92)
        Me.knowledgeList.Name = "knowledgeList"
        Me.knowledgeList.Size = New System.Drawing.Size(497, 388)
        Me.knowledgeList.TabIndex = 1
        '
        'subDirText
        '
        Me.subDirText.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.subDirText.Location = New System.Drawing.Point(12, 39)
        Me.subDirText.Multiline = True
        Me.subDirText.Name = "subDirText"
        Me.subDirText.ReadOnly = True
        Me.subDirText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.subDirText.Size = New System.Drawing.Size(500, 47)
        Me.subDirText.TabIndex = 0
        '
        'preselectedFilesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 545)
        Me.Controls.Add(Me.subDirText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.knowledgeList)
        Me.Controls.Add(Me.exitButton)
        Me.Controls.Add(Me.enterButton)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "preselectedFilesForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preset Knowledge Files"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents exitButton As System.Windows.Forms.Button
    Friend WithEvents enterButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents knowledgeList As System.Windows.Forms.ListBox
    Friend WithEvents subDirText As System.Windows.Forms.TextBox
End Class
End Namespace
