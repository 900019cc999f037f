''' <summary>
''' The program's shared state: the log, the settings, the skin, the map packs, the script loader and the lobby
''' connection. It sets itself up on first use, before the login form loads.
''' </summary>
Public Module AppState
    Public Log As LogWriter
    Public Config As SettingsFile
    Public ThemeName As String
    Public Images As SkinEditor
    Public Patcher As PatchManager
    Public Downloader As MappackDownloadController
    Public Loader As BulkLoader
    Private _connection As ServerConnection
    ''' <summary>The game's folder, with a trailing separator</summary>
    Public installDir As String
    ''' <summary>True when the registry gives no game folder (see GameLocator)</summary>
    Public installIsBasic As Boolean
    Public RegistryStore As New RegistryStore
    ''' <summary>Gives map packs their key, the CRC32 of the file</summary>
    Public Crc32 As New Crc32Calculator
    ''' <summary>Checks the program's files (frmFixBadFiles)</summary>
    Public MD5 As New Md5Calculator
    ''' <summary>The points listener (port 7589); what it receives is shown by frmPointsDat</summary>
    Public PointsListener As New SocketServer
    ''' <summary>The chat word filter, the users whose chat is dropped, the taskbar flash and the game's watcher</summary>
    Public ChatFilter As New WordFilter
    Public IgnoreList As New List(Of String)
    Public Flasher As New WindowFlasher
    Public Buddies As New BuddyList
    Public Cards As New GameConstants
    Public GameMonitor As GameProcessMonitor

    Sub New()
        LogFile.Open(AppPaths.GetAppPath() & "\logs\PopMM.log")
        Config = New SettingsFile(AppPaths.GetAppPath() & "\PopMM.ini")
        ThemeName = Config.GetOrSetValue("PopMMSkin", "Default")
        GameMonitor = New GameProcessMonitor()
        ' The game's folder as "Fix registry" or the game download last recorded it (they set it again).
        Dim locator As New GameLocator
        installIsBasic = Not locator.HasGamePath()
        If locator.HasGamePath() Then installDir = locator.GetGamePath()
    End Sub

    Public Sub Connect(ByVal connection As ServerConnection)
        _connection = connection
        AddHandler connection.StateChanged, AddressOf AppGlobals.Forms().MainForm().resizeControls
    End Sub

    Public Function GetConnection() As ServerConnection
        Return _connection
    End Function

    ''' <summary>Notes a change of a game table (a seat taken or freed) in the log</summary>
    Public Sub SetStatus(ByVal text As String)
        Log.WriteLogEvent(text, "status", False)
    End Sub

    ''' <summary>The screen position of a control's top left corner</summary>
    Public Function GetScreenPosition(ByVal control As Control) As Point
        Return control.PointToScreen(Point.Empty)
    End Function

    ''' <summary>Saves the settings and ends the program</summary>
    Public Sub ExitApplication()
        Config.SaveFile(String.Empty)
        Application.Exit()
    End Sub
End Module
