Namespace JalneTec
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class changeFileTypeForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(changeFileTypeForm))
        Me.exitButton = New System.Windows.Forms.Button()
        Me.enterButton = New System.Windows.Forms.Button()
        Me.sortButton = New System.Windows.Forms.Button()
        Me.editExtCombo = New System.Windows.Forms.ComboBox()
        Me.addExtCombo = New System.Windows.Forms.ComboBox()
        Me.enterEditedButton = New System.Windows.Forms.Button()
        Me.editedExt = New System.Windows.Forms.TextBox()
        Me.editButton = New System.Windows.Forms.Button()
        Me.newExt = New System.Windows.Forms.TextBox()
        Me.extensionList = New System.Windows.Forms.ListBox()
        Me.removeExtButton = New System.Windows.Forms.Button()
        Me.addExtButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'exitButton
        '
        Me.exitButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exitButton.Image = CType(resources.GetObject("exitButton.Image"), System.Drawing.Image)
        Me.exitButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.exitButton.Location = New System.Drawing.Point(22, 485)
        Me.exitButton.Margin = New System.Windows.Forms.Padding(5)
        Me.exitButton.Name = "exitButton"
        Me.exitButton.Size = New System.Drawing.Size(82, 37)
        Me.exitButton.TabIndex = 10
        Me.exitButton.Text = "Exit"
        Me.exitButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.exitButton.UseVisualStyleBackColor = True
        '
        'enterButton
        '
        Me.enterButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.enterButton.Image = CType(resources.GetObject("enterButton.Image"), System.Drawing.Image)
        Me.enterButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.enterButton.Location = New System.Drawing.Point(248, 483)
        Me.enterButton.Margin = New System.Windows.Forms.Padding(5)
        Me.enterButton.Name = "enterButton"
        Me.enterButton.Size = New System.Drawing.Size(138, 39)
        Me.enterButton.TabIndex = 11
        Me.enterButton.Text = "Save and Exit"
        Me.enterButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.enterButton.UseVisualStyleBackColor = True
        '
        'sortButton
        '
        Me.sortButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sortButton.Image = CType(resources.GetObject("sortButton.Image"), System.Drawing.Image)
        Me.sortButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.sortButton.Location = New System.Drawing.Point(109, 422)
        Me.sortButton.Name = "sortButton"
        Me.sortButton.Size = New System.Drawing.Size(84, 37)
        Me.sortButton.TabIndex = 9
        Me.sortButton.Text = "Sort"
        Me.sortButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.sortButton.UseVisualStyleBackColor = True
        '
        'editExtCombo
        '
        Me.editExtCombo.FormattingEnabled = True
        Me.editExtCombo.Items.AddRange(New Object() {"--", "Text", "Image", "Web"})
        Me.editExtCombo.Location = New System.Drawing.Point(198, 345)
        Me.editExtCombo.Name = "editExtCombo"
        Me.editExtCombo.Size = New System.Drawing.Size(110, 23)
        Me.editExtCombo.TabIndex = 3
        '
        'addExtCombo
        '
        Me.addExtCombo.FormattingEnabled = True
        Me.addExtCombo.Items.AddRange(New Object() {"--", "Text", "Image", "Web"})
        Me.addExtCombo.Location = New System.Drawing.Point(198, 383)
        Me.addExtCombo.Name = "addExtCombo"
        Me.addExtCombo.Size = New System.Drawing.Size(110, 23)
        Me.addExtCombo.TabIndex = 7
        '
        'enterEditedButton
        '
        Me.enterEditedButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.enterEditedButton.Image = CType(resources.GetObject("enterEditedButton.Image"), System.Drawing.Image)
        Me.enterEditedButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.enterEditedButton.Location = New System.Drawing.Point(314, 343)
        Me.enterEditedButton.Name = "enterEditedButton"
        Me.enterEditedButton.Size = New System.Drawing.Size(72, 25)
        Me.enterEditedButton.TabIndex = 4
        Me.enterEditedButton.Text = "Enter"
        Me.enterEditedButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.enterEditedButton.UseVisualStyleBackColor = True
        '
        'editedExt
        '
        Me.editedExt.Location = New System.Drawing.Point(109, 346)
        Me.editedExt.Name = "editedExt"
        Me.editedExt.Size = New System.Drawing.Size(83, 22)
        Me.editedExt.TabIndex = 2
        '
        'editButton
        '
        Me.editButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.editButton.Image = CType(resources.GetObject("editButton.Image"), System.Drawing.Image)
        Me.editButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.editButton.Location = New System.Drawing.Point(22, 339)
        Me.editButton.Name = "editButton"
        Me.editButton.Size = New System.Drawing.Size(82, 37)
        Me.editButton.TabIndex = 1
        Me.editButton.Text = "Edit"
        Me.editButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.editButton.UseVisualStyleBackColor = True
        '
        'newExt
        '
        Me.newExt.Location = New System.Drawing.Point(109, 384)
        Me.newExt.Name = "newExt"
        Me.newExt.Size = New System.Drawing.Size(83, 22)
        Me.newExt.TabIndex = 6
        '
        'extensionList
        '
        Me.extensionList.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.extensionList.FormattingEnabled = True
        Me.extensionList.ItemHeight = 16
        Me.extensionList.Location = New System.Drawing.Point(22, 30)
        Me.extensionList.Name = "extensionList"
        Me.extensionList.Size = New System.Drawing.Size(364, 292)
        Me.extensionList.TabIndex = 0
        '
        'removeExtButton
        '
        Me.removeExtButton.Image = CType(resources.GetObject("removeExtButton.Image"), System.Drawing.Image)
        Me.removeExtButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.removeExtButton.Location = New System.Drawing.Point(22, 422)
        Me.removeExtButton.Name = "removeExtButton"
        Me.removeExtButton.Size = New System.Drawing.Size(82, 37)
        Me.removeExtButton.TabIndex = 8
        Me.removeExtButton.Text = "Remove"
        Me.removeExtButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.removeExtButton.UseVisualStyleBackColor = True
        '
        'addExtButton
        '
        Me.addExtButton.Image = CType(resources.GetObject("addExtButton.Image"), System.Drawing.Image)
        Me.addExtButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.addExtButton.Location = New System.Drawing.Point(22, 380)
        Me.addExtButton.Name = "addExtButton"
        Me.addExtButton.Size = New System.Drawing.Size(82, 37)
        Me.addExtButton.TabIndex = 5
        Me.addExtButton.Text = "Add"
        Me.addExtButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.addExtButton.UseVisualStyleBackColor = True
        '
        'changeFileTypeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 542)
        Me.Controls.Add(Me.sortButton)
        Me.Controls.Add(Me.editExtCombo)
        Me.Controls.Add(Me.addExtCombo)
        Me.Controls.Add(Me.enterEditedButton)
        Me.Controls.Add(Me.editedExt)
        Me.Controls.Add(Me.editButton)
        Me.Controls.Add(Me.newExt)
        Me.Controls.Add(Me.extensionList)
        Me.Controls.Add(Me.removeExtButton)
        Me.Controls.Add(Me.addExtButton)
        Me.Controls.Add(Me.exitButton)
        Me.Controls.Add(Me.enterButton)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "changeFileTypeForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Change FileType Extension"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents exitButton As System.Windows.Forms.Button
    Friend WithEvents enterButton As System.Windows.Forms.Button
    Friend WithEvents sortButton As System.Windows.Forms.Button
    Friend WithEvents editExtCombo As System.Windows.Forms.ComboBox
    Friend WithEvents addExtCombo As System.Windows.Forms.ComboBox
    Friend WithEvents enterEditedButton As System.Windows.Forms.Button
    Friend WithEvents editedExt As System.Windows.Forms.TextBox
    Friend WithEvents editButton As System.Windows.Forms.Button
    Friend WithEvents newExt As System.Windows.Forms.TextBox
    Friend WithEvents extensionList As System.Windows.Forms.ListBox
    Friend WithEvents removeExtButton As System.Windows.Forms.Button
    Friend WithEvents addExtButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
