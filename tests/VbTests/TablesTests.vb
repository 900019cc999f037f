Imports System.IO
Imports System.Reflection
Imports PopMM
Imports Xunit

' PopMM's game tables (issue 8) through the main form's own controls against stubs/lobbyserver, logged in as the login
' form's Connect button does (the socket's events pumped on this thread, as LobbyTests do); the other players are
' LobbyTests' peers speaking PopMM's packets.
Public Class TablesTests
    Implements IDisposable

    ' "root" has the admin's rank (a hidden string: its token under the stand-in).
    Private ReadOnly server As New LobbyServer.Server(0, "wrongpass", New Dictionary(Of String, String) From {{"root", StringTable.GetString(98199031)}})
    Private ReadOnly root As String = Checkout.Root()

    Public Sub New()
        CopySkins()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If AppState.GetConnection() IsNot Nothing Then AppState.GetConnection().Disconnect()
        server.Stop()
    End Sub

    Private Shared Function Pump(ByVal condition As Func(Of Boolean)) As Boolean
        Return LobbyTests.Pump(condition)
    End Function

    ' The login form's Connect with the stand-in's address; the main form once the default room is joined.
    Private Function LogIn(ByVal user As String) As frmMain
        LobbyTests.Connect(server.Port, user, "pw")
        Dim main As frmMain = AppGlobals.Forms.MainForm
        Assert.True(Pump(Function() main.Visible AndAlso main.GetRoomTabs().TabPages.ContainsKey(StringTable.GetString(98199355))))
        Return main
    End Function

    ' The host opens a public table from New game; bob, a peer, takes its free seat.
    Private Function HostTableForBob(ByVal form As frmMain) As LobbyTests.Peer
        Dim bob As New LobbyTests.Peer(server.Port, "bob")
        PopMMToolsTests.Click(Part(Of Control)(form, "cmdNewGame"))
        Part(Of CheckBox)(AppGlobals.Forms.CreateGameForm, "cPassworded").Checked = False
        PopMMToolsTests.Click(Part(Of Control)(AppGlobals.Forms.CreateGameForm, "cmdCreate"))
        bob.Send(LobbyTests.Peer.Frame(PacketType.GameSetting, bob.WaitFor(PacketType.GameCreated).ReadInt(), 1, ""))
        bob.WaitFor(PacketType.SeatTaken)
        Return bob
    End Function

    Private Shared Function Part(Of T)(ByVal owner As Object, ByVal name As String) As T
        Return CType(PopMMToolsTests.Part(owner, name), T)
    End Function

    ' A mouse press on a tree node, as the user makes it.
    Private Shared Sub Press(ByVal tree As TreeView, ByVal node As TreeNode, ByVal button As MouseButtons)
        Dim at As New Point(node.Bounds.X + 2, node.Bounds.Y + node.Bounds.Height \ 2)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, {New MouseEventArgs(button, 1, at.X, at.Y, 0)})
    End Sub

    ' Answers the modal dialogs (InputBox, MsgBox) that open meanwhile; the list gets each one's title.
    Private Shared Function Answering(ByVal text As String, ByVal seen As List(Of String)) As Windows.Forms.Timer
        Dim answer As New Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
        AddHandler answer.Tick, Sub()
                                    For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToArray()
                                        seen.Add(dialog.Text)
                                        For Each box As TextBox In dialog.Controls.OfType(Of TextBox)()
                                            box.Text = text
                                        Next
                                        dialog.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        Return answer
    End Function

    ' A password makes the table private for everyone; the host gets the launch button instead of New game.
    <Fact>
    Public Sub NewGameShowsTheTableToEveryoneAndTheHostsButtons()
        Dim form As frmMain = LogIn("alice")
        Dim bob As New LobbyTests.Peer(server.Port, "bob")
        PopMMToolsTests.Click(Part(Of Control)(form, "cmdNewGame"))
        Dim newGame As frmNewGame = AppGlobals.Forms.CreateGameForm
        Assert.True(newGame.Visible)
        Part(Of RadioButton)(newGame, "rPlayers2").Checked = True
        Part(Of CheckBox)(newGame, "cPassworded").Checked = True
        Part(Of TextBox)(newGame, "txtPassword").Text = "secret"
        PopMMToolsTests.Click(Part(Of Control)(newGame, "cmdCreate"))
        Dim created As Packet = bob.WaitFor(PacketType.GameCreated)
        created.ReadInt()
        Assert.Equal(2, created.ReadInt())
        Assert.True(created.ReadBool())
        Assert.True(Pump(Function() form.GetGameTree().Nodes.Count = 1))
        Assert.Equal("alice", form.GetGameTree().Nodes(0).Text)
        Assert.Equal(1, form.GetGameTree().Nodes(0).Nodes.Count)
        Assert.True(form.GetLaunchGameButton().Visible)
        Assert.False(Part(Of Control)(form, "cmdNewGame").Visible)
    End Sub

    ' Bob's private table: clicking its empty seat asks for the password and seats alice for everyone; she leaves,
    ' bob closes it.
    <Fact>
    Public Sub AnEmptySeatIsTakenWithThePasswordThenLeftAndTheTableClosed()
        Dim form As frmMain = LogIn("alice")
        Dim bob As New LobbyTests.Peer(server.Port, "bob")
        bob.Send(LobbyTests.Peer.Frame(PacketType.CreateGame, 2, "secret", 1))
        Dim tableId As Integer = bob.WaitFor(PacketType.GameCreated).ReadInt()
        Dim tree As TreeView = form.GetGameTree()
        Assert.True(Pump(Function() tree.Nodes.Count = 1))
        Dim asked As New List(Of String)
        Using Answering("secret", asked)
            Press(tree, tree.Nodes(0).Nodes(0), MouseButtons.Left)
        End Using
        Assert.Equal({"Game password"}, asked)
        Assert.Equal(tableId, bob.WaitFor(PacketType.SeatTaken).ReadInt())
        Assert.True(Pump(Function() tree.Nodes(0).Nodes(0).Text = "alice"))
        Assert.True(form.GetLeaveHutButton().Visible)
        Assert.False(form.GetLaunchGameButton().Visible)

        PopMMToolsTests.Click(form.GetLeaveHutButton())
        bob.WaitFor(PacketType.GameClosed)
        Assert.True(Pump(Function() tree.Nodes(0).Nodes(0).Text = StringTable.GetString(98199836)))
        Assert.True(Part(Of Control)(form, "cmdNewGame").Visible)
        bob.Send(LobbyTests.Peer.Frame(PacketType.CloseGame, tableId))
        Assert.True(Pump(Function() tree.Nodes.Count = 0))
    End Sub

    ' The host's options (CGameModifiers from the Options button, a script from frmGameScripts) reach the seated player
    ' and are applied on the host: constants on, the script the host lacks shown as missing and reported to the table.
    <Fact>
    Public Sub TableOptionsReachTheSeatsAndAMissingScriptIsShown()
        Dim form As frmMain = LogIn("alice")
        Dim bob As LobbyTests.Peer = HostTableForBob(form)
        PopMMToolsTests.Click(Part(Of Control)(form, "mmGmOpts"))
        Dim options As CGameModifiers = AppGlobals.Forms.GameOptionsForm
        Assert.True(options.Visible)
        Part(Of CheckBox)(options, "GoCConst").Checked = True
        Dim cards As Packet = bob.WaitFor(PacketType.GameOption)
        Assert.Equal(CInt(ServerConnection.TableOption.Cards), cards.ReadInt())
        Assert.NotEqual(0, cards.ReadInt())
        Assert.True(Pump(Function() form.GetConstantsLabel().Text = StringTable.GetString(98198454)))

        Dim scripts As frmGameScripts = AppGlobals.Forms.ScriptsForm
        scripts.ScriptListBox().ClearSelected()
        PopMMToolsTests.Click(Part(Of Control)(scripts, "ApproveButton")) ' no script chosen: nothing is sent
        scripts.ScriptListBox().SelectedIndex = scripts.ScriptListBox().Items.Add("NoSuchScript")
        PopMMToolsTests.Click(Part(Of Control)(scripts, "ApproveButton"))
        Dim script As Packet = bob.WaitFor(PacketType.GameOption)
        Assert.Equal(CInt(ServerConnection.TableOption.Script), script.ReadInt())
        script.ReadInt() : script.ReadInt()
        Assert.Equal("NoSuchScript", script.ReadString())
        Assert.Equal(CInt(ServerConnection.SeatStatus.Missing), bob.WaitFor(PacketType.SeatStatus).ReadInt())
        Assert.True(AppGlobals.Forms.ScriptDownloadForm.Visible)
        Assert.Equal("NoSuchScript", AppGlobals.Forms.ScriptDownloadForm.CRCofRequestedScript)
        AppGlobals.Forms.ScriptDownloadForm.Visible = False
        scripts.ScriptListBox().Items.Remove("NoSuchScript")
        Part(Of CheckBox)(options, "GoCConst").Checked = False ' the options form keeps its boxes for the next table
    End Sub

    ' The user menu offers Kick to the admin and moderator ranks only (tokens under the stand-in): "ann" has none;
    ' "root" has the admin's, and the kick sent from frmKickUsr drops the user.
    <Fact>
    Public Sub KickIsOfferedToAnAdminOnlyAndDropsTheUser()
        Dim bob As New LobbyTests.Peer(server.Port, "bob")
        Dim form As frmMain = LogIn("ann")
        Assert.True(Pump(Function() form.nodeC.Nodes.ContainsKey(CStr(bob.Id))))
        Press(form.GetUserTree(), form.nodeC.Nodes(CStr(bob.Id)), MouseButtons.Right)
        Assert.False(form.GetKickUserMenuItem().Enabled)

        form = LogIn("root")
        ' The user tree's node and the admin's rank have their images.
        Assert.True(form.nodeC.ImageIndex >= 0)
        Assert.True(Pump(Function() form.nodeC.Nodes.Cast(Of TreeNode)().Any(Function(n) n.Text = "root" AndAlso n.ImageIndex >= 0)))
        Press(form.GetUserTree(), form.nodeC.Nodes(CStr(bob.Id)), MouseButtons.Right)
        Assert.True(form.GetKickUserMenuItem().Enabled)
        form.GetKickUserMenuItem().PerformClick()
        Dim kick As frmKickUsr = Application.OpenForms.OfType(Of frmKickUsr)().Last()
        Assert.Equal(bob.Id, kick.nUserID)
        Part(Of TextBox)(kick, "TimeTextBox").Text = "60"
        PopMMToolsTests.Click(Part(Of Control)(kick, "KickButton"))
        Assert.Equal("Kicked by root: ", bob.WaitFor(PacketType.Notice).ReadString())
    End Sub

    ' The host's launch button starts the table's game on every seat: the constant changed on the Values page reaches the
    ' seat and is stored for the game, the game (the stand-in in build/bin/game, the folder Fix registry records) is
    ' launched with its command line and watched (its started byte read through kernel32); once it is closed the
    ' constant and (random map on) the game's configuration file are put back, the seat's result kept and the seat
    ' reported to the table; Reset sends the default.
    <Fact>
    Public Sub LaunchStartsAndWatchesTheGameAndItsExitRestoresTheConstants()
        Dim game As String = Path.Combine(root, "build", "bin", "game")
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", game & Path.PathSeparator & searchPath) ' Mono finds the relative game path there, not in the working folder
        AppState.installDir = game & Path.DirectorySeparatorChar
        Try
            Dim form As frmMain = LogIn("alice")
            Dim bob As LobbyTests.Peer = HostTableForBob(form)
            Part(Of CheckBox)(AppGlobals.Forms.GameOptionsForm, "GoCConst").Checked = True
            bob.WaitFor(PacketType.GameOption)
            Part(Of CheckBox)(AppGlobals.Forms.GameOptionsForm, "GoRandomMap").Checked = True
            bob.WaitFor(PacketType.GameOption)
            Dim table As SlotGroup = AppState.GetConnection().GameManager.FindGroup(AppState.GetConnection().State)
            Assert.True(Pump(Function() table.GetCardsOn() AndAlso table.GetScriptOn()))
            Part(Of ListBox)(form, "GV_IList").SelectedIndex = 5
            Part(Of TextBox)(form, "GV_TxVal").Text = CStr(AppState.Cards.Defaults(5) + 7)
            PopMMToolsTests.Click(Part(Of Control)(form, "GV_Change"))
            Dim cards As Packet = bob.WaitFor(PacketType.CardsChanged)
            Assert.Equal({AppState.GetConnection().State, 5, CInt(AppState.Cards.Defaults(5)) + 7}, {cards.ReadInt(), cards.ReadInt(), cards.ReadInt()})

            PopMMToolsTests.Click(form.GetLaunchGameButton())
            bob.WaitFor(PacketType.GameStartedWithMap)
            Assert.True(Pump(Function() AppState.GameMonitor.IsLaunched()))
            Assert.Equal(CStr(AppState.Cards.Defaults(5) + 7), AppState.Config.GetOrSetValue("Constant5", ""))
            Dim running As Process = AppState.GameMonitor.FindGameProcess()
            Assert.NotNull(running)
            Assert.True(Pump(Function() form.GetChatOutput().Text.Contains(bb.vq)))

            running.Kill()
            Assert.True(Pump(Function() Not AppState.GameMonitor.IsMonitoring()))
            Assert.Equal(CStr(AppState.Cards.Defaults(5)), AppState.Config.GetOrSetValue("Constant5", ""))
            Assert.Equal(Slot.SlotStatus.Failed, table.GetSlot(0).GetStatus())
            Assert.Equal(AppState.GetConnection().LoggedInUserId, bob.WaitFor(PacketType.UserAway).ReadInt())
            PopMMToolsTests.Click(Part(Of Control)(form, "GV_Reset"))
            cards = bob.WaitFor(PacketType.CardsChanged)
            cards.ReadInt()
            Assert.Equal({5, CInt(AppState.Cards.Defaults(5))}, {cards.ReadInt(), cards.ReadInt()})
            Part(Of CheckBox)(AppGlobals.Forms.GameOptionsForm, "GoCConst").Checked = False
            Part(Of CheckBox)(AppGlobals.Forms.GameOptionsForm, "GoRandomMap").Checked = False
        Finally
            Environment.SetEnvironmentVariable("PATH", searchPath)
            If AppState.GameMonitor.FindGameProcess() IsNot Nothing Then AppState.GameMonitor.FindGameProcess().Kill() ' after a failure
        End Try
    End Sub
End Class
