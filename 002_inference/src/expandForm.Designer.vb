<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class expandForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(expandForm))
        Me.exitButton = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.viewButton = New System.Windows.Forms.Button
        Me.detailButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'exitButton
        '
        Me.exitButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exitButton.Image = CType(resources.GetObject("exitButton.Image"), System.Drawing.Image)
        Me.exitButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.exitButton.Location = New System.Drawing.Point(665, 499)
        Me.exitButton.Name = "exitButton"
        Me.exitButton.Size = New System.Drawing.Size(87, 33)
        Me.exitButton.TabIndex = 3
        Me.exitButton.Text = "Exit"
        Me.exitButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.exitButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Location = New System.Drawing.Point(0, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(752, 487)
        Me.Panel1.TabIndex = 0
        '
        'viewButton
        '
        Me.viewButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.viewButton.Image = CType(resources.GetObject("viewButton.Image"), System.Drawing.Image)
        Me.viewButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.viewButton.Location = New System.Drawing.Point(487, 499)
        Me.viewButton.Name = "viewButton"
        Me.viewButton.Size = New System.Drawing.Size(87, 33)
        Me.viewButton.TabIndex = 2
        Me.viewButton.Text = "View"
        Me.viewButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.viewButton.UseVisualStyleBackColor = True
        '
        'detailButton
        '
        Me.detailButton.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.detailButton.Image = CType(resources.GetObject("detailButton.Image"), System.Drawing.Image)
        Me.detailButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.detailButton.Location = New System.Drawing.Point(2, 499)
        Me.detailButton.Name = "detailButton"
        Me.detailButton.Size = New System.Drawing.Size(103, 33)
        Me.detailButton.TabIndex = 1
        Me.detailButton.Text = "More detail"
        Me.detailButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.detailButton.UseVisualStyleBackColor = True
        Me.detailButton.Visible = False
        '
        'expandForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 532)
        Me.Controls.Add(Me.detailButton)
        Me.Controls.Add(Me.viewButton)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.exitButton)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "expandForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "expandForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents exitButton As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents viewButton As System.Windows.Forms.Button
    Friend WithEvents detailButton As System.Windows.Forms.Button
End Class
