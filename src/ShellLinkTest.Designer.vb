Partial Public Class ShellLinkTest
    Inherits System.Windows.Forms.Form

    ' Reemplaza Dispose para liberar recursos
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Requerido para el diseador de windows form
    Private components As System.ComponentModel.Container

    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Private WithEvents txtProgName As System.Windows.Forms.TextBox

    ' Elementos arbitrarios del programa
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents cboWinStyle As System.Windows.Forms.ComboBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents btnBrowseTarget As System.Windows.Forms.Button
    Private WithEvents btnSave As System.Windows.Forms.Button
    Private WithEvents btnOpen As System.Windows.Forms.Button
    Private WithEvents txtArgs As System.Windows.Forms.TextBox
    Private WithEvents txtWorkingDir As System.Windows.Forms.TextBox
    Private WithEvents txtTarget As System.Windows.Forms.TextBox
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtIconFile As System.Windows.Forms.TextBox
    Friend WithEvents txtIconIdx As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtLinkLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents StartPlace As System.Windows.Forms.ComboBox
    Private WithEvents picIcon As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShellLinkTest))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTarget = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.cboWinStyle = New System.Windows.Forms.ComboBox()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.txtArgs = New System.Windows.Forms.TextBox()
        Me.txtWorkingDir = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnBrowseTarget = New System.Windows.Forms.Button()
        Me.txtIconFile = New System.Windows.Forms.TextBox()
        Me.txtIconIdx = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtLinkLoc = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.StartPlace = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.txtProgName = New System.Windows.Forms.TextBox()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(4, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Command line:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(4, 178)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Working dir:"
        '
        'txtTarget
        '
        Me.txtTarget.Location = New System.Drawing.Point(120, 98)
        Me.txtTarget.Name = "txtTarget"
        Me.txtTarget.Size = New System.Drawing.Size(203, 20)
        Me.txtTarget.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(190, 262)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(85, 23)
        Me.btnSave.TabIndex = 10
        Me.btnSave.Text = "&Save"
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.Transparent
        Me.picIcon.Location = New System.Drawing.Point(26, 59)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picIcon.TabIndex = 18
        Me.picIcon.TabStop = False
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(120, 201)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(247, 20)
        Me.txtDescription.TabIndex = 4
        '
        'cboWinStyle
        '
        Me.cboWinStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWinStyle.DropDownWidth = 160
        Me.cboWinStyle.Location = New System.Drawing.Point(120, 227)
        Me.cboWinStyle.Name = "cboWinStyle"
        Me.cboWinStyle.Size = New System.Drawing.Size(247, 21)
        Me.cboWinStyle.TabIndex = 8
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(94, 238)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(29, 23)
        Me.btnOpen.TabIndex = 9
        Me.btnOpen.Text = "&Open/Create"
        Me.btnOpen.Visible = False
        '
        'txtArgs
        '
        Me.txtArgs.Location = New System.Drawing.Point(120, 123)
        Me.txtArgs.Name = "txtArgs"
        Me.txtArgs.Size = New System.Drawing.Size(247, 20)
        Me.txtArgs.TabIndex = 3
        '
        'txtWorkingDir
        '
        Me.txtWorkingDir.Location = New System.Drawing.Point(120, 175)
        Me.txtWorkingDir.Name = "txtWorkingDir"
        Me.txtWorkingDir.Size = New System.Drawing.Size(247, 20)
        Me.txtWorkingDir.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(4, 203)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 16)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Description:"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(4, 229)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 17)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Window style:"
        '
        'btnBrowseTarget
        '
        Me.btnBrowseTarget.AutoSize = True
        Me.btnBrowseTarget.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowseTarget.FlatAppearance.BorderSize = 0
        Me.btnBrowseTarget.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnBrowseTarget.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnBrowseTarget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseTarget.Image = My.Resources.Resources.folder
        Me.btnBrowseTarget.Location = New System.Drawing.Point(329, 87)
        Me.btnBrowseTarget.Name = "btnBrowseTarget"
        Me.btnBrowseTarget.Size = New System.Drawing.Size(38, 38)
        Me.btnBrowseTarget.TabIndex = 1
        Me.btnBrowseTarget.UseVisualStyleBackColor = False
        '
        'txtIconFile
        '
        Me.txtIconFile.Location = New System.Drawing.Point(142, 265)
        Me.txtIconFile.Name = "txtIconFile"
        Me.txtIconFile.Size = New System.Drawing.Size(42, 20)
        Me.txtIconFile.TabIndex = 19
        Me.txtIconFile.Visible = False
        '
        'txtIconIdx
        '
        Me.txtIconIdx.Location = New System.Drawing.Point(120, 265)
        Me.txtIconIdx.Name = "txtIconIdx"
        Me.txtIconIdx.Size = New System.Drawing.Size(32, 20)
        Me.txtIconIdx.TabIndex = 20
        Me.txtIconIdx.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(281, 263)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 22)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "&Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(4, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Link location:"
        '
        'txtLinkLoc
        '
        Me.txtLinkLoc.Location = New System.Drawing.Point(120, 150)
        Me.txtLinkLoc.Name = "txtLinkLoc"
        Me.txtLinkLoc.Size = New System.Drawing.Size(246, 20)
        Me.txtLinkLoc.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(4, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Program location:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(5, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Startup place :"
        '
        'StartPlace
        '
        Me.StartPlace.FormattingEnabled = True
        Me.StartPlace.Location = New System.Drawing.Point(120, 14)
        Me.StartPlace.Name = "StartPlace"
        Me.StartPlace.Size = New System.Drawing.Size(246, 21)
        Me.StartPlace.TabIndex = 26
        '
        'CheckBox1
        '
        Me.CheckBox1.BackgroundImage = My.Resources.Resources.BackgroundOffWhite
        Me.CheckBox1.Location = New System.Drawing.Point(7, 266)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(116, 16)
        Me.CheckBox1.TabIndex = 29
        Me.CheckBox1.Text = "Auto start Enabled"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'txtProgName
        '
        Me.txtProgName.Location = New System.Drawing.Point(120, 70)
        Me.txtProgName.Name = "txtProgName"
        Me.txtProgName.Size = New System.Drawing.Size(246, 20)
        Me.txtProgName.TabIndex = 30
        '
        'ShellLinkTest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(379, 319)
        Me.Controls.Add(Me.txtProgName)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.StartPlace)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtLinkLoc)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtIconIdx)
        Me.Controls.Add(Me.txtIconFile)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.cboWinStyle)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnBrowseTarget)
        Me.Controls.Add(Me.txtArgs)
        Me.Controls.Add(Me.txtWorkingDir)
        Me.Controls.Add(Me.txtTarget)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.Label9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "ShellLinkTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Startup Defender"
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
