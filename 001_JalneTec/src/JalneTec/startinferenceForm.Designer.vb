Namespace JalneTec
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class startInferenceForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(startInferenceForm))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.consultButton = New System.Windows.Forms.Button
        Me.editButton = New System.Windows.Forms.Button
        Me.getRules = New System.Windows.Forms.Button
        Me.systemCombo = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.exitButton = New System.Windows.Forms.Button
        Me.saveButton = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.guideButton = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.saveCombo = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(7, 39)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(755, 510)
        Me.Panel1.TabIndex = 8
        '
        'consultButton
        '
        Me.consultButton.Image = CType(resources.GetObject("consultButton.Image"), System.Drawing.Image)
        Me.consultButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.consultButton.Location = New System.Drawing.Point(349, 5)
        Me.consultButton.Name = "consultButton"
        Me.consultButton.Size = New System.Drawing.Size(100, 31)
        Me.consultButton.TabIndex = 2
        Me.consultButton.Text = "Consultation"
        Me.consultButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.consultButton.UseVisualStyleBackColor = True
        '
        'editButton
        '
        Me.editButton.Enabled = False
        Me.editButton.Image = CType(resources.GetObject("editButton.Image"), System.Drawing.Image)
        Me.editButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.editButton.Location = New System.Drawing.Point(453, 5)
        Me.editButton.Name = "editButton"
        Me.editButton.Size = New System.Drawing.Size(85, 31)
        Me.editButton.TabIndex = 3
        Me.editButton.Text = "Edit Rules"
        Me.editButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.editButton.UseVisualStyleBackColor = True
        '
        'getRules
        '
        Me.getRules.Image = CType(resources.GetObject("getRules.Image"), System.Drawing.Image)
        Me.getRules.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.getRules.Location = New System.Drawing.Point(7, 3)
        Me.getRules.Name = "getRules"
        Me.getRules.Size = New System.Drawing.Size(114, 31)
        Me.getRules.TabIndex = 0
        Me.getRules.Text = "Get Knowledge"
        Me.getRules.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.getRules.UseVisualStyleBackColor = True
        '
        'systemCombo
        '
        Me.systemCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.systemCombo.FormattingEnabled = True
        Me.systemCombo.Location = New System.Drawing.Point(180, 8)
        Me.systemCombo.Name = "systemCombo"
        Me.systemCombo.Size = New System.Drawing.Size(163, 23)
        Me.systemCombo.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(126, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 15)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Change:"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'exitButton
        '
        Me.exitButton.Image = CType(resources.GetObject("exitButton.Image"), System.Drawing.Image)
        Me.exitButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.exitButton.Location = New System.Drawing.Point(706, 5)
        Me.exitButton.Name = "exitButton"
        Me.exitButton.Size = New System.Drawing.Size(58, 31)
        Me.exitButton.TabIndex = 7
        Me.exitButton.Text = "Exit"
        Me.exitButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.exitButton.UseVisualStyleBackColor = True
        '
        'saveButton
        '
        Me.saveButton.Enabled = False
        Me.saveButton.Image = CType(resources.GetObject("saveButton.Image"), System.Drawing.Image)
        Me.saveButton.Location = New System.Drawing.Point(544, 5)
        Me.saveButton.Name = "saveButton"
        Me.saveButton.Size = New System.Drawing.Size(35, 30)
        Me.saveButton.TabIndex = 4
        Me.saveButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.saveButton.UseVisualStyleBackColor = True
        '
        'guideButton
        '
        Me.guideButton.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.guideButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.guideButton.Location = New System.Drawing.Point(646, 5)
        Me.guideButton.Name = "guideButton"
        Me.guideButton.Size = New System.Drawing.Size(58, 31)
        Me.guideButton.TabIndex = 6
        Me.guideButton.Text = "? Guide"
        Me.guideButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.guideButton.UseVisualStyleBackColor = True
        '
        'saveCombo
        '
        Me.saveCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.saveCombo.Enabled = False
        Me.saveCombo.FormattingEnabled = True
        Me.saveCombo.Items.AddRange(New Object() {"Save", "SaveAs"})
        Me.saveCombo.Location = New System.Drawing.Point(580, 10)
        Me.saveCombo.Name = "saveCombo"
        Me.saveCombo.Size = New System.Drawing.Size(63, 23)
        Me.saveCombo.TabIndex = 5
        '
        'startInferenceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(770, 555)
        Me.Controls.Add(Me.saveCombo)
        Me.Controls.Add(Me.saveButton)
        Me.Controls.Add(Me.guideButton)
        Me.Controls.Add(Me.exitButton)
        Me.Controls.Add(Me.consultButton)
        Me.Controls.Add(Me.editButton)
        Me.Controls.Add(Me.getRules)
        Me.Controls.Add(Me.systemCombo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "startInferenceForm"
        Me.Text = "inferenceForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents consultButton As System.Windows.Forms.Button
    Friend WithEvents editButton As System.Windows.Forms.Button
    Friend WithEvents getRules As System.Windows.Forms.Button
    Friend WithEvents systemCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents exitButton As System.Windows.Forms.Button
    Friend WithEvents saveButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents guideButton As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents saveCombo As System.Windows.Forms.ComboBox
End Class
End Namespace
