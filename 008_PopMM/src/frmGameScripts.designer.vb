<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGameScripts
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
        Me.lstInstalledScripts = New System.Windows.Forms.ListBox()
        Me.ApproveButton = New MMControls.MMButton()
        Me.CancelButton = New MMControls.MMButton()
        Me.MmGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MmGroupBox1
        '
        Me.MmGroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MmGroupBox1.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MmGroupBox1.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox1.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.MmGroupBox1.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmGroupBox1.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.MmGroupBox1.color7 = System.Drawing.Color.Black
        Me.MmGroupBox1.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox1.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.MmGroupBox1.Controls.Add(Me.CancelButton)
        Me.MmGroupBox1.Controls.Add(Me.ApproveButton)
        Me.MmGroupBox1.Controls.Add(Me.lstInstalledScripts)
        Me.MmGroupBox1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.MmGroupBox1.Location = New System.Drawing.Point(2, 1)
        Me.MmGroupBox1.Moveable = False
        Me.MmGroupBox1.Name = "MmGroupBox1"
        Me.MmGroupBox1.Size = New System.Drawing.Size(225, 388)
        Me.MmGroupBox1.TabIndex = 0
        Me.MmGroupBox1.TabStop = False
        Me.MmGroupBox1.Text = "Installed Scripts"
        '
        'lstInstalledScripts
        '
        Me.lstInstalledScripts.FormattingEnabled = True
        Me.lstInstalledScripts.Location = New System.Drawing.Point(10, 31)
        Me.lstInstalledScripts.Name = "lstInstalledScripts"
        Me.lstInstalledScripts.Size = New System.Drawing.Size(202, 316)
        Me.lstInstalledScripts.TabIndex = 0
        '
        'ApproveButton
        '
        Me.ApproveButton.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.ApproveButton.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.ApproveButton.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ApproveButton.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.ApproveButton.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.ApproveButton.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.ApproveButton.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.ApproveButton.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.ApproveButton.Location = New System.Drawing.Point(10, 353)
        Me.ApproveButton.Name = "ApproveButton"
        Me.ApproveButton.Size = New System.Drawing.Size(73, 23)
        Me.ApproveButton.TabIndex = 1
        Me.ApproveButton.Text = "Add"
        Me.ApproveButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.CancelButton.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.CancelButton.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.CancelButton.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.CancelButton.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.CancelButton.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.CancelButton.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.CancelButton.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.CancelButton.Location = New System.Drawing.Point(89, 353)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(73, 23)
        Me.CancelButton.TabIndex = 2
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'frmGameScripts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(226, 389)
        Me.Controls.Add(Me.MmGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmGameScripts"
        Me.Text = "frmGameScripts"
        Me.MmGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MmGroupBox1 As MMControls.MMGroupBox
    Friend Shadows WithEvents CancelButton As MMControls.MMButton
    Friend WithEvents ApproveButton As MMControls.MMButton
    Friend WithEvents lstInstalledScripts As System.Windows.Forms.ListBox
End Class
