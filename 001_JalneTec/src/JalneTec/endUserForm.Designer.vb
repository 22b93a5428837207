Namespace JalneTec
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class endUserForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(endUserForm))
        Me.enterEditedButton = New System.Windows.Forms.Button()
        Me.oldLoginID = New System.Windows.Forms.TextBox()
        Me.editButton = New System.Windows.Forms.Button()
        Me.endUserList = New System.Windows.Forms.ListBox()
        Me.removeExtButton = New System.Windows.Forms.Button()
        Me.addUserButton = New System.Windows.Forms.Button()
        Me.exitButton = New System.Windows.Forms.Button()
        Me.enterButton = New System.Windows.Forms.Button()
        Me.oldPassword = New System.Windows.Forms.TextBox()
        Me.newPasswordHint = New System.Windows.Forms.TextBox()
        Me.oldpreselect = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.oldPasswordHint = New System.Windows.Forms.TextBox()
        Me.newPassword = New System.Windows.Forms.TextBox()
        Me.newLoginID = New System.Windows.Forms.TextBox()
        Me.newPreselect = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'enterEditedButton
        '
        Me.enterEditedButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.enterEditedButton.Image = CType(resources.GetObject("enterEditedButton.Image"), System.Drawing.Image)
        Me.enterEditedButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.enterEditedButton.Location = New System.Drawing.Point(298, 410)
        Me.enterEditedButton.Name = "enterEditedButton"
        Me.enterEditedButton.Size = New System.Drawing.Size(83, 26)
        Me.enterEditedButton.TabIndex = 5
        Me.enterEditedButton.Text = "Enter"
        Me.enterEditedButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.enterEditedButton.UseVisualStyleBackColor = True
        '
        'oldLoginID
        '
        Me.oldLoginID.Location = New System.Drawing.Point(94, 384)
        Me.oldLoginID.Name = "oldLoginID"
        Me.oldLoginID.Size = New System.Drawing.Size(79, 22)
        Me.oldLoginID.TabIndex = 2
        '
        'editButton
        '
        Me.editButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.editButton.Image = CType(resources.GetObject("editButton.Image"), System.Drawing.Image)
        Me.editButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.editButton.Location = New System.Drawing.Point(12, 383)
        Me.editButton.Name = "editButton"
        Me.editButton.Size = New System.Drawing.Size(76, 35)
        Me.editButton.TabIndex = 1
        Me.editButton.Text = "Edit"
        Me.editButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.editButton.UseVisualStyleBackColor = True
        '
        'endUserList
        '
        Me.endUserList.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.endUserList.FormattingEnabled = True
        Me.endUserList.ItemHeight = 16
        Me.endUserList.Location = New System.Drawing.Point(12, 74)
        Me.endUserList.Name = "endUserList"
        Me.endUserList.Size = New System.Drawing.Size(484, 276)
        Me.endUserList.TabIndex = 0
        '
        'removeExtButton
        '
        Me.removeExtButton.Image = CType(resources.GetObject("removeExtButton.Image"), System.Drawing.Image)
        Me.removeExtButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.removeExtButton.Location = New System.Drawing.Point(193, 502)
        Me.removeExtButton.Name = "removeExtButton"
        Me.removeExtButton.Size = New System.Drawing.Size(84, 42)
        Me.removeExtButton.TabIndex = 11
        Me.removeExtButton.Text = "Remove"
        Me.removeExtButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.removeExtButton.UseVisualStyleBackColor = True
        '
        'addUserButton
        '
        Me.addUserButton.Image = CType(resources.GetObject("addUserButton.Image"), System.Drawing.Image)
        Me.addUserButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.addUserButton.Location = New System.Drawing.Point(12, 449)
        Me.addUserButton.Name = "addUserButton"
        Me.addUserButton.Size = New System.Drawing.Size(76, 38)
        Me.addUserButton.TabIndex = 6
        Me.addUserButton.Text = "Add"
        Me.addUserButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.addUserButton.UseVisualStyleBackColor = True
        '
        'exitButton
        '
        Me.exitButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exitButton.Image = CType(resources.GetObject("exitButton.Image"), System.Drawing.Image)
        Me.exitButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.exitButton.Location = New System.Drawing.Point(12, 501)
        Me.exitButton.Margin = New System.Windows.Forms.Padding(6)
        Me.exitButton.Name = "exitButton"
        Me.exitButton.Size = New System.Drawing.Size(76, 43)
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
        Me.enterButton.Location = New System.Drawing.Point(372, 502)
        Me.enterButton.Margin = New System.Windows.Forms.Padding(6)
        Me.enterButton.Name = "enterButton"
        Me.enterButton.Size = New System.Drawing.Size(124, 45)
        Me.enterButton.TabIndex = 12
        Me.enterButton.Text = "Save and Exit"
        Me.enterButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.enterButton.UseVisualStyleBackColor = True
        '
        'oldPassword
        '
        Me.oldPassword.Location = New System.Drawing.Point(193, 384)
        Me.oldPassword.Name = "oldPassword"
        Me.oldPassword.Size = New System.Drawing.Size(84, 22)
        Me.oldPassword.TabIndex = 3
        '
        'newPasswordHint
        '
        Me.newPasswordHint.Location = New System.Drawing.Point(298, 453)
        Me.newPasswordHint.Name = "newPasswordHint"
        Me.newPasswordHint.Size = New System.Drawing.Size(198, 22)
        Me.newPasswordHint.TabIndex = 9
        '
        'oldpreselect
        '
        Me.oldpreselect.AutoSize = True
        Me.oldpreselect.Checked = True
        Me.oldpreselect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.oldpreselect.Location = New System.Drawing.Point(418, 410)
        Me.oldpreselect.Name = "oldpreselect"
        Me.oldpreselect.Size = New System.Drawing.Size(78, 19)
        Me.oldpreselect.TabIndex = 137
        Me.oldpreselect.Text = "Preselect"
        Me.oldpreselect.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(314, 30)
        Me.Label1.TabIndex = 138
        Me.Label1.Text = "Default End-User: Mivirex can be edited on another Screen." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Additional End-Users can be edited h" & _
            "ere."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(104, 360)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 15)
        Me.Label2.TabIndex = 139
        Me.Label2.Text = "loginID"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(207, 360)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 15)
        Me.Label3.TabIndex = 140
        Me.Label3.Text = "Password"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(295, 360)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 15)
        Me.Label4.TabIndex = 141
        Me.Label4.Text = "Password Hint"
        '
        'oldPasswordHint
        '
        Me.oldPasswordHint.Location = New System.Drawing.Point(298, 382)
        Me.oldPasswordHint.Name = "oldPasswordHint"
        Me.oldPasswordHint.Size = New System.Drawing.Size(198, 22)
        Me.oldPasswordHint.TabIndex = 4
        '
        'newPassword
        '
        Me.newPassword.Location = New System.Drawing.Point(193, 453)
        Me.newPassword.Name = "newPassword"
        Me.newPassword.Size = New System.Drawing.Size(84, 22)
        Me.newPassword.TabIndex = 8
        '
        'newLoginID
        '
        Me.newLoginID.Location = New System.Drawing.Point(94, 449)
        Me.newLoginID.Name = "newLoginID"
        Me.newLoginID.Size = New System.Drawing.Size(79, 22)
        Me.newLoginID.TabIndex = 7
        '
        'newPreselect
        '
        Me.newPreselect.AutoSize = True
        Me.newPreselect.Checked = True
        Me.newPreselect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.newPreselect.Location = New System.Drawing.Point(418, 479)
        Me.newPreselect.Name = "newPreselect"
        Me.newPreselect.Size = New System.Drawing.Size(78, 19)
        Me.newPreselect.TabIndex = 145
        Me.newPreselect.Text = "Preselect"
        Me.newPreselect.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(63, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(259, 15)
        Me.Label5.TabIndex = 146
        Me.Label5.Text = "LoginID | Password | Password Hint |Preselect"
        '
        'endUserForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(508, 556)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.newPreselect)
        Me.Controls.Add(Me.oldPasswordHint)
        Me.Controls.Add(Me.newPassword)
        Me.Controls.Add(Me.newLoginID)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.oldpreselect)
        Me.Controls.Add(Me.newPasswordHint)
        Me.Controls.Add(Me.oldPassword)
        Me.Controls.Add(Me.removeExtButton)
        Me.Controls.Add(Me.addUserButton)
        Me.Controls.Add(Me.exitButton)
        Me.Controls.Add(Me.enterButton)
        Me.Controls.Add(Me.enterEditedButton)
        Me.Controls.Add(Me.oldLoginID)
        Me.Controls.Add(Me.editButton)
        Me.Controls.Add(Me.endUserList)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "endUserForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Additional EndUsers"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents enterEditedButton As System.Windows.Forms.Button
    Friend WithEvents oldLoginID As System.Windows.Forms.TextBox
    Friend WithEvents editButton As System.Windows.Forms.Button
    Friend WithEvents endUserList As System.Windows.Forms.ListBox
    Friend WithEvents removeExtButton As System.Windows.Forms.Button
    Friend WithEvents addUserButton As System.Windows.Forms.Button
    Friend WithEvents exitButton As System.Windows.Forms.Button
    Friend WithEvents enterButton As System.Windows.Forms.Button
    Friend WithEvents oldPassword As System.Windows.Forms.TextBox
    Friend WithEvents newPasswordHint As System.Windows.Forms.TextBox
    Friend WithEvents oldpreselect As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents oldPasswordHint As System.Windows.Forms.TextBox
    Friend WithEvents newPassword As System.Windows.Forms.TextBox
    Friend WithEvents newLoginID As System.Windows.Forms.TextBox
    Friend WithEvents newPreselect As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
