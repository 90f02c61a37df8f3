<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonitorWin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ProgIcon = New System.Windows.Forms.PictureBox
        Me.Allow = New System.Windows.Forms.Button
        Me.Block = New System.Windows.Forms.Button
        Me.AlwaysBlock = New System.Windows.Forms.Button
        Me.Google = New System.Windows.Forms.Button
        CType(Me.ProgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "A new startup entry was found"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(56, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(276, 64)
        Me.Label2.TabIndex = 1
        '
        'ProgIcon
        '
        Me.ProgIcon.Location = New System.Drawing.Point(12, 32)
        Me.ProgIcon.Name = "ProgIcon"
        Me.ProgIcon.Size = New System.Drawing.Size(32, 32)
        Me.ProgIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ProgIcon.TabIndex = 2
        Me.ProgIcon.TabStop = False
        Me.ProgIcon.Visible = False
        '
        'Allow
        '
        Me.Allow.Location = New System.Drawing.Point(12, 106)
        Me.Allow.Name = "Allow"
        Me.Allow.Size = New System.Drawing.Size(75, 23)
        Me.Allow.TabIndex = 3
        Me.Allow.Text = "Allow"
        Me.Allow.UseVisualStyleBackColor = True
        '
        'Block
        '
        Me.Block.Location = New System.Drawing.Point(93, 106)
        Me.Block.Name = "Block"
        Me.Block.Size = New System.Drawing.Size(75, 23)
        Me.Block.TabIndex = 4
        Me.Block.Text = "Block"
        Me.Block.UseVisualStyleBackColor = True
        '
        'AlwaysBlock
        '
        Me.AlwaysBlock.Location = New System.Drawing.Point(174, 106)
        Me.AlwaysBlock.Name = "AlwaysBlock"
        Me.AlwaysBlock.Size = New System.Drawing.Size(87, 23)
        Me.AlwaysBlock.TabIndex = 5
        Me.AlwaysBlock.Text = "Always block"
        Me.AlwaysBlock.UseVisualStyleBackColor = True
        '
        'Google
        '
        Me.Google.Location = New System.Drawing.Point(267, 106)
        Me.Google.Name = "Google"
        Me.Google.Size = New System.Drawing.Size(65, 23)
        Me.Google.TabIndex = 6
        Me.Google.Text = "Google"
        Me.Google.UseVisualStyleBackColor = True
        '
        'MonitorWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 141)
        Me.Controls.Add(Me.Google)
        Me.Controls.Add(Me.AlwaysBlock)
        Me.Controls.Add(Me.Block)
        Me.Controls.Add(Me.Allow)
        Me.Controls.Add(Me.ProgIcon)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MonitorWin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Startup Defender alert"
        Me.TopMost = True
        CType(Me.ProgIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ProgIcon As System.Windows.Forms.PictureBox
    Friend WithEvents Allow As System.Windows.Forms.Button
    Friend WithEvents Block As System.Windows.Forms.Button
    Friend WithEvents AlwaysBlock As System.Windows.Forms.Button
    Friend WithEvents Google As System.Windows.Forms.Button
End Class
