''' <summary>
''' Downloads a list of game files one at a time into the output folder and then records the install
''' in stored options. The constructor reads the names. Start creates the folders, retargets the
''' output path to its PZCheckUpdate subfolder and fetches the first name. Each DownloadCompleted
''' event moves _currentIndex on to the next name needing a download, so files are chained through
''' events rather than a loop. The event after the last name runs FinishInstall.
''' </summary>
Public NotInheritable Class GameFileCopier
    Public FileNames() As String
    Private WithEvents GameDL As FileDownloader
    Private _outputPath As String
    ''' <summary>
    ''' When set, files that already exist are downloaded again instead of skipped.
    ''' </summary>
    Private _cancelled As Boolean
    Private _currentIndex As Long
    Private _progressBar As MMControls.MMProgressBar
    Private _statusLabel As Label

    ''' <summary>
    ''' _complete is set to True only by MarkComplete, and keeps FinishInstall from running.
    ''' </summary>
    Private _drive As String, _complete As Boolean

    Public Sub New()
        'INIT
        LoadFileList()

        _complete = False
        _cancelled = False

    End Sub

    Public Function GetOutputPath() As String
        Return _outputPath
    End Function
    Public Sub SetOutputPath(ByVal value As String)
        _outputPath = value
    End Sub

    Public Function IsCancelled() As Boolean
        Return _cancelled
    End Function
    Public Sub SetCancelled(ByVal value As Boolean)
        _cancelled = value
    End Sub

    Private Sub LoadFileList()
        Dim sr As IO.StreamReader = IO.File.OpenText(AppPaths.appPath & "pzchecksum.txt")
        Dim reader As TokenReader = New TokenReader(sr.ReadToEnd, "#")
        sr.Close()
        Dim count As Long
        Dim token As String

        AppGlobals.Forms.MainForm.lstlangfilter.Items.Clear()

        Do While reader.HasMore
            ' Grows one slot per token; with no tokens FileNames stays Nothing, and Start needs at
            ' least one name.
            ReDim Preserve FileNames(count)
            token = reader.[Next]
            FileNames(count) = token
            count += 1

        Loop

    End Sub

    Public Sub Start(ByVal progressBar As MMControls.MMProgressBar, ByVal statusLabel As Label)

        ' Folder names are appended directly, so the output path must already end with a
        ' separator.
        If Not IO.Directory.Exists(GetOutputPath() & "PZCheckUpdate") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZCheckUpdate")
        If Not IO.Directory.Exists(GetOutputPath() & "PZCommon") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZCommon")
        If Not IO.Directory.Exists(GetOutputPath() & "PZMedia") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZMedia")
        If Not IO.Directory.Exists(GetOutputPath() & "PZUpdate") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZUpdate")
        If Not IO.Directory.Exists(GetOutputPath() & "PZData") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZData")
        If Not IO.Directory.Exists(GetOutputPath() & "PZTranslate") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZTranslate")
        If Not IO.Directory.Exists(GetOutputPath() & "PZma") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZma")
        If Not IO.Directory.Exists(GetOutputPath() & "PZLibs") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZLibs")
        If Not IO.Directory.Exists(GetOutputPath() & "PZSplash") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZSplash")
        If Not IO.Directory.Exists(GetOutputPath() & "PZclassmods") Then My.Computer.FileSystem.CreateDirectory(GetOutputPath() & "PZclassmods")

        progressBar.Max = UBound(FileNames)
        ' No separator is added here, so each name is appended to this folder as it stands.
        SetOutputPath(GetOutputPath() & "PZCheckUpdate")
        _drive = Left(GetOutputPath(), 3)

        GameDL = New FileDownloader

        'Set Objects
        _progressBar = progressBar
        _statusLabel = statusLabel

        statusLabel.Text = "Downloading: " & FileNames(0)

        ' Name 0 is fetched without the exists check that later names get.
        DownloadFile(0)


    End Sub

    Private Sub DownloadFile(ByVal index As Long)

        ' A name resolving outside the folder is skipped by acting as though its download
        ' finished.
        If Not IsInsideOutputPath(FileNames(index)) Then
            OnDownloadCompleted()
            Exit Sub
        End If

        GameDL._sourceUrl = "http://updates.example/Content/" & Replace(FileNames(index), "\", "/")
        GameDL._destinationPath = GetOutputPath() & FileNames(index)
        'Start The Download
        GameDL.DownloadWithProgress()

    End Sub

    ''' <summary>
    ''' Compares full paths, ignoring case, against the folder plus a separator. \a.dat resolves
    ''' inside and passes, while a.dat becomes ...PZCheckUpdatea.dat and fails, as does any .. that
    ''' climbs out. An exception during resolution also fails.
    ''' </summary>
    Private Function IsInsideOutputPath(ByVal relativeName As String) As Boolean
        Try
            Dim basePath As String = IO.Path.GetFullPath(GetOutputPath()).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
            Dim target As String = IO.Path.GetFullPath(GetOutputPath() & relativeName)
            Return target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub OnDownloadProgress() Handles GameDL.ProgressChanged
        ' Pumps window messages so the form repaints during a download.
        Application.DoEvents()
    End Sub


    Private Sub OnDownloadCompleted() Handles GameDL.DownloadCompleted

        ' With three names UBound is 2: completions advance the index to 1, then 2, and the next
        ' finds 2 < 2 false and finishes.
        Do While _currentIndex < UBound(FileNames)
            'Add One To Current File Count
            _currentIndex += 1

            'This is Only For Clean Install, DL All Files
            If _cancelled Then GoTo cleaninstall
            ' Existing files only move the label and bar, so one event can pass several of them.
            If IO.File.Exists(GetOutputPath() & FileNames(_currentIndex)) Then
                _statusLabel.Text = "Downloading: " & FileNames(_currentIndex)
                _progressBar.Value = _currentIndex
                Continue Do
            End If
cleaninstall:

            _statusLabel.Text = "Downloading: " & FileNames(_currentIndex)
            _progressBar.Value = _currentIndex

            DownloadFile(_currentIndex)

            ' Waits for this download's completion event, which resumes the loop at the next
            ' index.
            Exit Sub
        Loop

        If Not _complete Then FinishInstall()

    End Sub

    ''' <summary>A failed download ends the install with its message</summary>
    Private Sub OnDownloadFailed(ByVal ex As Exception) Handles GameDL.ErrorOccured
        _statusLabel.Text = ex.Message
    End Sub

    Private Sub FinishInstall()

        _statusLabel.Text = "Updating Options/Finishing Up"

        'Write Options Menu
        AppState.RegistryStore.WriteValue(dn.LogLevel.BackOptions, "gamedir", "", "")
        AppState.RegistryStore.WriteValue(dn.LogLevel.BackOptions, "gamepath", "", "")
        AppState.RegistryStore.WriteValue(dn.LogLevel.BackOptions, "PZ", "drive", _drive)
        AppState.RegistryStore.WriteValue(dn.LogLevel.BackOptions, "PZ", "gamedir", GetOutputPath())
        AppState.RegistryStore.WriteValue(dn.LogLevel.BackOptions, "PZ", "gameversion", "beta")
        ' Stores the output path minus its drive, e.g. C:\G\PZCheckUpdate gives G\PZCheckUpdate.
        AppState.RegistryStore.WriteValue(dn.LogLevel.BackOptions, "PZ", "betaversion", Right(GetOutputPath(), Len(GetOutputPath()) - 3))
        AppState.RegistryStore.WriteValue(dn.LogLevel.BackOptions, "PZ", "modversion", "3")
        AppState.RegistryStore.WriteValue(dn.LogLevel.BackOptions, "PZ", "configversion", 9)
        AppState.RegistryStore.WriteValue(dn.LogLevel.BackOptions, "GPDB", "steamvalve", "http://www.gamepressdb.com/product/Project-Zomboid")
        Dim locator As New GameLocator
        ' Without a found game path the install is marked basic with an empty directory.
        If locator.HasGamePath() Then
            AppState.installDir = locator.GetGamePath()
            AppState.installIsBasic = False
        Else
            AppState.installDir = String.Empty
            AppState.installIsBasic = True
        End If


        'Clean Install Done.
        MsgBox("Clean Install Done." & vbCrLf & "Opening Folder.")
        Process.Start(GetOutputPath())
    End Sub

    ''' <summary>
    ''' Jumping to the last index and setting _complete makes the next completion event neither
    ''' download nor finish.
    ''' </summary>
    Public Sub MarkComplete()
        _currentIndex = UBound(FileNames)
        _complete = True
    End Sub

End Class
