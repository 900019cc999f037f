<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGameMappacks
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
        Me.grp = New MMControls.MMGroupBox()
        Me.FGP_Abort = New MMControls.MMButton()
        Me.FGP_Submit = New MMControls.MMButton()
        Me.FGP_Maps = New System.Windows.Forms.ListBox()
        Me.grp.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp
        '
        Me.grp.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.grp.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grp.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.grp.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.grp.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.grp.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.grp.color7 = System.Drawing.Color.Black
        Me.grp.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.grp.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.grp.Controls.Add(Me.FGP_Abort)
        Me.grp.Controls.Add(Me.FGP_Submit)
        Me.grp.Controls.Add(Me.FGP_Maps)
        Me.grp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.grp.Location = New System.Drawing.Point(0, 0)
        Me.grp.Moveable = False
        Me.grp.Name = "grp"
        Me.grp.Size = New System.Drawing.Size(197, 422)
        Me.grp.TabIndex = 0
        Me.grp.TabStop = False
        Me.grp.Text = "Select Map Pack"
        '
        'FGP_Abort
        '
        Me.FGP_Abort.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.FGP_Abort.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.FGP_Abort.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.FGP_Abort.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.FGP_Abort.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.FGP_Abort.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FGP_Abort.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.FGP_Abort.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.FGP_Abort.Location = New System.Drawing.Point(103, 376)
        Me.FGP_Abort.Name = "FGP_Abort"
        Me.FGP_Abort.Size = New System.Drawing.Size(67, 21)
        Me.FGP_Abort.TabIndex = 2
        Me.FGP_Abort.Text = "Cancel"
        Me.FGP_Abort.UseVisualStyleBackColor = True
        '
        'FGP_Submit
        '
        Me.FGP_Submit.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.FGP_Submit.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.FGP_Submit.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.FGP_Submit.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.FGP_Submit.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.FGP_Submit.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FGP_Submit.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.FGP_Submit.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.FGP_Submit.Location = New System.Drawing.Point(30, 376)
        Me.FGP_Submit.Name = "FGP_Submit"
        Me.FGP_Submit.Size = New System.Drawing.Size(67, 21)
        Me.FGP_Submit.TabIndex = 1
        Me.FGP_Submit.Text = "OK"
        Me.FGP_Submit.UseVisualStyleBackColor = True
        '
        'FGP_Maps
        '
        Me.FGP_Maps.BackColor = System.Drawing.Color.Black
        Me.FGP_Maps.ForeColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FGP_Maps.FormattingEnabled = True
        Me.FGP_Maps.Location = New System.Drawing.Point(6, 28)
        Me.FGP_Maps.Name = "FGP_Maps"
        Me.FGP_Maps.Size = New System.Drawing.Size(185, 342)
        Me.FGP_Maps.TabIndex = 0
        '
        'frmGameMappacks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(197, 420)
        Me.Controls.Add(Me.grp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmGameMappacks"
        Me.Text = "frmGameMappacks"
        Me.grp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp As MMControls.MMGroupBox
    Friend WithEvents FGP_Maps As System.Windows.Forms.ListBox
    Friend WithEvents FGP_Abort As MMControls.MMButton
    Friend WithEvents FGP_Submit As MMControls.MMButton
End Class
