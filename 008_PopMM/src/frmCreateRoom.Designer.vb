<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateRoom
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
        Me.lblInfo = New System.Windows.Forms.Label
        Me.txtRoomName = New System.Windows.Forms.TextBox
        Me.cmdCloseForm = New MMControls.MMButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdCreate = New MMControls.MMButton
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblInfo.Location = New System.Drawing.Point(12, 35)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(285, 69)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "To create a room, enter a room name and click create. Rooms are pirvate to your " & _
            "computer. The room will disapear when you quit. The Name Should be 10 letters or" & _
            " less. "
        '
        'txtRoomName
        '
        Me.txtRoomName.BackColor = System.Drawing.Color.Black
        Me.txtRoomName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtRoomName.Location = New System.Drawing.Point(15, 107)
        Me.txtRoomName.Name = "txtRoomName"
        Me.txtRoomName.Size = New System.Drawing.Size(186, 20)
        Me.txtRoomName.TabIndex = 1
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
        Me.cmdCloseForm.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseForm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdCloseForm.Location = New System.Drawing.Point(276, 6)
        Me.cmdCloseForm.Name = "cmdCloseForm"
        Me.cmdCloseForm.Size = New System.Drawing.Size(27, 22)
        Me.cmdCloseForm.TabIndex = 29
        Me.cmdCloseForm.Text = "X"
        Me.cmdCloseForm.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 16)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Create Room"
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
        Me.cmdCreate.Location = New System.Drawing.Point(212, 106)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(84, 20)
        Me.cmdCreate.TabIndex = 31
        Me.cmdCreate.Text = "Create"
        Me.cmdCreate.UseVisualStyleBackColor = True
        '
        'frmCreateRoom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(309, 139)
        Me.Controls.Add(Me.cmdCreate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCloseForm)
        Me.Controls.Add(Me.txtRoomName)
        Me.Controls.Add(Me.lblInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateRoom"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Room"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents txtRoomName As System.Windows.Forms.TextBox
    Friend WithEvents cmdCloseForm As MMControls.MMButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCreate As MMControls.MMButton
End Class
