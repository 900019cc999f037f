<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFixReg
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
        Me.MmGroupBox1 = New MMControls.MMGroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MmButton1 = New MMControls.MMButton()
        Me.Brows1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.MmButton2 = New MMControls.MMButton()
        Me.MmGroupBox1.SuspendLayout()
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
        Me.MmGroupBox1.Controls.Add(Me.MmButton2)
        Me.MmGroupBox1.Controls.Add(Me.MmButton1)
        Me.MmGroupBox1.Controls.Add(Me.Label1)
        Me.MmGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MmGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.MmGroupBox1.Moveable = False
        Me.MmGroupBox1.Name = "MmGroupBox1"
        Me.MmGroupBox1.Size = New System.Drawing.Size(333, 137)
        Me.MmGroupBox1.TabIndex = 0
        Me.MmGroupBox1.TabStop = False
        Me.MmGroupBox1.Text = "Fix Registry Anomiles (beta)"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(291, 42)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This procedure wont be needed with v2.1. If you see this, ask me (GARVINO) for help."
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
        Me.MmButton1.Location = New System.Drawing.Point(97, 41)
        Me.MmButton1.Name = "MmButton1"
        Me.MmButton1.Size = New System.Drawing.Size(143, 24)
        Me.MmButton1.TabIndex = 1
        Me.MmButton1.Text = "Select Install Location"
        Me.MmButton1.UseVisualStyleBackColor = True
        '
        'Brows1
        '
        Me.Brows1.ShowNewFolderButton = False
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
        Me.MmButton2.ForeColor = System.Drawing.Color.Red
        Me.MmButton2.Location = New System.Drawing.Point(304, 12)
        Me.MmButton2.Name = "MmButton2"
        Me.MmButton2.Size = New System.Drawing.Size(23, 24)
        Me.MmButton2.TabIndex = 2
        Me.MmButton2.Text = "x"
        Me.MmButton2.UseVisualStyleBackColor = True
        '
        'frmFixReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 138)
        Me.Controls.Add(Me.MmGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmFixReg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFixReg"
        Me.MmGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MmGroupBox1 As MMControls.MMGroupBox
    Friend WithEvents MmButton1 As MMControls.MMButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Brows1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents MmButton2 As MMControls.MMButton
End Class
