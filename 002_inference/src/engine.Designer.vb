<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class engine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(engine))
        Me.inferencePanel = New System.Windows.Forms.Panel()
        Me.helpButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.versionLabel = New System.Windows.Forms.Label()
        Me.titleLabel = New System.Windows.Forms.Label()
        Me.evaluationLabel = New System.Windows.Forms.Label()
        Me.inferencePanel.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'inferencePanel
        '
        Me.inferencePanel.BackColor = System.Drawing.Color.White
        Me.inferencePanel.Controls.Add(Me.evaluationLabel)
        Me.inferencePanel.Controls.Add(Me.helpButton)
        Me.inferencePanel.Controls.Add(Me.Label2)
        Me.inferencePanel.Controls.Add(Me.PictureBox3)
        Me.inferencePanel.Controls.Add(Me.PictureBox1)
        Me.inferencePanel.Controls.Add(Me.Label1)
        Me.inferencePanel.Controls.Add(Me.versionLabel)
        Me.inferencePanel.Controls.Add(Me.titleLabel)
        Me.inferencePanel.Location = New System.Drawing.Point(3, 3)
        Me.inferencePanel.Name = "inferencePanel"
        Me.inferencePanel.Size = New System.Drawing.Size(746, 500)
        Me.inferencePanel.TabIndex = 0
        '
        'helpButton
        '
        Me.helpButton.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.helpButton.Location = New System.Drawing.Point(705, 106)
        Me.helpButton.Name = "helpButton"
        Me.helpButton.Size = New System.Drawing.Size(18, 23)
        Me.helpButton.TabIndex = 35
        Me.helpButton.Text = "?"
        Me.helpButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(140, 306)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(471, 95)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(216, 51)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(246, 79)
        Me.PictureBox3.TabIndex = 31
        Me.PictureBox3.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(87, 36)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(86, 104)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(513, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(195, 31)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "(Expert System)"
        '
        'versionLabel
        '
        Me.versionLabel.AutoSize = True
        Me.versionLabel.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.versionLabel.Location = New System.Drawing.Point(14, 465)
        Me.versionLabel.Name = "versionLabel"
        Me.versionLabel.Size = New System.Drawing.Size(270, 16)
        Me.versionLabel.TabIndex = 2
        Me.versionLabel.Text = "Version 2.1  (x64) 29Dec2013 (c) WelnoTo.com"
        '
        'titleLabel
        '
        Me.titleLabel.AutoSize = True
        Me.titleLabel.Font = New System.Drawing.Font("Times New Roman", 24.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.titleLabel.Location = New System.Drawing.Point(138, 199)
        Me.titleLabel.Name = "titleLabel"
        Me.titleLabel.Size = New System.Drawing.Size(482, 72)
        Me.titleLabel.TabIndex = 1
        Me.titleLabel.Text = "Please use the above buttons to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "select and load a knowledge sour" & _
    "ce."
        '
        'evaluationLabel
        '
        Me.evaluationLabel.AutoSize = True
        Me.evaluationLabel.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.evaluationLabel.ForeColor = System.Drawing.Color.Maroon
        Me.evaluationLabel.Location = New System.Drawing.Point(181, 421)
        Me.evaluationLabel.Name = "evaluationLabel"
        Me.evaluationLabel.Size = New System.Drawing.Size(44, 19)
        Me.evaluationLabel.TabIndex = 36
        Me.evaluationLabel.Text = "Copy"
        Me.evaluationLabel.Visible = False
        '
        'engine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.inferencePanel)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "engine"
        Me.Size = New System.Drawing.Size(752, 506)
        Me.inferencePanel.ResumeLayout(False)
        Me.inferencePanel.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents inferencePanel As System.Windows.Forms.Panel
    Friend WithEvents titleLabel As System.Windows.Forms.Label
    Friend WithEvents versionLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents helpButton As System.Windows.Forms.Button
    Friend WithEvents evaluationLabel As System.Windows.Forms.Label

End Class
