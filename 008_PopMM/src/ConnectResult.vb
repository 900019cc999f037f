''' <summary>
''' The result code of a LoginResult packet. The values travel on the wire.
''' </summary>
Public Enum ConnectResult
    Success = 0
    WrongPassword = 1
    UnknownUser = 2
    AlreadyOnline = 3
    InvalidName = 4
    Banned = 5
    AccountLocked = 6
    ServerFull = 7
    Maintenance = 8
    Timeout = 9
    OutdatedClient = 10
End Enum
