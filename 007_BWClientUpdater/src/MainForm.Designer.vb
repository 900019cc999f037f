<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.l_Updated = New System.Windows.Forms.ListBox
        Me.FileProgress = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(244, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Update in progress, this may take a few moments.."
        '
        'l_Updated
        '
        Me.l_Updated.FormattingEnabled = True
        Me.l_Updated.Location = New System.Drawing.Point(12, 66)
        Me.l_Updated.Name = "l_Updated"
        Me.l_Updated.Size = New System.Drawing.Size(395, 134)
        Me.l_Updated.TabIndex = 1
        '
        'FileProgress
        '
        Me.FileProgress.Location = New System.Drawing.Point(12, 210)
        Me.FileProgress.Name = "FileProgress"
        Me.FileProgress.Size = New System.Drawing.Size(392, 16)
        Me.FileProgress.TabIndex = 2
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(419, 232)
        Me.Controls.Add(Me.FileProgress)
        Me.Controls.Add(Me.l_Updated)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Client Updater"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents l_Updated As System.Windows.Forms.ListBox
    Friend WithEvents FileProgress As System.Windows.Forms.ProgressBar

End Class
