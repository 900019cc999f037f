''' <summary>
''' Mirrors the lobby's rooms into the main form's room list: one row per room, with its name
''' (the item's text and key) and its number of users.
''' </summary>
Public Class ListViewAdapter

    Private _list As ListView

    ''' <summary>
    ''' A new connection starts with an empty list.
    ''' </summary>
    Public Sub New(ByVal list As ListView)
        _list = list
        _list.Items.Clear()
    End Sub

    Public Sub ShowRoom(ByVal roomName As String, ByVal userCount As Integer)
        Dim item As ListViewItem = _list.Items(roomName)
        If item Is Nothing Then
            item = _list.Items.Add(roomName, roomName, -1)
            item.SubItems.Add(String.Empty)
        End If
        item.SubItems(1).Text = CStr(userCount)
    End Sub

End Class
