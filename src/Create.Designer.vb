<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Create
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Create))
        Me.Button5 = New System.Windows.Forms.Button
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.TargetFileD = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.StartPlace = New System.Windows.Forms.ComboBox
        Me.imlLargeListView = New System.Windows.Forms.ImageList(Me.components)
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Seconds = New System.Windows.Forms.NumericUpDown
        Me.minutes = New System.Windows.Forms.NumericUpDown
        Me.hours = New System.Windows.Forms.NumericUpDown
        Me.picIcon = New System.Windows.Forms.PictureBox
        CType(Me.Seconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.minutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hours, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button5
        '
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(222, 121)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(53, 21)
        Me.Button5.TabIndex = 17
        Me.Button5.Text = "Browse"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(15, 171)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(261, 20)
        Me.TextBox8.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 155)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Arguments:"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(15, 122)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(201, 20)
        Me.TextBox4.TabIndex = 12
        Me.TextBox4.Text = "C:\Windows\Notepad.exe"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Target File Path:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 58)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(102, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Entry Display Name:"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(15, 74)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(261, 20)
        Me.TextBox6.TabIndex = 6
        Me.TextBox6.Text = "FileShortcut.lnk"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(78, 245)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(90, 23)
        Me.Button4.TabIndex = 5
        Me.Button4.Text = "Create Startup"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Startup Type :"
        '
        'StartPlace
        '
        Me.StartPlace.FormattingEnabled = True
        Me.StartPlace.Items.AddRange(New Object() {"Registry: HKEY_LOCAL_MACHINE\Run\", "Registry: HKEY_LOCAL_MACHINE\RunOnce\", "Registry: HKEY_CURRENT_USER\Run\", "Registry: HKEY_CURRENT_USER\RunOnce\", "Start menu: ALL USERS", "Start menu: CURRENT USER"})
        Me.StartPlace.Location = New System.Drawing.Point(15, 25)
        Me.StartPlace.Name = "StartPlace"
        Me.StartPlace.Size = New System.Drawing.Size(261, 21)
        Me.StartPlace.TabIndex = 28
        '
        'imlLargeListView
        '
        Me.imlLargeListView.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlLargeListView.ImageSize = New System.Drawing.Size(32, 32)
        Me.imlLargeListView.TransparentColor = System.Drawing.Color.Transparent
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(162, 343)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(100, 20)
        Me.TextBox5.TabIndex = 31
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(190, 245)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 23)
        Me.Button1.TabIndex = 32
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(187, 207)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(14, 18)
        Me.Label11.TabIndex = 38
        Me.Label11.Text = ":"
        Me.Label11.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(129, 207)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(14, 18)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = ":"
        Me.Label10.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 209)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(71, 13)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Startup Delay"
        Me.Label9.Visible = False
        '
        'Seconds
        '
        Me.Seconds.Location = New System.Drawing.Point(207, 207)
        Me.Seconds.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.Seconds.Name = "Seconds"
        Me.Seconds.Size = New System.Drawing.Size(32, 20)
        Me.Seconds.TabIndex = 42
        Me.Seconds.Visible = False
        '
        'minutes
        '
        Me.minutes.Location = New System.Drawing.Point(149, 207)
        Me.minutes.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.minutes.Name = "minutes"
        Me.minutes.Size = New System.Drawing.Size(32, 20)
        Me.minutes.TabIndex = 43
        Me.minutes.Visible = False
        '
        'hours
        '
        Me.hours.Location = New System.Drawing.Point(92, 207)
        Me.hours.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.hours.Name = "hours"
        Me.hours.Size = New System.Drawing.Size(32, 20)
        Me.hours.TabIndex = 44
        Me.hours.Visible = False
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(21, 236)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.TabIndex = 18
        Me.picIcon.TabStop = False
        '
        'Create
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(288, 280)
        Me.Controls.Add(Me.hours)
        Me.Controls.Add(Me.minutes)
        Me.Controls.Add(Me.Seconds)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.StartPlace)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Create"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Creating Auto Startup"
        CType(Me.Seconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.minutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hours, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TargetFileD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StartPlace As System.Windows.Forms.ComboBox
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents imlLargeListView As System.Windows.Forms.ImageList
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Seconds As System.Windows.Forms.NumericUpDown
    Friend WithEvents minutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents hours As System.Windows.Forms.NumericUpDown
End Class
