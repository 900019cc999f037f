''' <summary>
''' The users online, by id, and the user tree of the main form: the current room's users, under
''' "chatting" or, while they play a started game, under "playing", each with its rank icon.
''' </summary>
Public Class UserManager

    Private _users As New Dictionary(Of Integer, CharacterInfo)

    Public Sub AddUser(ByVal userID As Integer, ByVal name As String, ByVal info As String, ByVal extra As String)
        _users(userID) = New CharacterInfo(userID, name, info, extra)
    End Sub

    ''' <summary>
    ''' Returns the user, or a placeholder with the unknown-user name for an id nobody has.
    ''' </summary>
    Public Function GetUser(ByVal userID As Integer) As CharacterInfo
        If _users.ContainsKey(userID) Then Return _users(userID)
        Return New CharacterInfo(userID, StringTable.GetString(98198176), String.Empty, String.Empty)
    End Function

    Public Sub RemoveUser(ByVal userID As Integer)
        _users.Remove(userID)
        Refresh()
    End Sub

    ''' <summary>
    ''' Sets the user's status text, which the user tree shows as the node's tooltip.
    ''' </summary>
    Public Sub SetUserInfo(ByVal userID As Integer, ByVal info As String)
        If _users.ContainsKey(userID) Then _users(userID).SetStatusText(info)
        Refresh()
    End Sub

    ''' <summary>
    ''' Rebuilds the user tree from the current room. A node's Tag is the user id.
    ''' </summary>
    Public Sub Refresh()
        Dim form As PopMM.frmMain = AppGlobals.Forms().MainForm()
        form.nodeC.Nodes.Clear()
        form.nodeP.Nodes.Clear()
        Dim room As ChatPanel = AppState.GetConnection().RoomManager.GetRoom(AppState.GetConnection().CurrentTab, False)
        If room Is Nothing Then Exit Sub
        For Each userID As Integer In room.GetUsers()
            If _users.ContainsKey(userID) Then
                Dim user As CharacterInfo = _users(userID)
                Dim parent As TreeNode = form.nodeC
                If user.IsReady() Then parent = form.nodeP
                Dim node As TreeNode = parent.Nodes.Add(CStr(userID), user.GetName())
                node.Tag = CStr(userID)
                node.ToolTipText = user.GetStatusText()
                node.ImageIndex = form.GetUserTree().ImageList.Images.IndexOfKey(user.GetIconKey())
                node.SelectedImageIndex = node.ImageIndex
            End If
        Next
        form.nodeC.ExpandAll()
        form.nodeP.ExpandAll()
    End Sub

End Class
