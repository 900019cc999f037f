''' <summary>
''' The kinds of lobby packets. The values travel on the wire (see Packet), so stubs/lobbyserver
''' keeps the same numbers.
''' </summary>
Public Enum PacketType
    CardsChanged = 1
    Challenge = 2
    ChallengeReply = 3
    CloseGame = 4
    CreateGame = 5
    CredentialsRequest = 6
    Emote = 7
    GameClosed = 8
    GameCreated = 9
    GameOption = 10
    GameSetting = 11
    GameStarted = 12
    GameStartedWithMap = 13
    Help = 14
    JoinRoom = 15
    LeaveGame = 16
    LeaveRoom = 17
    Login = 18
    LoginResult = 19
    MoveAction = 20
    Notice = 21
    OptionsText = 22
    Ping = 23
    PlayerStatus = 24
    Points = 25
    Pong = 26
    RoomCreated = 27
    RoomMessage = 28
    RoomSay = 29
    Roster = 30
    RosterRequest = 31
    Say = 32
    Score = 33
    SeatStatus = 34
    SeatTaken = 35
    SeatsReady = 36
    SeatsUnready = 37
    StartGame = 38
    Status = 39
    Sync = 40
    TableMessage = 41
    UserAway = 42
    UserConnected = 43
    UserDisconnected = 44
    UserJoinedRoom = 45
    UserLeftRoom = 46
    Whisper = 47
    WhisperReceived = 48
End Enum
