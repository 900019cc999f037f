<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.mDownload = New MMControls.MMRadiobutton
        Me.mExtract = New MMControls.MMRadiobutton
        Me.mComplete = New MMControls.MMRadiobutton
        Me.mDLProgress = New MMControls.MMProgressBar
        Me.SuspendLayout()
        '
        'mDownload
        '
        Me.mDownload.AutoSize = True
        Me.mDownload.BackColor = System.Drawing.Color.Black
        Me.mDownload.checkedImage = CType(resources.GetObject("mDownload.checkedImage"), System.Drawing.Image)
        Me.mDownload.Font = New System.Drawing.Font("Lithograph", 8.249999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mDownload.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(124, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mDownload.Location = New System.Drawing.Point(12, 12)
        Me.mDownload.Name = "mDownload"
        Me.mDownload.Size = New System.Drawing.Size(131, 24)
        Me.mDownload.TabIndex = 0
        Me.mDownload.TabStop = True
        Me.mDownload.Text = "Downloading"
        Me.mDownload.uncheckedImage = CType(resources.GetObject("mDownload.uncheckedImage"), System.Drawing.Image)
        Me.mDownload.UseVisualStyleBackColor = False
        '
        'mExtract
        '
        Me.mExtract.AutoSize = True
        Me.mExtract.BackColor = System.Drawing.Color.Black
        Me.mExtract.checkedImage = CType(resources.GetObject("mExtract.checkedImage"), System.Drawing.Image)
        Me.mExtract.Font = New System.Drawing.Font("Lithograph", 8.249999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mExtract.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(124, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mExtract.Location = New System.Drawing.Point(12, 42)
        Me.mExtract.Name = "mExtract"
        Me.mExtract.Size = New System.Drawing.Size(111, 24)
        Me.mExtract.TabIndex = 1
        Me.mExtract.TabStop = True
        Me.mExtract.Text = "Extracting"
        Me.mExtract.uncheckedImage = CType(resources.GetObject("mExtract.uncheckedImage"), System.Drawing.Image)
        Me.mExtract.UseVisualStyleBackColor = False
        '
        'mComplete
        '
        Me.mComplete.AutoSize = True
        Me.mComplete.BackColor = System.Drawing.Color.Black
        Me.mComplete.checkedImage = CType(resources.GetObject("mComplete.checkedImage"), System.Drawing.Image)
        Me.mComplete.Font = New System.Drawing.Font("Lithograph", 8.249999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mComplete.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(124, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mComplete.Location = New System.Drawing.Point(12, 72)
        Me.mComplete.Name = "mComplete"
        Me.mComplete.Size = New System.Drawing.Size(95, 24)
        Me.mComplete.TabIndex = 2
        Me.mComplete.TabStop = True
        Me.mComplete.Text = "Complete"
        Me.mComplete.uncheckedImage = CType(resources.GetObject("mComplete.uncheckedImage"), System.Drawing.Image)
        Me.mComplete.UseVisualStyleBackColor = False
        '
        'mDLProgress
        '
        Me.mDLProgress.Location = New System.Drawing.Point(158, 12)
        Me.mDLProgress.Max = 0
        Me.mDLProgress.Name = "mDLProgress"
        Me.mDLProgress.Size = New System.Drawing.Size(174, 24)
        Me.mDLProgress.TabIndex = 3
        Me.mDLProgress.Value = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(344, 141)
        Me.ControlBox = False
        Me.Controls.Add(Me.mDLProgress)
        Me.Controls.Add(Me.mComplete)
        Me.Controls.Add(Me.mExtract)
        Me.Controls.Add(Me.mDownload)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Form1"
        Me.Text = "Contoso Games - Client 2.x Updater"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mDownload As MMControls.MMRadiobutton
    Friend WithEvents mExtract As MMControls.MMRadiobutton
    Friend WithEvents mComplete As MMControls.MMRadiobutton
    Friend WithEvents mDLProgress As MMControls.MMProgressBar

End Class
