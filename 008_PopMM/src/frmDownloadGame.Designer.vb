<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownloadGame
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDownloadGame))
        Me.MmGroupBox1 = New MMControls.MMGroupBox
        Me.CmdClose = New MMControls.MMButton
        Me.MmGroupBox3 = New MMControls.MMGroupBox
        Me.LblDLProg = New System.Windows.Forms.Label
        Me.MmButton2 = New MMControls.MMButton
        Me.DLProg = New MMControls.MMProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.MmGroupBox2 = New MMControls.MMGroupBox
        Me.COverwrite = New MMControls.MMCheckBox
        Me.g_Install = New MMControls.MMButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxPath = New System.Windows.Forms.TextBox
        Me.MmButton1 = New MMControls.MMButton
        Me.Brows1 = New System.Windows.Forms.FolderBrowserDialog
        Me.MmGroupBox1.SuspendLayout()
        Me.MmGroupBox3.SuspendLayout()
        Me.MmGroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MmGroupBox1
        '
        Me.MmGroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MmGroupBox1.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MmGroupBox1.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox1.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.MmGroupBox1.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmGroupBox1.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.MmGroupBox1.color7 = System.Drawing.Color.Black
        Me.MmGroupBox1.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox1.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.MmGroupBox1.Controls.Add(Me.CmdClose)
        Me.MmGroupBox1.Controls.Add(Me.MmGroupBox3)
        Me.MmGroupBox1.Controls.Add(Me.MmGroupBox2)
        Me.MmGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MmGroupBox1.Location = New System.Drawing.Point(0, 2)
        Me.MmGroupBox1.Moveable = False
        Me.MmGroupBox1.Name = "_MmGroupBox1"
        Me.MmGroupBox1.Size = New System.Drawing.Size(398, 329)
        Me.MmGroupBox1.TabIndex = 0
        Me.MmGroupBox1.TabStop = False
        Me.MmGroupBox1.Text = "Download Game Screenshot"
        '
        'CmdClose
        '
        Me.CmdClose.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdClose.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.CmdClose.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.CmdClose.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.CmdClose.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.CmdClose.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.CmdClose.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.CmdClose.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.CmdClose.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.CmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdClose.Location = New System.Drawing.Point(365, 3)
        Me.CmdClose.Name = "_MmButton1"
        Me.CmdClose.Size = New System.Drawing.Size(27, 22)
        Me.CmdClose.TabIndex = 28
        Me.CmdClose.Text = "X"
        Me.CmdClose.UseVisualStyleBackColor = True
        '
        'MmGroupBox3
        '
        Me.MmGroupBox3.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MmGroupBox3.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox3.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.MmGroupBox3.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmGroupBox3.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.MmGroupBox3.color7 = System.Drawing.Color.Black
        Me.MmGroupBox3.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox3.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.MmGroupBox3.Controls.Add(Me.LblDLProg)
        Me.MmGroupBox3.Controls.Add(Me.MmButton2)
        Me.MmGroupBox3.Controls.Add(Me.DLProg)
        Me.MmGroupBox3.Controls.Add(Me.Label2)
        Me.MmGroupBox3.Enabled = False
        Me.MmGroupBox3.Location = New System.Drawing.Point(12, 150)
        Me.MmGroupBox3.Moveable = False
        Me.MmGroupBox3.Name = "_MmGroupBox2"
        Me.MmGroupBox3.Size = New System.Drawing.Size(373, 148)
        Me.MmGroupBox3.TabIndex = 1
        Me.MmGroupBox3.TabStop = False
        Me.MmGroupBox3.Text = "Status"
        Me.MmGroupBox3.Visible = False
        '
        'LblDLProg
        '
        Me.LblDLProg.AutoSize = True
        Me.LblDLProg.Location = New System.Drawing.Point(20, 60)
        Me.LblDLProg.Name = "_Label1"
        Me.LblDLProg.Size = New System.Drawing.Size(49, 13)
        Me.LblDLProg.TabIndex = 2
        Me.LblDLProg.Text = "Progress"
        '
        'MmButton2
        '
        Me.MmButton2.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.MmButton2.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.MmButton2.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.MmButton2.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.MmButton2.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.MmButton2.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.MmButton2.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.MmButton2.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.MmButton2.Location = New System.Drawing.Point(287, 125)
        Me.MmButton2.Name = "_MmButton2"
        Me.MmButton2.Size = New System.Drawing.Size(71, 17)
        Me.MmButton2.TabIndex = 2
        Me.MmButton2.Text = "Cancel"
        Me.MmButton2.UseVisualStyleBackColor = True
        '
        'DLProg
        '
        Me.DLProg.Location = New System.Drawing.Point(17, 80)
        Me.DLProg.Max = 0
        Me.DLProg.Name = "DLProg"
        Me.DLProg.Size = New System.Drawing.Size(341, 23)
        Me.DLProg.TabIndex = 1
        Me.DLProg.Value = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(75, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(292, 34)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = ""
        '
        'MmGroupBox2
        '
        Me.MmGroupBox2.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MmGroupBox2.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox2.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.MmGroupBox2.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmGroupBox2.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.MmGroupBox2.color7 = System.Drawing.Color.Black
        Me.MmGroupBox2.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox2.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.MmGroupBox2.Controls.Add(Me.COverwrite)
        Me.MmGroupBox2.Controls.Add(Me.g_Install)
        Me.MmGroupBox2.Controls.Add(Me.Label1)
        Me.MmGroupBox2.Controls.Add(Me.TxPath)
        Me.MmGroupBox2.Controls.Add(Me.MmButton1)
        Me.MmGroupBox2.Location = New System.Drawing.Point(12, 31)
        Me.MmGroupBox2.Moveable = False
        Me.MmGroupBox2.Name = "_MmGroupBox3"
        Me.MmGroupBox2.Size = New System.Drawing.Size(374, 113)
        Me.MmGroupBox2.TabIndex = 0
        Me.MmGroupBox2.TabStop = False
        Me.MmGroupBox2.Text = "Game Details"
        '
        'COverwrite
        '
        Me.COverwrite.AutoSize = True
        Me.COverwrite.checkedImage = CType(resources.GetObject("_c_Overwrite.checkedImage"), System.Drawing.Image)
        Me.COverwrite.Location = New System.Drawing.Point(6, 83)
        Me.COverwrite.Name = "_c_Overwrite"
        Me.COverwrite.Size = New System.Drawing.Size(146, 24)
        Me.COverwrite.TabIndex = 4
        Me.COverwrite.Text = "Overwrite if it exists"
        Me.COverwrite.uncheckedImage = CType(resources.GetObject("_c_Overwrite.uncheckedImage"), System.Drawing.Image)
        Me.COverwrite.UseVisualStyleBackColor = True
        '
        'g_Install
        '
        Me.g_Install.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.g_Install.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.g_Install.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.g_Install.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.g_Install.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.g_Install.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.g_Install.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.g_Install.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.g_Install.Location = New System.Drawing.Point(295, 85)
        Me.g_Install.Name = "_MmButton3"
        Me.g_Install.Size = New System.Drawing.Size(73, 22)
        Me.g_Install.TabIndex = 3
        Me.g_Install.Text = "Browse..."
        Me.g_Install.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 54)
        Me.Label1.Name = "_Label2"
        Me.Label1.Size = New System.Drawing.Size(312, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Pop Multimedia will automatically modify your cfg files after installation"
        '
        'TxPath
        '
        Me.TxPath.Location = New System.Drawing.Point(17, 31)
        Me.TxPath.Name = "_Label5"
        Me.TxPath.Size = New System.Drawing.Size(263, 20)
        Me.TxPath.TabIndex = 1
        Me.TxPath.Text = ""
        '
        'MmButton1
        '
        Me.MmButton1.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.MmButton1.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.MmButton1.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.MmButton1.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.MmButton1.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.MmButton1.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.MmButton1.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.MmButton1.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.MmButton1.Location = New System.Drawing.Point(295, 31)
        Me.MmButton1.Name = "_MmButton4"
        Me.MmButton1.Size = New System.Drawing.Size(73, 20)
        Me.MmButton1.TabIndex = 0
        Me.MmButton1.Text = "Browse..."
        Me.MmButton1.UseVisualStyleBackColor = True
        '
        'frmDownloadGame
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(398, 332)
        Me.Controls.Add(Me.MmGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDownloadGame"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmDownloadGame"
        Me.MmGroupBox1.ResumeLayout(False)
        Me.MmGroupBox3.ResumeLayout(False)
        Me.MmGroupBox3.PerformLayout()
        Me.MmGroupBox2.ResumeLayout(False)
        Me.MmGroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MmGroupBox1 As MMControls.MMGroupBox
    Friend WithEvents MmGroupBox2 As MMControls.MMGroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxPath As System.Windows.Forms.TextBox
    Friend WithEvents MmButton1 As MMControls.MMButton
    Friend WithEvents MmButton2 As MMControls.MMButton
    Friend WithEvents MmGroupBox3 As MMControls.MMGroupBox
    Friend WithEvents LblDLProg As System.Windows.Forms.Label
    Friend WithEvents DLProg As MMControls.MMProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Brows1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CmdClose As MMControls.MMButton
    Friend WithEvents g_Install As MMControls.MMButton
    Friend WithEvents COverwrite As MMControls.MMCheckBox
End Class
