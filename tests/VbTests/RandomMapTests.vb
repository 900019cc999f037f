Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports PopMM
Imports Xunit

' PopMM's random maps (issue 10) as the random map tab starts them: the host of a table on stubs/lobbyserver clicks
' Generate, the MoveAction goes through the lobby to every seat, each seat generates the map (002 rmg for a script,
' 010's generator for the other engine), previews it and writes its level and header files for the game. The map
' scripts come from stubs/webserver's sample data.
Public Class RandomMapTests
    Implements IDisposable

    Private ReadOnly server As New LobbyServer.Server(0, "wrongpass", New Dictionary(Of String, String))
    Private ReadOnly previous As SynchronizationContext = SynchronizationContext.Current
    Private ReadOnly root As String = Checkout.Root()

    Public Sub New()
        CopySkins()
        ' The sample script installed, as the script download leaves it.
        If AppState.Loader Is Nothing Then AppState.Loader = New BulkLoader
        AppState.Loader.LoadFiles(New MMControls.MMProgressBar())
        File.Copy(SampleScript(), AppState.Loader.GetScriptPath("Island.txt"), True)
        AppState.Loader.LoadFiles(New MMControls.MMProgressBar())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
        SynchronizationContext.SetSynchronizationContext(previous)
    End Sub

    ' The forms are this thread's.
    Private Shared Function main() As frmMain
        Return AppGlobals.Forms.MainForm
    End Function

    Private Function SampleScript() As String
        Return Path.Combine(root, "stubs", "webserver", "www", "updates.example", "scripts", "Island.txt")
    End Function

    ' A control of a form by its field's name (the forms keep them Friend).
    Private Shared Function Field(Of T)(ByVal form As Object, ByVal name As String) As T
        Return CType(form.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form, Nothing), T)
    End Function

    ' A click as the user makes it: the control's own Click handlers run.
    Private Shared Sub Click(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, New Object() {EventArgs.Empty})
    End Sub

    ' The sockets and downloads raise their events through the context of the thread that makes them: this one,
    ' pumped by Pump (xunit sets its own context after the constructor).
    Private Shared Sub UseThisThread()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    ' The program's start (the login form), then what its Connect button does with the stand-in's address: Alice logs
    ' in; she opens a table for two as frmNewGame's Create does.
    Private Sub HostTable()
        LobbyTests.Connect(server.Port, "alice", "pw")
        Assert.True(LobbyTests.Pump(Function() main.Visible))
        AppGlobals.Forms.CreateGameForm.Show()
        Field(Of RadioButton)(AppGlobals.Forms.CreateGameForm, "rPlayers2").Checked = True
        Click(Field(Of Button)(AppGlobals.Forms.CreateGameForm, "cmdCreate"))
        Assert.True(LobbyTests.Pump(Function() AppState.GetConnection().State <> -1))
    End Sub

    ' The players button counts round 2, 3, 4.
    Private Sub Players(ByVal count As Integer)
        Dim button As Button = Field(Of Button)(main, "gGenPlayers")
        Do Until button.Text = "Players: " & count
            Click(button)
        Loop
    End Sub

    Private Function Generate(ByVal seed As String, ByVal scriptEngine As Boolean) As Byte()()
        For Each f As String In New String() {AppPaths.appPath & bb.vl, AppPaths.appPath & bb.vm}
            If File.Exists(f) Then File.Delete(f)
        Next
        MapSetup.CurrentMapName = "Island.txt"
        Field(Of TextBox)(main, "txSeed").Text = seed
        Field(Of RadioButton)(main, If(scriptEngine, "GTedEngine", "gMadManEngine")).Checked = True
        Click(main.GetGenerateButton())
        Assert.True(LobbyTests.Pump(Function() File.Exists(AppPaths.appPath & bb.vm) AndAlso MapSetup.IsMapReady))
        Return New Byte()() {File.ReadAllBytes(AppPaths.appPath & bb.vl), File.ReadAllBytes(AppPaths.appPath & bb.vm)}
    End Function

    <Fact>
    Public Sub ScriptEngineGeneratesTheTablesScriptPreviewsItAndWritesTheFiles()
        HostTable()
        Players(2)
        Click(main.GetRandomizeSeedButton())
        Dim files As Byte()() = Generate(Field(Of TextBox)(main, "txSeed").Text, True)
        Assert.Equal(192137, files(0).Length)
        Assert.Equal(616, files(1).Length)
        Assert.Equal(2, files(1)(88))
        ' The same map as 002 rmg makes of the script with that seed and two players.
        Dim script As New rmg.RMS.RandomMapScript(SampleScript())
        Dim map As New rmg.RandomMap()
        map.GenerateMap(script, 2, CInt(Field(Of TextBox)(main, "txSeed").Text))
        Assert.Equal(map.GetLevelFile(), files(0))
        Assert.StartsWith("Polygons: ", Field(Of Control)(main, "gMapPreview").Text)
    End Sub

    <Fact>
    Public Sub PathEngineGeneratesFromTheSeedWithTheChosenPlayersAndWritesTheFiles()
        HostTable()
        Players(3)
        Dim files As Byte()() = Generate("1234", False)
        Assert.Equal(3, files(1)(88))
        Dim sites As Integer
        For i As Integer = 81987 To files(0).Length - 55 Step 55
            If files(0)(i) = 7 Then sites += 1
        Next
        Assert.Equal(3, sites)
    End Sub

    ' Each seat makes the same files from the same MoveAction: a second generation from the same seed gives them again.
    <Fact>
    Public Sub TheSameSeedGivesTheSameLevelWithEitherEngineAndAnotherSeedAnother()
        HostTable()
        Dim first As Byte()() = Generate("77", True)
        Assert.Equal(first, Generate("77", True))
        Assert.NotEqual(first(0), Generate("78", True)(0))
        Dim path As Byte()() = Generate("77", False)
        Assert.Equal(path(0), Generate("77", False)(0))
        Assert.NotEqual(path(0), Generate("78", False)(0))
    End Sub

    ' A seat at the table: the host's Generate reaches it through the lobby; a MoveAction naming a script the program
    ' lacks makes it report the script missing and ask for the download.
    <Fact>
    Public Sub TheHostsMapCommandReachesEverySeatAndASeatWithoutTheScriptIsAskedToDownloadIt()
        HostTable()
        Dim bob As New LobbyTests.Peer(server.Port, "bob")
        bob.Send(LobbyTests.Peer.Frame(PacketType.GameSetting, AppState.GetConnection().State, 1, ""))
        bob.WaitFor(PacketType.SeatTaken)
        Generate("4321", True)
        Dim move As Packet = bob.WaitFor(PacketType.MoveAction)
        Assert.Equal(4321, move.ReadInt())
        Assert.Equal(CInt(MapSetup.MapAction.Script), move.ReadInt())
        Assert.Equal(2, move.ReadInt())
        Assert.Equal(0, move.ReadInt())
        Assert.Equal("Island.txt", move.ReadString())
        Assert.Equal(CInt(ServerConnection.SeatStatus.Ready), bob.WaitFor(PacketType.SeatStatus).ReadInt())

        bob.Send(LobbyTests.Peer.Frame(PacketType.MoveAction, AppState.GetConnection().State, 5, CInt(MapSetup.MapAction.Script), 2, 0, "Missing.txt"))
        Dim status As Packet = bob.WaitFor(PacketType.SeatStatus)
        Assert.Equal(CInt(ServerConnection.SeatStatus.Missing), status.ReadInt())
        Assert.True(AppGlobals.Forms.ScriptDownloadForm.Visible)
        Assert.Equal("Missing.txt", AppGlobals.Forms.ScriptDownloadForm.CRCofRequestedScript)
        Assert.False(MapSetup.IsMapReady)
        AppGlobals.Forms.ScriptDownloadForm.Visible = False
    End Sub

    ' frmRMGScripts, opened from the scripts page, lists the server's scripts and downloads the ticked ones.
    <Fact>
    Public Sub ScriptsFormDownloadsTheTickedServerScriptsIntoTheScriptList()
        UseThisThread()
        Dim web As New WebServer.Server(Path.Combine(root, "stubs", "webserver", "www"), 0)
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & web.Port)
        Try
            File.Delete(AppState.Loader.GetScriptPath("Island.txt"))
            Click(Field(Of Button)(main, "MmButton3"))
            Dim form As frmRMGScripts = Application.OpenForms.OfType(Of frmRMGScripts)().Single()
            Dim list As CheckedListBox = Field(Of CheckedListBox)(form, "ScriptList")
            Assert.True(LobbyTests.Pump(Function() list.Items.Count > 0))
            Assert.Equal("Island.txt", list.Items(0))
            list.SetItemChecked(0, True)
            Click(Field(Of Button)(form, "DownloadButton"))
            Assert.Equal(File.ReadAllBytes(SampleScript()), File.ReadAllBytes(AppState.Loader.GetScriptPath("Island.txt")))
            Assert.Contains("Island.txt", Field(Of ListBox)(main, "RS_ScriptList").Items.Cast(Of String)())
            Assert.Contains("Island.txt", AppGlobals.Forms.ScriptsForm.ScriptListBox.Items.Cast(Of String)())
            form.Hide()
        Finally
            WebRequest.DefaultWebProxy = proxy
            web.Stop()
        End Try
    End Sub

End Class
