Imports System.IO
Imports System.Net
Imports System.Threading
Imports PopMM
Imports Xunit

' PopMM's map packs (issue 9): the sample pack of stubs/webserver (www/hidden/98196386sample.zip, key 73A04A0B) in the
' pack folder, listed as the login form lists it, activated into the game's level slots and restored.
Public Class MappackTests
    Implements IDisposable

    ''' <summary>
    ''' The pack's key is the CRC-32 of sample.pak as eight hex digits, as
    ''' APackIsKnownByTheCrc32OfItsFile checks. HasEntry, GetEntryName and ApplyEntry all look packs
    ''' up by it.
    ''' </summary>
    Private Const SampleKey As String = "73A04A0B"
    Private ReadOnly www As String
    ''' <summary>
    ''' A fresh folder for each test, because xUnit builds a new instance per test. It ends in a
    ''' backslash because file names are appended by plain concatenation.
    ''' </summary>
    Private ReadOnly game As String = Path.Combine(Path.GetTempPath(), "maps-game-" & Guid.NewGuid().ToString("N")) & "\"

    Public Sub New()
        www = Path.Combine(Checkout.Root(), "stubs", "webserver", "www")
        ' The sample zip is unpacked beside the program before every test, so sample.pak is
        ' installed at the start. The download tests delete it to make it missing again.
        Call New ArchiveExtractor().ExtractArchive(Path.Combine(www, "hidden", "98196386sample.zip"), AppPaths.appPath)
        ' A new PatchManager is synced before any test reads its manifest. The progress bar it
        ' reports on is never shown.
        AppState.Patcher = New PatchManager
        AppState.Patcher.SyncFiles(New MMControls.MMProgressBar())
        ' installDir sends the level-slot and language-file operations to the temporary game
        ' folder.
        AppState.installDir = game
        Directory.CreateDirectory(game)
    End Sub

    ' The pack folder is left empty, as a clean start has it.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes the game folder, every file in the pack folder and each file beside the program
        ' whose name starts with bb.qk. The next constructor then starts from the extracted zip
        ' alone.
        Directory.Delete(game, True)
        For Each pack As String In Directory.GetFiles(AppPaths.appPath & bb.pd)
            File.Delete(pack)
        Next
        For Each backup As String In Directory.GetFiles(AppPaths.GetAppPath(), bb.qk & "*")
            File.Delete(backup)
        Next
    End Sub

    ' The game's own files: both files of the 16 level slots, and a language file of 1244 fields (one of them empty).
    Private Sub InstallGame()
        ' Both files of slots 1 to 16, with bb.qh and bb.qi as extensions. Each holds text naming
        ' its slot, so a restore can be checked file by file.
        For i As Integer = 1 To 16
            File.WriteAllText(game & bb.qj & AppState.Patcher.FileNames(i) & "." & bb.qh, "game level " & i)
            File.WriteAllText(game & bb.qj & AppState.Patcher.FileNames(i) & "." & bb.qi, "game header " & i)
        Next
        Dim language As New Text.StringBuilder
        ' 1244 fields, each followed by a zero character, with field 100 empty. If empty fields
        ' were skipped, the later fields would shift, and the pack-name test would catch that at
        ' fields 720 and 721.
        For field As Integer = 0 To 1243
            language.Append(If(field = 100, "", "text " & field) & ChrW(0))
        Next
        ' UTF-16 little-endian without a byte order mark, written once in the game folder and once
        ' beside the program.
        File.WriteAllText(game & StringTable.GetString(98195818), language.ToString(), New Text.UnicodeEncoding(False, False))
        File.WriteAllText(AppPaths.appPath & StringTable.GetString(98196210), language.ToString(), New Text.UnicodeEncoding(False, False))
    End Sub

    <Fact>
    Public Sub InstalledPacksAreListedInTheMainFormAndTheGamesPackListAtLogin()
        ' The same manifest fills both list boxes. Each entry appears as its file name in the pack
        ' folder with a leading slash.
        AppState.Patcher.GetManifest().FillList(AppGlobals.Forms().MainForm().GetMappackListBox)
        AppState.Patcher.GetManifest().FillList(AppGlobals.Forms().MappacksForm().GetMapListBox)

        Assert.Equal({"/sample.pak"}, AppGlobals.Forms().MainForm().GetMappackListBox.Items.Cast(Of String)())
        Assert.Equal({"/sample.pak"}, AppGlobals.Forms().MappacksForm().GetMapListBox.Items.Cast(Of String)())
    End Sub

    ' The server's pack list and packs through stubs/webserver, as http_proxy points them there; Refresh rereads the folder.
    <Fact>
    Public Sub DownloadListsTheServersPacksNotInstalledAndDownloadsTheTickedOnesIntoTheInstalledListAndRefreshRereadsIt()
        ' With sample.pak deleted and a new PatchManager made, no pack is installed. The server's
        ' only pack therefore counts as not installed and should appear in the download list.
        File.Delete(AppState.Patcher.GetBasePath() & "/sample.pak")
        AppState.Patcher = New PatchManager
        Dim server As New WebServer.Server(www, 0)
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        ' Every WebRequest now goes to the local web server, whatever host it names. The old proxy
        ' is put back in Finally.
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", server.Port)
        Dim previous As SynchronizationContext = SynchronizationContext.Current
        ' With a WinForms context installed, work posted to the current context runs on this
        ' thread whenever Pump calls DoEvents.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim packs As frmMappacks = AppGlobals.Forms().MappackListForm()
        Dim list As CheckedListBox = CType(packs.Controls.Find("lstPacks", True)(0), CheckedListBox)
        Dim download As Button = CType(packs.Controls.Find("cmdDownload", True)(0), Button)
        Try
            AppState.Downloader = New MappackDownloadController
            AppGlobals.Forms().MainForm().Show()
            ' PerformClick does nothing on a button that cannot be selected. Its tab page is
            ' therefore selected first, with the form shown.
            AppGlobals.Forms().MainForm().GetMainTabControl().SelectedTab = CType(AppGlobals.Forms().MainForm().GetDownloadMappacksButton().Parent, TabPage)
            CType(AppGlobals.Forms().MainForm().GetDownloadMappacksButton(), Button).PerformClick()
            ' Pump keeps the message loop running until the list holds the one server pack, or
            ' until 15 seconds pass.
            Assert.True(LobbyTests.Pump(Function() list.Items.Count = 1))
            Assert.Equal("Sample Island", list.Items(0))

            list.SetItemChecked(0, True)
            download.PerformClick()
            ' The test treats the Download button being enabled again as the end of the download.
            Assert.True(LobbyTests.Pump(Function() download.Enabled))
            Assert.Equal(StringTable.GetString(98196466), CType(packs.Controls.Find("StatusStrip1", True)(0), StatusStrip).Items("MPStatus").Text)
            Assert.Equal({"/sample.pak"}, AppGlobals.Forms().MainForm().GetMappackListBox.Items.Cast(Of String)())
            Assert.Equal({"/sample.pak"}, AppGlobals.Forms().MappacksForm().GetMapListBox.Items.Cast(Of String)())
            Assert.True(AppState.Patcher.HasEntry(SampleKey))
            ' After half a second and one more pass of the message loop, the downloaded pack has
            ' left the list of packs not yet installed.
            Thread.Sleep(500) : Application.DoEvents()
            Assert.Equal(0, list.Items.Count)

            ' A pack copied into the pack folder joins both lists on the page's Refresh.
            File.Copy(AppState.Patcher.GetBasePath() & "/sample.pak", AppState.Patcher.GetBasePath() & "/copied.pak")
            PopMMToolsTests.Click(PopMMToolsTests.Part(AppGlobals.Forms().MainForm(), "MP_Refresh"))
            Assert.Equal({"/sample.pak", "/copied.pak"}, AppGlobals.Forms().MainForm().GetMappackListBox.Items.Cast(Of String)())
            Assert.Equal({"/sample.pak", "/copied.pak"}, AppGlobals.Forms().MappacksForm().GetMapListBox.Items.Cast(Of String)())
        Finally
            ' This clean-up runs even on failure, because the forms, the proxy and the
            ' synchronization context are shared with every later test in the process.
            packs.Close()
            AppGlobals.Forms().MainForm().Hide()
            WebRequest.DefaultWebProxy = proxy
            SynchronizationContext.SetSynchronizationContext(previous)
            server.Stop()
        End Try
    End Sub

    ' A table's host (a plain lobby peer) turns its map pack on; this client, seated, lacks it: the pop-up asks, Yes
    ' downloads it, and the seat reports Downloading and then Ready.
    <Fact>
    Public Sub ATablesMissingPackIsDownloadedFromThePopUpAndTheSeatReportsReady()
        ' As in the download test, the deleted pack and the new PatchManager leave this client
        ' without the pack the host will pick.
        File.Delete(AppState.Patcher.GetBasePath() & "/sample.pak")
        AppState.Patcher = New PatchManager
        Dim lobby As New LobbyServer.Server(0, "wrongpass", New Dictionary(Of String, String))
        Dim web As New WebServer.Server(www, 0)
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", web.Port)
        Try
            LobbyTests.Connect(lobby.Port, "guest", "pw")
            Assert.True(LobbyTests.Pump(Function() AppGlobals.Forms.MainForm.Visible))
            Dim host As New LobbyTests.Peer(lobby.Port, "host")
            host.Send(LobbyTests.Peer.Frame(PacketType.CreateGame, 4, "", 0))
            ' The first integer of GameCreated is the new table's number, which the following
            ' packets refer to.
            Dim table As Integer = host.WaitFor(PacketType.GameCreated).ReadInt()
            ' The host turns on the table's Mappack option with SampleKey, a key this client
            ' cannot find among its packs.
            host.Send(LobbyTests.Peer.Frame(PacketType.GameOption, table, CInt(ServerConnection.TableOption.Mappack), -1, 0, SampleKey))
            ' After this client's own setting for the table, the host receives its seat status.
            ' Missing comes first.
            AppState.GetConnection().SendTableSetting(table, 1, "")

            Dim ask As frmMapDlRequest = AppGlobals.Forms().MappackDownloadForm()
            Assert.Equal(CInt(ServerConnection.SeatStatus.Missing), host.WaitFor(PacketType.PlayerStatus).ReadInt())
            Assert.True(ask.Visible)
            ' Yes on the pop-up leads to two more PlayerStatus packets, Downloading then Ready.
            ' WaitFor reads them in that order and pumps this thread meanwhile.
            CType(ask.Controls.Find("MapDLApprove", True)(0), Button).PerformClick()
            Assert.Equal(CInt(ServerConnection.SeatStatus.Downloading), host.WaitFor(PacketType.PlayerStatus).ReadInt())
            Assert.Equal(CInt(ServerConnection.SeatStatus.Ready), host.WaitFor(PacketType.PlayerStatus).ReadInt())
            Assert.True(AppState.Patcher.HasEntry(SampleKey))
            Assert.Equal({"/sample.pak"}, AppGlobals.Forms().MainForm().GetMappackListBox.Items.Cast(Of String)())
            Assert.False(ask.Visible)
        Finally
            ' The connection, both servers and the proxy are reset even when an assertion fails.
            AppState.GetConnection().Disconnect()
            WebRequest.DefaultWebProxy = proxy
            web.Stop()
            lobby.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub TheRandomMapWindowShowsTheLevelIn3D()
        Dim script As New rmg.RMS.RandomMapScript()
        ' Two script lines, Island and RSGen, joined by a line feed. Their numbers and
        ' GenerateMap's arguments are taken as they stand.
        script.CompileRMS("Island: 1, 2, 0, 12, 20, 20, 100, 100" & vbLf & "RSGen: 0, 3, 4, 20, 20, 100, 100", Nothing)
        Dim map As New rmg.RandomMap()
        map.GenerateMap(script, 2, 7)
        File.WriteAllBytes(AppPaths.appPath & bb.vl, map.GetLevelFile()) ' the level the random map tab writes
        Dim window As New frmRMG3D()
        Dim preview As WindowsControlLibrary1.MapPreviewDotNet = CType(window.Controls.Find("MapPreviewer3d", True)(0), WindowsControlLibrary1.MapPreviewDotNet)
        Try
            window.Show()
            window.LoadARMG()
            ' A height above zero in Map2, a unit with UnitID 7 and more than one polygon show
            ' that LoadARMG read the written level.
            Assert.True(preview.Map2.Cast(Of Integer)().Max() > 0)
            Assert.Contains(preview.Unit, Function(u) u.UnitID = 7)
            Assert.True(preview.Poly > 1)
        Finally
            window.Close()
            File.Delete(AppPaths.appPath & bb.vl)
        End Try
    End Sub

    <Fact>
    Public Sub APackIsKnownByTheCrc32OfItsFile()
        ' LoadContent computes the pack's key from its file. It has to equal SampleKey both on a
        ' plain read and while another stream holds the file open.
        Assert.Equal(SampleKey, CType(AppState.Patcher.GetManifest()._entries(0), MappackEntry).LoadContent(False))
        Assert.True(AppState.Patcher.HasEntry(SampleKey))
        ' Read again while another reader holds the pack open (sharing reads only).
        Using held As New FileStream(AppState.Patcher.GetBasePath() & "/sample.pak", FileMode.Open, FileAccess.Read, FileShare.Read)
            Assert.Equal(SampleKey, CType(AppState.Patcher.GetManifest()._entries(0), MappackEntry).LoadContent(True))
        End Using
        Assert.Equal("/sample.pak", AppState.Patcher.GetEntryName(SampleKey))
        ' An unknown key is not an entry, and GetEntryName then returns bb.qx instead of throwing.
        Assert.False(AppState.Patcher.HasEntry("0000ABCD"))
        Assert.Equal(bb.qx, AppState.Patcher.GetEntryName("0000ABCD"))
    End Sub

    <Fact>
    Public Sub ThePacksFilesReadAlikeForThePreviewAndForTheLevelSlots()
        Dim archive As New ArchiveIndex
        archive.Load(AppState.Patcher.GetBasePath() & "/sample.pak")
        ' Entry names match regardless of case: LEVEL.DAT and level.dat find the same file, whose
        ' text is LVL1 both ways.
        Assert.True(archive.ExtractFile("LEVEL.DAT", AppPaths.appPath & "Temp\extracted"))
        Assert.True(archive.ReplaceEntry("level.dat", AppPaths.appPath & "Temp\replaced"))
        Assert.Equal("LVL1", File.ReadAllText(AppPaths.appPath & "Temp\extracted"))
        Assert.Equal("LVL1", File.ReadAllText(AppPaths.appPath & "Temp\replaced"))
        ' A name the archive does not hold gives False, not an exception.
        Assert.False(archive.ExtractFile("missing.dat", AppPaths.appPath & "Temp\missing"))
        ' Nothing extracted when the destination cannot be written or the archive is gone since Load.
        Assert.False(archive.ExtractFile("LEVEL.DAT", AppPaths.appPath & "Temp\no folder\extracted"))
        ' The copy is loaded and then deleted, so the index from Load stays while the file behind
        ' it is gone.
        File.Copy(AppState.Patcher.GetBasePath() & "/sample.pak", AppPaths.appPath & "Temp\gone.pak", True)
        archive.Load(AppPaths.appPath & "Temp\gone.pak")
        File.Delete(AppPaths.appPath & "Temp\gone.pak")
        Assert.False(archive.ExtractFile("LEVEL.DAT", AppPaths.appPath & "Temp\gone"))
    End Sub

    <Fact>
    Public Sub AtGameStartThePacksLevelsAndNamesGoIntoTheGameAndAfterTheGameTheOriginalsComeBack()
        InstallGame()
        Dim slot1 As String = AppState.Patcher.FileNames(1) & "." & bb.qh

        ' After ApplyEntry, slot 1's level and header under bb.ql come from the pack. The level
        ' under bb.qj is gone, and its old text sits beside the program with the bb.qk prefix.
        Assert.True(AppState.Patcher.ApplyEntry(SampleKey))
        Assert.Equal("LVL1", File.ReadAllText(game & bb.ql & slot1))
        Assert.Equal("HDR1", File.ReadAllText(game & bb.ql & AppState.Patcher.FileNames(1) & "." & bb.qi))
        Assert.False(File.Exists(game & bb.qj & slot1))
        Assert.Equal("game level 1", File.ReadAllText(AppPaths.appPath & bb.qk & slot1))
        ' The language file is UTF-16 text with a zero character after each field.
        Dim names() As String = Text.Encoding.Unicode.GetString(File.ReadAllBytes(game & StringTable.GetString(98195818))).Split(ChrW(0))
        Assert.Equal("Sample Island", names(720))
        Assert.Equal("text 721", names(721))
        ' The config value qv.qk reads 1 while a pack is applied and 0 after RestoreBackups. The
        ' default passed each time is the opposite value, so a missing value cannot satisfy the
        ' check.
        Assert.Equal("1", AppState.Config.GetOrSetValue(qv.qk, "0"))

        ' RestoreBackups has to bring back both files of all 16 slots with their game text.
        Assert.True(AppState.Patcher.RestoreBackups())
        For i As Integer = 1 To 16
            Assert.Equal("game level " & i, File.ReadAllText(game & bb.qj & AppState.Patcher.FileNames(i) & "." & bb.qh))
            Assert.Equal("game header " & i, File.ReadAllText(game & bb.qj & AppState.Patcher.FileNames(i) & "." & bb.qi))
        Next
        Assert.Equal("0", AppState.Config.GetOrSetValue(qv.qk, "1"))
    End Sub

    <Fact>
    Public Sub AKeyThatIsNotInstalledChangesNoSlot()
        InstallGame()
        ' ApplyEntry's result is not checked here. What matters is that slot 1 keeps its game
        ' level and no backup of it appears beside the program.
        AppState.Patcher.ApplyEntry("0000ABCD")
        Assert.Equal("game level 1", File.ReadAllText(game & bb.qj & AppState.Patcher.FileNames(1) & "." & bb.qh))
        Assert.False(File.Exists(AppPaths.appPath & bb.qk & AppState.Patcher.FileNames(1) & "." & bb.qh))
    End Sub
End Class
