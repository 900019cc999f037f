''' <summary>
''' The lobby's chat rooms by name, each shown as a row of the room list.
''' </summary>
Public Class RoomManager

    Private _adapter As ListViewAdapter
    Private _rooms As New Dictionary(Of String, ChatPanel)

    Public Sub New(ByVal adapter As ListViewAdapter)
        _adapter = adapter
    End Sub

    ''' <summary>
    ''' Adds the room, or returns it when it is already known.
    ''' </summary>
    Public Function AddRoom(ByVal roomName As String) As ChatPanel
        If Not _rooms.ContainsKey(roomName) Then _rooms.Add(roomName, New ChatPanel(roomName, _adapter))
        Return _rooms(roomName)
    End Function

    ''' <summary>
    ''' Returns the room, or Nothing when it is unknown and create is False.
    ''' </summary>
    Public Function GetRoom(ByVal roomName As String, ByVal create As Boolean) As ChatPanel
        If create Then Return AddRoom(roomName)
        If roomName Is Nothing OrElse Not _rooms.ContainsKey(roomName) Then Return Nothing
        Return _rooms(roomName)
    End Function

    ''' <summary>
    ''' Takes the user out of every room.
    ''' </summary>
    Public Sub RemoveUser(ByVal userID As Integer)
        For Each room As ChatPanel In _rooms.Values
            room.RemoveUser(userID)
        Next
    End Sub

End Class
