<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CGameModifiers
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CGameModifiers))
        Me.MmGroupBox1 = New MMControls.MMGroupBox
        Me.cmdCloseForm = New MMControls.MMButton
        Me.MmCheckBox2 = New MMControls.MMCheckBox
        Me.GoCConst = New MMControls.MMCheckBox
        Me.GoMapPacks = New MMControls.MMCheckBox
        Me.GoRandomMap = New MMControls.MMCheckBox
        Me.GoFriendlyGame = New MMControls.MMCheckBox
        Me.MmGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MmGroupBox1
        '
        Me.MmGroupBox1.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MmGroupBox1.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox1.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.MmGroupBox1.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmGroupBox1.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.MmGroupBox1.color7 = System.Drawing.Color.Black
        Me.MmGroupBox1.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox1.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.MmGroupBox1.Controls.Add(Me.GoFriendlyGame)
        Me.MmGroupBox1.Controls.Add(Me.cmdCloseForm)
        Me.MmGroupBox1.Controls.Add(Me.MmCheckBox2)
        Me.MmGroupBox1.Controls.Add(Me.GoCConst)
        Me.MmGroupBox1.Controls.Add(Me.GoMapPacks)
        Me.MmGroupBox1.Controls.Add(Me.GoRandomMap)
        Me.MmGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmGroupBox1.Location = New System.Drawing.Point(2, 2)
        Me.MmGroupBox1.Moveable = False
        Me.MmGroupBox1.Name = "MmGroupBox1"
        Me.MmGroupBox1.Size = New System.Drawing.Size(161, 237)
        Me.MmGroupBox1.TabIndex = 0
        Me.MmGroupBox1.TabStop = False
        Me.MmGroupBox1.Text = "Choose the game type"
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
        Me.cmdCloseForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseForm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdCloseForm.Location = New System.Drawing.Point(128, 209)
        Me.cmdCloseForm.Name = "cmdCloseForm"
        Me.cmdCloseForm.Size = New System.Drawing.Size(27, 22)
        Me.cmdCloseForm.TabIndex = 29
        Me.cmdCloseForm.Text = "<"
        Me.cmdCloseForm.UseVisualStyleBackColor = True
        '
        'MmCheckBox2
        '
        Me.MmCheckBox2.AutoSize = True
        Me.MmCheckBox2.checkedImage = CType(resources.GetObject("MmCheckBox2.checkedImage"), System.Drawing.Image)
        Me.MmCheckBox2.Location = New System.Drawing.Point(10, 98)
        Me.MmCheckBox2.Name = "MmCheckBox2"
        Me.MmCheckBox2.Size = New System.Drawing.Size(87, 24)
        Me.MmCheckBox2.TabIndex = 3
        Me.MmCheckBox2.Text = """Classic"" Mode"
        Me.MmCheckBox2.uncheckedImage = CType(resources.GetObject("MmCheckBox2.uncheckedImage"), System.Drawing.Image)
        Me.MmCheckBox2.UseVisualStyleBackColor = True
        '
        'GoCConst
        '
        Me.GoCConst.AutoSize = True
        Me.GoCConst.checkedImage = CType(resources.GetObject("GoCConst.checkedImage"), System.Drawing.Image)
        Me.GoCConst.Location = New System.Drawing.Point(10, 128)
        Me.GoCConst.Name = "GoCConst"
        Me.GoCConst.Size = New System.Drawing.Size(121, 24)
        Me.GoCConst.TabIndex = 2
        Me.GoCConst.Text = "Conquer Constantly"
        Me.GoCConst.uncheckedImage = CType(resources.GetObject("GoCConst.uncheckedImage"), System.Drawing.Image)
        Me.GoCConst.UseVisualStyleBackColor = True
        '
        'GoMapPacks
        '
        Me.GoMapPacks.AutoSize = True
        Me.GoMapPacks.checkedImage = CType(resources.GetObject("GoMapPacks.checkedImage"), System.Drawing.Image)
        Me.GoMapPacks.Location = New System.Drawing.Point(10, 67)
        Me.GoMapPacks.Name = "GoMapPacks"
        Me.GoMapPacks.Size = New System.Drawing.Size(90, 24)
        Me.GoMapPacks.TabIndex = 1
        Me.GoMapPacks.Text = "Random Pack"
        Me.GoMapPacks.uncheckedImage = CType(resources.GetObject("GoMapPacks.uncheckedImage"), System.Drawing.Image)
        Me.GoMapPacks.UseVisualStyleBackColor = True
        '
        'GoRandomMap
        '
        Me.GoRandomMap.AutoSize = True
        Me.GoRandomMap.checkedImage = CType(resources.GetObject("GoRandomMap.checkedImage"), System.Drawing.Image)
        Me.GoRandomMap.Location = New System.Drawing.Point(10, 37)
        Me.GoRandomMap.Name = "GoRandomMap"
        Me.GoRandomMap.Size = New System.Drawing.Size(96, 24)
        Me.GoRandomMap.TabIndex = 0
        Me.GoRandomMap.Text = "Random Map"
        Me.GoRandomMap.uncheckedImage = CType(resources.GetObject("GoRandomMap.uncheckedImage"), System.Drawing.Image)
        Me.GoRandomMap.UseVisualStyleBackColor = True
        '
        'GoFriendlyGame
        '
        Me.GoFriendlyGame.AutoSize = True
        Me.GoFriendlyGame.checkedImage = CType(resources.GetObject("GoFriendlyGame.checkedImage"), System.Drawing.Image)
        Me.GoFriendlyGame.Location = New System.Drawing.Point(10, 158)
        Me.GoFriendlyGame.Name = "GoFriendlyGame"
        Me.GoFriendlyGame.Size = New System.Drawing.Size(102, 24)
        Me.GoFriendlyGame.TabIndex = 30
        Me.GoFriendlyGame.Text = "Just for fun"
        Me.GoFriendlyGame.uncheckedImage = CType(resources.GetObject("GoFriendlyGame.uncheckedImage"), System.Drawing.Image)
        Me.GoFriendlyGame.UseVisualStyleBackColor = True
        '
        'CGameModifiers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(159, 245)
        Me.ControlBox = False
        Me.Controls.Add(Me.MmGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "CGameModifiers"
        Me.Text = "CGameModifiers"
        Me.MmGroupBox1.ResumeLayout(False)
        Me.MmGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MmGroupBox1 As MMControls.MMGroupBox
    Friend WithEvents GoMapPacks As MMControls.MMCheckBox
    Friend WithEvents GoRandomMap As MMControls.MMCheckBox
    Friend WithEvents MmCheckBox2 As MMControls.MMCheckBox
    Friend WithEvents GoCConst As MMControls.MMCheckBox
    Friend WithEvents cmdCloseForm As MMControls.MMButton
    Friend WithEvents GoFriendlyGame As MMControls.MMCheckBox
End Class
