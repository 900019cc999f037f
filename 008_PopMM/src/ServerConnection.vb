' Runs a chat-and-game lobby client over one Winsock connection: the constructor connects, and the
' socket's connect, data, close and error events drive everything after that. Raw incoming text
' goes to a MessageRouter, whose MessageReady event reaches ProcessMessage; it reads each packet's
' fields in wire order and dispatches them to one handler per packet type. Login runs as a chain:
' handshake on connect, challenge reply, credentials, login result, then a roster request, whose
' reply fills the user, room and table managers and shows the main form. Outgoing requests are
' built as Packets and written to the same socket, and most game requests carry State, the local
' table id, which is -1 while no table is current. Inbound handlers and public send methods share
' the managers, the current tab and the local user id.
Partial Public NotInheritable Class ServerConnection
  ''' <summary>
  ''' WithEvents ties ConnectEvent, DataArrival, CloseEvent and Error to the Handles methods below;
  ''' LocalIP is also read from it when the game is launched.
  ''' </summary>
  Private WithEvents mySocket As MSWinsockLib.Winsock
  ''' <summary>
  ''' Receives raw socket text through AddBuffer and raises MessageReady, which ProcessMessage
  ''' handles.
  ''' </summary>
  Private WithEvents msgHandler As MessageRouter

  Private server As String
  Private serverPort As Integer
  Private username As String
  Private password As String
  ''' <summary>
  ''' Computed once in the constructor from password; the login packet carries this hash, not
  ''' password itself.
  ''' </summary>
  Private passwordHash As String
  Private clientChecksum As String

  ''' <summary>
  ''' Set from the LoginResult packet on success, then compared with incoming user ids in the join,
  ''' leave, seat and game-created handlers to tell whether an event concerns the local user.
  ''' </summary>
  Private localUserID As Integer
  ''' <summary>
  ''' Room name from the login result; it is appended to the game launch command line.
  ''' </summary>
  Private localRoomName As String
  ''' <summary>
  ''' Name of the room whose text the shared chat output currently shows; only OpenTab sets it, and
  ''' every write to "the current room" goes through it.
  ''' </summary>
  Private localCurrentTab As String
  ''' <summary>
  ''' -1 means no table is current; otherwise it holds the id of the table the local user hosts or
  ''' sits at, and that id goes first in most game packets.
  ''' </summary>
  Private localState As Integer = -1
  ''' <summary>
  ''' Set true by startGame and startGameWithMap after launching; read only through IsPaused.
  ''' </summary>
  Private localIsPaused As Boolean

  Private WithEvents _roomManager As RoomManager
  Private WithEvents _userManager As UserManager
  ''' <summary>
  ''' processRoster replaces this registry wholesale; because the field is WithEvents, assigning a
  ''' new registry moves the Changed handler onto it.
  ''' </summary>
  Private WithEvents _gameManager As GroupRegistry

  ''' <summary>
  ''' Progress bar handed in by the caller; SendHandshake and the Challenge case each advance it by
  ''' one.
  ''' </summary>
  Private MMProgressBar As MMControls.MMProgressBar

  Public Delegate Sub DisconnectedHandler()
  Public Delegate Sub StateChangedHandler(ByVal newState As Integer)

  Public Event Disconnected As DisconnectedHandler
  Public Event StateChanged As StateChangedHandler

  ''' <summary>
  ''' Order matters here: the managers, adapter, bar, router and credentials are all set before
  ''' Connect, so the ConnectEvent and DataArrival handlers find every field ready. Winsock's
  ''' Connect returns at once and reports later through ConnectEvent or Error.
  ''' </summary>
  Public Sub New(ByVal _server As String, ByVal _port As Integer, _
    ByVal _username As String, ByVal _password As String, _
    ByRef progBar As MMControls.MMProgressBar)

    _userManager = New UserManager()

    Dim mainForm As PopMM.frmMain = AppGlobals.Forms().MainForm()
    ' The room ListView is taken from the main form, wrapped in an adapter that RoomManager writes
    ' through, and set back on the form.
    Dim itemList As ListView = mainForm.GetRoomList()
    Dim adapter As New ListViewAdapter(itemList)
    mainForm.SetRoomList(itemList)
    _roomManager = New RoomManager(adapter)
    _gameManager = New GroupRegistry()

    MMProgressBar = progBar
    MMProgressBar.Visible = True
    MMProgressBar.Value = 0
    ' The bar restarts at 0 on every new connection, so a retry after a failure does not carry
    ' over old progress.
    MMProgressBar.Max = 3

    msgHandler = New MessageRouter()

    server = _server
    serverPort = _port

    username = _username
    password = _password
    clientChecksum = AppPaths.GetClientChecksum()
    ' Both values are fixed before the socket opens, so sendUserInformation only has to read them
    ' when the server asks.
    passwordHash = AppPaths.HashPassword(password)

    AppState.Log.WriteLogEvent(StringTable.GetString(98198566), StringTable.GetString(98198585), False)

    ' Assigning to the WithEvents field hooks its events before Connect is called.
    mySocket = New MSWinsockLib.WinsockClass()

    AppState.Log.WriteLogEvent(StringTable.GetString(98198532) & server & StringTable.GetString(98198624) & CStr(serverPort), "", False)

    ' Connects with the constructor arguments; the server and serverPort fields hold the same
    ' values for the log lines.
    mySocket.Connect(_server, _port)
  End Sub

  Public ReadOnly Property GameManager() As GroupRegistry
    Get
      ' processRoster replaces this registry, so a caller that keeps a reference across a roster
      ' reload holds the old one.
      Return _gameManager
    End Get
  End Property

  Public ReadOnly Property UserManager() As UserManager
    Get
      Return _userManager
    End Get
  End Property

  Public ReadOnly Property RoomManager() As RoomManager
    Get
      Return _roomManager
    End Get
  End Property

  Public ReadOnly Property CurrentTab() As String
    Get
      Return localCurrentTab
    End Get
  End Property

  Public ReadOnly Property LoggedInUserId() As Integer
    Get
      Return localUserID
    End Get
  End Property

  Public ReadOnly Property IsPaused() As Boolean
    Get
      Return localIsPaused
    End Get
  End Property

  Public Sub SetPaused(ByVal Value As Boolean)
    ' Unlike SetState, changing the paused flag raises no event.
    localIsPaused = Value
  End Sub

  Public ReadOnly Property State() As Integer
    Get
      Return localState
    End Get
  End Property

  Public Sub SetState(ByVal Value As Integer)
    ' The event is raised on every call, even when Value equals the current state; -1 is the value
    ' that clears the table.
    localState = Value
    RaiseEvent StateChanged(localState)
  End Sub

  Public ReadOnly Property CurrentRoomName() As String
    Get
      Return localRoomName
    End Get
  End Property

  ''' <summary>
  ''' First outbound step, run when the connection completes; the server answers with a Challenge
  ''' packet, which ProcessMessage handles.
  ''' </summary>
  Public Sub SendHandshake() Handles mySocket.ConnectEvent
    AppState.Log.WriteLogEvent(StringTable.GetString(98198632) & server & StringTable.GetString(98198624) & CStr(serverPort), "", False)
    AppState.Log.WriteLogEvent(StringTable.GetString(98198652), "", False)

    Me.MMProgressBar.Value += 1
    ' Sends a raw string from the string table rather than a Packet, so this step skips
    ' ToWinsockString.
    mySocket.SendData(StringTable.GetString(98198617))
  End Sub

  ''' <summary>
  ''' Runs on the socket's CloseEvent and is also called from HandleSocketError and after a failed
  ''' login. It closes the socket, re-enables the login form, hides its progress bar and the main
  ''' form, and fades the login form in. It never touches the status label, so callers that want a
  ''' reason shown set that label themselves.
  ''' </summary>
  Public Sub Disconnect() Handles mySocket.CloseEvent

    mySocket.Close()
    AppGlobals.Forms().LoginForm().Visible = True
    AppGlobals.Forms().LoginForm().enableControls(True)
    AppGlobals.Forms().LoginForm().GetProgressBar().Visible = False
    AppGlobals.Forms().LoginForm().GetConnectButton().Enabled = True
    AppGlobals.Forms().MainForm().Visible = False

    AppGlobals.Forms().LoginForm().fader.FadeTo(Fader.FadeState.FadeIn, True)

  End Sub

  Public Sub HandleSocketError(ByVal Number As Short, ByRef Description As String, ByVal Scode As Integer, _
                               ByVal Source As String, ByVal HelpFile As String, ByVal HelpContext As String, _
                               ByRef CancelDisplay As Boolean) Handles mySocket.[Error]

    ' The error description is logged before any UI changes.
    AppState.Log.WriteLogEvent(StringTable.GetString(98198947) & Description, "", False)

    ' Disconnect runs before the label is set; since Disconnect leaves the label alone, the error
    ' text stays visible afterwards.
    Disconnect()
    AppGlobals.Forms().LoginForm().GetStatusLabel().Text = StringTable.GetString(98198966) & Description

  End Sub

  ''' <summary>
  ''' Each DataArrival takes everything the socket has buffered. A chunk may hold part of a packet
  ''' or several packets, so framing is left to MessageRouter, which raises MessageReady for
  ''' ProcessMessage.
  ''' </summary>
  Public Sub OnDataArrived(ByVal bytesTotal As Integer) Handles mySocket.DataArrival

    Dim Incoming As String = String.Empty ' The variable called "Incoming" will store all the data that the client receives.
    mySocket.GetData(Incoming)
    msgHandler.AddBuffer(Incoming)

  End Sub

  Private Sub SendThroughSocket(ByVal Message As Packet)
    ' Every Packet send in this class except the challenge reply goes through this one call.
    mySocket.SendData(Message.ToWinsockString())
  End Sub

  ''' <summary>
  ''' Sends a ChallengeReply carrying AppPaths.AnswerChallenge of the server's challenge value.
  ''' </summary>
  Private Sub SendChallengeReply(ByVal challenge As Integer)
    Dim m As New Packet(PacketType.ChallengeReply, "")
    m.AddArgument(AppPaths.AnswerChallenge(challenge))
    ' Writes straight to the socket; the effect matches SendThroughSocket.
    mySocket.SendData(m.ToWinsockString())
  End Sub

  ''' <summary>
  ''' Sent when the server asks with CredentialsRequest. The argument order is user name, password
  ''' hash, client checksum.
  ''' </summary>
  Private Sub sendUserInformation()
    Dim loginMessage As Packet
    loginMessage = New Packet(PacketType.Login, "")
    loginMessage.AddArgument(username)
    loginMessage.AddArgument(passwordHash)
    loginMessage.AddArgument(clientChecksum)
    AppState.Log.WriteLogEvent(StringTable.GetString(98198927) & username & StringTable.GetString(98199010) & clientChecksum, StringTable.GetString(98198585), False)
    SendThroughSocket(loginMessage)
  End Sub

  Public Sub Kick(ByVal userID As String, ByVal time As Long, ByVal reason As String, ByVal userName As String)
    Dim m As New Packet(PacketType.TableMessage, "")
    ' The local user's rank is read twice below: once encoded into the packet and once to decide
    ' whether the packet goes out.
    Dim localUser As CharacterInfo = UserManager.GetUser(localUserID)
    ' CInt on a string throws InvalidCastException unless userID is numeric text. time
    ' must also fit in an Integer.
    m.AddArgument(CInt(userID))
    m.AddArgument(CInt(time))
    m.AddArgument(reason)
    m.AddArgument(userName)
    m.AddArgument(AppPaths.EncodeId(localUser.GetRank()))

    ' The packet is built before this check but only sent when the local user's rank matches one
    ' of the two tags. Otherwise nothing is sent and a message box is shown.
    If localUser.GetRank() = StringTable.GetString(98199031) Or localUser.GetRank() = StringTable.GetString(98198979) Then
      SendThroughSocket(m)
    Else
      MsgBox(StringTable.GetString(98198989))
    End If

  End Sub

  ''' <summary>
  ''' Every result maps to a status text, and Case Else covers values not listed. On Success the
  ''' packet's next two fields are the local user id and room name, read in that order, and the
  ''' roster is requested. Any other result logs the reason and disconnects.
  ''' </summary>
  Private Sub processLoginResult(ByVal result As ConnectResult, ByVal Message As Packet)
    AppState.Log.WriteLogEvent(StringTable.GetString(98198831) & CStr(result) & StringTable.GetString(98198846), "", False)

    Dim reasonText As String
    Select Case result
      Case ConnectResult.Maintenance
        reasonText = StringTable.GetString(98198790)
      Case ConnectResult.AccountLocked
        reasonText = StringTable.GetString(98198812)
      Case ConnectResult.ServerFull
        reasonText = StringTable.GetString(98198905)
      Case ConnectResult.Timeout
        reasonText = StringTable.GetString(98198863)
      Case ConnectResult.UnknownUser
        reasonText = StringTable.GetString(98199203)
      Case ConnectResult.AlreadyOnline
        reasonText = StringTable.GetString(98199227)
      Case ConnectResult.InvalidName
        reasonText = StringTable.GetString(98199184)
      Case ConnectResult.OutdatedClient
        reasonText = StringTable.GetString(98199268)
      Case ConnectResult.Banned
        reasonText = StringTable.GetString(98199291)
      Case ConnectResult.WrongPassword
        reasonText = StringTable.GetString(98199252)
      Case ConnectResult.Success
        reasonText = StringTable.GetString(98199089)
      Case Else
        reasonText = StringTable.GetString(98199041)
    End Select

    AppGlobals.Forms().LoginForm().GetStatusLabel().Text = reasonText

    If result = ConnectResult.Success Then
      ' Reading continues in the same Packet, after the result int that ProcessMessage already
      ' consumed.
      localUserID = Message.ReadInt()
      localRoomName = Message.ReadString()
      AppState.Log.WriteLogEvent(StringTable.GetString(98199137), "", False)
      AppGlobals.Forms().LoginForm().GetProgressBar().Value += 1
      ' The reply arrives later as a Roster packet and goes to processRoster.
      requestRoster()
    Else
      AppState.Log.WriteLogEvent(StringTable.GetString(98199161) & reasonText, "", False)
      ' The label is written again here; Disconnect leaves it as set, so the failure reason stays
      ' on the login form.
      AppGlobals.Forms().LoginForm().GetStatusLabel().Text = reasonText
      Disconnect()
    End If
  End Sub

  ''' <summary>
  ''' Sends an empty RosterRequest; it is sent only after a successful login.
  ''' </summary>
  Private Sub requestRoster()
    AppState.Log.WriteLogEvent(StringTable.GetString(98199114), StringTable.GetString(98198585), True)
    Dim m As New Packet(PacketType.RosterRequest, "")
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Reads the packet strictly in sequence, so the order of reads below is the wire layout. First a
  ''' user count, then an id and three strings per user. Next a room count, then per room a name, a
  ''' member count and the member ids. Last a game count, then per game four fields followed by one
  ''' seat id for each slot after the first. For example, one user, no rooms and one four-slot game
  ''' read: 1, id, s, s, s, 0, 1, four game fields, then three seat ids.
  ''' </summary>
  Private Sub processRoster(ByRef Message As Packet)
    AppState.Log.WriteLogEvent(StringTable.GetString(98199465) & Message.ToWinsockString() & StringTable.GetString(98198846), StringTable.GetString(98198585), True)

    Dim group As SlotGroup
    Dim i, k As Integer
    Dim outMessage As Packet
    Dim userCount As Integer = Message.ReadInt()
    AppState.Log.WriteLogEvent(CStr(userCount) & StringTable.GetString(98199425), StringTable.GetString(98198585), True)

    Dim gameCount, roomCount, roomUserCount As Integer
    Dim room As ChatPanel
    Dim roomName As String
    Dim seatUserID As Integer

    For i = 1 To userCount
      ' VB evaluates arguments left to right, so the id and the three strings are consumed in the
      ' order AddUser declares them.
      UserManager.AddUser(Message.ReadInt(), Message.ReadString(), Message.ReadString(), Message.ReadString())
    Next

    roomCount = Message.ReadInt()
    AppState.Log.WriteLogEvent(CStr(roomCount) & StringTable.GetString(98199438), StringTable.GetString(98198585), True)

    For i = 1 To roomCount
      roomName = Message.ReadString()
      ' AddRoom returns the panel that then receives this room's member ids.
      room = RoomManager.AddRoom(roomName)
      roomUserCount = Message.ReadInt()
      AppState.Log.WriteLogEvent(StringTable.GetString(98199453) & CStr(i) & StringTable.GetString(98199529) & roomName & _
        StringTable.GetString(98199536) & CStr(roomUserCount) & StringTable.GetString(98199547), StringTable.GetString(98198585), True)
      For k = 1 To roomUserCount
        room.AddUser(Message.ReadInt())
      Next
    Next

    gameCount = Message.ReadInt()
    AppState.Log.WriteLogEvent(CStr(gameCount) & StringTable.GetString(98199499), StringTable.GetString(98198585), True)

    ' A fresh registry drops every table from any earlier roster; the game tree and the state
    ' layout are cleared to match before tables are added.
    _gameManager = New GroupRegistry()
    AppGlobals.Forms().MainForm().GetGameTree().Nodes.Clear()
    AppGlobals.Forms().MainForm().SetStateLayout(0)

    For i = 1 To gameCount
      ' The four reads run left to right; the third is a user id, turned into the user object
      ' before the registry gets it.
      group = GameManager.AddGroupWithKey(Message.ReadInt(), Message.ReadString(), UserManager.GetUser(Message.ReadInt()), Message.ReadInt())
      TreeViewUpdater.AddGroupNode(GameManager, group)
      ' Slot 0 is not read from the packet. The loop covers slot 1 to the last slot, so a game
      ' whose GetSlotCount is 4 reads three seat ids.
      For k = 1 To group.GetSlotCount() - 1
        seatUserID = Message.ReadInt()
        ' A seat id of 0 marks an empty seat, so nothing is added for it.
        If seatUserID <> 0 Then
          group.AddItemAt(UserManager.GetUser(seatUserID), k)
          ' Renaming the seat's tree node keeps the game tree in step with the seat just filled.
          TreeViewUpdater.RenameItemNode(group, seatUserID, k)
        End If
      Next
    Next

    ' The login form fades out and the main form appears; its fade-in runs only when animations
    ' are on.
    AppGlobals.Forms().LoginForm().fader.FadeTo(Fader.FadeState.FadeOut, True)
    AppGlobals.Forms().MainForm().Visible = True
    If AppFlags.UseAnimations Then
      AppGlobals.Forms().MainForm().fader.FadeTo(Fader.FadeState.FadeIn, True)
    End If
    ' Tab pages are cleared before the default room is joined; the server's UserJoinedRoom reply
    ' then adds that room's tab through processUserJoinedRoom.
    AppGlobals.Forms().MainForm().RemoveTabPages()
    AppGlobals.Forms().MainForm().resizeControls()

    AppState.Log.WriteLogEvent(StringTable.GetString(98199510), "", False)
    ' After the roster is loaded, the client joins this room and sends a Notice packet.
    ' LeaveRoom refuses to run while this room is the current tab.
    JoinRoom(StringTable.GetString(98199355))
    AppState.Log.WriteLogEvent(StringTable.GetString(98199300), "", False)
    outMessage = New Packet(PacketType.Notice, "")
    SendThroughSocket(outMessage)

  End Sub

  ''' <summary>
  ''' Only sends the request; the room's tab appears when the server answers with UserJoinedRoom for
  ''' the local user.
  ''' </summary>
  Public Sub JoinRoom(ByVal roomName As String)
    AppState.Log.WriteLogEvent(StringTable.GetString(98199394) & roomName & StringTable.GetString(98198846), StringTable.GetString(98198585), True)
    Dim m As New Packet(PacketType.JoinRoom, "")
    m.AddArgument(roomName)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Copies the room panel's RTF into the shared chat output and moves the caret to the end,
  ''' scrolling so the newest text shows. It then records the room as CurrentTab, selects its page
  ''' and refreshes the user list. An unknown room name does nothing and leaves CurrentTab
  ''' unchanged.
  ''' </summary>
  Public Sub OpenTab(ByVal roomName As String)
    AppState.Log.WriteLogEvent(StringTable.GetString(98199413) & roomName & StringTable.GetString(98198846), StringTable.GetString(98198585), True)
    Dim room As ChatPanel = RoomManager.GetRoom(roomName, False)
    If room IsNot Nothing Then
      AppGlobals.Forms().MainForm().GetChatOutput().Rtf = RoomManager.GetRoom(roomName, False).GetTextBox().Rtf
      AppGlobals.Forms().MainForm().GetChatOutput().SelectionStart = AppGlobals.Forms().MainForm().GetChatOutput().TextLength
      AppGlobals.Forms().MainForm().GetChatOutput().ScrollToCaret()
      localCurrentTab = roomName
      AppGlobals.Forms().MainForm().selectTab(roomName)
      UserManager.Refresh()
    End If
  End Sub

  ''' <summary>
  ''' Always leaves the room of the current tab, never a named room. The default room cannot be left
  ''' and shows a message box instead. The tab is removed only when the server answers with
  ''' UserLeftRoom.
  ''' </summary>
  Public Sub LeaveRoom()
    AppState.Log.WriteLogEvent(StringTable.GetString(98199369) & CurrentTab & StringTable.GetString(98198846), StringTable.GetString(98198585), True)
    If CurrentTab = StringTable.GetString(98199355) Then
      MsgBox(StringTable.GetString(98197667))
      Exit Sub
    End If
    Dim m As New Packet(PacketType.LeaveRoom, "")
    m.AddArgument(CurrentTab)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Adds the user to the room panel and writes a grey join line there. When the user is the local
  ''' one, a tab page is added and opened, which also makes this room CurrentTab.
  ''' </summary>
  Private Sub processUserJoinedRoom(ByVal userID As Integer, ByVal roomName As String)
    AppState.Log.WriteLogEvent(StringTable.GetString(98197639) & CStr(userID) & StringTable.GetString(98199536) & roomName & _
      StringTable.GetString(98198846), StringTable.GetString(98198585), True)

    RoomManager.GetRoom(roomName, False).AddUser(userID)

    RoomManager.GetRoom(roomName, False).AppendText( _
      UserManager.GetUser(userID).GetName() & StringTable.GetString(98197661), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)

    If userID = localUserID Then
      AppState.Log.WriteLogEvent(StringTable.GetString(98197705), StringTable.GetString(98198585), True)
      AppGlobals.Forms().MainForm().AddTabPage(roomName)
      OpenTab(roomName)
    End If
    UserManager.Refresh()
  End Sub

  ''' <summary>
  ''' The room panel is updated only when the room is known. When the local user is the one leaving,
  ''' the tab page is removed, and if that room was on display the view falls back to the default
  ''' room.
  ''' </summary>
  Private Sub processUserLeftRoom(ByVal userID As Integer, ByVal roomName As String)
    AppState.Log.WriteLogEvent(StringTable.GetString(98197718) & CStr(userID) & StringTable.GetString(98199536) & roomName & _
      StringTable.GetString(98198846), StringTable.GetString(98198585), True)

    If RoomManager.GetRoom(roomName, False) IsNot Nothing Then
      RoomManager.GetRoom(roomName, False).RemoveUser(userID)
      RoomManager.GetRoom(roomName, False).AppendText( _
        UserManager.GetUser(userID).GetName() & StringTable.GetString(98197546), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
    End If

    If userID = localUserID Then
      AppGlobals.Forms().MainForm().RemoveTabPage(roomName)
      If CurrentTab = roomName Then
        OpenTab(StringTable.GetString(98199355))
      End If
    End If
    UserManager.Refresh()
  End Sub

  ''' <summary>
  ''' Creates only the room panel; a tab appears once the local user joins the room.
  ''' </summary>
  Private Sub processRoomCreated(ByVal roomName As String)
    AppState.Log.WriteLogEvent(StringTable.GetString(98197506) & roomName & StringTable.GetString(98198846), StringTable.GetString(98198585), True)
    RoomManager.AddRoom(roomName)
  End Sub

  ''' <summary>
  ''' Notice text always goes to the current tab's room, on a new paragraph, in a fixed colour.
  ''' </summary>
  Private Sub appendToScroller(ByVal scrollerText As String)
    RoomManager.GetRoom(CurrentTab, False).NewParagraph()
    RoomManager.GetRoom(CurrentTab, False).AppendText( _
      scrollerText & StringTable.GetString(98197526), StringTable.GetString(98197601), RGB(66, 102, 132), 10, False, False, False)
  End Sub

  ''' <summary>
  ''' One room-name value routes the text to whichever room is current; any other name writes to
  ''' that named room. Both paths return silently when the target room is not found. Each write has
  ''' three pieces: a bold label, a white separator, then the text.
  ''' </summary>
  Private Sub showOptionsText(ByVal roomName As String, ByVal text As String)

    Select Case roomName
      Case StringTable.GetString(98197613)
        Dim currentRoom As ChatPanel = RoomManager.GetRoom(CurrentTab, False)
        If currentRoom Is Nothing Then Exit Sub
        currentRoom.AppendText( _
          StringTable.GetString(98197631), StringTable.GetString(98197601), RGB(128, 192, 128), 9, True, False, False)
        RoomManager.GetRoom(CurrentTab, False).AppendText( _
          StringTable.GetString(98197581), StringTable.GetString(98197601), RGB(255, 255, 255), 9, False, False, False)
        RoomManager.GetRoom(CurrentTab, False).AppendText( _
          text & StringTable.GetString(98197526), StringTable.GetString(98197601), RGB(128, 192, 128), 9, False, False, False)

      Case Else
        Dim currentRoom As ChatPanel = RoomManager.GetRoom(roomName, False)
        If currentRoom Is Nothing Then Exit Sub
        currentRoom.AppendText( _
          StringTable.GetString(98197631), StringTable.GetString(98197601), RGB(128, 192, 128), 9, True, False, False)
        RoomManager.GetRoom(roomName, False).AppendText( _
          StringTable.GetString(98197581), StringTable.GetString(98197601), RGB(255, 255, 255), 9, False, False, False)
        RoomManager.GetRoom(roomName, False).AppendText( _
          text & StringTable.GetString(98197526), StringTable.GetString(98197601), RGB(128, 192, 128), 9, False, False, False)

    End Select

  End Sub

  ''' <summary>
  ''' Sender name and rank are looked up by id. The rank picks the text colour: the two tags also
  ''' checked in Kick get HoverColor, and everyone else gets SeparatorColor. The text passes through
  ''' ChatFilter, using the filter flags, before it is appended.
  ''' </summary>
  Private Sub processRoomMessage(ByVal userID As Integer, ByVal roomName As String, ByVal text As String)
    Dim textColor As SkinEditor.RgbColor
    Dim senderName As String = UserManager.GetUser(userID).GetName()
    Dim senderTag As String = UserManager.GetUser(userID).GetRank()

    If senderTag = StringTable.GetString(98199031) Or senderTag = StringTable.GetString(98198979) Then
      textColor = AppState.Images.HoverColor
    Else
      textColor = AppState.Images.SeparatorColor
    End If

    ' And binds tighter than Or, so this reads as (Not ignored) Or (ignored And tag matches).
    ' Ignored senders are still shown when their rank equals the first tag.
    If Not AppState.IgnoreList.Contains(senderName) Or AppState.IgnoreList.Contains(senderName) And senderTag = StringTable.GetString(98199031) Then
      RoomManager.GetRoom(roomName, False).AppendText(senderName, StringTable.GetString(98197601), RGB(220, 220, 180), 10, True, False, False)
      RoomManager.GetRoom(roomName, False).AppendText(StringTable.GetString(98197581), StringTable.GetString(98197601), RGB(255, 255, 255), 10, False, False, False)
      RoomManager.GetRoom(roomName, False).AppendText( _
        AppState.ChatFilter.Filter(text, AppFlags.FilterEnabled, AppFlags.FilterStrict) & StringTable.GetString(98197526), StringTable.GetString(98197601), _
        RGB(CInt(textColor.Blue), CInt(textColor.Green), CInt(textColor.Red)), 10, False, False, False)
    End If
  End Sub

  ''' <summary>
  ''' Text goes first, then the local user id; ProcessMessage reads an incoming Say in that same
  ''' order and shows it through WriteSystemMessage.
  ''' </summary>
  Public Sub Say(ByVal text As String)
    Dim m As New Packet(PacketType.Say, "")
    m.AddArgument(text)
    m.AddArgument(LoggedInUserId)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Same layout as Say; the incoming Emote is shown through WriteNotice.
  ''' </summary>
  Public Sub Emote(ByVal text As String)
    Dim m As New Packet(PacketType.Emote, "")
    m.AddArgument(text)
    m.AddArgument(LoggedInUserId)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Writes to the current tab whatever room the message came from. The sender's name sits between
  ''' two fixed strings, and both parts use the skin's TextColor.
  ''' </summary>
  Public Sub WriteSystemMessage(ByVal text As String, ByVal userID As Integer)
    Dim senderName As String = UserManager.GetUser(userID).GetName()
    RoomManager.GetRoom(CurrentTab, False).AppendText( _
      StringTable.GetString(98197591) & senderName & StringTable.GetString(98197599), StringTable.GetString(98197601), _
      RGB(CInt(AppState.Images.TextColor.Blue), CInt(AppState.Images.TextColor.Green), CInt(AppState.Images.TextColor.Red)), 9, False, False, False)
    RoomManager.GetRoom(CurrentTab, False).AppendText( _
      text & StringTable.GetString(98197927), StringTable.GetString(98197601), _
      RGB(CInt(AppState.Images.TextColor.Blue), CInt(AppState.Images.TextColor.Green), CInt(AppState.Images.TextColor.Red)), 9, False, False, False)
  End Sub

  ''' <summary>
  ''' The sender name goes first in fixed grey, then the text in the skin's BorderColor, both into
  ''' the current tab.
  ''' </summary>
  Public Sub WriteNotice(ByVal text As String, ByVal userID As Integer)
    Dim senderName As String = UserManager.GetUser(userID).GetName()
    RoomManager.GetRoom(CurrentTab, False).AppendText( _
      senderName & StringTable.GetString(98197937), StringTable.GetString(98197601), RGB(199, 199, 199), 9, False, False, False)
    RoomManager.GetRoom(CurrentTab, False).AppendText( _
      text & StringTable.GetString(98197526), StringTable.GetString(98197601), _
      RGB(CInt(AppState.Images.BorderColor.Blue), CInt(AppState.Images.BorderColor.Green), CInt(AppState.Images.BorderColor.Red)), 9, False, False, False)
  End Sub

  ''' <summary>
  ''' Checks that the current tab names a known room before sending; the packet carries the room
  ''' name, then the text.
  ''' </summary>
  Public Sub SayInRoom(ByVal text As String)
    If RoomManager.GetRoom(CurrentTab, False) Is Nothing Then
      MsgBox(StringTable.GetString(98197888))
      Exit Sub
    End If
    Dim m As New Packet(PacketType.RoomSay, "")
    m.AddArgument(CurrentTab)
    m.AddArgument(text)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Whispers from ignored names are dropped. Others go into the current tab and, when the option
  ''' is set, flash the main window.
  ''' </summary>
  Public Sub ShowWhisper(ByVal userID As Integer, ByVal text As String)
    Dim sender As CharacterInfo = UserManager.GetUser(userID)
    If Not AppState.IgnoreList.Contains(sender.GetName()) Then
      RoomManager.GetRoom(CurrentTab, False).AppendText( _
        sender.GetName() & StringTable.GetString(98197986) & text & StringTable.GetString(98197526), StringTable.GetString(98197601), _
        RGB(CInt(AppState.Images.DisabledColor.Blue), CInt(AppState.Images.DisabledColor.Green), CInt(AppState.Images.DisabledColor.Red)), 10, False, False, False)
      If AppFlags.FlashOnWhisper Then
        AppState.Flasher.FlashWindow(AppGlobals.Forms().MainForm(), WindowFlasher.FlashMode.TimerNoForeground, 5UI)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Sends the recipient id, then the text, and afterwards writes a local copy into the current
  ''' room using the recipient's name.
  ''' </summary>
  Public Sub Whisper(ByVal userID As Integer, ByVal text As String)
    Dim m As New Packet(PacketType.Whisper, "")
    Dim recipient As CharacterInfo = UserManager.GetUser(userID)
    m.AddArgument(userID)
    m.AddArgument(text)
    SendThroughSocket(m)
    Dim room As ChatPanel = RoomManager.GetRoom(CurrentTab, False)
    room.AppendText( _
      StringTable.GetString(98197997) & recipient.GetName() & StringTable.GetString(98197581) & text & StringTable.GetString(98197526), _
      StringTable.GetString(98197751), _
      RGB(CInt(AppState.Images.AccentColor.Blue), CInt(AppState.Images.AccentColor.Green), CInt(AppState.Images.AccentColor.Red)), 10, False, False, False)
  End Sub

  ''' <summary>
  ''' Status text goes first, then the local user id.
  ''' </summary>
  Public Sub SendStatus(ByVal text As String)
    Dim m As New Packet(PacketType.Status, "")
    m.AddArgument(text)
    m.AddArgument(LoggedInUserId)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Handles the incoming Status packet by storing the text on that user.
  ''' </summary>
  Public Sub SetUserStatus(ByVal userID As Integer, ByVal info As String)
    UserManager.SetUserInfo(userID, info)
  End Sub

  ''' <summary>
  ''' Only the occupant of slot 0 of the current table sends; for anyone else the call does nothing.
  ''' CInt(value) throws OverflowException when the value is outside Integer range. CInt(flag) gives
  ''' -1 for True and 0 for False, and the receiving side turns it back with &lt;&gt; 0.
  ''' </summary>
  Public Sub SendMoveAction(ByVal value As Long, ByVal kind As MapSetup.MapAction, ByVal amount As Integer, ByVal flag As Boolean, ByVal data As String)
    Dim table As SlotGroup = GameManager.FindGroup(State)
    If table.GetSlot(0).GetItem().GetId() = LoggedInUserId Then
      Dim m As New Packet(PacketType.MoveAction, "")
      m.AddArgument(State)
      m.AddArgument(CInt(value))
      m.AddArgument(CInt(kind))
      m.AddArgument(amount)
      m.AddArgument(CInt(flag))
      m.AddArgument(data)
      SendThroughSocket(m)
    End If
  End Sub

  Public Sub ApplyGameCommand(ByVal value As Long, ByVal kind As MapSetup.MapAction, ByVal amount As Integer, ByVal flag As Boolean, ByVal data As String)
    ' CurrentAction is set before BeginMapAction, so it is already in place when the map code
    ' runs; this handles incoming MoveAction packets.
    MapSetup.CurrentAction = kind
    MapSetup.BeginMapAction(value, kind, amount, flag, data)
  End Sub

  ''' <summary>
  ''' Appends grey help text to the current tab, then writes a config file whose name comes from the
  ''' string table.
  ''' </summary>
  Public Sub ShowHelp()
    RoomManager.GetRoom(CurrentTab, False).AppendText( _
      StringTable.GetString(98198007), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
    Dim writer As New ConfigWriter()
    writer.FileName = StringTable.GetString(98197975)
    writer.Write()
  End Sub

  ''' <summary>
  ''' Dispatches one complete packet by its HandlerID. Each Case reads that type's fields in order,
  ''' and since VB evaluates arguments left to right, the reads in one call line up with the
  ''' callee's parameters. A type not listed is logged with its argument string and otherwise
  ''' ignored.
  ''' </summary>
  Private Sub ProcessMessage(ByRef Message As Packet) Handles msgHandler.MessageReady

    AppState.Log.WriteLogEvent(StringTable.GetString(98197799) & CStr(Message.HandlerID()) & StringTable.GetString(98198846), StringTable.GetString(98198585), True)

    Select Case Message.HandlerID()
      Case PacketType.Challenge
        AppState.Log.WriteLogEvent(StringTable.GetString(98197820), StringTable.GetString(98198585), False)
        ' The challenge is the second step of connecting, so the bar advances again here before
        ' the reply goes out.
        Me.MMProgressBar.Value += 1
        SendChallengeReply(Message.ReadInt())

      Case PacketType.CredentialsRequest
        sendUserInformation()

      Case PacketType.LoginResult
        ' The result code is read first; processLoginResult reads the remaining fields from the
        ' same packet.
        processLoginResult(CType(Message.ReadInt(), ConnectResult), Message)

      Case PacketType.WhisperReceived
        ShowWhisper(Message.ReadInt(), Message.ReadString())

      Case PacketType.RoomMessage
        processRoomMessage(Message.ReadInt(), Message.ReadString(), Message.ReadString())

      Case PacketType.UserConnected
        ' Only the id and two strings come from the packet; the fourth AddUser value is always
        ' empty here.
        processUserConnected(Message.ReadInt(), Message.ReadString(), Message.ReadString(), "")

      Case PacketType.UserDisconnected
        processUserDisconnected(Message.ReadInt())

      Case PacketType.UserJoinedRoom
        processUserJoinedRoom(Message.ReadInt(), Message.ReadString())

      Case PacketType.Roster
        processRoster(Message)

      Case PacketType.Ping
        ' A Ping is answered at once with an empty Pong.
        SendThroughSocket(New Packet(PacketType.Pong, ""))

      Case PacketType.OptionsText
        showOptionsText(Message.ReadString(), Message.ReadString())

      Case PacketType.Notice
        appendToScroller(Message.ReadString())

      Case PacketType.Status
        SetUserStatus(Message.ReadInt(), Message.ReadString())

      Case PacketType.Say
        WriteSystemMessage(Message.ReadString(), Message.ReadInt())

      Case PacketType.Emote
        WriteNotice(Message.ReadString(), Message.ReadInt())

      Case PacketType.RoomCreated
        processRoomCreated(Message.ReadString())

      Case PacketType.UserLeftRoom
        processUserLeftRoom(Message.ReadInt(), Message.ReadString())

      Case PacketType.UserAway
        MarkSeatAway(Message.ReadInt())

      Case PacketType.GameCreated
        processGameCreated(Message.ReadInt(), Message.ReadInt(), Message.ReadBool(), Message.ReadInt())

      Case PacketType.SeatTaken
        processSeatTaken(Message.ReadInt(), Message.ReadInt(), Message.ReadInt())

      Case PacketType.GameClosed
        processGameClosed(Message.ReadInt())

      Case PacketType.GameOption
        ' The enabled and locked flags travel as ints, and any nonzero value counts as True, which
        ' matches CInt(True) = -1 on the sending side.
        ApplyGameOption(CType(Message.ReadInt(), TableOption), Message.ReadInt() <> 0, Message.ReadInt() <> 0, Message.ReadString())

      Case PacketType.GameStarted
        startGame()

      Case PacketType.GameStartedWithMap
        startGameWithMap(Message.ReadString())

      Case PacketType.SeatsReady
        ReadyGameSeats(Message.ReadInt())

      Case PacketType.SeatsUnready
        UnreadySeats(Message.ReadInt())

      Case PacketType.MoveAction
        ' The first field is widened back to Long for ApplyGameCommand, reversing the CInt in
        ' SendMoveAction.
        ApplyGameCommand(CLng(Message.ReadInt()), CType(Message.ReadInt(), MapSetup.MapAction), Message.ReadInt(), Message.ReadInt() <> 0, Message.ReadString())

      Case PacketType.Help
        ShowHelp()

      Case PacketType.SeatStatus
        SetSeatScriptStatus(CType(Message.ReadInt(), SeatStatus), Message.ReadInt())

      Case PacketType.CardsChanged
        applyCardChange(Message.ReadInt(), Message.ReadInt(), Message.ReadInt())

      Case PacketType.PlayerStatus
        SetSeatMappackStatus(CType(Message.ReadInt(), SeatStatus), Message.ReadInt())

      Case Else
        AppState.Log.WriteLogEvent(StringTable.GetString(98197782) & Message.ArgumentString() & StringTable.GetString(98197826) & _
          CStr(Message.HandlerID()) & StringTable.GetString(98198846), StringTable.GetString(98198585), False)
    End Select

  End Sub

  ''' <summary>
  ''' The name is read for the announcement before RemoveUser, because the user entry is gone
  ''' afterwards. A user whose name equals one fixed string is removed without an announcement. The
  ''' user is then removed from the user list, from every room and from every table.
  ''' </summary>
  Private Sub processUserDisconnected(ByVal userID As Integer)

    AppState.Log.WriteLogEvent(StringTable.GetString(98197837) & CStr(userID) & StringTable.GetString(98198846), StringTable.GetString(98198585), True)

    If UserManager.GetUser(userID).GetName() <> StringTable.GetString(98198176) Then
      RoomManager.GetRoom(CurrentTab, False).AppendText( _
        UserManager.GetUser(userID).GetName() & StringTable.GetString(98198190), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
    End If

    UserManager.RemoveUser(userID)
    RoomManager.RemoveUser(userID)
    GameManager.RemoveItemFromAll(userID, False)

  End Sub

  ''' <summary>
  ''' Adds the user first. Then, when buddy notifications are on and the name is on the buddy list,
  ''' it plays a sound and/or shows a popup, each under its own flag.
  ''' </summary>
  Private Sub processUserConnected(ByVal userID As Integer, ByVal name As String, ByVal info As String, ByVal extra As String)
    AppState.Log.WriteLogEvent(StringTable.GetString(98198149) & CStr(userID) & StringTable.GetString(98198846), StringTable.GetString(98198585), True)
    AppState.Log.WriteLogEvent(StringTable.GetString(98198169) & CStr(userID) & StringTable.GetString(98199536) & name & _
      StringTable.GetString(98199536) & info, "", False)

    UserManager.AddUser(userID, name, info, extra)

    If AppFlags.NotifyBuddies AndAlso AppState.Buddies.Contains(name) Then
      If AppFlags.BuddySound Then
        AppState.Buddies.PlaySound()
      End If
      If AppFlags.BuddyPopup Then
        AppState.Buddies.ShowOnline(name)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Needs a current table that still exists; with no table nothing happens. Only the slot-0
  ''' occupant may send StartGame, and everyone else gets an error box.
  ''' </summary>
  Public Sub ResumeGame()
    AppState.Log.WriteLogEvent(StringTable.GetString(98198254), StringTable.GetString(98198585), True)
    If State <> -1 AndAlso GameManager.FindGroup(State) IsNot Nothing Then
      Dim table As SlotGroup = GameManager.FindGroup(State)
      If table.GetSlot(0).GetItem().GetId() = LoggedInUserId Then
        Dim m As New Packet(PacketType.StartGame, "")
        m.AddArgument(State)
        SendThroughSocket(m)
      Else
        MsgBox(StringTable.GetString(98198211), MsgBoxStyle.Critical)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Resets the option checkboxes and labels to their off captions first, matching a new table,
  ''' whose options all start off in processGameCreated. The table itself is recorded only when the
  ''' server replies with GameCreated.
  ''' </summary>
  Public Sub CreateGame(ByVal slotCount As Integer, ByVal gamePassword As String, ByVal isPrivate As Boolean)
    AppGlobals.Forms().GameOptionsForm().GetMappackCheck().Checked = False
    AppGlobals.Forms().GameOptionsForm().GetScriptCheck().Checked = False
    AppGlobals.Forms().MainForm().GetMappackLabel().Text = StringTable.GetString(98198039)
    AppGlobals.Forms().MainForm().GetModpackLabel().Text = StringTable.GetString(98198121)
    AppGlobals.Forms().MainForm().GetRankedLabel().Text = StringTable.GetString(98198143)
    AppGlobals.Forms().MainForm().GetConstantsLabel().Text = StringTable.GetString(98198097)

    Dim m As New Packet(PacketType.CreateGame, "")
    m.AddArgument(slotCount)
    m.AddArgument(gamePassword)
    ' Sent as -1 for True and 0 for False.
    m.AddArgument(CInt(isPrivate))
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Sends the current table id first, then the option kind, the two flags as -1 or 0, then the
  ''' value. The incoming GameOption packet is handled by ApplyGameOption.
  ''' </summary>
  Public Sub SendTableFlags(ByVal optionKind As TableOption, ByVal enabled As Boolean, ByVal locked As Boolean, ByVal value As String)
    Dim m As New Packet(PacketType.GameOption, "")
    m.AddArgument(State)
    m.AddArgument(CInt(optionKind))
    m.AddArgument(CInt(enabled))
    m.AddArgument(CInt(locked))
    m.AddArgument(value)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Unlike the other game sends, the table id is passed in here rather than taken from State.
  ''' </summary>
  Public Sub SendTableSetting(ByVal gameID As Integer, ByVal setting As Integer, ByVal value As String)
    Dim m As New Packet(PacketType.GameSetting, "")
    m.AddArgument(gameID)
    m.AddArgument(setting)
    m.AddArgument(value)
    SendThroughSocket(m)
  End Sub

  Public Sub SendPlayerStatus(ByVal status As SeatStatus)
    ' The PlayerStatus packet carries mappack readiness: the incoming packet goes to
    ' SetSeatMappackStatus, which sets the occupant's mappack status.
    Dim m As New Packet(PacketType.PlayerStatus, "")
    m.AddArgument(CInt(status))
    m.AddArgument(State)
    SendThroughSocket(m)
  End Sub

  Public Sub SendSeatStatus(ByVal status As SeatStatus)
    ' The SeatStatus packet carries script readiness: the incoming SeatStatus packet goes to
    ' SetSeatScriptStatus, which sets the occupant's script status. PlayerStatus is the mappack
    ' counterpart.
    Dim m As New Packet(PacketType.SeatStatus, "")
    m.AddArgument(CInt(status))
    m.AddArgument(State)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Scans seats 1 through the last for the user and sets the script status of the first match,
  ''' then refreshes the game tab. Slot 0 is not scanned, and an unmatched user changes nothing. The
  ''' SeatStatus value is cast straight to OccupantStatus, so the two enums must keep matching
  ''' numbers.
  ''' </summary>
  Public Sub SetSeatScriptStatus(ByVal status As SeatStatus, ByVal userID As Integer)
    Dim table As SlotGroup = GameManager.FindGroup(State)
    Dim i As Integer
    For i = 1 To table.GetSlotCount() - 1
      If table.GetSlot(i) IsNot Nothing AndAlso table.GetSlot(i).GetItem().GetId() = userID Then
        table.GetSlot(i).GetItem().SetScriptStatus(CType(status, CharacterInfo.OccupantStatus))
        AppGlobals.Forms().MainForm().updateGameTab()
        Exit For
      End If
    Next
  End Sub

  ''' <summary>
  ''' Same scan as SetSeatScriptStatus, but it sets the mappack status; the incoming PlayerStatus
  ''' packet lands here.
  ''' </summary>
  Public Sub SetSeatMappackStatus(ByVal status As SeatStatus, ByVal userID As Integer)
    Dim table As SlotGroup = GameManager.FindGroup(State)
    Dim i As Integer
    For i = 1 To table.GetSlotCount() - 1
      If table.GetSlot(i) IsNot Nothing AndAlso table.GetSlot(i).GetItem().GetId() = userID Then
        table.GetSlot(i).GetItem().SetMappackStatus(CType(status, CharacterInfo.OccupantStatus))
        AppGlobals.Forms().MainForm().updateGameTab()
        Exit For
      End If
    Next
  End Sub

  ''' <summary>
  ''' Private tables get a fixed caption and public ones an empty caption. When the local user is
  ''' the host, the create form is hidden (faded out if animations are on), State becomes the new
  ''' table id and the layout switches to 1.
  ''' </summary>
  Private Sub processGameCreated(ByVal gameID As Integer, ByVal gameType As Integer, ByVal isPrivate As Boolean, ByVal hostID As Integer)
    Dim table As SlotGroup
    table = GameManager.AddGroupWithKey(gameType, CStr(IIf(isPrivate, StringTable.GetString(98198439), "")), UserManager.GetUser(hostID), gameID)
    ' A new table starts with every option off; SetLocked is the script's lock.
    table.SetStarted(False)
    table.SetExpanded(False)
    table.SetMappackOn(False)
    table.SetScriptOn(False)
    table.SetCardsOn(False)
    table.SetLocked(False)
    table.SetOpen(False)
    table.SetTooltip("")
    TreeViewUpdater.AddGroupNode(GameManager, table)

    If hostID = localUserID Then
      If AppFlags.UseAnimations Then
        AppGlobals.Forms().CreateGameForm().fader.FadeTo(Fader.FadeState.FadeOut, False)
      Else
        AppGlobals.Forms().CreateGameForm().Visible = False
      End If
      SetState(gameID)
      AppGlobals.Forms().MainForm().SetStateLayout(1)
      AppGlobals.Forms().MainForm().updateGameTab()
    End If
  End Sub

  ''' <summary>
  ''' Ignored while no table is current. Each option updates the table's flag and the matching
  ''' main-form label, and the game tabs are refreshed after any option.
  ''' </summary>
  Public Sub ApplyGameOption(ByVal optionKind As TableOption, ByVal enabled As Boolean, ByVal locked As Boolean, ByVal value As String)
    If State <> -1 Then
      Dim scriptName As String
      Dim table As SlotGroup = GameManager.FindGroup(State)
      Select Case optionKind
        Case TableOption.Cards
          table.SetCardsOn(enabled)
          If enabled Then
            AppGlobals.Forms().MainForm().GetConstantsLabel().Text = StringTable.GetString(98198454)
            AppState.Cards.Enable()
            AppGlobals.Forms().MainForm().GetCardsButton().Enabled = True
          ElseIf Not enabled Then
            AppGlobals.Forms().MainForm().GetConstantsLabel().Text = StringTable.GetString(98198097)
            AppGlobals.Forms().MainForm().GetCardsButton().Enabled = False
          End If

        Case TableOption.Script
          ' The script flag is stored before the lock is checked, so RequestStartGame sees both
          ' flags once this case ends.
          table.SetScriptOn(enabled)
          scriptName = value
          If enabled Then
            If locked Then
              table.SetLocked(True)
              ' A locked script must be installed: CheckScript reports Ready or Missing and
              ' opens the download form when the script is missing.
              CheckScript(scriptName)
            Else
              table.SetLocked(False)
            End If
            AppGlobals.Forms().MainForm().GetMappackLabel().Text = StringTable.GetString(98198412)
            AppGlobals.Forms().MainForm().GetRandomMapTabPage().Enabled = True
          ElseIf Not enabled Then
            AppGlobals.Forms().MainForm().GetMappackLabel().Text = StringTable.GetString(98198039)
            AppGlobals.Forms().MainForm().GetRandomMapTabPage().Enabled = False
          End If

        ' Turning the mappack off reports the local seat as Ready, so a Missing reported earlier
        ' does not stay in place.
        Case TableOption.Mappack
          table.SetMappackOn(enabled)
          If enabled Then
            table.SetMappackCrc(value)
            ' The caption is stored first and then read back, so CheckMappack checks exactly the
            ' value the table now holds.
            CheckMappack(table.GetMappackCrc())
          Else
            AppGlobals.Forms().MainForm().GetMappackLabel().Text = StringTable.GetString(98198039)
            SendPlayerStatus(SeatStatus.Ready)
          End If

        Case TableOption.Open
          If enabled Then
            AppGlobals.Forms().MainForm().GetRankedLabel().Text = StringTable.GetString(98198496)
            table.SetOpen(True)
          ElseIf Not enabled Then
            AppGlobals.Forms().MainForm().GetRankedLabel().Text = StringTable.GetString(98198143)
            table.SetOpen(False)
          End If
      End Select
      AppGlobals.Forms().MainForm().GetGameTabs().Refresh()
    End If
  End Sub

  Public Sub SendUserAway(ByVal userID As Integer)
    ' The given user id is sent; the server's UserAway packet is handled by MarkSeatAway.
    Dim m As New Packet(PacketType.UserAway, "")
    m.AddArgument(userID)
    SendThroughSocket(m)
  End Sub

  Public Sub MarkSeatAway(ByVal userID As Integer)
    ' Handles an incoming UserAway: it clears that user's ready flag and refreshes the user list.
    Dim user As CharacterInfo = UserManager.GetUser(userID)
    user.SetReady(False)
    UserManager.Refresh()
  End Sub

  ''' <summary>
  ''' Reports Ready or Missing for the local seat through SendSeatStatus. When the script is
  ''' installed, the download form is hidden and any pending map generation resumes. When it is
  ''' missing, the download form is centred over the main form and told which script to fetch; for
  ''' example, a main form 800 wide and a download form 300 wide give goalLeft 250.
  ''' </summary>
  Public Sub CheckScript(ByVal scriptCRC As String)
    If AppState.Loader.IsInstalled(scriptCRC) Then
      SendSeatStatus(SeatStatus.Ready)
      AppGlobals.Forms().MainForm().GetMappackLabel().Text = StringTable.GetString(98198516)
      AppGlobals.Forms().ScriptDownloadForm().Visible = False
      If MapSetup._isGenerating Then
        MapSetup.RunMapGeneration()
      End If
    Else
      SendSeatStatus(SeatStatus.Missing)
      AppGlobals.Forms().MainForm().GetMappackLabel().Text = StringTable.GetString(98198471)
      AppGlobals.Forms().ScriptDownloadForm().goalLeft = CSng(AppGlobals.Forms().MainForm().Width / 2 - AppGlobals.Forms().ScriptDownloadForm().Width / 2)
      AppGlobals.Forms().ScriptDownloadForm().goalTop = CSng(AppGlobals.Forms().MainForm().Height / 2 - AppGlobals.Forms().ScriptDownloadForm().Height / 2)
      AppGlobals.Forms().ScriptDownloadForm().StartAnimation()
      AppGlobals.Forms().ScriptDownloadForm().Visible = True
      AppGlobals.Forms().ScriptDownloadForm().CRCofRequestedScript = scriptCRC
    End If
  End Sub

  ''' <summary>
  ''' Same pattern as CheckScript, but it checks the Patcher and reports through SendPlayerStatus;
  ''' on success the label shows the entry's name.
  ''' </summary>
  Public Sub CheckMappack(ByVal mappackCRC As String)
    If AppState.Patcher.HasEntry(mappackCRC) Then
      SendPlayerStatus(SeatStatus.Ready)
      AppGlobals.Forms().MappackDownloadForm().Visible = False
      AppGlobals.Forms().MainForm().GetMappackLabel().Text = AppState.Patcher.GetEntryName(mappackCRC)
    Else
      SendPlayerStatus(SeatStatus.Missing)
      AppGlobals.Forms().MainForm().GetMappackLabel().Text = StringTable.GetString(98198491)
      AppGlobals.Forms().MappackDownloadForm().goalLeft = CSng(AppGlobals.Forms().MainForm().Width / 2 - AppGlobals.Forms().MappackDownloadForm().Width / 2)
      AppGlobals.Forms().MappackDownloadForm().goalTop = CSng(AppGlobals.Forms().MainForm().Height / 2 - AppGlobals.Forms().MappackDownloadForm().Height / 2)
      AppGlobals.Forms().MappackDownloadForm().StartAnimation()
      AppGlobals.Forms().MappackDownloadForm().Visible = True
      AppGlobals.Forms().MappackDownloadForm().CRCofRequestedMappack = mappackCRC
    End If
  End Sub

  ''' <summary>
  ''' Fills the seat only when it is empty; an occupied seat or an unknown table shows a message box
  ''' instead. If the local user took the seat, State becomes this table and the layout switches to
  ''' 2. If the local user holds the first slot, the game tab refreshes and, with cards on, every
  ''' card that differs from its default is sent for the new occupant. Log lines in between are
  ''' indented.
  ''' </summary>
  Private Sub processSeatTaken(ByVal gameID As Integer, ByVal userID As Integer, ByVal seat As Integer)
    Dim table As SlotGroup
    AppState.Log.WriteLogEvent(StringTable.GetString(98198314) & CStr(gameID) & StringTable.GetString(98198291) & CStr(userID) & _
      StringTable.GetString(98198373) & CStr(seat) & StringTable.GetString(98198846), StringTable.GetString(98198585), True)
    AppState.Log.Indent(True)

    table = GameManager.FindGroup(gameID)
    If table IsNot Nothing Then
      If table.GetSlot(seat) Is Nothing Then
        table.AddItemAt(UserManager.GetUser(userID), seat)
        TreeViewUpdater.RenameItemNode(table, userID, seat)
        If userID = LoggedInUserId Then
          SetState(gameID)
          AppGlobals.Forms().MainForm().SetStateLayout(2)
          AppGlobals.Forms().MainForm().updateGameTab()
        End If
        If LoggedInUserId = table.GetFirstSlot().GetItem().GetId() Then
          AppGlobals.Forms().MainForm().updateGameTab()
          If table.GetCardsOn() Then
            SendCardsChanged(userID)
          End If
        End If
      Else
        MsgBox(StringTable.GetString(98198386))
      End If
    Else
      MsgBox(StringTable.GetString(98200762))
    End If

    AppState.Log.Unindent(True)
  End Sub

  ''' <summary>
  ''' Removes the id through RemoveItemFromAll, then clears State and returns to layout 0 when the
  ''' local table can no longer be found.
  ''' </summary>
  Private Sub processGameClosed(ByVal gameID As Integer)
    AppState.Log.WriteLogEvent(StringTable.GetString(98200774) & CStr(gameID) & StringTable.GetString(98198846), StringTable.GetString(98198585), True)
    GameManager.RemoveItemFromAll(gameID, False)
    If State <> -1 AndAlso (gameID = localUserID Or GameManager.FindGroup(State) Is Nothing) Then
      SetState(-1)
      AppGlobals.Forms().MainForm().SetStateLayout(0)
    End If
  End Sub

  Public Sub CloseGame()
    ' Sends State, so it relies on a current table.
    Dim m As New Packet(PacketType.CloseGame, "")
    m.AddArgument(State)
    SendThroughSocket(m)
  End Sub

  Public Sub LeaveGame()
    AppState.Log.WriteLogEvent(StringTable.GetString(98200610), StringTable.GetString(98198585), True)
    ' Sends State, so it relies on a current table.
    Dim m As New Packet(PacketType.LeaveGame, "")
    m.AddArgument(State)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Handles the incoming SeatsReady: it marks the table started and every occupied seat ready,
  ''' slot 0 included, then removes the table's node from the game tree.
  ''' </summary>
  Public Sub ReadyGameSeats(ByVal gameID As Integer)
    Dim table As SlotGroup = GameManager.FindGroup(gameID)
    table.SetStarted(True)
    Dim i As Integer
    For i = 0 To table.GetSlotCount() - 1
      If table.GetSlot(i) IsNot Nothing Then
        table.GetSlot(i).GetItem().SetReady(True)
      End If
    Next
    UserManager.Refresh()
    TreeViewUpdater.RemoveGroupNode(table)
  End Sub

  ''' <summary>
  ''' Clears the ready flag on every occupied seat. If this is the local table, it also sends
  ''' LeaveGame. An unknown table only refreshes the user list.
  ''' </summary>
  Public Sub UnreadySeats(ByVal gameID As Integer)
    Dim table As SlotGroup = GameManager.FindGroup(gameID)
    If table IsNot Nothing Then
      Dim i As Integer
      For i = 0 To table.GetSlotCount() - 1
        If table.GetSlot(i) IsNot Nothing Then
          table.GetSlot(i).GetItem().SetReady(False)
        End If
      Next
      If gameID = State Then
        LeaveGame()
      End If
    End If
    UserManager.Refresh()
  End Sub

  ''' <summary>
  ''' Checks seats 1 to the last; the host seat is not checked. An occupant not Ready for the
  ''' mappack (when the mappack is on), or for the script (when the script is on and locked), blocks
  ''' the request with a message box. For example, with the mappack on and seat 2 Missing, the box
  ''' shows and nothing is sent. When every seat passes, SeatsReady is sent, and the server's reply
  ''' reaches ReadyGameSeats.
  ''' </summary>
  Public Sub RequestStartGame(ByVal gameID As Integer)
    Dim table As SlotGroup = GameManager.FindGroup(gameID)
    Dim m As Packet
    Dim i As Integer
    For i = 1 To table.GetSlotCount() - 1
      If table.GetMappackOn() AndAlso table.GetSlot(i) IsNot Nothing AndAlso table.GetSlot(i).GetItem().GetMappackStatus() <> CharacterInfo.OccupantStatus.Ready Then
        MsgBox(StringTable.GetString(98200631))
        Exit Sub
      End If
      If table.GetScriptOn() And table.GetLocked() AndAlso table.GetSlot(i) IsNot Nothing AndAlso table.GetSlot(i).GetItem().GetScriptStatus() <> CharacterInfo.OccupantStatus.Ready Then
        MsgBox(StringTable.GetString(98200605))
        Exit Sub
      End If
    Next
    m = New Packet(PacketType.SeatsReady, "")
    m.AddArgument(gameID)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Only logs the registry's Changed event.
  ''' </summary>
  Private Sub OnGroupsChanged() Handles _gameManager.Changed
    AppState.Log.WriteLogEvent(StringTable.GetString(98200651), StringTable.GetString(98198585), True)
  End Sub

  Public Sub RequestSync()
    ' Sends the current table id.
    Dim m As New Packet(PacketType.Sync, "")
    m.AddArgument(State)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Applies the mappack and the cards before looking for the game process, so both are in place
  ''' before launch. If no game process is found, it launches one with a command line built from the
  ''' user name, local IP and room name; otherwise it writes a note. It then marks the client
  ''' paused, raises StateChanged with -1 and switches to layout 0. localState itself is not
  ''' changed, so State still returns the table id.
  ''' </summary>
  Private Sub startGame()
    Dim table As SlotGroup = GameManager.FindGroup(State)
    If table.GetMappackOn() Then
      RoomManager.GetRoom(CurrentTab, False).AppendText( _
        StringTable.GetString(98201003) & table.GetMappackCrc() & StringTable.GetString(98197526), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
      AppState.Patcher.ApplyEntry(table.GetMappackCrc())
    End If
    If table.GetCardsOn() Then
      RoomManager.GetRoom(CurrentTab, False).AppendText( _
        StringTable.GetString(98200964), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
      AppState.Cards.Apply()
    End If

    AppState.GameMonitor.SelectTable(State)
    If AppState.GameMonitor.FindGameProcess() Is Nothing Then
      RoomManager.GetRoom(CurrentTab, False).AppendText( _
        StringTable.GetString(98201065), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
      AppState.GameMonitor.LaunchGame(StringTable.GetString(98201025) & UserManager.GetUser(LoggedInUserId).GetName() & _
        StringTable.GetString(98201041) & mySocket.LocalIP & StringTable.GetString(98200885) & CurrentRoomName)
    Else
      RoomManager.GetRoom(CurrentTab, False).AppendText( _
        StringTable.GetString(98200839), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
    End If

    SetPaused(True)
    RaiseEvent StateChanged(-1)
    AppGlobals.Forms().MainForm().SetStateLayout(0)
  End Sub

  ''' <summary>
  ''' Same steps as startGame, with the map name added to the launch command line; no note is
  ''' written when a game process is already running.
  ''' </summary>
  Private Sub startGameWithMap(ByVal mapName As String)
    Dim table As SlotGroup = GameManager.FindGroup(State)
    If table.GetMappackOn() Then
      RoomManager.GetRoom(CurrentTab, False).AppendText( _
        StringTable.GetString(98201003) & table.GetMappackCrc() & StringTable.GetString(98197526), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
      AppState.Patcher.ApplyEntry(table.GetMappackCrc())
    End If
    If table.GetCardsOn() Then
      RoomManager.GetRoom(CurrentTab, False).AppendText( _
        StringTable.GetString(98200964), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
      AppState.Cards.Apply()
    End If

    AppState.GameMonitor.SelectTable(State)
    If AppState.GameMonitor.FindGameProcess() Is Nothing Then
      RoomManager.GetRoom(CurrentTab, False).AppendText( _
        StringTable.GetString(98201065), StringTable.GetString(98197751), RGB(192, 192, 192), 9, False, True, False)
      AppState.GameMonitor.LaunchGame(StringTable.GetString(98200857) & mapName & StringTable.GetString(98200935) & _
        UserManager.GetUser(LoggedInUserId).GetName() & StringTable.GetString(98201041) & mySocket.LocalIP & _
        StringTable.GetString(98200885) & CurrentRoomName)
    End If

    SetPaused(True)
    RaiseEvent StateChanged(-1)
    AppGlobals.Forms().MainForm().SetStateLayout(0)
  End Sub

  Public Sub SendScore(ByVal first As Integer, ByVal second As Integer, ByVal third As Integer)
    ' Sends three ints in the order given.
    Dim m As New Packet(PacketType.Score, "")
    m.AddArgument(first)
    m.AddArgument(second)
    m.AddArgument(third)
    SendThroughSocket(m)
  End Sub

  Public Sub SendPoints(ByVal first As Integer, ByVal second As Integer, ByVal third As Integer)
    ' Same layout as SendScore, under the Points type.
    Dim m As New Packet(PacketType.Points, "")
    m.AddArgument(first)
    m.AddArgument(second)
    m.AddArgument(third)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Indices outside 0–254 are dropped, the same 255-entry range that SendCardsChanged walks. The
  ''' value is widened to Long before it is stored.
  ''' </summary>
  Private Sub applyCardChange(ByVal gameID As Integer, ByVal index As Integer, ByVal value As Integer)
    If index < 0 OrElse index > 254 Then Exit Sub
    AppState.Cards.SetValue(index, CLng(value))
  End Sub

  ''' <summary>
  ''' Sends the selected card's index and value, with 0 in the last field where SendCardsChanged
  ''' puts a user id.
  ''' </summary>
  Public Sub SendTurnCards()
    Dim m As New Packet(PacketType.CardsChanged, "")
    m.AddArgument(State)
    m.AddArgument(AppState.Cards.SelectedIndex)
    m.AddArgument(CInt(AppState.Cards.Values(AppState.Cards.SelectedIndex)))
    m.AddArgument(0)
    SendThroughSocket(m)
  End Sub

  ''' <summary>
  ''' Sends one packet for each card that differs from its default. For example, three changed cards
  ''' send three packets, and all-default cards send none.
  ''' </summary>
  Public Sub SendCardsChanged(ByVal userID As Integer)
    Dim i As Integer
    For i = 0 To 254
      If AppState.Cards.Defaults(i) <> AppState.Cards.Values(i) Then
        Dim m As New Packet(PacketType.CardsChanged, "")
        m.AddArgument(State)
        m.AddArgument(i)
        m.AddArgument(CInt(AppState.Cards.Values(i)))
        m.AddArgument(userID)
        SendThroughSocket(m)
      End If
    Next
  End Sub

End Class
