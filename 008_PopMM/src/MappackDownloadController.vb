' Handles map pack downloads for two forms. A stream download of the server's pack list feeds
' ParseList, which keeps only the packs whose key matches no installed pack's CRC. Packs are then
' fetched one by one through a queue (QueueMappack, then DownloadNext) or alone by key
' (DownloadSingle). Each finished archive is extracted into the application folder and deleted.
' When the work ends, the installed lists are refreshed and Initialize reloads the manifest and
' sets up a new list downloader. Progress events from each downloader drive that form's progress
' bar.
Imports System.IO

Public NotInheritable Class MappackDownloadController

#Region "Class Members"

    ''' <summary>
    ''' A WithEvents field links its Handles methods to whatever instance is assigned to it, so
    ''' putting a new object into the field in Initialize, DownloadNext or DownloadSingle moves the
    ''' handlers to that object.
    ''' </summary>
    Private WithEvents _downloader As AsyncDownloader
    Private WithEvents M_MapDownloader As AsyncDownloader
    Private WithEvents _queueDownloader As FileDownloader
    Private WithEvents _singleDownloader As FileDownloader

    Private _active As Boolean
    Private _extractor As ArchiveExtractor
    Private _installedPacks As MappackCollection
    Private _worker As System.Threading.Thread
    Private _packCount As Integer
    Private _queue() As String
    Private _queueCount As Integer
    Private _queueIndex As Integer
    Private _items() As DownloadItem

#End Region

#Region "Structures"
    Private Structure DownloadItem
        Public Label As String
        Public Name As String
        Public Key As String
        Public Url As String
    End Structure
#End Region

    Public Sub New()
        _extractor = New ArchiveExtractor
        Initialize()
    End Sub

    Public Function IsActive() As Boolean
        Return _active
    End Function

    Public Sub SetActive(ByVal value As Boolean)
        _active = value
    End Sub

    Public Sub Initialize()
        _downloader = New AsyncDownloader(StringTable.GetString(98196074), AsyncDownloader.DownloadMode.Stream)
        ' The installed pack set is read here, so ParseList filters against the manifest as it
        ' stood at the last Initialize.
        _installedPacks = AppState.Patcher.GetManifest()
    End Sub

    ' Description: Starts the download of the next queued map pack
    Public Sub DownloadNext()
        ' The queue is 1-based. _queueIndex starts at 0 and moves before use, so the first call
        ' takes slot 1, which matches QueueMappack's numbering.
        _queueIndex += 1
        _queueDownloader = New FileDownloader()
        ' An empty slot starts no download.
        If _queue(_queueIndex) IsNot Nothing Then
            _queueDownloader._sourceUrl = StringTable.GetString(98196386) & _queue(_queueIndex)
            AppGlobals.Forms().MappackListForm().MPStatus.Text = StringTable.GetString(98196365) & _queue(_queueIndex)
            AppGlobals.Forms().MappackListForm().MPDownloadBar.Value = 0
            _queueDownloader._destinationPath = AppPaths.appPath & StringTable.GetString(98196449)
            _queueDownloader.DownloadWithProgress()
        End If
    End Sub

    ' Description: Downloads the map pack with the given key on its own
    Public Sub DownloadSingle(ByVal key As String)
        Dim i As Integer

        ' The key is matched against the records kept by ParseList. The first match is downloaded
        ' to the same temporary archive path the queue uses.
        For i = 0 To _packCount
            If _items(i).Key = key Then
                _queueIndex = 1
                _queueCount = 1
                _singleDownloader = New FileDownloader()
                _singleDownloader._sourceUrl = StringTable.GetString(98196386) & _items(i).Name
                _singleDownloader._destinationPath = AppPaths.appPath & StringTable.GetString(98196449)
                _singleDownloader.DownloadWithProgress()
                Exit For
            End If
        Next
    End Sub

    Private Sub SetQueueMaximum(ByVal e As Long) Handles _queueDownloader.StartingDownload
        AppGlobals.Forms().MappackListForm().MPDownloadBar.Maximum = CInt(e)
    End Sub

    Private Sub SetQueueProgress(ByVal e As Long) Handles _queueDownloader.ProgressChanged
        AppGlobals.Forms().MappackListForm().MPDownloadBar.Value = CInt(e)
        ' DoEvents lets the form handle pending paint and input messages, so the bar moves visibly
        ' during the download.
        Application.DoEvents()
    End Sub

    Private Sub SetSingleMaximum(ByVal e As Long) Handles _singleDownloader.StartingDownload
        AppGlobals.Forms().MappackDownloadForm().DownloadProgress.Max = CInt(e)
    End Sub

    Private Sub SetSingleProgress(ByVal e As Long) Handles _singleDownloader.ProgressChanged
        AppGlobals.Forms().MappackDownloadForm().DownloadProgress.Value = CInt(e)
        Application.DoEvents()
    End Sub

    Private Sub OnSingleCompleted() Handles _singleDownloader.DownloadCompleted
        ' The archive is extracted before it is deleted. RefreshPacks runs before Initialize so
        ' that _installedPacks is read again after the sync, and only then is the current group's
        ' pack CRC checked.
        ExtractPack(AppPaths.appPath & StringTable.GetString(98196449))
        If File.Exists(AppPaths.appPath & StringTable.GetString(98196449)) Then
            Kill(AppPaths.appPath & StringTable.GetString(98196449))
        End If

        ' The form has a fader only with animations on.
        If AppFlags.UseAnimations Then AppGlobals.Forms().MappackDownloadForm().fader.FadeTo(Fader.FadeState.FadeIn, False)
        AppGlobals.Forms().MappackDownloadForm().ApproveButton.Enabled = True
        AppGlobals.Forms().MappackDownloadForm().CancelButton.Enabled = True

        Dim group As SlotGroup

        RefreshPacks()
        Initialize()

        group = AppState.GetConnection().GameManager.FindGroup(AppState.GetConnection().State)
        AppState.GetConnection().CheckMappack(group.GetMappackCrc())
    End Sub

    Private Sub OnQueueCompleted() Handles _queueDownloader.DownloadCompleted
        ExtractPack(AppPaths.appPath & StringTable.GetString(98196449))
        ' Each archive is removed right after extraction, so the next queued download can write to
        ' the same temporary path.
        Kill(AppPaths.appPath & StringTable.GetString(98196449))

        ' For example, with three packs queued, the completions at indexes 1 and 2 start the next
        ' download. At index 3 the queue is cleared and the list form is unlocked.
        If _queueIndex < _queueCount Then
            DownloadNext()
        Else
            If File.Exists(AppPaths.appPath & StringTable.GetString(98196449)) Then
                Kill(AppPaths.appPath & StringTable.GetString(98196449))
            End If

            ClearQueue()

            AppGlobals.Forms().MappackListForm().MPStatus.Text = StringTable.GetString(98196466)
            AppGlobals.Forms().MappackListForm().LstPacks.Enabled = True
            AppGlobals.Forms().MappackListForm().CmdDownload.Enabled = True
            AppGlobals.Forms().MappackListForm().lnkSelectAll.Enabled = True
            AppGlobals.Forms().MappackListForm().LnkSelectNone.Enabled = True

            RefreshPacks()
            Initialize()
        End If
    End Sub

    ''' <summary>Refreshes the installed map packs: the pack folder into both pack lists</summary>
    Public Sub RefreshPacks()
        AppState.Patcher.SyncFiles(AppGlobals.Forms().MainForm().MP_RefreshPB)
        AppGlobals.Forms().MainForm().GetMappackListBox.Items.Clear()
        AppState.Patcher.GetManifest().FillList(AppGlobals.Forms().MainForm().GetMappackListBox)
        AppGlobals.Forms().MappacksForm().GetMapListBox.Items.Clear()
        AppState.Patcher.GetManifest().FillList(AppGlobals.Forms().MappacksForm().GetMapListBox)
    End Sub

    Private Sub ExtractPack(ByVal path As String)
        _extractor.ExtractArchive(path, AppPaths.appPath)
    End Sub

    Public Sub ClearQueue()
        ' Only a queue that exists is reset. QueueMappack then starts again from slot 1.
        If _queue IsNot Nothing Then
            _queue = Nothing
            _queueIndex = 0
            _queueCount = 0
        End If
    End Sub

    Public Sub QueueMappack(ByVal index As Integer)
        ' The count grows first, so the slots run from 1 to _queueCount and slot 0 stays empty.
        ' The index is a position in _items, which is the same as the row in LstPacks.
        _queueCount += 1
        ReDim Preserve _queue(_queueCount)
        _queue(_queueCount) = _items(index).Name
    End Sub

    ' Description: Reads the server's list of map packs and lists those
    ' that are not installed yet
    Public Sub ParseList(ByRef e As Stream) Handles _downloader.StreamDownloaded
        Dim reader As TokenReader
        Dim packs As New MappackCollection
        Dim listReader As New StreamReader(e)

        reader = New TokenReader(listReader.ReadToEnd(), StringTable.GetString(98196426))
        ' Closing the answer frees its connection for the pack downloads.
        listReader.Close()
        ' Each list replaces the one before, so list box positions and _items indexes stay equal.
        _packCount = 0
        _items = Nothing
        AppGlobals.Forms().MappackListForm().LstPacks.Items.Clear()

        ' Each record is four tokens: label, name, key and url. Reading stops at the end of the
        ' tokens or at a terminator token in the label position.
        Do While reader.HasMore() AndAlso reader.Current() <> StringTable.GetString(98196439)
            Dim index As Integer = _packCount
            Dim key, url, name As String
            Dim label As String = reader.Next()
            name = reader.Next()
            key = reader.Next()
            url = reader.Next()

            ' The slot is grown before the installed check. A skipped pack leaves _packCount
            ' unchanged, so the next record reuses that slot. For example, with three listed packs
            ' and the second one installed, the first and third end up in slots 0 and 1.
            ReDim Preserve _items(index)

            For Each entry As MappackEntry In _installedPacks._entries
                Dim content As String
                ' LoadContent(False) returns each installed file's cached CRC, so a listed key
                ' equal to any installed pack's CRC marks that pack as installed.
                content = entry.LoadContent(False)
                If content = key Then
                    Continue Do
                End If
            Next

            _items(index).Label = label
            _items(index).Name = name
            _items(index).Key = key
            _items(index).Url = url
            AppGlobals.Forms().MappackListForm().LstPacks.Items.Add(label)
            _packCount += 1
        Loop
    End Sub

End Class
