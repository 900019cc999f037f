<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCredits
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
        Me.MmTextScroller1 = New MMControls.MMTextScroller
        Me.SuspendLayout()
        '
        'MmTextScroller1
        '
        Me.MmTextScroller1.Location = New System.Drawing.Point(12, 12)
        Me.MmTextScroller1.Name = "MmTextScroller1"
        Me.MmTextScroller1.Size = New System.Drawing.Size(244, 149)
        Me.MmTextScroller1.TabIndex = 0
        '
        'frmCredits
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(297, 423)
        Me.Controls.Add(Me.MmTextScroller1)
        Me.Name = "frmCredits"
        Me.Text = "frmCredits"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MmTextScroller1 As MMControls.MMTextScroller
End Class
