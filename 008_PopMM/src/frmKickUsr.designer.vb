<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKickUsr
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
        Me.KickGroup = New MMControls.MMGroupBox()
        Me.CancelButton = New MMControls.MMButton()
        Me.KickButton = New MMControls.MMButton()
        Me.ReasonLabel = New System.Windows.Forms.Label()
        Me.ReasonTextBox = New System.Windows.Forms.TextBox()
        Me.TimeLabel = New System.Windows.Forms.Label()
        Me.TimeTextBox = New System.Windows.Forms.TextBox()
        Me.KickGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'KickGroup
        '
        Me.KickGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.KickGroup.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.KickGroup.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.KickGroup.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.KickGroup.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.KickGroup.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.KickGroup.color7 = System.Drawing.Color.Black
        Me.KickGroup.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.KickGroup.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.KickGroup.Controls.Add(Me.CancelButton)
        Me.KickGroup.Controls.Add(Me.KickButton)
        Me.KickGroup.Controls.Add(Me.ReasonLabel)
        Me.KickGroup.Controls.Add(Me.ReasonTextBox)
        Me.KickGroup.Controls.Add(Me.TimeLabel)
        Me.KickGroup.Controls.Add(Me.TimeTextBox)
        Me.KickGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.KickGroup.Location = New System.Drawing.Point(1, 0)
        Me.KickGroup.Moveable = False
        Me.KickGroup.Name = "KickGroup"
        Me.KickGroup.Size = New System.Drawing.Size(209, 297)
        Me.KickGroup.TabIndex = 1
        Me.KickGroup.TabStop = False
        Me.KickGroup.Text = "Kick: No User Selected"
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
        Me.CancelButton.Location = New System.Drawing.Point(80, 244)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(63, 20)
        Me.CancelButton.TabIndex = 7
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'KickButton
        '
        Me.KickButton.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.KickButton.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.KickButton.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.KickButton.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.KickButton.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.KickButton.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.KickButton.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.KickButton.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.KickButton.Location = New System.Drawing.Point(11, 244)
        Me.KickButton.Name = "KickButton"
        Me.KickButton.Size = New System.Drawing.Size(63, 20)
        Me.KickButton.TabIndex = 5
        Me.KickButton.Text = "Kick"
        Me.KickButton.UseVisualStyleBackColor = True
        '
        'ReasonLabel
        '
        Me.ReasonLabel.AutoSize = True
        Me.ReasonLabel.Location = New System.Drawing.Point(11, 124)
        Me.ReasonLabel.Name = "ReasonLabel"
        Me.ReasonLabel.Size = New System.Drawing.Size(44, 13)
        Me.ReasonLabel.TabIndex = 4
        Me.ReasonLabel.Text = "Reason"
        '
        'ReasonTextBox
        '
        Me.ReasonTextBox.Location = New System.Drawing.Point(11, 140)
        Me.ReasonTextBox.Multiline = True
        Me.ReasonTextBox.Name = "ReasonTextBox"
        Me.ReasonTextBox.Size = New System.Drawing.Size(186, 98)
        Me.ReasonTextBox.TabIndex = 3
        '
        'TimeLabel
        '
        Me.TimeLabel.AutoSize = True
        Me.TimeLabel.Location = New System.Drawing.Point(50, 71)
        Me.TimeLabel.Name = "TimeLabel"
        Me.TimeLabel.Size = New System.Drawing.Size(100, 13)
        Me.TimeLabel.TabIndex = 2
        Me.TimeLabel.Text = "Time (in seconds)"
        '
        'TimeTextBox
        '
        Me.TimeTextBox.Location = New System.Drawing.Point(53, 87)
        Me.TimeTextBox.Name = "TimeTextBox"
        Me.TimeTextBox.Size = New System.Drawing.Size(92, 20)
        Me.TimeTextBox.TabIndex = 1
        '
        'frmKickUsr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(210, 296)
        Me.Controls.Add(Me.KickGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmKickUsr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmKickUsr"
        Me.KickGroup.ResumeLayout(False)
        Me.KickGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KickGroup As MMControls.MMGroupBox
    Friend Shadows WithEvents CancelButton As MMControls.MMButton
    Friend WithEvents KickButton As MMControls.MMButton
    Friend WithEvents ReasonLabel As System.Windows.Forms.Label
    Friend WithEvents ReasonTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TimeLabel As System.Windows.Forms.Label
    Friend WithEvents TimeTextBox As System.Windows.Forms.TextBox
End Class
