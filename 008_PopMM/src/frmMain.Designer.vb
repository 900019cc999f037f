Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents _usersList As System.Windows.Forms.TreeView
    Friend WithEvents _roomTabs As Dotnetrix.Controls.TabControlEX
    Friend WithEvents _chatInput As System.Windows.Forms.TextBox
    Friend WithEvents _roomsList As System.Windows.Forms.ListView
    Friend WithEvents _chatOutput As System.Windows.Forms.RichTextBox
    Friend WithEvents _rankImages As System.Windows.Forms.ImageList
    Friend WithEvents _gamesTree As System.Windows.Forms.TreeView
    Friend WithEvents _usersLabel As System.Windows.Forms.Label
    Friend WithEvents _gamesLabel As System.Windows.Forms.Label
    Friend WithEvents _roomsLabel As System.Windows.Forms.Label
    Friend WithEvents _leaveHutButton As MMControls.MMButton
    Friend WithEvents _launchGameButton As MMControls.MMButton
    Friend WithEvents _newGameButton As MMControls.MMButton
    Friend WithEvents _closeRoomButton As MMControls.MMButton
    Friend WithEvents _createRoomButton As MMControls.MMButton
    Friend WithEvents _gameTabs As Dotnetrix.Controls.TabControlEX
    Friend WithEvents _generalTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _secondLabel As System.Windows.Forms.Label
    Friend WithEvents _firstLabel As System.Windows.Forms.Label
    Friend WithEvents _thirdLabel As System.Windows.Forms.Label
    Friend WithEvents _nameLabel4 As System.Windows.Forms.Label
    Friend WithEvents _nameLabel3 As System.Windows.Forms.Label
    Friend WithEvents _nameLabel2 As System.Windows.Forms.Label
    Friend WithEvents _nameLabel1 As System.Windows.Forms.Label
    Friend WithEvents _mapPackGroup As MMControls.MMGroupBox
    Friend WithEvents _mapPacksList As System.Windows.Forms.ListBox
    Friend WithEvents _downloadMapPacksButton As MMControls.MMButton
    Friend WithEvents _folderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents _logoutButton As MMControls.MMButton
    Friend WithEvents _rmgTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _generateButton As MMControls.MMButton
    Friend WithEvents _randomizeSeedButton As MMControls.MMButton
    Friend WithEvents _seedInput As System.Windows.Forms.TextBox
    Friend WithEvents _rmgEnginesGroup As MMControls.MMGroupBox
    Friend WithEvents _modifiersGroup As MMControls.MMGroupBox
    Friend WithEvents _gameModOptionsButton As MMControls.MMButton
    Friend WithEvents _genPlayersButton As MMControls.MMButton
    Friend WithEvents _mapPreview As WindowsControlLibrary1.MapPreviewDotNet
    Friend WithEvents _generationProgress As MMControls.MMProgressBar
    Friend WithEvents _gmMapPackLabel As System.Windows.Forms.Label
    Friend WithEvents _gmRankedLabel As System.Windows.Forms.Label
    Friend WithEvents _gmConstsLabel As System.Windows.Forms.Label
    Friend WithEvents _gmModPackLabel As System.Windows.Forms.Label
    Friend WithEvents _settingsTabs As Dotnetrix.Controls.TabControlEX
    Friend WithEvents _settingsGroup4 As MMControls.MMGroupBox
    Friend WithEvents _settingsGroup1 As MMControls.MMGroupBox

End Class
