<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPointsDat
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
        Me.PointsTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'PointsTextBox
        '
        Me.PointsTextBox.Location = New System.Drawing.Point(1, 15)
        Me.PointsTextBox.Multiline = True
        Me.PointsTextBox.Name = "txPoints"
        Me.PointsTextBox.Size = New System.Drawing.Size(638, 512)
        Me.PointsTextBox.TabIndex = 0
        '
        'frmPointsDat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 529)
        Me.Controls.Add(Me.PointsTextBox)
        Me.Name = "POINTS.dat"
        Me.Text = "POINTS.dat"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PointsTextBox As System.Windows.Forms.TextBox
End Class
