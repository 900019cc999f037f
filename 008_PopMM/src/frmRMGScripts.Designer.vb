<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMGScripts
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
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.DownloadBar = New System.Windows.Forms.ToolStripProgressBar
        Me.ScriptGroupBox = New MMControls.MMGroupBox
        Me.DownloadButton = New MMControls.MMButton
        Me.SelectNoneLink = New System.Windows.Forms.LinkLabel
        Me.HintLabel = New System.Windows.Forms.Label
        Me.SelectAllLink = New System.Windows.Forms.LinkLabel
        Me.ScriptList = New System.Windows.Forms.CheckedListBox
        Me.StatusStrip.SuspendLayout()
        Me.ScriptGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel, Me.DownloadBar})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 407)
        Me.StatusStrip.Name = "StatusStrip1"
        Me.StatusStrip.Size = New System.Drawing.Size(458, 22)
        Me.StatusStrip.TabIndex = 2
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.StatusLabel.Name = "MPStatus"
        Me.StatusLabel.Size = New System.Drawing.Size(117, 17)
        Me.StatusLabel.Text = "Checking version..."
        '
        'DownloadBar
        '
        Me.DownloadBar.Name = "MPDownloadBar"
        Me.DownloadBar.Size = New System.Drawing.Size(100, 16)
        '
        'ScriptGroupBox
        '
        Me.ScriptGroupBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ScriptGroupBox.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ScriptGroupBox.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.ScriptGroupBox.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.ScriptGroupBox.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ScriptGroupBox.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.ScriptGroupBox.color7 = System.Drawing.Color.Black
        Me.ScriptGroupBox.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.ScriptGroupBox.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.ScriptGroupBox.Controls.Add(Me.DownloadButton)
        Me.ScriptGroupBox.Controls.Add(Me.SelectNoneLink)
        Me.ScriptGroupBox.Controls.Add(Me.HintLabel)
        Me.ScriptGroupBox.Controls.Add(Me.SelectAllLink)
        Me.ScriptGroupBox.Controls.Add(Me.ScriptList)
        Me.ScriptGroupBox.ForeColor = System.Drawing.Color.White
        Me.ScriptGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.ScriptGroupBox.Moveable = False
        Me.ScriptGroupBox.Name = "MmGroupBox1"
        Me.ScriptGroupBox.Size = New System.Drawing.Size(434, 374)
        Me.ScriptGroupBox.TabIndex = 3
        Me.ScriptGroupBox.TabStop = False
        Me.ScriptGroupBox.Text = "RMG/Settings Scripts"
        '
        'DownloadButton
        '
        Me.DownloadButton.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.DownloadButton.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.DownloadButton.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.DownloadButton.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.DownloadButton.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.DownloadButton.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.DownloadButton.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.DownloadButton.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.DownloadButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DownloadButton.Location = New System.Drawing.Point(294, 334)
        Me.DownloadButton.Name = "cmdDownload"
        Me.DownloadButton.Size = New System.Drawing.Size(118, 31)
        Me.DownloadButton.TabIndex = 15
        Me.DownloadButton.Text = "Download"
        Me.DownloadButton.UseVisualStyleBackColor = True
        '
        'SelectNoneLink
        '
        Me.SelectNoneLink.AutoSize = True
        Me.SelectNoneLink.LinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SelectNoneLink.Location = New System.Drawing.Point(80, 343)
        Me.SelectNoneLink.Name = "lnkSelectNone"
        Me.SelectNoneLink.Size = New System.Drawing.Size(33, 13)
        Me.SelectNoneLink.TabIndex = 14
        Me.SelectNoneLink.TabStop = True
        Me.SelectNoneLink.Text = "None"
        '
        'HintLabel
        '
        Me.HintLabel.AutoSize = True
        Me.HintLabel.Location = New System.Drawing.Point(13, 343)
        Me.HintLabel.Name = "Label1"
        Me.HintLabel.Size = New System.Drawing.Size(37, 13)
        Me.HintLabel.TabIndex = 12
        Me.HintLabel.Text = "Select"
        '
        'SelectAllLink
        '
        Me.SelectAllLink.AutoSize = True
        Me.SelectAllLink.LinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SelectAllLink.Location = New System.Drawing.Point(56, 343)
        Me.SelectAllLink.Name = "lnkSelectAll"
        Me.SelectAllLink.Size = New System.Drawing.Size(18, 13)
        Me.SelectAllLink.TabIndex = 13
        Me.SelectAllLink.TabStop = True
        Me.SelectAllLink.Text = "All"
        '
        'ScriptList
        '
        Me.ScriptList.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ScriptList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ScriptList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ScriptList.FormattingEnabled = True
        Me.ScriptList.Location = New System.Drawing.Point(16, 29)
        Me.ScriptList.Name = "lstScripts"
        Me.ScriptList.Size = New System.Drawing.Size(397, 302)
        Me.ScriptList.TabIndex = 8
        '
        'frmRMGScripts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(458, 429)
        Me.Controls.Add(Me.ScriptGroupBox)
        Me.Controls.Add(Me.StatusStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form2"
        Me.Text = "Form2"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ScriptGroupBox.ResumeLayout(False)
        Me.ScriptGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DownloadBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ScriptGroupBox As MMControls.MMGroupBox
    Friend WithEvents ScriptList As System.Windows.Forms.CheckedListBox
    Friend WithEvents DownloadButton As MMControls.MMButton
    Friend WithEvents SelectNoneLink As System.Windows.Forms.LinkLabel
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents SelectAllLink As System.Windows.Forms.LinkLabel
End Class
