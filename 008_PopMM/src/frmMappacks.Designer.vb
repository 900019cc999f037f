<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMappacks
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
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.MPStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MPDownloadBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.MmGroupBox1 = New MMControls.MMGroupBox()
        Me.CmdDownload = New MMControls.MMButton()
        Me.LnkSelectNone = New System.Windows.Forms.LinkLabel()
        Me.LstPacks = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lnkSelectAll = New System.Windows.Forms.LinkLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.MmGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MPStatus, Me.MPDownloadBar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 345)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(385, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MPStatus
        '
        Me.MPStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MPStatus.Name = "MPStatus"
        Me.MPStatus.Size = New System.Drawing.Size(132, 17)
        Me.MPStatus.Text = "Idle"
        '
        'MPDownloadBar
        '
        Me.MPDownloadBar.Name = "MPDownloadBar"
        Me.MPDownloadBar.Size = New System.Drawing.Size(100, 16)
        '
        'MmGroupBox1
        '
        Me.MmGroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MmGroupBox1.color1 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MmGroupBox1.color2 = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox1.color3 = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.MmGroupBox1.color4 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmGroupBox1.color5 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.MmGroupBox1.color7 = System.Drawing.Color.Black
        Me.MmGroupBox1.color8 = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.MmGroupBox1.color9 = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.MmGroupBox1.Controls.Add(Me.CmdDownload)
        Me.MmGroupBox1.Controls.Add(Me.LnkSelectNone)
        Me.MmGroupBox1.Controls.Add(Me.LstPacks)
        Me.MmGroupBox1.Controls.Add(Me.Label1)
        Me.MmGroupBox1.Controls.Add(Me.lnkSelectAll)
        Me.MmGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.MmGroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.MmGroupBox1.Moveable = False
        Me.MmGroupBox1.Name = "MmGroupBox1"
        Me.MmGroupBox1.Size = New System.Drawing.Size(362, 325)
        Me.MmGroupBox1.TabIndex = 7
        Me.MmGroupBox1.TabStop = False
        Me.MmGroupBox1.Text = "Map Packs"
        '
        'CmdDownload
        '
        Me.CmdDownload.color1 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.CmdDownload.color2 = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.CmdDownload.color3 = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.CmdDownload.color4 = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.CmdDownload.color5 = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.CmdDownload.color6 = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.CmdDownload.color7 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.CmdDownload.color8 = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.CmdDownload.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdDownload.Location = New System.Drawing.Point(238, 288)
        Me.CmdDownload.Name = "cmdDownload"
        Me.CmdDownload.Size = New System.Drawing.Size(118, 31)
        Me.CmdDownload.TabIndex = 11
        Me.CmdDownload.Text = "Download"
        Me.CmdDownload.UseVisualStyleBackColor = True
        '
        'LnkSelectNone
        '
        Me.LnkSelectNone.AutoSize = True
        Me.LnkSelectNone.LinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LnkSelectNone.Location = New System.Drawing.Point(74, 288)
        Me.LnkSelectNone.Name = "lnkSelectNone"
        Me.LnkSelectNone.Size = New System.Drawing.Size(33, 13)
        Me.LnkSelectNone.TabIndex = 10
        Me.LnkSelectNone.TabStop = True
        Me.LnkSelectNone.Text = "None"
        '
        'LstPacks
        '
        Me.LstPacks.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LstPacks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstPacks.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LstPacks.FormattingEnabled = True
        Me.LstPacks.Location = New System.Drawing.Point(6, 23)
        Me.LstPacks.Name = "lstPacks"
        Me.LstPacks.Size = New System.Drawing.Size(350, 257)
        Me.LstPacks.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 288)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Select:"
        '
        'lnkSelectAll
        '
        Me.lnkSelectAll.AutoSize = True
        Me.lnkSelectAll.LinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lnkSelectAll.Location = New System.Drawing.Point(50, 288)
        Me.lnkSelectAll.Name = "lnkSelectAll"
        Me.lnkSelectAll.Size = New System.Drawing.Size(18, 13)
        Me.lnkSelectAll.TabIndex = 9
        Me.lnkSelectAll.TabStop = True
        Me.lnkSelectAll.Text = "All"
        '
        'frmMappacks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(385, 367)
        Me.Controls.Add(Me.MmGroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMappacks"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Download Mappacks!"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MmGroupBox1.ResumeLayout(False)
        Me.MmGroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MPStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MmGroupBox1 As MMControls.MMGroupBox
    Friend WithEvents CmdDownload As MMControls.MMButton
    Friend WithEvents LnkSelectNone As System.Windows.Forms.LinkLabel
    Friend WithEvents LstPacks As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkSelectAll As System.Windows.Forms.LinkLabel
    Friend WithEvents MPDownloadBar As System.Windows.Forms.ToolStripProgressBar
End Class
