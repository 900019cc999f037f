' Lays out and runs the lobby side of the main form: games on the left, room tabs and chat in the
' middle, users and rooms on the right, plus a map-pack page and custom maximize, minimize and
' drag-resize. resizeControls places each control from the bounds of controls placed before it, so
' the order of its steps matters. Handlers turn clicks and keys into calls on
' AppState.GetConnection(), while other code calls the tab, chat and seat-label updaters. Fields
' carry state between handlers: the layout state for the leave button, the whisper target for
' chat, the right-click point for kicking, and grip values across a drag.
Imports PopMM.AppState

Partial Public Class frmMain
    Inherits Form


#Region "Form sizes and stuff for it"

#End Region

    ''' <summary>
    ''' Places every lobby control from the form's current size. A game counts as open when a
    ''' connection exists and its State is not -1, the same value updateGameTab treats as no game.
    ''' That decides whether the game tabs are shown and whether the room tabs are pushed below
    ''' them.
    ''' </summary>
    Sub resizeControls()
        AppState.Log.WriteLogEvent("frmMain-ResizeControls", String.Empty, False)


        Dim hasGame As Boolean = False

        If AppState.GetConnection() IsNot Nothing Then

            If AppState.GetConnection().State <> -1 Then

                hasGame = True
            End If
        End If

        ' While minimized the layout is skipped, so the controls keep the bounds of the last
        ' visible pass. The log line and the hasGame check still run first.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        ' The tab control fills the form below the title bar, and every other bound in this method
        ' is measured inside it.
        GetMainTabControl.SetBounds(LEFT_MARGIN, TITLEBAR_HEIGHT, Me.Width - RIGHT_MARGIN, Me.Height - BOTTOM_MARGIN)

        'left pane (top-left)
        GetMapPackGroup.Height = GetMainTabControl.Height / 2 - 10
        GetMapPackGroup.Top = 5
        GetMapPackGroup.Left = 5

        'left pane (bottom-left)
        grpMap.Top = GetMainTabControl.Height / 2
        ' With a tab control 600 high, the pack group is 290 high at top 5, and grpMap starts at
        ' 300 with a height of 210. That leaves 90 below it for the download and refresh buttons,
        ' which sit 10 under grpMap.
        grpMap.Height = (GetMainTabControl.Height / 2) - 90
        grpMap.Left = GetMapPackGroup.Left

        ' The 3D previewer fills everything to the right of grpMap, at the full height less 10.
        MapPreviewer3d.Left = grpMap.Right + 5
        MapPreviewer3d.Width = GetMainTabControl.Width - grpMap.Width - 10
        MapPreviewer3d.Height = GetMainTabControl.Height - 10

        GetDownloadMappacksButton.Top = grpMap.Bottom + 10

        MP_Refresh.Top = GetDownloadMappacksButton.Top

        ' GetUserTree.Width is only recalculated further down, from the space left over.
        ' Here, and when GetChatOutput.Width is set, the width from the previous pass or the
        ' designer is used, so the three columns settle over repeated resizes.
        GetGameTree.Width = GetUserTree.Width
        GetRoomList.Width = GetUserTree.Width

        GetGameTree.Left = 5
        ' The games tree starts below a space the height of the room tabs, so its top follows the
        ' tab strip even though the room tabs are positioned later.
        GetGameTree.Top = 5 + GetRoomTabs.Height + 5

        ' The height leaves room at the bottom for the bottom margin and for a row the height of
        ' the chat input, where the game buttons go.
        GetGameTree.Height = GetMainTabControl.Height - GetGameTree.Top - BOTTOM_MARGIN2 - GetChatInput.Height - 5

        '------
        cmdNewGame.Left = GetGameTree.Left
        ' This row lines up with the chat input. The chat output ends where the games tree ends,
        ' and the chat input starts 5 below that, the same top as cmdNewGame.
        cmdNewGame.Top = GetGameTree.Top + GetGameTree.Height + 5

        cmdNewGame.Width = GetGameTree.Width
        cmdNewGame.Height = GetChatInput.Height
        ' The launch button takes the new-game button's spot. Each layout in SetStateLayout hides
        ' one or the other, so they do not need room side by side.
        GetLaunchGameButton.Left = cmdNewGame.Left
        GetLaunchGameButton.Top = cmdNewGame.Top

        GetLaunchGameButton.Height = cmdNewGame.Height

        ' The two buttons share cmdNewGame's width, with a 5 px gap. For example, a width of 200
        ' gives 95 each, and the second starts 100 px right.
        GetLaunchGameButton.Width = (cmdNewGame.Width / 2) - 5
        GetLeaveHutButton.Left = GetLaunchGameButton.Left + GetLaunchGameButton.Width + 5
        GetLeaveHutButton.Top = GetLaunchGameButton.Top
        GetLeaveHutButton.Width = GetLaunchGameButton.Width
        GetLeaveHutButton.Height = GetLaunchGameButton.Height
        '-------

        GetGamesLabel.Left = GetGameTree.Left
        ' The games label sits just above the tree: its own height plus a 5 px gap.
        GetGamesLabel.Top = GetGameTree.Top - (GetGamesLabel.Height) - 5

        'Middle one-third
        GetChatOutput.Left = GetGameTree.Left + GetGameTree.Width + 5
        ' Chat takes what is left between the games tree and the user tree. For example, a tab
        ' control 1000 wide, with the games tree at 5 and 250 wide, puts chat at 260. With a right
        ' margin of 10 and a user tree 250 wide, that leaves 1000 - 260 - 10 - 250 - 5 = 475.
        GetChatOutput.Width = GetMainTabControl.Width - GetChatOutput.Left - RIGHT_MARGIN - GetUserTree.Width - 5
        GetRoomTabs.Left = GetGameTree.Left + GetGameTree.Width + 5
        ' The room tab strip is narrowed by the close button's width plus a gap, and the close
        ' button is placed in that space below.
        GetRoomTabs.Width = GetChatOutput.Width - GetCloseRoomButton.Width - 5

        GetGameTabs.Visible = hasGame
        If hasGame Then
            GetGameTabs.Left = GetGameTree.Left + GetGameTree.Width + 5
            GetGameTabs.Top = 5
            ' This uses the same width formula as the chat output, so the game tabs line up with
            ' it.
            GetGameTabs.Width = GetMainTabControl.Width - GetChatOutput.Left - RIGHT_MARGIN - GetUserTree.Width - 5
        End If

        'adjust tab top based on whether game is there or not
        'defautly set to 5
        GetRoomTabs.Top = IIf(hasGame, GetGameTabs.Top + GetGameTabs.Height + 5, 5)
        ' With a game open, the room tabs drop below the game tabs; without one they sit at the
        ' top at 5. The chat output then follows the room tabs down.
        GetChatOutput.Top = GetRoomTabs.Top + GetRoomTabs.Height + 5
        ' The height is chosen so the chat output's bottom, top plus height, comes out equal to
        ' GetGameTree.Top + GetGameTree.Height.
        GetChatOutput.Height = (GetGameTree.Height + GetGameTree.Top) - (GetRoomTabs.Top + GetRoomTabs.Height + 5)

        GetCloseRoomButton.Left = GetRoomTabs.Left + GetRoomTabs.Width + 5
        GetCloseRoomButton.Top = GetRoomTabs.Top
        GetCloseRoomButton.Height = GetRoomTabs.Height

        ' The modifiers group is placed 10 px in from the right edge of the game tabs' width, so
        ' it moves whenever they change width.
        GetModifiersGroup.Left = GetGameTabs.Width - GetModifiersGroup.Width - 10

        'right one-third
        GetUserTree.Top = GetGameTree.Top
        GetUserTree.Left = GetChatOutput.Left + GetChatOutput.Width + 5
        GetUserTree.Width = GetMainTabControl.Width - GetUserTree.Left - RIGHT_MARGIN
        ' The user tree takes two thirds of the games tree height, less room for the rooms label.
        ' For example, a tree 450 high and a 13 px label give 300 - 13 - 10 = 277. The rooms label
        ' and the room list fill the space below it.
        GetUserTree.Height = (GetGameTree.Height / 3 * 2) - GetRoomsLabel.Height - 10

        GetUsersLabel.Top = GetUserTree.Top - GetUsersLabel.Height - 5
        GetUsersLabel.Left = GetUserTree.Left

        GetRoomsLabel.Top = GetUserTree.Top + GetUserTree.Height + 5
        GetRoomsLabel.Left = GetUserTree.Left

        GetRoomList.Top = GetRoomsLabel.Top + GetRoomsLabel.Height + 5
        GetRoomList.Left = GetRoomsLabel.Left

        ' The room list ends at the games tree's bottom, so the create-room and logout row below
        ' it lines up with the new-game row.
        GetRoomList.Height = GetGameTree.Height + GetGameTree.Top - GetRoomList.Top

        GetCreateRoomButton.Left = GetRoomList.Left
        GetCreateRoomButton.Top = GetRoomList.Top + GetRoomList.Height + 5
        ' Create room and logout split the room list's width the same way the game buttons split
        ' theirs. Logout's height is left as it is.
        GetCreateRoomButton.Width = (GetRoomList.Width / 2) - 5
        GetCreateRoomButton.Height = GetChatInput.Height

        GetLogoutButton.Left = GetCreateRoomButton.Left + GetCreateRoomButton.Width + 5
        GetLogoutButton.Top = GetCreateRoomButton.Top
        GetLogoutButton.Width = (GetRoomList.Width / 2) - 5

        ' The chat input matches the chat output's left and width and sits 5 below it.
        GetChatInput.Left = GetChatOutput.Left
        GetChatInput.Top = GetChatOutput.Top + GetChatOutput.Height + 5
        GetChatInput.Width = GetChatOutput.Width

    End Sub

    ''' <summary>
    ''' Clears every room tab. Pages are keyed by room name, so AddTabPage can add them again.
    ''' </summary>
    Sub RemoveTabPages()
        AppState.Log.WriteLogEvent("frmMain-RemoveTabPages", String.Empty, False)
        GetRoomTabs.TabPages.Clear()
    End Sub

    ''' <summary>
    ''' Uses the room name as both the page's key and its caption, and RemoveTabPage and selectTab
    ''' look pages up by that key.
    ''' </summary>
    Sub AddTabPage(ByVal roomName As String)
        AppState.Log.WriteLogEvent("frmMain-AddTabPage(" & roomName & ")", String.Empty, False)
        GetRoomTabs.TabPages.Add(roomName, roomName)
    End Sub

    Sub RemoveTabPage(ByVal roomName As String)
        AppState.Log.WriteLogEvent("frmMain-RemoveTabPage(" & roomName & ")", String.Empty, False)
        GetRoomTabs.TabPages.RemoveByKey(roomName)
    End Sub

    Sub selectTab(ByVal roomName As String)
        AppState.Log.WriteLogEvent("frmMain-selectTab(" & roomName & ")", String.Empty, False)
        ' IndexOfKey gives -1 when no page has that name.
        GetRoomTabs.SelectedIndex = GetRoomTabs.TabPages.IndexOfKey(roomName)
    End Sub

    ''' <summary>
    ''' Appends to the chat. Putting the caret at the end and setting SelectedText inserts text
    ''' there without replacing what is already in the box; the caret is then moved to the new end
    ''' and scrolled into view. No separator is added between entries, so any line break has to come
    ''' with Msg.
    ''' </summary>
    Sub addChatLog(ByVal uName As String, ByVal Msg As String)
        GetChatOutput.SelectionStart = Len(GetChatOutput.Text)
        GetChatOutput.SelectedText = "<" & uName & ">" & Msg

        GetChatOutput.SelectionStart = Len(GetChatOutput.Text)
        GetChatOutput.ScrollToCaret()
    End Sub
    Private Sub HandleChatInputKeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChatIn.KeyDown
        ' Only Enter with some text sends. SuppressKeyPress keeps the Enter key from reaching the
        ' text box.
        If e.KeyCode <> Keys.Enter OrElse GetChatInput.Text = String.Empty Then Exit Sub
        e.SuppressKeyPress = True
        ' A whisper needs both the "/w " prefix and a user picked earlier in the user tree, and
        ' Substring(3) drops the prefix. Otherwise the whole text, prefix included, goes to the
        ' current room.
        If GetChatInput.Text.StartsWith("/w ") AndAlso _whisperUserId > 0 Then
            AppState.GetConnection().Whisper(_whisperUserId, GetChatInput.Text.Substring(3))
        Else
            AppState.GetConnection().SayInRoom(GetChatInput.Text)
        End If
        GetChatInput.Text = String.Empty
    End Sub

    Private Sub HandleRoomTabChanged(ByVal Sender As Object, ByVal EvArgs As Dotnetrix.Controls.TabPageChangeEventArgs) Handles TabRooms.SelectedIndexChanging
        ' This is raised before the selection changes and carries the page about to be shown. That
        ' page's Name holds the room-name key given to it by AddTabPage.
        AppState.GetConnection().OpenTab(EvArgs.NextTab.Name)
    End Sub

    ''' <summary>
    ''' Switches the game buttons between three layouts: 0, with no table, shows only the new-game
    ''' button; 1, for the host, shows launch and leave plus the map generation controls; 2, for a
    ''' seated player, shows only leave and hides the generation controls. The value is remembered,
    ''' and HandleLeaveGameClick reads it. Any other value changes no control but is still stored.
    ''' </summary>
    Sub SetStateLayout(ByVal DesiredButtons As Integer)
        'make sure we aren't resetting buttons that are already set correctly
        'a needless load
        If _currentLayoutState <> DesiredButtons Then

            Select Case DesiredButtons

                ' Case 0 leaves the generation controls as the previous layout set them.
                Case 0
                    GetLaunchGameButton.Visible = False
                    GetLeaveHutButton.Visible = False
                    cmdNewGame.Visible = True


                Case 1
                    GetLaunchGameButton.Visible = True
                    GetLeaveHutButton.Visible = True
                    cmdNewGame.Visible = False

                    GetGenerateButton.Visible = True
                    GetEnginesGroup.Visible = True
                    GetRandomizeSeedButton.Visible = True
                    GV_NewVal.Visible = True
                    GetSymmetricalCheck.Visible = True
                    GV_TxVal.Visible = True
                    GV_Change.Visible = True
                    GV_Reset.Visible = True

                Case 2
                    GetLaunchGameButton.Visible = False
                    GetLeaveHutButton.Visible = True
                    cmdNewGame.Visible = False

                    GetGenerateButton.Visible = False
                    GetEnginesGroup.Visible = False
                    GetRandomizeSeedButton.Visible = False
                    GV_NewVal.Visible = False
                    GetSymmetricalCheck.Visible = False
                    GV_TxVal.Visible = False
                    GV_Change.Visible = False
                    GV_Reset.Visible = False
            End Select

            _currentLayoutState = DesiredButtons

        End If
    End Sub

    Sub updateGameTab()
        'so basically, if this is the current game tab, update lblStatus and 
        'lblPings
        AppState.Log.WriteLogEvent("frmMain-updateGameTab", String.Empty, False)
        ' Each exit after this Indent calls Unindent, which keeps the log's indentation balanced.
        AppState.Log.Indent(True)
        'now we actually update it
        If AppState.GetConnection().State = -1 Then
            AppState.Log.WriteLogEvent("No game selected", "frmMain-updateGameTab", False)
            AppState.Log.Unindent(True)
            Exit Sub
        End If

        Dim I As Integer
        ' State holds the id of the game the user is in, and GameManager resolves that id to its
        ' seat group.
        Dim cg As SlotGroup = AppState.GetConnection().GameManager.FindGroup(AppState.GetConnection().State)

        If cg Is Nothing Then
            AppState.Log.WriteLogEvent("Game is nothing", "frmMain-updateGameTab", False)
            AppState.Log.Unindent(True)
            Exit Sub
        End If

        Dim itm As Slot
        Dim u As CharacterInfo


        ' Fills four rows of labels. Rows past the group's slot count are blanked, an empty slot
        ' shows as AI, and a taken slot shows its occupant's name and a status. For example, with
        ' 3 slots and slot 1 empty, rows 0 and 2 show players, row 1 shows AI and row 3 is blank.
        ' lblPing is written only for AI and unused rows.
        For I = 0 To 3
            If I < cg.GetSlotCount() Then
                itm = cg.GetSlot(I)
                If itm IsNot Nothing Then
                    u = itm.GetItem()
                    lblName(I).Text = u.GetName()

                    ' With map packs on, the status follows the occupant's map-pack state, and a
                    ' state not listed leaves the label as it was. Without map packs every
                    ' occupant is shown as Playing.
                    If cg.GetMappackOn() Then
                        Select Case u.GetMappackStatus()
                            Case CharacterInfo.OccupantStatus.Ready
                                lblStatus(I).Text = "Playing"
                            Case CharacterInfo.OccupantStatus.Missing
                                lblStatus(I).Text = "N/a"
                            Case CharacterInfo.OccupantStatus.Downloading
                                lblStatus(I).Text = "Dropped"
                        End Select
                    Else
                        lblStatus(I).Text = "Playing"
                    End If
                Else
                    lblName(I).Text = "AI"
                    lblStatus(I).Text = "n/a"
                    lblPing(I).Text = "n/a"
                End If
            Else
                lblName(I).Text = String.Empty
                lblStatus(I).Text = String.Empty
                lblPing(I).Text = String.Empty
            End If
        Next

        AppState.Log.Unindent(True)
    End Sub

    ''' <summary>
    ''' Writes s2 into the caller's s1 variable only when the two differ. Both parameters are ByRef,
    ''' though only s1 is changed.
    ''' </summary>
    Sub updateIfNeededStr(ByRef s1 As String, ByRef s2 As String)
        If s1 <> s2 Then
            s1 = s2
        End If
    End Sub

    ''' <summary>
    ''' Does the same as updateIfNeededStr, for integers.
    ''' </summary>
    Sub updateIfNeededInt(ByRef i1 As Integer, ByRef i2 As Integer)
        If i1 <> i2 Then
            i1 = i2
        End If
    End Sub

    Private Sub HandleGameTreeClick(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstGames.MouseDown
        ' No connection means not logged in, so no room action is allowed.
        If AppState.GetConnection() IsNot Nothing Then
            AppState.Log.WriteLogEvent("frmMain-tvFriends_MouseDown", String.Empty, False)

            'what node was selected?
            Dim thisNode As TreeNode = GetGameTree.GetNodeAt(e.Location)

            If thisNode IsNot Nothing Then
                Dim thisRoom As SlotGroup
                ' TreeViewUpdater tags a seat node "<user prefix><room><sep><seat>" under its group
                ' node "<owner><sep><room>"; a group node itself stands for seat 0. Val turns
                ' non-numeric parts into 0.
                Dim spacer() As String = Split(thisNode.Tag, StringTable.GetString(98199828))
                ' -1 marks the game and seat as not yet known.
                Dim thisGame As Integer = -1
                Dim thisSeat As Integer = -1
                Dim password As String = String.Empty

                If thisNode.Parent IsNot Nothing Then
                    ' A seat node takes the game id from the second field of its parent's tag and
                    ' the seat from the last field of its own tag. For example, a parent tag
                    ' "<owner><sep>12" and a seat tag ending "<sep>3" give game 12, seat 3.
                    thisGame = Val(Split(thisNode.Parent.Tag, StringTable.GetString(98199828))(1))
                    thisSeat = Val(spacer(UBound(spacer)))
                Else
                    'roomid
                    thisGame = Val(spacer(1))
                    thisSeat = 0
                End If

                thisRoom = AppState.GetConnection().GameManager.FindGroup(thisGame)

                If thisRoom IsNot Nothing Then

                    ' A taken seat is only expanded; clicking an empty seat is a request to sit
                    ' there.
                    If thisRoom.GetSlot(thisSeat) IsNot Nothing Then

                        'select node, expand
                        thisNode.ExpandAll()

                    Else
                        ' Seats can only be taken before the game starts. A non-empty group label
                        ' is treated as needing a password, which is asked for with an InputBox.
                        ' When there is no label, or the user cancels, an empty password is sent.
                        If Not thisRoom.GetStarted() Then
                            'if required ask for password

                            If AppState.GetConnection().GameManager.FindGroup(thisGame).GetLabel() <> String.Empty Then
                                password = InputBox("Enter your game password", "Game password")
                            End If

                            AppState.GetConnection().SendTableSetting(thisGame, thisSeat, password)
                        Else
                            'cannot do this
                            MsgBox("Cannot swap seats with a forced-mute user.")
                        End If
                    End If
                Else
                    MsgBox("No room")
                End If
            End If
        Else
            MsgBox("Cannot join or change rooms when not logged in.")
        End If

    End Sub

    Private Sub HandleNewGameClick(ByVal Sender As Object, ByVal e As EventArgs) Handles cmdNewGame.Click
        If AppState.GetConnection() IsNot Nothing Then
            AppState.Log.WriteLogEvent("frmMain-joinButton_Click", String.Empty, False)

            AppGlobals.Forms().CreateGameForm().StartAnimation()
            AppGlobals.Forms().CreateGameForm().Visible = True

            Dim tmp As Point

            ' The new game panel animates towards the point just under cmdNewGame.
            tmp = BottomLeft(cmdNewGame)
            AppGlobals.Forms().CreateGameForm().goalTop = tmp.Y
            AppGlobals.Forms().CreateGameForm().goalLeft = tmp.X

        Else
            MsgBox("Cannot join or change rooms when not logged in.")
        End If

    End Sub

    Private Sub HandleAction1Click(ByVal Sender As Object, ByVal e As EventArgs)
        AppState.Log.WriteLogEvent("frmMain-cmdReconnect_Click", String.Empty, False)
    End Sub

    Private Sub HandleLaunchGameClick(ByVal Sender As Object, ByVal e As EventArgs) Handles cmdLaunchGame.Click
        AppState.Log.WriteLogEvent("frmMain-cmdReadyOrStart_Click", String.Empty, False)
        ' Passes the current game id, taken from State, to RequestStartGame.
        AppState.GetConnection().RequestStartGame(AppState.GetConnection().State)
    End Sub

    ' The host (layout 1) closes the table (CloseGame); a seated player leaves it (LeaveGame).
    Private Sub HandleLeaveGameClick(ByVal Sender As Object, ByVal e As EventArgs) Handles cmdLeaveHut.Click
        If _currentLayoutState = 1 Then AppState.GetConnection().CloseGame() Else AppState.GetConnection().LeaveGame()
    End Sub

    Private Sub HandleGameOptionsClick(ByVal Sender As Object, ByVal e As EventArgs) Handles mmGmOpts.Click
        ' The options form is anchored at mmGmOpts's bottom-left corner, the same way the new-game
        ' form is anchored to cmdNewGame.
        Dim tmp As Point = BottomLeft(mmGmOpts)
        AppGlobals.Forms().GameOptionsForm().StartAnimation()
        AppGlobals.Forms().GameOptionsForm().Visible = True
        AppGlobals.Forms().GameOptionsForm().goalTop = tmp.Y
        AppGlobals.Forms().GameOptionsForm().goalLeft = tmp.X
    End Sub

    ' The Values page: choosing a constant shows its value; the host's Change sets the typed value, Reset the default,
    ' and either sends it to the table (the seats take it as CardsChanged).
    Private Sub HandleConstantSelected(ByVal Sender As Object, ByVal e As EventArgs) Handles GV_IList.SelectedIndexChanged
        ' Cards.SelectedIndex mirrors the list's selection, and the Change and Reset handler reads
        ' it.
        AppState.Cards.SelectedIndex = GV_IList.SelectedIndex
        GV_OldVal.Text = CStr(AppState.Cards.Values(AppState.Cards.SelectedIndex))
    End Sub

    Private Sub HandleConstantChangeClick(ByVal Sender As Object, ByVal e As EventArgs) Handles GV_Change.Click, GV_Reset.Click
        Dim index As Integer = AppState.Cards.SelectedIndex
        ' Reset takes the default for the selected constant. Change parses the typed text with
        ' Val, so "25x" gives 25 and "x25" gives 0. The stored value is then shown and sent.
        AppState.Cards.SetValue(index, If(Sender Is GV_Reset, AppState.Cards.Defaults(index), CLng(Val(GV_TxVal.Text))))
        GV_OldVal.Text = CStr(AppState.Cards.Values(index))
        AppState.GetConnection().SendTurnCards()
    End Sub

    Private Sub HandleKickUserClick(ByVal Sender As Object, ByVal e As EventArgs) Handles KickUserToolStripMenuItem.Click
        ' The menu click carries no mouse point, so the node is found at the point stored by the
        ' right-click handler. That node's tag is the user id.
        Dim thisNode As TreeNode = GetUserTree.GetNodeAt(_contextMenuX, _contextMenuY)
        If thisNode Is Nothing Then Exit Sub
        My.Forms.frmKickUsr.nUserID = Val(thisNode.Tag)
        My.Forms.frmKickUsr.nUserName = thisNode.Text
        My.Forms.frmKickUsr.Show()
    End Sub

    Private Sub HandleCreateRoomClick(ByVal Sender As Object, ByVal e As EventArgs) Handles cmdCreateRoom.Click
        AppState.Log.WriteLogEvent("cmdMgr_Click", String.Empty, False)

        AppGlobals.Forms().CreateRoomForm().StartAnimation()
        AppGlobals.Forms().CreateRoomForm().Visible = True

        Dim tmp As Point

        tmp = BottomLeft(GetCreateRoomButton)
        AppGlobals.Forms().CreateRoomForm().goalTop = tmp.Y
        ' Lines the form's right edge up with the button's right edge. For example, a button at
        ' left 700 and 100 wide, with a form 250 wide, gives a goal left of 550.
        AppGlobals.Forms().CreateRoomForm().goalLeft = tmp.X + GetCreateRoomButton.Width - AppGlobals.Forms().CreateRoomForm().Width

        AppGlobals.Forms().CreateRoomForm().txtRoomName.Focus()


    End Sub

    Private Sub HandleRoomListClick(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles lstRooms.MouseDoubleClick
        AppState.Log.WriteLogEvent("lstRegistered_DblClick", String.Empty, False)

        ' The double-clicked item's text is the room name passed to JoinRoom. A click on empty
        ' space does nothing.
        Dim thisItem As ListViewItem = GetRoomList.GetItemAt(e.X, e.Y)

        If thisItem IsNot Nothing Then
            AppState.GetConnection().JoinRoom(thisItem.Text)
        End If
    End Sub

    Private Sub HandleRefreshRoomsClick(ByVal Sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub HandleLeaveRoomClick(ByVal Sender As Object, ByVal e As EventArgs) Handles cmdCloseRoom.Click
        AppState.GetConnection().LeaveRoom()
    End Sub

    Private Sub HandleLogoutClick(ByVal Sender As Object, ByVal e As EventArgs) Handles cmdLogout.Click
        AppState.GetConnection().Disconnect()
    End Sub

    Private Sub HandleHardwareChanged(ByVal Sender As Object, ByVal e As EventArgs)
        If GetHardwareRadio.Checked Then
            ' Only the control that becomes checked writes MMLoginType; an uncheck writes nothing.
            AppState.Config.SetValue("MMLoginType", "GameLogin")
        End If
    End Sub

    Private Sub HandleSoftwareChanged(ByVal Sender As Object, ByVal e As EventArgs)
        If chkSoftware.Checked Then
            AppState.Config.SetValue("MMLoginType", "SuperNetLogin")
        End If
    End Sub

    Private Sub HandleUserTreeRightClick(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles lstUsers.MouseDown
        Dim thisNode As TreeNode = GetUserTree.GetNodeAt(e.X, e.Y)

        ' A right-click fills in the context menu before showing it. The friend item reads Add or
        ' Remove depending on whether the user is in Buddies, and the admin items follow the
        ' logged-in user's rank. The menu is also shown over empty space, with its items as the
        ' last node left them.
        If e.Button = MouseButtons.Right Then
            Dim myUser, thisUser As CharacterInfo
            Dim thisUsr As Integer

            If thisNode IsNot Nothing Then
                ' Node tags hold user ids. Val turns the tag into the id that is looked up in
                ' UserManager.
                thisUsr = Val(thisNode.Tag)
                thisUser = AppState.GetConnection().UserManager.GetUser(thisUsr)

                If Not AppState.Buddies.Contains(thisUser.GetName()) Then
                    GetAlertUponLoginMenuItem.Text = "Add friend"
                Else
                    GetAlertUponLoginMenuItem.Text = "Remove friend"
                End If

                myUser = AppState.GetConnection().UserManager.GetUser(AppState.GetConnection().LoggedInUserId)

                ' Only Admin and Moderator ranks (the ranks the kick's send checks) see the admin items. The
                ' ElseIf is the exact complement, so one branch always runs.
                If Not (myUser.GetRank() = StringTable.GetString(98199031)) And Not (myUser.GetRank() = StringTable.GetString(98198979)) Then
                    SetStatusToolStripMenuItem.Visible = False
                    SetStatusToolStripMenuItem.Enabled = False
                    GetKickUserMenuItem.Visible = False
                    GetKickUserMenuItem.Enabled = False
                ElseIf myUser.GetRank() = StringTable.GetString(98199031) Or myUser.GetRank() = StringTable.GetString(98198979) Then
                    SetStatusToolStripMenuItem.Visible = True
                    SetStatusToolStripMenuItem.Enabled = True
                    GetKickUserMenuItem.Visible = True
                    GetKickUserMenuItem.Enabled = True
                End If
            End If

            UserOptions.Show(GetUserTree, New Point(e.X, e.Y))
            ' The click point is stored for the menu handlers.
            _contextMenuX = e.X
            _contextMenuY = e.Y
        End If
    End Sub

    Private Sub HandleUserTreeClick(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles lstUsers.MouseClick
        Dim thisNode As TreeNode = GetUserTree.GetNodeAt(e.X, e.Y)

        If thisNode IsNot Nothing Then
            ' Val gives 0 for a tag that is not a number, so only nodes with a positive id start a
            ' whisper. The chat input is primed with "/w " and focused with the caret at its end,
            ' ready for the message.
            Dim thisUsr As Integer = Val(thisNode.Tag)

            If thisUsr > 0 Then
                GetChatInput.Text = "/w "
                _whisperUserId = thisUsr
                GetChatInput.SelectionStart = GetChatInput.TextLength
                GetChatInput.Focus()
            End If
        End If
    End Sub

    Private Sub HandleMaximizeClick(ByVal Sender As Object, ByVal e As EventArgs) Handles cmdMaximize.Click
        MaximizeToggle()
    End Sub

    ''' <summary>
    ''' Flips between maximized and normal, and coming back to normal also sets the form to 500 by
    ''' 500. A minimized form is left alone.
    ''' </summary>
    Public Sub MaximizeToggle()
        If WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
            Me.Width = 500
            Me.Height = 500
        ElseIf WindowState = FormWindowState.Normal Then
            WindowState = FormWindowState.Maximized
        End If
    End Sub

    Private Sub HandleMinimizeClick(ByVal Sender As Object, ByVal e As EventArgs) Handles cmdMinimize.Click
        WindowState = FormWindowState.Minimized
    End Sub

    Private Sub HandleResizeGripMouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picResize.MouseDown
        If e.Button = MouseButtons.Left Then
            ' _resizing gates the move handler. The grip point records where the drag started
            ' inside the picture box.
            _resizing = True
            _dragStartWidth = Me.Width
            _dragStartHeight = Me.Height

            _gripStartX = e.X
            _gripStartY = e.Y
        End If
    End Sub
    Private Sub HandleResizeGripMouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picResize.MouseMove
        If e.Button = MouseButtons.Left And _resizing = True Then
            If WindowState <> FormWindowState.Maximized Then
                ' This acts as a resize grip: the form is sized by the mouse's move, and the picture
                ' box, anchored bottom right, follows it. DoEvents repaints while dragging. Maximized
                ' windows are not resized.
                Me.Width = Me.Width + e.X - _gripStartX
                ' e.X is relative to the grip, which moves with the form's corner, so e.X -
                ' _gripStartX is how far the mouse has moved past the grip. For example, grabbing
                ' at 4 and moving to 14 makes the form 10 wider.
                Me.Height = Me.Height + e.Y - _gripStartY
                Application.DoEvents()
            End If
        End If
    End Sub

    'when released, not moving mainform
    Private Sub HandleResizeGripMouseUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picResize.MouseUp
        ' Ends the drag. Moves made with the left button up are also ignored by the e.Button
        ' check.
        _resizing = False
    End Sub

    Private Sub HandleNoOpClick(ByVal Sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub ShowStartupPanel(ByVal Sender As Object, ByVal e As EventArgs)
    End Sub

    ' The map-pack page: Download lists the server's packs, a pack lists its maps, a map shows in the 3D preview.
    Private _packPreview As New MapPreviewController

    Private Sub HandleDownloadMappacksClick(ByVal Sender As Object, ByVal e As EventArgs) Handles cmdDownloadMappacks.Click
        ' The random-map preview is disabled before the pack list form is set up and shown.
        gMapPreview.Enabled = False
        AppGlobals.Forms().MappackListForm().Initialize()
        AppGlobals.Forms().MappackListForm().Show()
    End Sub

    Private Sub HandlePreviewCreated(ByVal Sender As Object, ByVal e As EventArgs) Handles MapPreviewer3d.HandleCreated, gMapPreview.HandleCreated
        ' Both preview controls share this handler. Each one is initialized as soon as its own
        ' window handle is created, whichever control raised the event.
        CType(Sender, WindowsControlLibrary1.MapPreviewDotNet).Initialize()
    End Sub

    Private Sub HandleMappackSelected(ByVal Sender As Object, ByVal e As EventArgs) Handles lstMappacks.SelectedIndexChanged
        ' A cleared selection (-1) loads nothing; otherwise the selected item's text is the pack
        ' name.
        If lstMappacks.SelectedIndex >= 0 Then _packPreview.LoadMappack(CStr(lstMappacks.SelectedItem))
    End Sub

    Private Sub HandleMapSelected(ByVal Sender As Object, ByVal e As EventArgs) Handles lstMaps.SelectedIndexChanged
        ' List indexes start at 0, while LoadMap is given numbers from 1, so the first map is
        ' loaded as 1.
        If lstMaps.SelectedIndex >= 0 Then _packPreview.LoadMap(lstMaps.SelectedIndex + 1)
    End Sub

    ' Refresh rereads the pack folder into both pack lists, as a finished download does.
    Private Sub HandleMappacksRefreshClick(ByVal Sender As Object, ByVal e As EventArgs) Handles MP_Refresh.Click
        AppState.Downloader.RefreshPacks()
    End Sub

    ' The random map's preview opens the level in the large 3D window.
    Private Sub HandleRandomMapPreviewDoubleClick(ByVal Sender As Object, ByVal e As EventArgs) Handles gMapPreview.DoubleClick
        My.Forms.frmRMG3D.Show()
        ' The 3D form is shown first, then asked to load the random map level.
        My.Forms.frmRMG3D.LoadARMG()
    End Sub
End Class
