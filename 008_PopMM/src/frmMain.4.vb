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

    ''' <summary>Moves a control by the mouse's offset from the point where the drag grabbed it.</summary>
    Private Sub MoveForm(ByVal ctrl As Control, ByVal x As Integer, ByVal y As Integer)
        ctrl.Left = ctrl.Left + x - _dragStartX2
        ctrl.Top = ctrl.Top + y - _dragStartY2
    End Sub

    ' The controls as the rest of the code asks for them.
    Public Function GetMainTabControl() As Dotnetrix.Controls.TabControlEX
        Return Tabs
    End Function
    Public Function GetPageTabControl() As Dotnetrix.Controls.TabControlEX
        Return TabRooms
    End Function
    Public Function GetSecondaryTabControl() As Dotnetrix.Controls.TabControlEX
        Return TabGame
    End Function
    Public Function GetNavigationTree() As TreeView
        Return lstUsers
    End Function
    Public Function GetSecondaryTree() As TreeView
        Return lstGames
    End Function
    Public Function GetItemList() As ListView
        Return lstRooms
    End Function
    Public Sub SetItemList(ByVal list As ListView)
        lstRooms = list
    End Sub
    Public Function GetInfoText() As RichTextBox
        Return txtChatOut
    End Function
    Public Function GetSearchBox() As TextBox
        Return txtChatIn
    End Function
    Public Function GetTitleLabel2() As Label
        Return lblUsers
    End Function
    Public Function GetSubtitleLabel() As Label
        Return lblGames
    End Function
    Public Function GetStatusLabel3() As Label
        Return lblRooms
    End Function
    Public Function GetFirstButton() As MMControls.MMButton
        Return cmdLeaveHut
    End Function
    Public Function GetSecondButton3() As MMControls.MMButton
        Return cmdLaunchGame
    End Function
    Public Function GetFourthButton3() As MMControls.MMButton
        Return cmdCloseRoom
    End Function
    Public Function GetFifthButton2() As MMControls.MMButton
        Return cmdCreateRoom
    End Function
    Public Function GetApplyButton() As MMControls.MMButton
        Return cmdLogout
    End Function
    Public Function GetCountLabel() As Label
        Return lblName1
    End Function
    Public Function GetSizeLabel() As Label
        Return lblName2
    End Function
    Public Function GetPathLabel() As Label
        Return lblName3
    End Function
    Public Function GetAuthorLabel() As Label
        Return lblName4
    End Function
    Public Function GetSettingsGroup() As MMControls.MMGroupBox
        Return GBGModifiers
    End Function
    Public Function GetOptionsGroup() As MMControls.MMGroupBox
        Return grpMapPack
    End Function
    Public Function GetBrowseButton() As MMControls.MMButton
        Return cmdDownloadMappacks
    End Function
    Public Function GetFileListBox() As ListBox
        Return lstMappacks
    End Function
    Public Function GetFirstCheckBox() As MMControls.MMCheckBox
        Return gMapSymmetrical
    End Function
    Public Function GetSaveButton() As MMControls.MMButton
        Return gGenerate
    End Function
    Public Function GetResetButton() As MMControls.MMButton
        Return gRandomizeSeed
    End Function
    Public Function GetPathGroup() As MMControls.MMGroupBox
        Return grprmgengs
    End Function
    Public Function GetFourthRadioButton() As MMControls.MMRadiobutton
        Return chkHardware
    End Function
    Public Function GetSixthPictureBox() As PictureBox
        Return picResize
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
    Public Function GetSecondMenuItem() As ToolStripMenuItem
        Return AlertUponLoginToolStripMenuItem
    End Function
    Public Function GetThirdMenuItem() As ToolStripMenuItem
        Return KickUserToolStripMenuItem
    End Function
    Public Function GetProgressLabel() As Label
        Return Gm_mappack
    End Function
    Public Function GetRemainingLabel() As Label
        Return Gm_Consts
    End Function
    Public Function GetElapsedLabel() As Label
        Return Gm_Ranked
    End Function
    Public Function GetPercentLabel() As Label
        Return Gm_modpack
    End Function
    Public Function GetCardsButton() As MMControls.MMButton
        Return GV_Change
    End Function
    Public Function GetResultTabPage() As TabPage
        Return TabPageRMG
    End Function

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

End Class
