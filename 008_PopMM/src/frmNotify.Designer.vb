<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNotify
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

    Friend WithEvents SignInLabel As System.Windows.Forms.Label
    Friend WithEvents UserAlertLabel As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SignInLabel = New System.Windows.Forms.Label()
        Me.UserAlertLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SignInLabel
        '
        Me.SignInLabel.Font = New System.Drawing.Font(Global.PopMM.My.Application.ApplicationName, 12.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SignInLabel.Location = New System.Drawing.Point(30, 55)
        Me.SignInLabel.Name = "lblSignIn"
        Me.SignInLabel.Size = New System.Drawing.Size(122, 24)
        Me.SignInLabel.TabIndex = 0
        Me.SignInLabel.Text = "[NameofuserHere]"
        Me.SignInLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UserAlertLabel
        '
        Me.UserAlertLabel.AutoSize = True
        Me.UserAlertLabel.Font = New System.Drawing.Font(Global.PopMM.My.Application.ApplicationName, 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserAlertLabel.ForeColor = System.Drawing.Color.Black
        Me.UserAlertLabel.Location = New System.Drawing.Point(50, 88)
        Me.UserAlertLabel.Name = "lb2"
        Me.UserAlertLabel.Size = New System.Drawing.Size(85, 16)
        Me.UserAlertLabel.TabIndex = 1
        Me.UserAlertLabel.Text = "has signed in."
        '
        'frmNotify
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(ImageResources.Box, System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(188, 157)
        Me.Controls.Add(Me.UserAlertLabel)
        Me.Controls.Add(Me.SignInLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "PM Signin"
        Me.Text = "PM Signin"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.SystemColors.Control
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
