Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub OnLogoMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.GetPrimaryPicture().Image = AppState.Images.LogoImage

    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        RefreshLayout()
    End Sub

    ''' <summary>
    ''' Value type: assigning it copies X and Y, so edits to a copy don't reach the original.
    ''' </summary>
    Public Structure Position2
        Public X As Integer
        Public Y As Integer
    End Structure

    ''' <summary>The screen point at the bottom-left corner of a control, where a popup form opens.</summary>
    Private Function BottomLeft(ByVal ctrl As Control) As Point
        Return ctrl.PointToScreen(New Point(0, ctrl.Height))
    End Function

    ' The controls as the rest of the code asks for them.
    Public Function GetMainTabControl() As Dotnetrix.Controls.TabControlEX
        Return Tabs
    End Function
    Public Function GetRoomTabs() As Dotnetrix.Controls.TabControlEX
        Return TabRooms
    End Function
    Public Function GetGameTabs() As Dotnetrix.Controls.TabControlEX
        Return TabGame
    End Function
    Public Function GetUserTree() As TreeView
        Return lstUsers
    End Function
    Public Function GetGameTree() As TreeView
        Return lstGames
    End Function
    Public Function GetRoomList() As ListView
        Return lstRooms
    End Function
    Public Sub SetRoomList(ByVal list As ListView)
        lstRooms = list
    End Sub
    Public Function GetChatOutput() As RichTextBox
        Return txtChatOut
    End Function
    Public Function GetChatInput() As TextBox
        Return txtChatIn
    End Function
    Public Function GetUsersLabel() As Label
        Return lblUsers
    End Function
    Public Function GetGamesLabel() As Label
        Return lblGames
    End Function
    Public Function GetRoomsLabel() As Label
        Return lblRooms
    End Function
    Public Function GetLeaveHutButton() As MMControls.MMButton
        Return cmdLeaveHut
    End Function
    Public Function GetLaunchGameButton() As MMControls.MMButton
        Return cmdLaunchGame
    End Function
    Public Function GetCloseRoomButton() As MMControls.MMButton
        Return cmdCloseRoom
    End Function
    Public Function GetCreateRoomButton() As MMControls.MMButton
        Return cmdCreateRoom
    End Function
    Public Function GetLogoutButton() As MMControls.MMButton
        Return cmdLogout
    End Function
    Public Function GetModifiersGroup() As MMControls.MMGroupBox
        Return GBGModifiers
    End Function
    Public Function GetMapPackGroup() As MMControls.MMGroupBox
        Return grpMapPack
    End Function
    Public Function GetDownloadMappacksButton() As MMControls.MMButton
        Return cmdDownloadMappacks
    End Function
    Public Function GetMappackListBox() As ListBox
        Return lstMappacks
    End Function
    Public Function GetSymmetricalCheck() As MMControls.MMCheckBox
        Return gMapSymmetrical
    End Function
    Public Function GetGenerateButton() As MMControls.MMButton
        Return gGenerate
    End Function
    Public Function GetRandomizeSeedButton() As MMControls.MMButton
        Return gRandomizeSeed
    End Function
    Public Function GetEnginesGroup() As MMControls.MMGroupBox
        Return grprmgengs
    End Function
    Public Function GetHardwareRadio() As MMControls.MMRadiobutton
        Return chkHardware
    End Function
    Public Function GetPrimaryPicture() As PictureBox
        Return PBLinks
    End Function
    Public Function GetSecondaryPicture() As PictureBox
        Return cmdMinimize
    End Function
    Public Function GetTertiaryPicture() As PictureBox
        Return cmdMaximize
    End Function
    Public Function GetAlertUponLoginMenuItem() As ToolStripMenuItem
        Return AlertUponLoginToolStripMenuItem
    End Function
    Public Function GetKickUserMenuItem() As ToolStripMenuItem
        Return KickUserToolStripMenuItem
    End Function
    Public Function GetMappackLabel() As Label
        Return Gm_mappack
    End Function
    Public Function GetConstantsLabel() As Label
        Return Gm_Consts
    End Function
    Public Function GetRankedLabel() As Label
        Return Gm_Ranked
    End Function
    Public Function GetModpackLabel() As Label
        Return Gm_modpack
    End Function
    Public Function GetCardsButton() As MMControls.MMButton
        Return GV_Change
    End Function
    Public Function GetRandomMapTabPage() As TabPage
        Return TabPageRMG
    End Function

    ' The settings page: skins and their colours, the options, the custom resolution and the chat's word lists.

    ''' <summary>The option check boxes and the setting of AppState.Config each is saved under</summary>
    Private _optionKeys As Dictionary(Of CheckBox, String)

    ''' <summary>
    ''' Puts the saved settings on the page at the start (frmLogin's Load, once the skin is applied): the option boxes
    ''' set their flags through OnOptionChanged, and the word lists fill the filter, the ignore list and the alert list.
    ''' </summary>
    Public Sub LoadSettings()
        _optionKeys = New Dictionary(Of CheckBox, String) From {{cFadeInOut, "PopMMFade"}, {o_FilterChat, "PopMMFilterChat"},
            {o_LowerCase, "PopMMLowerCase"}, {o_DisplaySmileys, "PopMMSmileys"}, {o_FlashPM, "PopMMFlashPM"},
            {o_UserAlerts, "PopMMUserAlerts"}, {UA_BySound, "PopMMAlertBySound"}, {UA_ByPopup, "PopMMAlertByPopup"},
            {U_FixTextures, "PopMMFixTextures"}, {U_CustomRes, "PopMMCustomRes"}}
        For Each pair As KeyValuePair(Of CheckBox, String) In _optionKeys
            ' Fading is on until it is turned off; the other options are off until turned on.
            pair.Key.Checked = CBool(AppState.Config.GetOrSetValue(pair.Value, CStr(pair.Key Is cFadeInOut)))
        Next
        ' A box loaded unticked raises no CheckedChanged, so the flags are set from all the boxes once here. Fading is
        ' set here alone: a form fades only with the fader made as it is built, so the box takes effect from the next start.
        AppFlags.UseAnimations = cFadeInOut.Checked
        OnOptionChanged(cFadeInOut, EventArgs.Empty)
        chkHardware.Checked = AppState.Config.GetOrSetValue("MMLoginType", String.Empty) = "GameLogin"
        chkSoftware.Checked = AppState.Config.GetOrSetValue("MMLoginType", String.Empty) = "SuperNetLogin"
        CR_Wid.Text = AppState.Config.GetOrSetValue("PopMMResWidth", String.Empty)
        CR_Hei.Text = AppState.Config.GetOrSetValue("PopMMResHeight", String.Empty)
        SK_Lstskins.SelectedItem = AppState.ThemeName
        ' The filter's file is written by its first word.
        If IO.File.Exists(AppPaths.appPath & StringTable.GetString(98195734)) Then AppState.ChatFilter.Load()
        For Each name As String In Split(AppState.Config.GetOrSetValue("PopMMBlockList", String.Empty), "|")
            If name <> String.Empty Then BL_Users.Items.Add(name)
        Next
        AppState.IgnoreList.AddRange(UserListNames(BL_Users))
        For Each name As String In Split(AppState.Config.GetOrSetValue("PopMMAlertList", String.Empty), "|")
            If name <> String.Empty Then lstUsrAlert.Items.Add(name)
        Next
    End Sub

    ''' <summary>Saves a setting at once, so it is back at the next start however the program ends</summary>
    Private Sub StoreSetting(ByVal key As String, ByVal value As String)
        AppState.Config.SetValue(key, value)
        AppState.Config.SaveFile(String.Empty)
    End Sub

    Private Sub OnOptionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cFadeInOut.CheckedChanged, o_FilterChat.CheckedChanged,
            o_LowerCase.CheckedChanged, o_DisplaySmileys.CheckedChanged, o_FlashPM.CheckedChanged, o_UserAlerts.CheckedChanged,
            UA_BySound.CheckedChanged, UA_ByPopup.CheckedChanged, U_FixTextures.CheckedChanged, U_CustomRes.CheckedChanged
        AppFlags.FilterEnabled = o_FilterChat.Checked
        AppFlags.FilterStrict = o_LowerCase.Checked
        AppFlags.FlashOnWhisper = o_FlashPM.Checked
        AppFlags.NotifyBuddies = o_UserAlerts.Checked
        AppFlags.BuddySound = UA_BySound.Checked
        AppFlags.BuddyPopup = UA_ByPopup.Checked
        StoreSetting(_optionKeys(DirectCast(sender, CheckBox)), CStr(DirectCast(sender, CheckBox).Checked))
    End Sub

    ''' <summary>The software and hardware engine: the page's own handlers note the choice, then it is saved</summary>
    Private Sub OnEngineChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSoftware.CheckedChanged, chkHardware.CheckedChanged
        HandleHardwareChanged(sender, e)
        HandleSoftwareChanged(sender, e)
        AppState.Config.SaveFile(String.Empty)
    End Sub

    Private Sub OnCustomResolutionSave(ByVal sender As Object, ByVal e As EventArgs) Handles CR_Save.Click
        AppState.Config.SetValue("PopMMResWidth", CR_Wid.Text)
        StoreSetting("PopMMResHeight", CR_Hei.Text)
    End Sub

    ''' <summary>Choosing a skin applies it at once and keeps it for the next start</summary>
    Private Sub OnSkinChosen(ByVal sender As Object, ByVal e As EventArgs) Handles SK_Lstskins.SelectedIndexChanged
        ' LoadSkinList empties the list, and LoadSettings marks the skin already applied.
        If SK_Lstskins.SelectedIndex < 0 OrElse SK_Lstskins.SelectedItem = AppState.ThemeName Then Exit Sub
        AppState.ThemeName = SK_Lstskins.SelectedItem
        AppState.Images.ApplyTheme(AppState.ThemeName)
        StoreSetting("PopMMSkin", AppState.ThemeName)
    End Sub

    Private Sub OnSkinsRefreshClick(ByVal sender As Object, ByVal e As EventArgs) Handles SK_Refresh.Click
        AppState.Images.LoadSkinList()
    End Sub

    Private Sub OnColorChosen(ByVal sender As Object, ByVal e As EventArgs) Handles lstOfColors.SelectedIndexChanged
        AppState.Images.LoadColorIntoControls(Co_Prev, lstOfColors.SelectedIndex)
    End Sub

    Private Sub OnColorBarMoved(ByVal sender As Object, ByVal e As EventArgs) Handles TickR.ValueChanged, TickG.ValueChanged, TickB.ValueChanged
        AppState.Images.SetChannel(SkinEditor.RgbChannel.Red, TickR.Value)
        AppState.Images.SetChannel(SkinEditor.RgbChannel.Green, TickG.Value)
        AppState.Images.SetChannel(SkinEditor.RgbChannel.Blue, TickB.Value)
    End Sub

    Private Sub OnSetColorClick(ByVal sender As Object, ByVal e As EventArgs) Handles CS_SetColor.Click
        AppState.Images.SaveColor(lstOfColors.SelectedIndex, AppState.Images.SelectedColor.Red, AppState.Images.SelectedColor.Green, AppState.Images.SelectedColor.Blue)
    End Sub

    ''' <summary>The background boxes are saved into the skin and applied; ApplyTheme sets them to the skin's own values</summary>
    Private Sub OnFormBackgroundsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles o_FormBgs.CheckedChanged
        AppState.Images.SetBackgroundEnabled(If(o_FormBgs.Checked, 1, 0))
        AppState.Images.ApplyTheme(AppState.ThemeName)
    End Sub

    Private Sub OnSkinBackgroundsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles o_SkinBgs.CheckedChanged
        AppState.Images.SetTileEnabled(If(o_SkinBgs.Checked, 1, 0))
        AppState.Images.ApplyTheme(AppState.ThemeName)
    End Sub

    ' The language filter: Add takes the word typed, a double click removes a word; WordFilter saves its file.
    Private Sub OnAddFilterWordClick(ByVal sender As Object, ByVal e As EventArgs) Handles MmAddLangFilter.Click
        If lf_txword.Text <> String.Empty Then AppState.ChatFilter.Add(lf_txword.Text, False)
        lf_txword.Clear()
    End Sub

    Private Sub OnFilterWordDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstlangfilter.DoubleClick
        If lstlangfilter.SelectedIndex >= 0 Then AppState.ChatFilter.Remove(lstlangfilter.SelectedItem)
    End Sub

    ' The block list (the chat's AppState.IgnoreList) and the alert list (AppState.Buddies): users are added by name or
    ' from the user tree's menu, and removed by a double click or UA_Remove.
    Private Function UserListNames(ByVal list As ListBox) As String()
        Dim names(list.Items.Count - 1) As String
        list.Items.CopyTo(names, 0)
        Return names
    End Function

    Private Sub SaveUserList(ByVal list As ListBox)
        If list Is BL_Users Then
            AppState.IgnoreList.Clear()
            AppState.IgnoreList.AddRange(UserListNames(BL_Users))
        End If
        StoreSetting(If(list Is BL_Users, "PopMMBlockList", "PopMMAlertList"), Join(UserListNames(list), "|"))
    End Sub

    Private Sub OnBlockListAddClick(ByVal sender As Object, ByVal e As EventArgs) Handles BL_Add.Click
        If BL_Inp.Text <> String.Empty AndAlso Not BL_Users.Items.Contains(BL_Inp.Text) Then BL_Users.Items.Add(BL_Inp.Text)
        BL_Inp.Clear()
        SaveUserList(BL_Users)
    End Sub

    Private Sub OnBlockListDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles BL_Users.DoubleClick
        If BL_Users.SelectedIndex >= 0 Then BL_Users.Items.RemoveAt(BL_Users.SelectedIndex)
        SaveUserList(BL_Users)
    End Sub

    Private Sub OnAlertRemoveClick(ByVal sender As Object, ByVal e As EventArgs) Handles UA_Remove.Click
        If lstUsrAlert.SelectedIndex >= 0 Then lstUsrAlert.Items.RemoveAt(lstUsrAlert.SelectedIndex)
        SaveUserList(lstUsrAlert)
    End Sub

    ''' <summary>The user tree's menu: its user joins the alert list, or leaves it when listed ("Remove friend")</summary>
    Private Sub OnAlertUponLoginClick(ByVal sender As Object, ByVal e As EventArgs) Handles AlertUponLoginToolStripMenuItem.Click
        Dim node As TreeNode = GetUserTree.GetNodeAt(_contextMenuX, _contextMenuY)
        If node Is Nothing Then Exit Sub
        If lstUsrAlert.Items.Contains(node.Text) Then lstUsrAlert.Items.Remove(node.Text) Else lstUsrAlert.Items.Add(node.Text)
        SaveUserList(lstUsrAlert)
    End Sub

    Private Sub OnBlockUserClick(ByVal sender As Object, ByVal e As EventArgs) Handles BlockUserToolStripMenuItem.Click
        Dim node As TreeNode = GetUserTree.GetNodeAt(_contextMenuX, _contextMenuY)
        If node Is Nothing Then Exit Sub
        BL_Inp.Text = node.Text
        OnBlockListAddClick(sender, e)
    End Sub

    ' The settings page's tool buttons open the tool forms; cR_Refresh reloads the server's map list.
    Private Sub OnFixRegistryClick(ByVal sender As Object, ByVal e As EventArgs) Handles MmButton1.Click
        My.Forms.frmFixReg.Show()
    End Sub

    Private Sub OnVerifyFilesClick(ByVal sender As Object, ByVal e As EventArgs) Handles MmButton2.Click
        My.Forms.frmFixBadFiles.Show()
    End Sub

    Private Sub OnDownloadGameClick(ByVal sender As Object, ByVal e As EventArgs) Handles o_DownloadGame.Click
        My.Forms.frmDownloadGame.Init()
        My.Forms.frmDownloadGame.Show()
    End Sub

    Private Sub OnPointsClick(ByVal sender As Object, ByVal e As EventArgs) Handles MmButton4.Click
        My.Forms.frmPointsDat.Show()
    End Sub

    Private Sub OnCreditsClick(ByVal sender As Object, ByVal e As EventArgs) Handles MmButton5.Click
        My.Forms.frmCredits.Show()
    End Sub

    Private Sub OnMapListRefreshClick(ByVal sender As Object, ByVal e As EventArgs) Handles cR_Refresh.Click
        DownloadView.StartDownload()
    End Sub

    ' The random map tab: seed, players, symmetry and engine; the host's Generate reaches every seat through the lobby.
    Private _rmgPlayers As Integer = 2

    Private Sub OnRandomizeSeedClick(ByVal sender As Object, ByVal e As EventArgs) Handles gRandomizeSeed.Click
        txSeed.Text = CStr(AppPaths.RandomInteger(0, Integer.MaxValue - 1))
    End Sub

    Private Sub OnGenPlayersClick(ByVal sender As Object, ByVal e As EventArgs) Handles gGenPlayers.Click
        _rmgPlayers = If(_rmgPlayers >= 4, 2, _rmgPlayers + 1)
        gGenPlayers.Text = "Players: " & _rmgPlayers
    End Sub

    Private Sub OnGenerateClick(ByVal sender As Object, ByVal e As EventArgs) Handles gGenerate.Click
        Dim seed As Integer
        If Not Integer.TryParse(txSeed.Text, seed) OrElse seed < 0 Then
            OnRandomizeSeedClick(sender, e)
            seed = CInt(txSeed.Text)
        End If
        ' The script engine needs the table's script: the script chooser sets it.
        If GTedEngine.Checked AndAlso String.IsNullOrEmpty(MapSetup.CurrentMapName) Then
            AppGlobals.Forms().ScriptsForm().Show()
            Exit Sub
        End If
        AppState.GetConnection().SendMoveAction(seed, If(GTedEngine.Checked, MapSetup.MapAction.Script, MapSetup.MapAction.Path), _
            _rmgPlayers, gMapSymmetrical.Checked, MapSetup.CurrentMapName)
    End Sub

    ' The scripts page: Refresh rereads the installed scripts, the second button downloads the server's.
    Private Sub OnScriptsRefreshClick(ByVal sender As Object, ByVal e As EventArgs) Handles RMS_Refresh.Click
        AppState.Loader.LoadFiles(CS_Progress)
        AppState.Loader.PopulateList(RS_ScriptList)
        AppState.Loader.PopulateList(AppGlobals.Forms().ScriptsForm().ScriptListBox)
    End Sub

    Private Sub OnScriptsDownloadClick(ByVal sender As Object, ByVal e As EventArgs) Handles MmButton3.Click
        My.Forms.frmRMGScripts.Initialize()
        My.Forms.frmRMGScripts.Show()
    End Sub

End Class
