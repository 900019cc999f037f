<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewGame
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewGame))
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.gPlayers = New MMControls.MMGroupBox
        Me.rPlayers4 = New MMControls.MMRadiobutton
        Me.rPlayers3 = New MMControls.MMRadiobutton
        Me.rPlayers2 = New MMControls.MMRadiobutton
        Me.cPassworded = New MMControls.MMCheckBox
        Me.cmdCreate = New MMControls.MMButton
        Me.cmdCloseForm = New MMControls.MMButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.lInfo = New System.Windows.Forms.Label
        Me.gPlayers.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.Color.Black
        Me.txtPassword.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtPassword.Location = New System.Drawing.Point(12, 134)
        Me.txtPassword.Name = StringTable.GetString(98231413)
        Me.txtPassword.Size = New System.Drawing.Size(103, 20)
        Me.txtPassword.TabIndex = 5
        Me.txtPassword.Visible = False
        '
        'gPlayers
        '
        Me.gPlayers.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gPlayers.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.gPlayers.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.gPlayers.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.gPlayers.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gPlayers.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.gPlayers.color7 = System.Drawing.Color.Black
        Me.gPlayers.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.gPlayers.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.gPlayers.Controls.Add(Me.rPlayers4)
        Me.gPlayers.Controls.Add(Me.rPlayers3)
        Me.gPlayers.Controls.Add(Me.rPlayers2)
        Me.gPlayers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gPlayers.Location = New System.Drawing.Point(12, 160)
        Me.gPlayers.Moveable = False
        Me.gPlayers.Name = StringTable.GetString(98231367)
        Me.gPlayers.Size = New System.Drawing.Size(139, 111)
        Me.gPlayers.TabIndex = 8
        Me.gPlayers.TabStop = False
        Me.gPlayers.Text = StringTable.GetString(98231380)
        '
        'rPlayers4
        '
        Me.rPlayers4.AutoSize = True
        Me.rPlayers4.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rPlayers4.checkedImage = CType(resources.GetObject(StringTable.GetString(98231724)), System.Drawing.Image)
        Me.rPlayers4.Font = New System.Drawing.Font(StringTable.GetString(98186448), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rPlayers4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rPlayers4.Location = New System.Drawing.Point(19, 78)
        Me.rPlayers4.Name = StringTable.GetString(98231691)
        Me.rPlayers4.Size = New System.Drawing.Size(84, 20)
        Me.rPlayers4.TabIndex = 11
        Me.rPlayers4.Text = StringTable.GetString(98231707)
        Me.rPlayers4.uncheckedImage = CType(resources.GetObject(StringTable.GetString(98231787)), System.Drawing.Image)
        Me.rPlayers4.UseVisualStyleBackColor = False
        '
        'rPlayers3
        '
        Me.rPlayers3.AutoSize = True
        Me.rPlayers3.checkedImage = CType(resources.GetObject(StringTable.GetString(98231752)), System.Drawing.Image)
        Me.rPlayers3.Font = New System.Drawing.Font(StringTable.GetString(98186448), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rPlayers3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rPlayers3.Location = New System.Drawing.Point(19, 54)
        Me.rPlayers3.Name = StringTable.GetString(98231591)
        Me.rPlayers3.Size = New System.Drawing.Size(84, 20)
        Me.rPlayers3.TabIndex = 10
        Me.rPlayers3.TabStop = True
        Me.rPlayers3.Text = StringTable.GetString(98231607)
        Me.rPlayers3.uncheckedImage = CType(resources.GetObject(StringTable.GetString(98231559)), System.Drawing.Image)
        Me.rPlayers3.UseVisualStyleBackColor = True
        '
        'rPlayers2
        '
        Me.rPlayers2.AutoSize = True
        Me.rPlayers2.Checked = True
        Me.rPlayers2.checkedImage = CType(resources.GetObject(StringTable.GetString(98231652)), System.Drawing.Image)
        Me.rPlayers2.Font = New System.Drawing.Font(StringTable.GetString(98186448), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rPlayers2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rPlayers2.Location = New System.Drawing.Point(19, 28)
        Me.rPlayers2.Name = StringTable.GetString(98231619)
        Me.rPlayers2.Size = New System.Drawing.Size(84, 20)
        Me.rPlayers2.TabIndex = 9
        Me.rPlayers2.TabStop = True
        Me.rPlayers2.Text = StringTable.GetString(98231635)
        Me.rPlayers2.uncheckedImage = CType(resources.GetObject(StringTable.GetString(98231971)), System.Drawing.Image)
        Me.rPlayers2.UseVisualStyleBackColor = True
        '
        'cPassworded
        '
        Me.cPassworded.AutoSize = True
        Me.cPassworded.checkedImage = CType(resources.GetObject(StringTable.GetString(98231936)), System.Drawing.Image)
        Me.cPassworded.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cPassworded.Location = New System.Drawing.Point(12, 104)
        Me.cPassworded.Name = StringTable.GetString(98232033)
        Me.cPassworded.Size = New System.Drawing.Size(77, 24)
        Me.cPassworded.TabIndex = 9
        Me.cPassworded.Text = StringTable.GetString(98232051)
        Me.cPassworded.uncheckedImage = CType(resources.GetObject(StringTable.GetString(98232000)), System.Drawing.Image)
        Me.cPassworded.UseVisualStyleBackColor = True
        '
        'cmdCreate
        '
        Me.cmdCreate.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.cmdCreate.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdCreate.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.cmdCreate.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.cmdCreate.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.cmdCreate.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.cmdCreate.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.cmdCreate.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.cmdCreate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdCreate.Location = New System.Drawing.Point(12, 287)
        Me.cmdCreate.Name = StringTable.GetString(98187008)
        Me.cmdCreate.Size = New System.Drawing.Size(103, 28)
        Me.cmdCreate.TabIndex = 10
        Me.cmdCreate.Text = StringTable.GetString(98187024)
        Me.cmdCreate.UseVisualStyleBackColor = True
        '
        'cmdCloseForm
        '
        Me.cmdCloseForm.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.cmdCloseForm.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdCloseForm.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.cmdCloseForm.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.cmdCloseForm.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.cmdCloseForm.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.cmdCloseForm.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.cmdCloseForm.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.cmdCloseForm.Font = New System.Drawing.Font(StringTable.GetString(98186448), 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseForm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdCloseForm.Location = New System.Drawing.Point(173, 6)
        Me.cmdCloseForm.Name = StringTable.GetString(98186285)
        Me.cmdCloseForm.Size = New System.Drawing.Size(27, 22)
        Me.cmdCloseForm.TabIndex = 28
        Me.cmdCloseForm.Text = StringTable.GetString(98186302)
        Me.cmdCloseForm.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font(StringTable.GetString(98186448), 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = StringTable.GetString(98187043)
        Me.Label1.Size = New System.Drawing.Size(85, 16)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = StringTable.GetString(98231843)
        '
        'lInfo
        '
        Me.lInfo.BackColor = System.Drawing.Color.Transparent
        Me.lInfo.Font = New System.Drawing.Font(StringTable.GetString(98186448), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lInfo.Location = New System.Drawing.Point(9, 36)
        Me.lInfo.Name = StringTable.GetString(98231859)
        Me.lInfo.Size = New System.Drawing.Size(191, 65)
        Me.lInfo.TabIndex = 7
        Me.lInfo.Text = StringTable.GetString(98231871)
        '
        'frmNewGame
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(207, 327)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCloseForm)
        Me.Controls.Add(Me.cmdCreate)
        Me.Controls.Add(Me.cPassworded)
        Me.Controls.Add(Me.gPlayers)
        Me.Controls.Add(Me.lInfo)
        Me.Controls.Add(Me.txtPassword)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = StringTable.GetString(98232248)
        Me.ShowInTaskbar = False
        Me.Text = StringTable.GetString(98232203)
        Me.TopMost = True
        Me.gPlayers.ResumeLayout(False)
        Me.gPlayers.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents gPlayers As MMControls.MMGroupBox
    Friend WithEvents rPlayers4 As MMControls.MMRadiobutton
    Friend WithEvents rPlayers3 As MMControls.MMRadiobutton
    Friend WithEvents rPlayers2 As MMControls.MMRadiobutton
    Friend WithEvents cPassworded As MMControls.MMCheckBox
    Friend WithEvents cmdCreate As MMControls.MMButton
    Friend WithEvents cmdCloseForm As MMControls.MMButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lInfo As System.Windows.Forms.Label
End Class
