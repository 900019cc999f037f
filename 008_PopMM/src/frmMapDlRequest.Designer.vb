<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapDlRequest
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
        Me.MapGroupBox = New MMControls.MMGroupBox
        Me.CancelButton = New MMControls.MMButton
        Me.ApproveButton = New MMControls.MMButton
        Me.ErrorLabel = New System.Windows.Forms.Label
        Me.DownloadProgress = New MMControls.MMProgressBar
        Me.MapGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'MapGroupBox
        '
        Me.MapGroupBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MapGroupBox.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MapGroupBox.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MapGroupBox.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.MapGroupBox.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MapGroupBox.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.MapGroupBox.color7 = System.Drawing.Color.Black
        Me.MapGroupBox.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MapGroupBox.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.MapGroupBox.Controls.Add(Me.DownloadProgress)
        Me.MapGroupBox.Controls.Add(Me.CancelButton)
        Me.MapGroupBox.Controls.Add(Me.ApproveButton)
        Me.MapGroupBox.Controls.Add(Me.ErrorLabel)
        Me.MapGroupBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MapGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.MapGroupBox.Moveable = False
        Me.MapGroupBox.Name = "MmGroupBox1"
        Me.MapGroupBox.Size = New System.Drawing.Size(365, 180)
        Me.MapGroupBox.TabIndex = 0
        Me.MapGroupBox.TabStop = False
        Me.MapGroupBox.Text = "Loading Title"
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
        Me.CancelButton.Location = New System.Drawing.Point(181, 137)
        Me.CancelButton.Name = "MapDLCancel"
        Me.CancelButton.Size = New System.Drawing.Size(76, 32)
        Me.CancelButton.TabIndex = 2
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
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
        Me.ApproveButton.Location = New System.Drawing.Point(99, 137)
        Me.ApproveButton.Name = "MapDLApprove"
        Me.ApproveButton.Size = New System.Drawing.Size(76, 32)
        Me.ApproveButton.TabIndex = 1
        Me.ApproveButton.Text = "Yes"
        Me.ApproveButton.UseVisualStyleBackColor = True
        '
        'ErrorLabel
        '
        Me.ErrorLabel.Location = New System.Drawing.Point(6, 41)
        Me.ErrorLabel.Name = "LMapErr"
        Me.ErrorLabel.Size = New System.Drawing.Size(353, 53)
        Me.ErrorLabel.TabIndex = 0
        Me.ErrorLabel.Text = "The Map is not present on your list. Do you want to download it?"
        Me.ErrorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DownloadProgress
        '
        Me.DownloadProgress.Location = New System.Drawing.Point(63, 107)
        Me.DownloadProgress.Max = 0
        Me.DownloadProgress.Name = "DLProgress"
        Me.DownloadProgress.Size = New System.Drawing.Size(227, 24)
        Me.DownloadProgress.TabIndex = 3
        Me.DownloadProgress.Value = 0
        '
        'frmMapDlRequest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 181)
        Me.Controls.Add(Me.MapGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMapDlRequest"
        Me.Text = "frmMapDlRequest"
        Me.MapGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MapGroupBox As MMControls.MMGroupBox
    Friend Shadows WithEvents CancelButton As MMControls.MMButton
    Friend WithEvents ApproveButton As MMControls.MMButton
    Friend WithEvents ErrorLabel As System.Windows.Forms.Label
    Friend WithEvents DownloadProgress As MMControls.MMProgressBar

End Class
