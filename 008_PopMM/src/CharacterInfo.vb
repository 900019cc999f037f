''' <summary>
''' A user of the lobby as the server lists it: id, name, rank tag and status text, with the
''' ready flag and the map pack and script states of a table seat.
''' </summary>
Public Class CharacterInfo

    ''' <summary>
    ''' The state of an occupant's map pack or script, as sent in PlayerStatus and SeatStatus.
    ''' </summary>
    Public Enum OccupantStatus
        Ready
        Missing
        Downloading
    End Enum

    Private _id As Integer
    Private _name As String
    Private _rank As String
    Private _status As String
    Private _ready As Boolean
    Private _scriptStatus As OccupantStatus
    Private _mappackStatus As OccupantStatus

    Public Sub New(ByVal id As Integer, ByVal name As String, ByVal rank As String, ByVal status As String)
        _id = id
        _name = name
        _rank = rank
        _status = status
    End Sub

    Public Function GetId() As Integer
        Return _id
    End Function

    Public Function GetName() As String
        Return _name
    End Function

    ''' <summary>
    ''' The rank tag, which the kick and the chat colours compare.
    ''' </summary>
    Public Function GetRank() As String
        Return _rank
    End Function

    ''' <summary>
    ''' The key of the rank icon in the user and game trees' image list.
    ''' </summary>
    Public Function GetIconKey() As String
        Return _rank
    End Function

    Public Function GetStatusText() As String
        Return _status
    End Function

    Public Sub SetStatusText(ByVal value As String)
        _status = value
    End Sub

    ''' <summary>
    ''' True while the user plays a started game.
    ''' </summary>
    Public Function IsReady() As Boolean
        Return _ready
    End Function

    Public Sub SetReady(ByVal value As Boolean)
        _ready = value
    End Sub

    Public Function GetScriptStatus() As OccupantStatus
        Return _scriptStatus
    End Function

    Public Sub SetScriptStatus(ByVal value As OccupantStatus)
        _scriptStatus = value
    End Sub

    Public Function GetMappackStatus() As OccupantStatus
        Return _mappackStatus
    End Function

    Public Sub SetMappackStatus(ByVal value As OccupantStatus)
        _mappackStatus = value
    End Sub

End Class
