<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFixBadFiles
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
        Me.MmGroupBox1 = New MMControls.MMGroupBox
        Me.eX = New MMControls.MMButton
        Me.lbState = New System.Windows.Forms.Label
        Me.PGStats = New MMControls.MMProgressBar
        Me.MmButton2 = New MMControls.MMButton
        Me.MmButton1 = New MMControls.MMButton
        Me.MmGroupBox2 = New MMControls.MMGroupBox
        Me.lstCorruptFiles = New System.Windows.Forms.ListBox
        Me.MmGroupBox1.SuspendLayout()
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
        Me.MmGroupBox1.Controls.Add(Me.eX)
        Me.MmGroupBox1.Controls.Add(Me.lbState)
        Me.MmGroupBox1.Controls.Add(Me.PGStats)
        Me.MmGroupBox1.Controls.Add(Me.MmButton2)
        Me.MmGroupBox1.Controls.Add(Me.MmButton1)
        Me.MmGroupBox1.Controls.Add(Me.MmGroupBox2)
        Me.MmGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MmGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.MmGroupBox1.Moveable = False
        Me.MmGroupBox1.Name = "MmGroupBox1"
        Me.MmGroupBox1.Size = New System.Drawing.Size(303, 456)
        Me.MmGroupBox1.TabIndex = 0
        Me.MmGroupBox1.TabStop = False
        Me.MmGroupBox1.Text = "File verify"
        '
        'eX
        '
        Me.eX.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.eX.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.eX.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.eX.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.eX.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.eX.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.eX.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.eX.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.eX.ForeColor = System.Drawing.Color.Red
        Me.eX.Location = New System.Drawing.Point(274, 12)
        Me.eX.Name = "eX"
        Me.eX.Size = New System.Drawing.Size(23, 17)
        Me.eX.TabIndex = 5
        Me.eX.Text = "X"
        Me.eX.UseVisualStyleBackColor = True
        '
        'lbState
        '
        Me.lbState.AutoSize = True
        Me.lbState.Location = New System.Drawing.Point(12, 358)
        Me.lbState.Name = "lbState"
        Me.lbState.Size = New System.Drawing.Size(49, 13)
        Me.lbState.TabIndex = 4
        Me.lbState.Text = "lbState"
        '
        'PGStats
        '
        Me.PGStats.Location = New System.Drawing.Point(12, 383)
        Me.PGStats.Max = 0
        Me.PGStats.Name = "PGStats"
        Me.PGStats.Size = New System.Drawing.Size(272, 28)
        Me.PGStats.TabIndex = 3
        Me.PGStats.Value = 0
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
        Me.MmButton2.Enabled = False
        Me.MmButton2.Location = New System.Drawing.Point(227, 422)
        Me.MmButton2.Name = "MmButton2"
        Me.MmButton2.Size = New System.Drawing.Size(63, 22)
        Me.MmButton2.TabIndex = 2
        Me.MmButton2.Text = "Cancel"
        Me.MmButton2.UseVisualStyleBackColor = True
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
        Me.MmButton1.Location = New System.Drawing.Point(12, 422)
        Me.MmButton1.Name = "MmButton1"
        Me.MmButton1.Size = New System.Drawing.Size(74, 22)
        Me.MmButton1.TabIndex = 1
        Me.MmButton1.Text = "Start"
        Me.MmButton1.UseVisualStyleBackColor = True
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
        Me.MmGroupBox2.Controls.Add(Me.lstCorruptFiles)
        Me.MmGroupBox2.Location = New System.Drawing.Point(6, 35)
        Me.MmGroupBox2.Moveable = False
        Me.MmGroupBox2.Name = "MmGroupBox2"
        Me.MmGroupBox2.Size = New System.Drawing.Size(284, 316)
        Me.MmGroupBox2.TabIndex = 0
        Me.MmGroupBox2.TabStop = False
        Me.MmGroupBox2.Text = "Corrupted files"
        '
        'lstCorruptFiles
        '
        Me.lstCorruptFiles.BackColor = System.Drawing.Color.Black
        Me.lstCorruptFiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lstCorruptFiles.FormattingEnabled = True
        Me.lstCorruptFiles.Location = New System.Drawing.Point(6, 28)
        Me.lstCorruptFiles.Name = "lstCorruptFiles"
        Me.lstCorruptFiles.Size = New System.Drawing.Size(272, 277)
        Me.lstCorruptFiles.TabIndex = 0
        '
        'frmFixBadFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(302, 456)
        Me.Controls.Add(Me.MmGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmFixBadFiles"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFixBadFiles"
        Me.MmGroupBox1.ResumeLayout(False)
        Me.MmGroupBox1.PerformLayout()
        Me.MmGroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MmGroupBox1 As MMControls.MMGroupBox
    Friend WithEvents MmGroupBox2 As MMControls.MMGroupBox
    Friend WithEvents lbState As System.Windows.Forms.Label
    Friend WithEvents PGStats As MMControls.MMProgressBar
    Friend WithEvents MmButton2 As MMControls.MMButton
    Friend WithEvents MmButton1 As MMControls.MMButton
    Friend WithEvents lstCorruptFiles As System.Windows.Forms.ListBox
    Friend WithEvents eX As MMControls.MMButton
End Class
