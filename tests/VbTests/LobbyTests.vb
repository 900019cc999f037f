Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports PopMM
Imports Xunit

' PopMM's lobby (issue 7) as the login form's Connect button starts it: a ServerConnection against stubs/lobbyserver,
' its socket's events pumped on this thread as on the UI thread. A second user is a plain peer speaking PopMM's packets.
Public Class LobbyTests
    Implements IDisposable

    Private ReadOnly server As New LobbyServer.Server(0, "wrongpass", New Dictionary(Of String, String))

    ' What the program's start finds beside it: the default skin (beside its folder) and its folders.
    Public Sub New()
        CopySkins()
        For Each d As String In Directory.GetDirectories(Path.Combine(Checkout.Root(), "build", "bin"))
            Directory.CreateDirectory(Path.Combine(AppPaths.GetAppPath(), Path.GetFileName(d)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub

    Friend Shared Function Pump(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(15)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    ' The program's start (the login form, shown; its server list fails to load: its address is hidden), then what
    ' the Connect button does with the stand-in's address. The forms are this thread's, and the socket raises its
    ' events through this thread's WinForms context, run by Pump.
    Friend Shared Sub Connect(ByVal port As Integer, ByVal user As String, ByVal password As String)
        If AppState.GetConnection() IsNot Nothing Then AppState.GetConnection().Disconnect() ' an earlier test's
        Dim login As frmLogin = AppGlobals.Forms.LoginForm
        login.Show()
        Pump(Function() login.GetStatusLabel().Text <> "Connected to servers.")
        login.GetConnectButton().Enabled = False
        login.enableControls(False)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        AppState.Connect(New ServerConnection("127.0.0.1", port, user, password, login.GetProgressBar()))
    End Sub

    ' A user's click or key on a control: the control's own event, which the form handles.
    Friend Shared Sub Raise(ByVal control As Control, ByVal handler As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

    Private Shared Function ChatText() As String
        Return AppGlobals.Forms.MainForm.GetChatOutput().Text
    End Function

    ' A user without the program: logs in through the handshake and the challenge, then joins the default room.
    Friend Class Peer
        Private ReadOnly socket As TcpClient
        Private ReadOnly router As New MessageRouter
        Public ReadOnly Received As New List(Of Packet)

        Public Sub New(ByVal port As Integer, ByVal name As String)
            socket = New TcpClient("127.0.0.1", port)
            AddHandler router.MessageReady, Sub(ByRef m As Packet) Received.Add(m)
            Send("handshake")
            Dim challenge As Integer = WaitFor(PacketType.Challenge).ReadInt()
            Send(Frame(PacketType.ChallengeReply, challenge))
            WaitFor(PacketType.CredentialsRequest)
            Dim login As New Packet(PacketType.Login, "")
            login.AddArgument(name) : login.AddArgument(AppPaths.HashPassword("pw")) : login.AddArgument("")
            Send(login.ToWinsockString())
            Dim result As Packet = WaitFor(PacketType.LoginResult)
            Assert.Equal(ConnectResult.Success, CType(result.ReadInt(), ConnectResult))
            Id = result.ReadInt()
            Dim join As New Packet(PacketType.JoinRoom, "")
            join.AddArgument(StringTable.GetString(98199355))
            Send(join.ToWinsockString())
            WaitFor(PacketType.UserJoinedRoom)
        End Sub

        Public Property Id As Integer

        Public Shared Function Frame(ByVal type As PacketType, ByVal ParamArray values() As Object) As String
            Dim m As New Packet(type, "")
            For Each value As Object In values
                If TypeOf value Is String Then m.AddArgument(CStr(value)) Else m.AddArgument(CInt(value))
            Next
            Return m.ToWinsockString()
        End Function

        Public Sub Send(ByVal text As String)
            Dim bytes As Byte() = System.Text.Encoding.GetEncoding(28591).GetBytes(text)
            socket.GetStream().Write(bytes, 0, bytes.Length)
        End Sub

        ' The next packet of that type; the UI thread is pumped meanwhile, so the program answers.
        Public Function WaitFor(ByVal type As PacketType) As Packet
            Dim buffer(8191) As Byte
            Dim found As Packet = Nothing
            Pump(Function()
                     Do While socket.Available > 0
                         Dim count As Integer = socket.GetStream().Read(buffer, 0, buffer.Length)
                         router.AddBuffer(System.Text.Encoding.GetEncoding(28591).GetString(buffer, 0, count))
                     Loop
                     found = Received.Find(Function(m) m.HandlerID() = type)
                     Return found IsNot Nothing
                 End Function)
            Assert.NotNull(found)
            Received.Remove(found)
            Return found
        End Function
    End Class

    <Fact>
    Public Sub RefusedLoginShowsItsResultOnTheLoginForm()
        Connect(server.Port, "bob", "wrongpass")
        Pump(Function() AppGlobals.Forms.LoginForm.GetStatusLabel().Text = StringTable.GetString(98199252))
        Assert.Equal(StringTable.GetString(98199252), AppGlobals.Forms.LoginForm.GetStatusLabel().Text)
        Assert.True(AppGlobals.Forms.LoginForm.GetConnectButton().Enabled)
        Assert.False(AppGlobals.Forms.MainForm.Visible)
    End Sub

    <Fact>
    Public Sub RoomChatAndWhispersReachTheOtherUser()
        Connect(server.Port, "alice", "pw")
        Dim room As String = StringTable.GetString(98199355)
        Assert.True(Pump(Function() AppGlobals.Forms.MainForm.Visible AndAlso AppGlobals.Forms.MainForm.GetRoomTabs().TabPages.ContainsKey(room)))
        Dim bob As New Peer(server.Port, "bob")
        Assert.True(Pump(Function() AppGlobals.Forms.MainForm.nodeC.Nodes.ContainsKey(CStr(bob.Id))))

        Dim main As frmMain = AppGlobals.Forms.MainForm
        main.GetChatInput().Text = "hello bob"
        Raise(main.GetChatInput(), "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Dim said As Packet = bob.WaitFor(PacketType.RoomMessage)
        Assert.Equal(AppState.GetConnection().LoggedInUserId, said.ReadInt())
        Assert.Equal(room, said.ReadString())
        Assert.Equal("hello bob", said.ReadString())
        Dim node As Rectangle = main.nodeC.Nodes(CStr(bob.Id)).Bounds
        Raise(main.GetUserTree(), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, node.X + 2, node.Y + 2, 0))
        main.GetChatInput().Text &= "psst"
        Raise(main.GetChatInput(), "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Dim whispered As Packet = bob.WaitFor(PacketType.WhisperReceived)
        Assert.Equal(AppState.GetConnection().LoggedInUserId, whispered.ReadInt())
        Assert.Equal("psst", whispered.ReadString())

        Dim answer As New Packet(PacketType.RoomSay, "")
        answer.AddArgument(room) : answer.AddArgument("hello alice")
        bob.Send(answer.ToWinsockString())
        Dim whisper As New Packet(PacketType.Whisper, "")
        whisper.AddArgument(AppState.GetConnection().LoggedInUserId) : whisper.AddArgument("psst back")
        bob.Send(whisper.ToWinsockString())
        Assert.True(Pump(Function() ChatText().Contains("hello alice") AndAlso ChatText().Contains("psst back")))
    End Sub

    <Fact>
    Public Sub ARoomIsCreatedByJoiningItAndLeftFromItsTab()
        Connect(server.Port, "alice", "pw")
        Dim main As frmMain = AppGlobals.Forms.MainForm
        Assert.True(Pump(Function() main.Visible AndAlso main.GetRoomTabs().TabPages.ContainsKey(StringTable.GetString(98199355))))
        ' Create room's name box: typed keys go in as the box lets them, up to its limit (an "o" too); Enter creates it.
        Raise(main.GetCreateRoomButton(), "OnClick", EventArgs.Empty)
        Dim name As TextBox = CType(PopMMToolsTests.Part(AppGlobals.Forms.CreateRoomForm, "txtRoomName"), TextBox)
        For Each key As Char In "secondroomsoo" & ControlChars.Cr
            Dim press As New KeyPressEventArgs(key)
            Raise(name, "OnKeyPress", press)
            If Not press.Handled Then name.AppendText(key)
        Next
        Assert.True(Pump(Function() main.GetRoomTabs().TabPages.ContainsKey("secondrooms")))
        Assert.Equal("secondrooms", AppState.GetConnection().CurrentTab)
        Assert.Equal("1", main.GetRoomList().Items("secondrooms").SubItems(1).Text)
        Raise(main.GetCloseRoomButton(), "OnClick", EventArgs.Empty)
        Assert.True(Pump(Function() Not main.GetRoomTabs().TabPages.ContainsKey("secondrooms")))
        Assert.Equal(StringTable.GetString(98199355), AppState.GetConnection().CurrentTab)
        Assert.Equal("0", main.GetRoomList().Items("secondrooms").SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub ADroppedConnectionReturnsToTheLoginForm()
        Connect(server.Port, "alice", "pw")
        Assert.True(Pump(Function() AppGlobals.Forms.MainForm.Visible))
        server.Stop()
        Pump(Function() Not AppGlobals.Forms.MainForm.Visible AndAlso AppGlobals.Forms.LoginForm.Visible)
        Assert.False(AppGlobals.Forms.MainForm.Visible)
        Assert.True(AppGlobals.Forms.LoginForm.Visible)
    End Sub

    ' Socket reads end anywhere: a frame may come in pieces, several may come at once, and a string may hold the
    ' framing's own characters.
    <Fact>
    Public Sub TheRouterCutsTheSocketTextIntoWholePackets()
        Dim router As New MessageRouter
        Dim received As New List(Of Packet)
        AddHandler router.MessageReady, Sub(ByRef m As Packet) received.Add(m)
        Dim first As New Packet(PacketType.RoomMessage, "")
        first.AddArgument(-7) : first.AddArgument("12:i3;s2:") : first.AddArgument("")
        Dim second As New Packet(PacketType.Ping, "")
        Dim text As String = first.ToWinsockString() & second.ToWinsockString()
        router.AddBuffer(text.Substring(0, 1))
        router.AddBuffer(text.Substring(1, 9))
        Assert.Empty(received)
        router.AddBuffer(text.Substring(10))
        Assert.Equal(2, received.Count)
        Assert.Equal(PacketType.RoomMessage, received(0).HandlerID())
        Assert.Equal(-7, received(0).ReadInt())
        Assert.Equal("12:i3;s2:", received(0).ReadString())
        Assert.Equal("", received(0).ReadString())
        Assert.Equal(PacketType.Ping, received(1).HandlerID())
    End Sub

End Class
