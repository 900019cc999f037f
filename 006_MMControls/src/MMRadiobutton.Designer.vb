<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MMRadiobutton
    Inherits System.Windows.Forms.RadioButton

    'UserControl overrides dispose to clean up the component list.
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
        Me.picUnchecked = New System.Windows.Forms.PictureBox
        Me.picChecked = New System.Windows.Forms.PictureBox
        CType(Me.picUnchecked, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChecked, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picUnchecked
        '
        Me.picUnchecked.Image = Global.MMControls.My.Resources.Resources.defaultUncheck
        Me.picUnchecked.Location = New System.Drawing.Point(64, 43)
        Me.picUnchecked.Name = "picUnchecked"
        Me.picUnchecked.Size = New System.Drawing.Size(14, 14)
        Me.picUnchecked.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picUnchecked.TabIndex = 5
        Me.picUnchecked.TabStop = False
        Me.picUnchecked.Visible = False
        '
        'picChecked
        '
        Me.picChecked.Image = Global.MMControls.My.Resources.Resources.defaultCheck
        Me.picChecked.Location = New System.Drawing.Point(44, 43)
        Me.picChecked.Name = "picChecked"
        Me.picChecked.Size = New System.Drawing.Size(14, 14)
        Me.picChecked.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picChecked.TabIndex = 4
        Me.picChecked.TabStop = False
        Me.picChecked.Visible = False
        '
        'MMRoundBox
        '
        Me.Controls.Add(Me.picUnchecked)
        Me.Controls.Add(Me.picChecked)
        Me.Name = "MMRoundBox"
        CType(Me.picUnchecked, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChecked, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents picUnchecked As System.Windows.Forms.PictureBox
    Private WithEvents picChecked As System.Windows.Forms.PictureBox

End Class
