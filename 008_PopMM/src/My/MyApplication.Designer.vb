Namespace My
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        ''' <summary>The program's name</summary>
        Public ReadOnly Property ApplicationName() As String
            Get
                Return Me.Info.ProductName
            End Get
        End Property

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = AppGlobals.Forms.LoginForm
        End Sub
    End Class
End Namespace
