''' <summary>The form registry: one instance of each form, created on first use</summary>
Public Module AppGlobals
    Private ReadOnly _forms As New FormSet

    Public ReadOnly Property Forms() As FormSet
        Get
            Return _forms
        End Get
    End Property

    Public Class FormSet
        ''' <summary>frmMain, which is also the form the skin paints</summary>
        Public ReadOnly Property MainForm() As frmMain
            Get
                Return My.Forms.frmMain
            End Get
        End Property

        Public ReadOnly Property LoginForm() As frmLogin
            Get
                Return My.Forms.frmLogin
            End Get
        End Property

        Public ReadOnly Property CreateRoomForm() As frmCreateRoom
            Get
                Return My.Forms.frmCreateRoom
            End Get
        End Property

        Public ReadOnly Property CreateGameForm() As frmNewGame
            Get
                Return My.Forms.frmNewGame
            End Get
        End Property

        Public ReadOnly Property GameOptionsForm() As CGameModifiers
            Get
                Return My.Forms.CGameModifiers
            End Get
        End Property

        ''' <summary>The map pack chooser of a game table</summary>
        Public ReadOnly Property MappacksForm() As frmGameMappacks
            Get
                Return My.Forms.frmGameMappacks
            End Get
        End Property

        ''' <summary>The list of the server's map packs to download</summary>
        Public ReadOnly Property MappackListForm() As frmMappacks
            Get
                Return My.Forms.frmMappacks
            End Get
        End Property

        Public ReadOnly Property MappackDownloadForm() As frmMapDlRequest
            Get
                Return My.Forms.frmMapDlRequest
            End Get
        End Property

        ''' <summary>The pop-up that tells a table's script is missing</summary>
        Public ReadOnly Property ScriptDownloadForm() As frmScriptDlRequest
            Get
                Return My.Forms.frmScriptDlRequest
            End Get
        End Property

        Public ReadOnly Property ScriptsForm() As frmGameScripts
            Get
                Return My.Forms.frmGameScripts
            End Get
        End Property
    End Class
End Module
