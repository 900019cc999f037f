<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both fields are TreeNode and stay Nothing until the constructor adds the root nodes.
    ''' </summary>
    Public nodeP, nodeC As TreeNode
    ''' <summary>
    ''' An upper bound of 3 gives each array four slots, indices 0 to 3. Every slot is Nothing until
    ''' filled.
    ''' </summary>
    Public lblName(3), lblStatus(3), lblPing(3) As Label
    ''' <summary>
    ''' Starts False, as every Boolean field without an initializer does; _dragging sets the same
    ''' value explicitly below.
    ''' </summary>
    Private _isFadingOut As Boolean
    Private _whisperUserId As Integer
    Private _contextMenuX As Integer
    Private _contextMenuY As Integer
    ''' <summary>
    ''' Stays Nothing until assigned. It is not added to _components, so the Dispose override below
    ''' does not release it.
    ''' </summary>
    Private _backBuffer As Bitmap
    Private _dragging As Boolean = False
    ''' <summary>
    ''' Single, unlike the Integer grip fields further down, so mixing the two sets needs
    ''' conversions and may round.
    ''' </summary>
    Private _dragStartX As Single
    Private _dragStartY As Single
    ''' <summary>
    ''' Kept in Single next to PositionX and PositionY, which are also Single.
    ''' </summary>
    Private _formLeft As Single
    Private _formTop As Single
    Private _lastMouseX As Integer
    Private _lastMouseY As Integer

    ''' <summary>
    ''' Public Const values are copied into any other assembly that uses them at build time. After
    ''' changing one, rebuild those callers too, or they keep the old number.
    ''' </summary>
    Public Const LEFT_MARGIN As Integer = 5
    ''' <summary>
    ''' Within InitializeComponent, only LEFT_MARGIN and TITLEBAR_HEIGHT place anything: Tabs goes
    ''' to (5, 35).
    ''' </summary>
    Public Const TOP_MARGIN As Integer = 5
    ''' <summary>
    ''' 35 clears the title bar row, whose tallest pictures (PBLinks, BannerPicture) span y 2 to 32.
    ''' Tabs at y 35 and 655 high ends at 690, inside the 700-pixel client height.
    ''' </summary>
    Public Const TITLEBAR_HEIGHT As Integer = 35
    Public Const RIGHT_MARGIN As Integer = 15
    ''' <summary>
    ''' There are two bottom margins, 45 and 30, so a layout can reserve 15 more pixels at the
    ''' bottom in one case than in the other.
    ''' </summary>
    Public Const BOTTOM_MARGIN As Integer = 45
    Public Const BOTTOM_MARGIN2 As Integer = 30
    Public Const SPACE_BETWEEN As Integer = 5

    ''' <summary>
    ''' Explicitly 0, which is also the Integer default.
    ''' </summary>
    Private _currentLayoutState As Integer = 0
    ''' <summary>
    ''' The resize grip's (picResize) drag fields, in Integer, separate from the Single ones above that
    ''' move the form. Keep each handler on its own set, or start and current positions get mixed.
    ''' </summary>
    Private _resizing As Boolean
    ''' <summary>
    ''' picResize sits at (980, 680), 16 by 16, anchored bottom and right, so it follows the
    ''' lower-right corner whenever ClientSize changes.
    ''' </summary>
    Private _gripStartX As Integer
    Private _gripStartY As Integer
    ''' <summary>
    ''' The width and height at drag start are kept so the new size can be measured from the
    ''' original size, not only from the last mouse position.
    ''' </summary>
    Private _dragStartWidth As Integer
    Private _dragStartHeight As Integer
    ''' <summary>
    ''' These are public and writable from outside the form, so any code may move them without going
    ''' through the drag fields.
    ''' </summary>
    Public PositionX As Single
    ''' <summary>
    ''' Both start at 0 until assigned.
    ''' </summary>
    Public PositionY As Single

    ''' <summary>
    ''' InitializeComponent has to come first because every later step reads designer-created
    ''' controls and their image lists. Field initializers have already run by this point, before
    ''' any control exists.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' TreeNodeCollection.Add(key, text) takes the key first, so the first resolved string is
        ' the lookup key and the second is the label shown. The two root nodes are kept in public
        ' fields rather than looked up again.
        nodeC = GetUserTree().Nodes.Add(StringTable.GetString(98180575), StringTable.GetString(98180399))
        ' Added second, so nodeP is root index 1 and shows below nodeC, which is index 0.
        nodeP = GetUserTree().Nodes.Add(StringTable.GetString(98180412), StringTable.GetString(98180365))
        ' IndexOfKey returns -1 when the key is not in the image list. A missing icon therefore
        ' shows as no image rather than raising an error here.
        nodeC.ImageIndex = GetUserTree().ImageList.Images.IndexOfKey(StringTable.GetString(98199929))
        ' SelectedImageIndex is set to the same index as ImageIndex. Without it, the tree would
        ' swap in its default image whenever this node is selected.
        nodeC.SelectedImageIndex = GetUserTree().ImageList.Images.IndexOfKey(StringTable.GetString(98199929))
        ' The ids 98199929 and 98173335 used here are also among the four keys that
        ' InitializeComponent adds to iRanks as blank 16 by 16 bitmaps. iRanks is the ImageList of
        ' lstUsers and lstGames.
        nodeP.ImageIndex = GetUserTree().ImageList.Images.IndexOfKey(StringTable.GetString(98173335))
        nodeP.SelectedImageIndex = GetUserTree().ImageList.Images.IndexOfKey(StringTable.GetString(98173335))
        ' Transparent lets the parent's background show through these pictures instead of a solid
        ' fill.
        GetPrimaryPicture().BackColor = Color.Transparent
        ' Setting Color.Transparent on a control whose style does not allow transparent
        ' backgrounds raises ArgumentException, so each returned control must allow it.
        GetSecondaryPicture().BackColor = Color.Transparent
        GetTertiaryPicture().BackColor = Color.Transparent
        ' Forces the first page open regardless of which page was selected when the layout was
        ' saved.
        GetGameTabs().SelectTab(0)
        ' Both roots are expanded only after their icons are set. Nodes added under them elsewhere
        ' start out visible.
        nodeC.ExpandAll()
        ' Expanding a node with no children yet has no visible effect, but the expanded state
        ' remains for children added later.
        nodeP.ExpandAll()
    End Sub


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Owns iRanks, iSmileys, both ContextMenuStrips and lstLeagues' LargeImageList, because each
    ''' was created with this container. Disposing it releases them all.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method when only user code is being
    ''' debugged.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose. On the finalizer path
        ' (disposing False), other managed objects may already be gone, so they are left alone.
        If disposing AndAlso _components IsNot Nothing Then
            ' Container.Dispose disposes every component added to it, so the image lists and menus
            ' go with it.
            _components.Dispose()
        End If
        ' The base call comes last so the window handle and child controls are torn down after the
        ' components they may still reference.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Creates the controls of the list below that the code reaches, with a plain layout:
    ''' resizeControls places the lobby controls on every resize, so only their sizes matter here.
    ''' The form's own size is set last, because its Resize already runs resizeControls.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.Tabs = New Dotnetrix.Controls.TabControlEX() : Me.TabRooms = New Dotnetrix.Controls.TabControlEX()
        Me.TabGame = New Dotnetrix.Controls.TabControlEX() : Me.SettingsTab = New Dotnetrix.Controls.TabControlEX()
        Me.TabMods = New Dotnetrix.Controls.TabControlEX()
        Me.TabPageEX1 = New TabPage() : Me.TabPageEX2 = New TabPage() : Me.TabPageEX3 = New TabPage() : Me.TabPageEX4 = New TabPage()
        Me.TabPageEX5 = New TabPage() : Me.TabPageEX6 = New TabPage() : Me.TabPageEX7 = New TabPage() : Me.TabPageEX8 = New TabPage()
        Me.TabPageEX10 = New TabPage() : Me.TabPageEX11 = New TabPage() : Me.TabPageEX12 = New TabPage() : Me.TabPageEX13 = New TabPage()
        Me.TabPageGen = New TabPage() : Me.TabPageRMG = New TabPage() : Me.TabPageGVal = New TabPage()
        Me.iRanks = New ImageList(Me._components) : Me.iSmileys = New ImageList(Me._components)
        Me.FolderBrowserDialog1 = New FolderBrowserDialog()
        Me.lstUsers = New TreeView() : Me.lstGames = New TreeView() : Me.GV_CList = New TreeView()
        Me.lstRooms = New ListView() : Me.lstLeagues = New ListView()
        Me.txtChatOut = New RichTextBox()
        Me.txtChatIn = New TextBox() : Me.txSeed = New TextBox() : Me.lf_txword = New TextBox() : Me.GV_TxVal = New TextBox()
        Me.BL_Inp = New TextBox() : Me.CR_Hei = New TextBox() : Me.CR_Wid = New TextBox() : Me.txUser = New TextBox()
        Me.lstMappacks = New ListBox() : Me.lstMaps = New ListBox() : Me.lstlangfilter = New ListBox() : Me.GV_IList = New ListBox()
        Me.BL_Users = New ListBox() : Me.RS_ScriptList = New ListBox() : Me.SK_Lstskins = New ListBox() : Me.lstOfColors = New ListBox()
        Me.lstUsrAlert = New ListBox()
        Me.lblUsers = New Label() : Me.lblGames = New Label() : Me.lblRooms = New Label()
        Me.lblName1 = New Label() : Me.lblName2 = New Label() : Me.lblName3 = New Label() : Me.lblName4 = New Label()
        Me.lblStatus1 = New Label() : Me.lblStatus2 = New Label() : Me.lblStatus3 = New Label() : Me.lblStatus4 = New Label()
        Me.lblPing1 = New Label() : Me.lblPing2 = New Label() : Me.lblPing3 = New Label() : Me.lblPing4 = New Label()
        Me.Gm_mappack = New Label() : Me.Gm_Ranked = New Label() : Me.Gm_Consts = New Label() : Me.Gm_modpack = New Label()
        Me.GV_NewVal = New Label() : Me.GV_OldVal = New Label() : Me.lblColorChange = New Label()
        Me.lRating = New Label() : Me.lPlayed = New Label() : Me.lWon = New Label() : Me.lLost = New Label() : Me.lUser = New Label()
        Me.cmdLeaveHut = New MMControls.MMButton() : Me.cmdLaunchGame = New MMControls.MMButton() : Me.cmdNewGame = New MMControls.MMButton()
        Me.cmdCloseRoom = New MMControls.MMButton() : Me.cmdCreateRoom = New MMControls.MMButton() : Me.cmdLogout = New MMControls.MMButton()
        Me.cmdDownloadMappacks = New MMControls.MMButton() : Me.MP_Refresh = New MMControls.MMButton()
        Me.gGenerate = New MMControls.MMButton() : Me.gRandomizeSeed = New MMControls.MMButton() : Me.gGenPlayers = New MMControls.MMButton()
        Me.mmGmOpts = New MMControls.MMButton() : Me.GV_Reset = New MMControls.MMButton() : Me.GV_Change = New MMControls.MMButton()
        Me.MmAddLangFilter = New MMControls.MMButton() : Me.BL_Add = New MMControls.MMButton() : Me.UA_Remove = New MMControls.MMButton()
        Me.cR_Refresh = New MMControls.MMButton() : Me.cLookupUsr = New MMControls.MMButton() : Me.CR_Save = New MMControls.MMButton()
        Me.RMS_Refresh = New MMControls.MMButton() : Me.SK_Refresh = New MMControls.MMButton() : Me.CS_SetColor = New MMControls.MMButton()
        Me.MmButton1 = New MMControls.MMButton() : Me.MmButton2 = New MMControls.MMButton() : Me.MmButton3 = New MMControls.MMButton()
        Me.MmButton4 = New MMControls.MMButton() : Me.MmButton5 = New MMControls.MMButton() : Me.MmButton6 = New MMControls.MMButton()
        Me.o_DownloadGame = New MMControls.MMButton()
        Me.grpMapPack = New MMControls.MMGroupBox() : Me.grpMap = New MMControls.MMGroupBox() : Me.grprmgengs = New MMControls.MMGroupBox()
        Me.GBGModifiers = New MMControls.MMGroupBox()
        Me.MmGroupBox1 = New MMControls.MMGroupBox() : Me.MmGroupBox2 = New MMControls.MMGroupBox() : Me.MmGroupBox3 = New MMControls.MMGroupBox()
        Me.MmGroupBox4 = New MMControls.MMGroupBox() : Me.MmGroupBox5 = New MMControls.MMGroupBox() : Me.MmGroupBox6 = New MMControls.MMGroupBox()
        Me.MmGroupBox7 = New MMControls.MMGroupBox() : Me.MmGroupBox8 = New MMControls.MMGroupBox() : Me.MmGroupBox9 = New MMControls.MMGroupBox()
        Me.MmGroupBox10 = New MMControls.MMGroupBox() : Me.MmGroupBox11 = New MMControls.MMGroupBox() : Me.MmGroupBox12 = New MMControls.MMGroupBox()
        Me.MmGroupBox13 = New MMControls.MMGroupBox() : Me.MmGroupBox14 = New MMControls.MMGroupBox() : Me.MmGroupBox15 = New MMControls.MMGroupBox()
        Me.tedProgressGen = New MMControls.MMProgressBar() : Me.MP_RefreshPB = New MMControls.MMProgressBar() : Me.CS_Progress = New MMControls.MMProgressBar()
        Me.GTedEngine = New MMControls.MMRadiobutton() : Me.gMadManEngine = New MMControls.MMRadiobutton()
        Me.chkSoftware = New MMControls.MMRadiobutton() : Me.chkHardware = New MMControls.MMRadiobutton()
        Me.gMapSymmetrical = New MMControls.MMCheckBox() : Me.U_FixTextures = New MMControls.MMCheckBox() : Me.U_CustomRes = New MMControls.MMCheckBox()
        Me.o_LowerCase = New MMControls.MMCheckBox() : Me.o_FilterChat = New MMControls.MMCheckBox() : Me.cFadeInOut = New MMControls.MMCheckBox()
        Me.o_DisplaySmileys = New MMControls.MMCheckBox() : Me.o_SkinBgs = New MMControls.MMCheckBox() : Me.o_FormBgs = New MMControls.MMCheckBox()
        Me.UA_ByPopup = New MMControls.MMCheckBox() : Me.UA_BySound = New MMControls.MMCheckBox() : Me.o_UserAlerts = New MMControls.MMCheckBox()
        Me.o_FlashPM = New MMControls.MMCheckBox() : Me.MmCheckBox1 = New MMControls.MMCheckBox()
        Me.gMapPreview = New WindowsControlLibrary1.MapPreviewDotNet() : Me.MapPreviewer3d = New WindowsControlLibrary1.MapPreviewDotNet()
        Me.TickR = New TrackBar() : Me.TickG = New TrackBar() : Me.TickB = New TrackBar()
        Me.Co_Prev = New PictureBox() : Me.PV_B = New PictureBox() : Me.PV_R = New PictureBox() : Me.PV_Y = New PictureBox() : Me.PV_G = New PictureBox()
        Me.C_B1 = New PictureBox() : Me.C_B2 = New PictureBox() : Me.C_B3 = New PictureBox() : Me.C_B4 = New PictureBox()
        Me.C_B5 = New PictureBox() : Me.C_B6 = New PictureBox() : Me.C_B7 = New PictureBox() : Me.C_B8 = New PictureBox()
        Me.picResize = New PictureBox() : Me.PBLinks = New PictureBox() : Me.pRank = New PictureBox() : Me.BannerPicture = New PictureBox()
        Me.cmdMinimize = New PictureBox() : Me.cmdMaximize = New PictureBox() : Me.cmdCloseForm = New PictureBox()
        Me.UserOptions = New ContextMenuStrip(Me._components) : Me.usrLinks = New ContextMenuStrip(Me._components)
        Me.UserInfoToolStripMenuItem = New ToolStripMenuItem("User info") : Me.AlertUponLoginToolStripMenuItem = New ToolStripMenuItem("Alert upon login")
        Me.ToolStripMenuItem1 = New ToolStripSeparator() : Me.KickUserToolStripMenuItem = New ToolStripMenuItem("Kick user")
        Me.SetStatusToolStripMenuItem = New ToolStripMenuItem("Set status") : Me.BlockUserToolStripMenuItem = New ToolStripMenuItem("Block user")
        Me.ToolStripMenuItem3 = New ToolStripSeparator() : Me.ToolStripMenuItem2 = New ToolStripMenuItem("Options")
        Me.MainSiteToolStripMenuItem = New ToolStripMenuItem("Main site") : Me.ForumToolStripMenuItem = New ToolStripMenuItem("Forum")
        Me.SuspendLayout()
        '
        ' Title bar: logo (the links menu), minimize, maximize and close; the resize grip sits bottom right.
        '
        Me.PBLinks.SetBounds(5, 2, 150, 30) : Me.BannerPicture.SetBounds(160, 2, 400, 30)
        Me.cmdMinimize.SetBounds(912, 7, 20, 20) : Me.cmdMaximize.SetBounds(937, 7, 20, 20) : Me.cmdCloseForm.SetBounds(962, 7, 20, 20)
        Me.cmdMinimize.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.cmdMaximize.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.cmdCloseForm.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.cmdMinimize.BackColor = Color.Gray : Me.cmdMaximize.BackColor = Color.Gray : Me.cmdCloseForm.BackColor = Color.Gray
        Me.picResize.SetBounds(980, 680, 16, 16)
        Me.picResize.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.picResize.BackColor = Color.Gray
        Me.picResize.Cursor = Cursors.SizeNWSE
        Me.usrLinks.Items.AddRange(New ToolStripItem() {Me.MainSiteToolStripMenuItem, Me.ForumToolStripMenuItem})
        Me.UserOptions.Items.AddRange(New ToolStripItem() {Me.UserInfoToolStripMenuItem, Me.AlertUponLoginToolStripMenuItem, Me.ToolStripMenuItem1, _
            Me.KickUserToolStripMenuItem, Me.SetStatusToolStripMenuItem, Me.BlockUserToolStripMenuItem, Me.ToolStripMenuItem3, Me.ToolStripMenuItem2})
        '
        ' Main tabs: lobby, map packs, mods, players and settings.
        '
        Me.Tabs.SetBounds(LEFT_MARGIN, TITLEBAR_HEIGHT, 985, 655)
        Me.TabPageEX1.Text = "Lobby" : Me.TabPageEX5.Text = "Map packs" : Me.TabPageEX11.Text = "Mods"
        Me.TabPageEX2.Text = "Players" : Me.TabPageEX4.Text = "Settings"
        Me.Tabs.TabPages.AddRange(New TabPage() {Me.TabPageEX1, Me.TabPageEX5, Me.TabPageEX11, Me.TabPageEX2, Me.TabPageEX4})
        '
        ' Lobby page: games tree left, room tabs and chat in the middle, users and rooms right.
        '
        Me.lstUsers.ImageList = Me.iRanks : Me.lstGames.ImageList = Me.iRanks
        ' The rank images (admin, moderator) and the node images the user and games trees look up: blank placeholders.
        For Each key As Integer In New Integer() {98199031, 98198979, 98199929, 98173335}
            Me.iRanks.Images.Add(StringTable.GetString(key), New Bitmap(16, 16))
        Next
        Me.lstUsers.Size = New Size(200, 300) : Me.lstGames.Size = New Size(200, 500)
        Me.lstRooms.Size = New Size(200, 150)
        Me.lstRooms.View = View.Details : Me.lstRooms.FullRowSelect = True
        Me.TabPageEX3.Text = "Lobby"
        Me.TabRooms.TabPages.Add(Me.TabPageEX3)
        Me.TabRooms.Size = New Size(400, 24)
        Me.txtChatOut.ReadOnly = True
        Me.txtChatIn.Size = New Size(400, 20)
        Me.lblUsers.Text = "Users" : Me.lblGames.Text = "Games" : Me.lblRooms.Text = "Rooms"
        Me.lblUsers.Size = New Size(200, 15) : Me.lblGames.Size = New Size(200, 15) : Me.lblRooms.Size = New Size(200, 15)
        Me.cmdNewGame.Text = "New game" : Me.cmdLaunchGame.Text = "Launch game" : Me.cmdLeaveHut.Text = "Leave game"
        Me.cmdCloseRoom.Text = "Leave room" : Me.cmdCreateRoom.Text = "Create room" : Me.cmdLogout.Text = "Log out"
        Me.cmdCloseRoom.Size = New Size(80, 24) : Me.cmdLogout.Height = 20
        Me.cmdLaunchGame.Visible = False : Me.cmdLeaveHut.Visible = False
        Me.TabGame.Size = New Size(400, 170)
        Me.TabPageEX1.Controls.AddRange(New Control() {Me.lstGames, Me.lblGames, Me.cmdNewGame, Me.cmdLaunchGame, Me.cmdLeaveHut, Me.TabGame, _
            Me.TabRooms, Me.cmdCloseRoom, Me.txtChatOut, Me.txtChatIn, Me.lblUsers, Me.lstUsers, Me.lblRooms, Me.lstRooms, Me.cmdCreateRoom, Me.cmdLogout})
        '
        ' Game tabs, shown while at a table: seats, random map, game values.
        '
        Me.TabPageGen.Text = "Game" : Me.TabPageRMG.Text = "Random map" : Me.TabPageGVal.Text = "Values"
        Me.TabGame.TabPages.AddRange(New TabPage() {Me.TabPageGen, Me.TabPageRMG, Me.TabPageGVal})
        Dim seat As Integer
        For Each row As Label() In New Label()() {New Label() {Me.lblName1, Me.lblStatus1, Me.lblPing1}, New Label() {Me.lblName2, Me.lblStatus2, Me.lblPing2}, _
                New Label() {Me.lblName3, Me.lblStatus3, Me.lblPing3}, New Label() {Me.lblName4, Me.lblStatus4, Me.lblPing4}}
            row(0).SetBounds(5, 8 + seat * 25, 120, 20) : row(1).SetBounds(130, 8 + seat * 25, 90, 20) : row(2).SetBounds(225, 8 + seat * 25, 50, 20)
            Me.TabPageGen.Controls.AddRange(row)
            seat += 1
        Next
        Me.GBGModifiers.Text = "Options" : Me.GBGModifiers.SetBounds(280, 3, 110, 135)
        Me.Gm_mappack.SetBounds(5, 18, 100, 18) : Me.Gm_Ranked.SetBounds(5, 38, 100, 18)
        Me.Gm_Consts.SetBounds(5, 58, 100, 18) : Me.Gm_modpack.SetBounds(5, 78, 100, 18)
        Me.mmGmOpts.Text = "Options" : Me.mmGmOpts.SetBounds(5, 100, 100, 25)
        Me.GBGModifiers.Controls.AddRange(New Control() {Me.Gm_mappack, Me.Gm_Ranked, Me.Gm_Consts, Me.Gm_modpack, Me.mmGmOpts})
        Me.TabPageGen.Controls.Add(Me.GBGModifiers)
        Me.txSeed.SetBounds(5, 8, 90, 20)
        Me.gRandomizeSeed.Text = "Random seed" : Me.gRandomizeSeed.SetBounds(100, 6, 90, 24)
        Me.gGenPlayers.Text = "Players: 2" : Me.gGenPlayers.SetBounds(5, 35, 90, 24)
        Me.gMapSymmetrical.Text = "Symmetrical" : Me.gMapSymmetrical.SetBounds(100, 38, 100, 20)
        Me.grprmgengs.Text = "Engine" : Me.grprmgengs.SetBounds(5, 62, 190, 45)
        Me.GTedEngine.Text = "Script" : Me.GTedEngine.SetBounds(5, 18, 80, 20) : Me.GTedEngine.Checked = True
        Me.gMadManEngine.Text = "Path" : Me.gMadManEngine.SetBounds(95, 18, 80, 20)
        Me.grprmgengs.Controls.AddRange(New Control() {Me.GTedEngine, Me.gMadManEngine})
        Me.gGenerate.Text = "Generate" : Me.gGenerate.SetBounds(5, 112, 90, 24)
        Me.tedProgressGen.SetBounds(100, 115, 95, 18)
        Me.gMapPreview.SetBounds(200, 3, 185, 135)
        Me.TabPageRMG.Controls.AddRange(New Control() {Me.txSeed, Me.gRandomizeSeed, Me.gGenPlayers, Me.gMapSymmetrical, Me.grprmgengs, _
            Me.gGenerate, Me.tedProgressGen, Me.gMapPreview})
        Me.GV_CList.SetBounds(5, 5, 130, 130) : Me.GV_IList.SetBounds(140, 5, 110, 130)
        For i As Integer = 0 To 254 : Me.GV_IList.Items.Add(i) : Next ' the constants by index: the sources name none
        Me.GV_OldVal.SetBounds(255, 5, 130, 18) : Me.GV_NewVal.SetBounds(255, 25, 130, 18)
        Me.GV_TxVal.SetBounds(255, 47, 130, 20)
        Me.GV_Change.Text = "Change" : Me.GV_Change.SetBounds(255, 72, 62, 24)
        Me.GV_Reset.Text = "Reset" : Me.GV_Reset.SetBounds(322, 72, 62, 24)
        Me.TabPageGVal.Controls.AddRange(New Control() {Me.GV_CList, Me.GV_IList, Me.GV_OldVal, Me.GV_NewVal, Me.GV_TxVal, Me.GV_Change, Me.GV_Reset})
        '
        ' Map packs page: resizeControls places the two lists on the left and the preview on the right.
        '
        Me.grpMapPack.Text = "Map packs" : Me.grpMapPack.Width = 250
        Me.grpMap.Text = "Maps" : Me.grpMap.Width = 250
        Me.lstMappacks.Dock = DockStyle.Fill : Me.lstMaps.Dock = DockStyle.Fill
        Me.grpMapPack.Controls.Add(Me.lstMappacks) : Me.grpMap.Controls.Add(Me.lstMaps)
        Me.cmdDownloadMappacks.Text = "Download" : Me.cmdDownloadMappacks.SetBounds(5, 0, 120, 25)
        Me.MP_Refresh.Text = "Refresh" : Me.MP_Refresh.SetBounds(130, 0, 120, 25)
        Me.MP_RefreshPB.SetBounds(5, 605, 245, 18)
        Me.MP_RefreshPB.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.MapPreviewer3d.Top = 5
        Me.TabPageEX5.Controls.AddRange(New Control() {Me.grpMapPack, Me.grpMap, Me.cmdDownloadMappacks, Me.MP_Refresh, Me.MP_RefreshPB, Me.MapPreviewer3d})
        '
        ' Mods page: the map scripts and the player colours.
        '
        Me.TabMods.Dock = DockStyle.Fill
        Me.TabPageEX12.Text = "Scripts" : Me.TabPageEX13.Text = "Colours"
        Me.TabMods.TabPages.AddRange(New TabPage() {Me.TabPageEX12, Me.TabPageEX13})
        Me.TabPageEX11.Controls.Add(Me.TabMods)
        Me.MmGroupBox8.Text = "Map scripts" : Me.MmGroupBox8.SetBounds(5, 5, 300, 300)
        Me.RS_ScriptList.SetBounds(10, 20, 280, 200)
        Me.RMS_Refresh.Text = "Refresh" : Me.RMS_Refresh.SetBounds(10, 225, 135, 25)
        Me.MmButton3.Text = "Download" : Me.MmButton3.SetBounds(155, 225, 135, 25)
        Me.CS_Progress.SetBounds(10, 260, 280, 18)
        Me.MmGroupBox8.Controls.AddRange(New Control() {Me.RS_ScriptList, Me.RMS_Refresh, Me.MmButton3, Me.CS_Progress})
        Me.TabPageEX12.Controls.Add(Me.MmGroupBox8)
        Me.MmGroupBox10.Text = "Colours" : Me.MmGroupBox10.SetBounds(5, 5, 300, 80)
        Dim colourBox As Integer
        For Each box As PictureBox In New PictureBox() {Me.C_B1, Me.C_B2, Me.C_B3, Me.C_B4, Me.C_B5, Me.C_B6, Me.C_B7, Me.C_B8}
            box.SetBounds(10 + colourBox * 35, 25, 30, 30) : box.BorderStyle = BorderStyle.FixedSingle
            colourBox += 1
        Next
        Me.MmGroupBox10.Controls.AddRange(New Control() {Me.C_B1, Me.C_B2, Me.C_B3, Me.C_B4, Me.C_B5, Me.C_B6, Me.C_B7, Me.C_B8})
        Me.MmGroupBox9.Text = "Players" : Me.MmGroupBox9.SetBounds(5, 90, 300, 80)
        Me.PV_B.SetBounds(10, 25, 30, 30) : Me.PV_R.SetBounds(45, 25, 30, 30) : Me.PV_Y.SetBounds(80, 25, 30, 30) : Me.PV_G.SetBounds(115, 25, 30, 30)
        Me.MmGroupBox9.Controls.AddRange(New Control() {Me.PV_B, Me.PV_R, Me.PV_Y, Me.PV_G})
        Me.TabPageEX13.Controls.AddRange(New Control() {Me.MmGroupBox10, Me.MmGroupBox9})
        '
        ' Players page: the league list and the user lookup.
        '
        Me.MmGroupBox5.Text = "Maps" : Me.MmGroupBox5.SetBounds(5, 5, 300, 300)
        Me.lstLeagues.SetBounds(10, 20, 280, 240) : Me.lstLeagues.View = View.Details
        Me.lstLeagues.LargeImageList = New ImageList(Me._components)
        Me.cR_Refresh.Text = "Refresh" : Me.cR_Refresh.SetBounds(10, 265, 120, 25)
        Me.MmGroupBox5.Controls.AddRange(New Control() {Me.lstLeagues, Me.cR_Refresh})
        Me.MmGroupBox13.Text = "Look up a user" : Me.MmGroupBox13.SetBounds(310, 5, 300, 200)
        Me.txUser.SetBounds(10, 22, 180, 20)
        Me.cLookupUsr.Text = "Look up" : Me.cLookupUsr.SetBounds(195, 20, 95, 24)
        Me.pRank.SetBounds(10, 55, 32, 32)
        Me.lUser.SetBounds(50, 55, 240, 18) : Me.lRating.SetBounds(50, 75, 240, 18) : Me.lPlayed.SetBounds(50, 95, 240, 18)
        Me.lWon.SetBounds(50, 115, 240, 18) : Me.lLost.SetBounds(50, 135, 240, 18)
        Me.MmGroupBox13.Controls.AddRange(New Control() {Me.txUser, Me.cLookupUsr, Me.pRank, Me.lUser, Me.lRating, Me.lPlayed, Me.lWon, Me.lLost})
        Me.TabPageEX2.Controls.AddRange(New Control() {Me.MmGroupBox5, Me.MmGroupBox13})
        '
        ' Settings page: options, chat lists, skin and tools.
        '
        Me.SettingsTab.Dock = DockStyle.Fill
        Me.TabPageEX6.Text = "Options" : Me.TabPageEX7.Text = "Chat" : Me.TabPageEX10.Text = "Skin" : Me.TabPageEX8.Text = "Tools"
        Me.SettingsTab.TabPages.AddRange(New TabPage() {Me.TabPageEX6, Me.TabPageEX7, Me.TabPageEX10, Me.TabPageEX8})
        Me.TabPageEX4.Controls.Add(Me.SettingsTab)
        Me.MmGroupBox4.Text = "Chat" : Me.MmGroupBox4.SetBounds(5, 5, 250, 175)
        Dim optionRow As Integer
        For Each check As MMControls.MMCheckBox In New MMControls.MMCheckBox() {Me.cFadeInOut, Me.o_FilterChat, Me.o_LowerCase, Me.o_DisplaySmileys, Me.o_FlashPM, Me.MmCheckBox1}
            check.SetBounds(10, 20 + optionRow * 25, 230, 20)
            optionRow += 1
        Next
        Me.cFadeInOut.Text = "Fade in and out" : Me.o_FilterChat.Text = "Filter chat" : Me.o_LowerCase.Text = "Lower case"
        Me.o_DisplaySmileys.Text = "Display smileys" : Me.o_FlashPM.Text = "Flash on whisper" : Me.MmCheckBox1.Text = String.Empty
        Me.MmGroupBox4.Controls.AddRange(New Control() {Me.cFadeInOut, Me.o_FilterChat, Me.o_LowerCase, Me.o_DisplaySmileys, Me.o_FlashPM, Me.MmCheckBox1})
        Me.MmGroupBox1.Text = "Game" : Me.MmGroupBox1.SetBounds(260, 5, 250, 175)
        Me.U_FixTextures.Text = "Fix textures" : Me.U_FixTextures.SetBounds(10, 20, 230, 20)
        Me.U_CustomRes.Text = "Custom resolution" : Me.U_CustomRes.SetBounds(10, 45, 230, 20)
        Me.CR_Wid.SetBounds(10, 70, 60, 20) : Me.CR_Hei.SetBounds(75, 70, 60, 20)
        Me.CR_Save.Text = "Save" : Me.CR_Save.SetBounds(140, 68, 100, 24)
        Me.chkSoftware.Text = "Software" : Me.chkSoftware.SetBounds(10, 100, 110, 20)
        Me.chkHardware.Text = "Hardware" : Me.chkHardware.SetBounds(125, 100, 110, 20)
        Me.MmGroupBox1.Controls.AddRange(New Control() {Me.U_FixTextures, Me.U_CustomRes, Me.CR_Wid, Me.CR_Hei, Me.CR_Save, Me.chkSoftware, Me.chkHardware})
        Me.TabPageEX6.Controls.AddRange(New Control() {Me.MmGroupBox4, Me.MmGroupBox1})
        Me.MmGroupBox3.Text = "Language filter" : Me.MmGroupBox3.SetBounds(5, 5, 200, 250)
        Me.lf_txword.SetBounds(10, 20, 120, 20)
        Me.MmAddLangFilter.Text = "Add" : Me.MmAddLangFilter.SetBounds(135, 18, 55, 24)
        Me.lstlangfilter.SetBounds(10, 48, 180, 190)
        Me.MmGroupBox3.Controls.AddRange(New Control() {Me.lf_txword, Me.MmAddLangFilter, Me.lstlangfilter})
        Me.MmGroupBox2.Text = "Block list" : Me.MmGroupBox2.SetBounds(210, 5, 200, 250)
        Me.BL_Inp.SetBounds(10, 20, 120, 20)
        Me.BL_Add.Text = "Add" : Me.BL_Add.SetBounds(135, 18, 55, 24)
        Me.BL_Users.SetBounds(10, 48, 180, 190)
        Me.MmGroupBox2.Controls.AddRange(New Control() {Me.BL_Inp, Me.BL_Add, Me.BL_Users})
        Me.MmGroupBox14.Text = "User alerts" : Me.MmGroupBox14.SetBounds(415, 5, 200, 250)
        Me.o_UserAlerts.Text = "Alert me" : Me.o_UserAlerts.SetBounds(10, 20, 180, 20)
        Me.lstUsrAlert.SetBounds(10, 45, 180, 165)
        Me.UA_Remove.Text = "Remove" : Me.UA_Remove.SetBounds(10, 215, 180, 24)
        Me.MmGroupBox14.Controls.AddRange(New Control() {Me.o_UserAlerts, Me.lstUsrAlert, Me.UA_Remove})
        Me.MmGroupBox15.Text = "Alert by" : Me.MmGroupBox15.SetBounds(620, 5, 150, 75)
        Me.UA_ByPopup.Text = "Popup" : Me.UA_ByPopup.SetBounds(10, 20, 130, 20)
        Me.UA_BySound.Text = "Sound" : Me.UA_BySound.SetBounds(10, 45, 130, 20)
        Me.MmGroupBox15.Controls.AddRange(New Control() {Me.UA_ByPopup, Me.UA_BySound})
        Me.TabPageEX7.Controls.AddRange(New Control() {Me.MmGroupBox3, Me.MmGroupBox2, Me.MmGroupBox14, Me.MmGroupBox15})
        Me.MmGroupBox12.Text = "Skins" : Me.MmGroupBox12.SetBounds(5, 5, 200, 300)
        Me.SK_Lstskins.SetBounds(10, 20, 180, 180)
        Me.SK_Refresh.Text = "Refresh" : Me.SK_Refresh.SetBounds(10, 205, 180, 24)
        Me.o_SkinBgs.Text = "Skin backgrounds" : Me.o_SkinBgs.SetBounds(10, 235, 180, 20)
        Me.o_FormBgs.Text = "Form backgrounds" : Me.o_FormBgs.SetBounds(10, 260, 180, 20)
        Me.MmGroupBox12.Controls.AddRange(New Control() {Me.SK_Lstskins, Me.SK_Refresh, Me.o_SkinBgs, Me.o_FormBgs})
        Me.lstOfColors.SetBounds(215, 10, 160, 200)
        Me.lstOfColors.Items.AddRange([Enum].GetNames(GetType(SkinEditor.ColorSlot)))  ' in slot order: an index is a ColorSlot
        Me.TickR.SetBounds(385, 10, 200, 45) : Me.TickG.SetBounds(385, 60, 200, 45) : Me.TickB.SetBounds(385, 110, 200, 45)
        Me.TickR.Maximum = 255 : Me.TickG.Maximum = 255 : Me.TickB.Maximum = 255
        Me.TickR.TickFrequency = 16 : Me.TickG.TickFrequency = 16 : Me.TickB.TickFrequency = 16
        Me.Co_Prev.SetBounds(595, 10, 60, 60) : Me.Co_Prev.BorderStyle = BorderStyle.FixedSingle
        Me.lblColorChange.SetBounds(595, 75, 120, 18)
        Me.CS_SetColor.Text = "Set colour" : Me.CS_SetColor.SetBounds(595, 100, 100, 25)
        Me.TabPageEX10.Controls.AddRange(New Control() {Me.MmGroupBox12, Me.lstOfColors, Me.TickR, Me.TickG, Me.TickB, Me.Co_Prev, Me.lblColorChange, Me.CS_SetColor})
        Me.MmGroupBox6.Text = String.Empty : Me.MmGroupBox6.SetBounds(5, 5, 200, 60)
        Me.MmButton1.Text = "Fix registry" : Me.MmButton1.SetBounds(10, 22, 180, 25)
        Me.MmGroupBox6.Controls.Add(Me.MmButton1)
        Me.MmGroupBox7.Text = String.Empty : Me.MmGroupBox7.SetBounds(5, 70, 200, 60)
        Me.MmButton2.Text = "Verify files" : Me.MmButton2.SetBounds(10, 22, 180, 25)
        Me.MmGroupBox7.Controls.Add(Me.MmButton2)
        Me.MmGroupBox11.Text = String.Empty : Me.MmGroupBox11.SetBounds(210, 5, 200, 150)
        Me.o_DownloadGame.Text = "Download game" : Me.o_DownloadGame.SetBounds(10, 22, 180, 25)
        Me.MmButton4.Text = "POINTS.dat" : Me.MmButton4.SetBounds(10, 52, 180, 25)
        Me.MmButton5.Text = "Credits" : Me.MmButton5.SetBounds(10, 82, 180, 25)
        Me.MmButton6.SetBounds(10, 112, 180, 25)
        Me.MmGroupBox11.Controls.AddRange(New Control() {Me.o_DownloadGame, Me.MmButton4, Me.MmButton5, Me.MmButton6})
        Me.TabPageEX8.Controls.AddRange(New Control() {Me.MmGroupBox6, Me.MmGroupBox7, Me.MmGroupBox11})
        '
        ' frmMain: borderless, its own title bar and grip.
        '
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "PopMM"
        Me.Controls.AddRange(New Control() {Me.PBLinks, Me.BannerPicture, Me.cmdMinimize, Me.cmdMaximize, Me.cmdCloseForm, Me.Tabs, Me.picResize})
        Me.picResize.BringToFront()
        Me.ClientSize = New Size(1000, 700)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Each WithEvents field lets Handles clauses bind to the control. Renaming one without its
    ''' handlers leaves those events unwired.
    ''' </summary>
    Friend WithEvents Tabs As Dotnetrix.Controls.TabControlEX
    ''' <summary>
    ''' Holds five pages in order Lobby, Map packs, Mods, Players, Settings, so index 0 is
    ''' TabPageEX1.
    ''' </summary>
    Friend WithEvents TabPageEX1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Uses iRanks for node images and is 200 by 300, with only its size set here.
    ''' </summary>
    Friend WithEvents lstUsers As System.Windows.Forms.TreeView
    Friend WithEvents TabPageEX2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Holds the single page TabPageEX3 and is sized 24 pixels high, so only its tab strip shows.
    ''' </summary>
    Friend WithEvents TabRooms As Dotnetrix.Controls.TabControlEX
    Friend WithEvents TabPageEX3 As System.Windows.Forms.TabPage
    Friend WithEvents txtChatIn As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Details view with full-row selection. InitializeComponent adds no columns, so rows show
    ''' nothing until columns exist.
    ''' </summary>
    Friend WithEvents lstRooms As System.Windows.Forms.ListView
    ''' <summary>
    ''' Read-only, so the user cannot type into it, but code can still append text.
    ''' </summary>
    Friend WithEvents txtChatOut As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' Keys are resolved strings, not fixed text, so IndexOfKey lookups must use the same
    ''' StringTable ids.
    ''' </summary>
    Friend WithEvents iRanks As System.Windows.Forms.ImageList
    Friend WithEvents lstGames As System.Windows.Forms.TreeView
    Friend WithEvents lblUsers As System.Windows.Forms.Label
    Friend WithEvents lblGames As System.Windows.Forms.Label
    Friend WithEvents lblRooms As System.Windows.Forms.Label
    ''' <summary>
    ''' Starts hidden together with cmdLaunchGame; only cmdNewGame shows at first.
    ''' </summary>
    Friend WithEvents cmdLeaveHut As MMControls.MMButton
    Friend WithEvents cmdLaunchGame As MMControls.MMButton
    Friend WithEvents cmdNewGame As MMControls.MMButton
    Friend WithEvents cmdCloseRoom As MMControls.MMButton
    Friend WithEvents cmdCreateRoom As MMControls.MMButton
    ''' <summary>
    ''' 400 by 170, with pages Game, Random map and Values.
    ''' </summary>
    Friend WithEvents TabGame As Dotnetrix.Controls.TabControlEX
    Friend WithEvents TabPageGen As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The four name labels sit in rows 25 pixels apart at y = 8 + row × 25: lblName1 at 8,
    ''' lblName4 at 83. These are separate fields from the lblName array at the top, which
    ''' InitializeComponent does not fill.
    ''' </summary>
    Friend WithEvents lblName4 As System.Windows.Forms.Label
    Friend WithEvents lblName3 As System.Windows.Forms.Label
    Friend WithEvents lblName2 As System.Windows.Forms.Label
    Friend WithEvents lblName1 As System.Windows.Forms.Label
    Friend WithEvents TabPageEX5 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Only Width 250 is set here; its position is left to resizeControls.
    ''' </summary>
    Friend WithEvents grpMapPack As MMControls.MMGroupBox
    Friend WithEvents lstMappacks As System.Windows.Forms.ListBox
    Friend WithEvents cmdDownloadMappacks As MMControls.MMButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdLogout As MMControls.MMButton
    Friend WithEvents TabPageRMG As System.Windows.Forms.TabPage
    Friend WithEvents gGenerate As MMControls.MMButton
    Friend WithEvents gRandomizeSeed As MMControls.MMButton
    Friend WithEvents txSeed As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Contains GTedEngine and gMadManEngine, with GTedEngine checked at start.
    ''' </summary>
    Friend WithEvents grprmgengs As MMControls.MMGroupBox
    Friend WithEvents GBGModifiers As MMControls.MMGroupBox
    Friend WithEvents mmGmOpts As MMControls.MMButton
    ''' <summary>
    ''' The caption starts at "Players: 2".
    ''' </summary>
    Friend WithEvents gGenPlayers As MMControls.MMButton
    Friend WithEvents gMapPreview As WindowsControlLibrary1.MapPreviewDotNet
    Friend WithEvents tedProgressGen As MMControls.MMProgressBar
    Friend WithEvents Gm_mappack As System.Windows.Forms.Label
    Friend WithEvents Gm_Ranked As System.Windows.Forms.Label
    Friend WithEvents Gm_Consts As System.Windows.Forms.Label
    Friend WithEvents Gm_modpack As System.Windows.Forms.Label
    ''' <summary>
    ''' Docked to fill TabPageEX4, with pages Options, Chat, Skin and Tools in that order.
    ''' </summary>
    Friend WithEvents SettingsTab As Dotnetrix.Controls.TabControlEX
    Friend WithEvents TabPageEX4 As System.Windows.Forms.TabPage
    Friend WithEvents MmGroupBox4 As MMControls.MMGroupBox
    Friend WithEvents MmGroupBox1 As MMControls.MMGroupBox
    Friend WithEvents TabPageEX6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageEX7 As System.Windows.Forms.TabPage
    Friend WithEvents MmGroupBox3 As MMControls.MMGroupBox
    Friend WithEvents MmAddLangFilter As MMControls.MMButton
    Friend WithEvents lf_txword As System.Windows.Forms.TextBox
    Friend WithEvents lstlangfilter As System.Windows.Forms.ListBox
    Friend WithEvents grpMap As MMControls.MMGroupBox
    Friend WithEvents lstMaps As System.Windows.Forms.ListBox
    Friend WithEvents lblStatus4 As System.Windows.Forms.Label
    Friend WithEvents lblStatus3 As System.Windows.Forms.Label
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
    Friend WithEvents lblStatus1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Hosts GV_CList, GV_IList, two value labels, GV_TxVal and the Change and Reset buttons.
    ''' </summary>
    Friend WithEvents TabPageGVal As System.Windows.Forms.TabPage
    Friend WithEvents GV_TxVal As System.Windows.Forms.TextBox
    Friend WithEvents GV_Reset As MMControls.MMButton
    Friend WithEvents GV_Change As MMControls.MMButton
    Friend WithEvents GV_CList As System.Windows.Forms.TreeView
    ''' <summary>
    ''' Filled with the integers 0 to 254, 255 items in all, so an item's index equals its value.
    ''' </summary>
    Friend WithEvents GV_IList As System.Windows.Forms.ListBox
    Friend WithEvents GV_NewVal As System.Windows.Forms.Label
    Friend WithEvents GV_OldVal As System.Windows.Forms.Label
    Friend WithEvents MmGroupBox2 As MMControls.MMGroupBox
    Friend WithEvents BL_Add As MMControls.MMButton
    Friend WithEvents BL_Inp As System.Windows.Forms.TextBox
    Friend WithEvents BL_Users As System.Windows.Forms.ListBox
    ''' <summary>
    ''' The user list's context menu. Its items are declared below and handled through their
    ''' WithEvents fields.
    ''' </summary>
    Friend WithEvents UserOptions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MP_Refresh As MMControls.MMButton
    ''' <summary>
    ''' Anchored bottom and left at y 605, so it keeps its distance from the page bottom on resize.
    ''' </summary>
    Friend WithEvents MP_RefreshPB As MMControls.MMProgressBar
    ''' <summary>
    ''' Ping labels sit at x 225, width 50, ending at 275, just left of GBGModifiers at x 280.
    ''' </summary>
    Friend WithEvents lblPing1 As System.Windows.Forms.Label
    Friend WithEvents lblPing4 As System.Windows.Forms.Label
    Friend WithEvents lblPing3 As System.Windows.Forms.Label
    Friend WithEvents lblPing2 As System.Windows.Forms.Label
    Friend WithEvents TabPageEX8 As System.Windows.Forms.TabPage
    Friend WithEvents MmGroupBox5 As MMControls.MMGroupBox
    Friend WithEvents SetStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Details view. LargeImageList gets a new empty list, which matters only in LargeIcon view.
    ''' </summary>
    Friend WithEvents lstLeagues As System.Windows.Forms.ListView
    Friend WithEvents cR_Refresh As MMControls.MMButton
    ''' <summary>
    ''' Only Top is set here, so its left and size come from elsewhere.
    ''' </summary>
    Friend WithEvents MapPreviewer3d As WindowsControlLibrary1.MapPreviewDotNet
    ''' <summary>
    ''' CR_Wid sits at x 10 and CR_Hei at x 75 on the same row as CR_Save.
    ''' </summary>
    Friend WithEvents CR_Hei As System.Windows.Forms.TextBox
    Friend WithEvents CR_Wid As System.Windows.Forms.TextBox
    Friend WithEvents CR_Save As MMControls.MMButton
    Friend WithEvents TabPageEX10 As System.Windows.Forms.TabPage
    Friend WithEvents MmButton2 As MMControls.MMButton
    Friend WithEvents MmGroupBox7 As MMControls.MMGroupBox
    Friend WithEvents MmButton1 As MMControls.MMButton
    Friend WithEvents MmGroupBox6 As MMControls.MMGroupBox
    Friend WithEvents TabPageEX11 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Docked to fill TabPageEX11, with Scripts then Colours.
    ''' </summary>
    Friend WithEvents TabMods As Dotnetrix.Controls.TabControlEX
    Friend WithEvents TabPageEX12 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageEX13 As System.Windows.Forms.TabPage
    Friend WithEvents MmButton3 As MMControls.MMButton
    Friend WithEvents MmGroupBox8 As MMControls.MMGroupBox
    Friend WithEvents RS_ScriptList As System.Windows.Forms.ListBox
    Friend WithEvents CS_Progress As MMControls.MMProgressBar
    Friend WithEvents RMS_Refresh As MMControls.MMButton
    Friend WithEvents SK_Lstskins As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Each of the three bars runs from the default Minimum 0 to Maximum 255, with a tick every 16.
    ''' </summary>
    Friend WithEvents TickB As System.Windows.Forms.TrackBar
    Friend WithEvents TickG As System.Windows.Forms.TrackBar
    Friend WithEvents TickR As System.Windows.Forms.TrackBar
    ''' <summary>
    ''' Enum.GetNames orders names by underlying value, so an index equals the enum value only when
    ''' the values run 0, 1, 2 without gaps.
    ''' </summary>
    Friend WithEvents lstOfColors As System.Windows.Forms.ListBox
    Friend WithEvents lblColorChange As System.Windows.Forms.Label
    Friend WithEvents CS_SetColor As MMControls.MMButton
    ''' <summary>
    ''' Checked True at start.
    ''' </summary>
    Friend WithEvents GTedEngine As MMControls.MMRadiobutton
    Friend WithEvents gMadManEngine As MMControls.MMRadiobutton
    Friend WithEvents gMapSymmetrical As MMControls.MMCheckBox
    Friend WithEvents U_FixTextures As MMControls.MMCheckBox
    Friend WithEvents U_CustomRes As MMControls.MMCheckBox
    Friend WithEvents o_LowerCase As MMControls.MMCheckBox
    Friend WithEvents o_FilterChat As MMControls.MMCheckBox
    Friend WithEvents cFadeInOut As MMControls.MMCheckBox
    ''' <summary>
    ''' Neither this nor chkHardware is checked at start.
    ''' </summary>
    Friend WithEvents chkSoftware As MMControls.MMRadiobutton
    Friend WithEvents chkHardware As MMControls.MMRadiobutton
    ''' <summary>
    ''' A 60 by 60 bordered preview beside the track bars.
    ''' </summary>
    Friend WithEvents Co_Prev As System.Windows.Forms.PictureBox
    Friend WithEvents KickUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MmGroupBox9 As MMControls.MMGroupBox
    ''' <summary>
    ''' The four boxes run at x 10, 45, 80 and 115, each 35 pixels apart.
    ''' </summary>
    Friend WithEvents PV_B As System.Windows.Forms.PictureBox
    Friend WithEvents PV_R As System.Windows.Forms.PictureBox
    Friend WithEvents PV_Y As System.Windows.Forms.PictureBox
    Friend WithEvents PV_G As System.Windows.Forms.PictureBox
    Friend WithEvents BlockUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' BringToFront runs after all controls are added, so the grip is drawn over Tabs.
    ''' </summary>
    Friend WithEvents picResize As System.Windows.Forms.PictureBox
    Friend WithEvents SK_Refresh As MMControls.MMButton
    Friend WithEvents o_DisplaySmileys As MMControls.MMCheckBox
    Friend WithEvents iSmileys As System.Windows.Forms.ImageList
    Friend WithEvents MmGroupBox10 As MMControls.MMGroupBox
    ''' <summary>
    ''' C_B1 to C_B8 run at x = 10 + n × 35 for n = 0 to 7, so C_B8 spans 255 to 285 inside the
    ''' 300-wide MmGroupBox10.
    ''' </summary>
    Friend WithEvents C_B2 As System.Windows.Forms.PictureBox
    Friend WithEvents C_B1 As System.Windows.Forms.PictureBox
    Friend WithEvents C_B8 As System.Windows.Forms.PictureBox
    Friend WithEvents C_B7 As System.Windows.Forms.PictureBox
    Friend WithEvents C_B6 As System.Windows.Forms.PictureBox
    Friend WithEvents C_B5 As System.Windows.Forms.PictureBox
    Friend WithEvents C_B4 As System.Windows.Forms.PictureBox
    Friend WithEvents C_B3 As System.Windows.Forms.PictureBox
    Friend WithEvents MmButton4 As MMControls.MMButton
    Friend WithEvents o_DownloadGame As MMControls.MMButton
    ''' <summary>
    ''' InitializeComponent never assigns TabPageEX9, so it stays Nothing until other code sets it.
    ''' </summary>
    Friend WithEvents TabPageEX9 As Dotnetrix.Controls.TabPageEX
    Friend WithEvents MmGroupBox11 As MMControls.MMGroupBox
    Friend WithEvents MmButton5 As MMControls.MMButton
    Friend WithEvents MmButton6 As MMControls.MMButton
    Friend WithEvents o_SkinBgs As MMControls.MMCheckBox
    Friend WithEvents MmGroupBox12 As MMControls.MMGroupBox
    Friend WithEvents o_FormBgs As MMControls.MMCheckBox
    ''' <summary>
    ''' The left end of the title bar, 150 by 30 at (5, 2).
    ''' </summary>
    Friend WithEvents PBLinks As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Holds two items: MainSiteToolStripMenuItem and ForumToolStripMenuItem.
    ''' </summary>
    Friend WithEvents usrLinks As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MainSiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MmGroupBox13 As MMControls.MMGroupBox
    Friend WithEvents lRating As System.Windows.Forms.Label
    Friend WithEvents lPlayed As System.Windows.Forms.Label
    Friend WithEvents lWon As System.Windows.Forms.Label
    Friend WithEvents lLost As System.Windows.Forms.Label
    Friend WithEvents txUser As System.Windows.Forms.TextBox
    Friend WithEvents cLookupUsr As MMControls.MMButton
    Friend WithEvents lUser As System.Windows.Forms.Label
    ''' <summary>
    ''' A 32 by 32 picture at the left of the lookup results.
    ''' </summary>
    Friend WithEvents pRank As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' TabPageEX14 is not created in InitializeComponent either, so it is Nothing until assigned.
    ''' </summary>
    Friend WithEvents TabPageEX14 As System.Windows.Forms.TabPage
    Friend WithEvents MmGroupBox15 As MMControls.MMGroupBox
    Friend WithEvents UA_ByPopup As MMControls.MMCheckBox
    Friend WithEvents UA_BySound As MMControls.MMCheckBox
    Friend WithEvents MmGroupBox14 As MMControls.MMGroupBox
    Friend WithEvents lstUsrAlert As System.Windows.Forms.ListBox
    Friend WithEvents o_UserAlerts As MMControls.MMCheckBox
    Friend WithEvents o_FlashPM As MMControls.MMCheckBox
    Friend WithEvents UA_Remove As MMControls.MMButton
    ''' <summary>
    ''' Separates the moderation items from the Options item in UserOptions.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AlertUponLoginToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The three title buttons are anchored top and right. At client width 1000 they span x 912 to
    ''' 982, 25 pixels apart.
    ''' </summary>
    Friend WithEvents cmdMinimize As System.Windows.Forms.PictureBox
    Friend WithEvents cmdMaximize As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCloseForm As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The sixth chat option row at y 20 + 5 × 25 = 145, with empty text.
    ''' </summary>
    Friend WithEvents MmCheckBox1 As MMControls.MMCheckBox
    ''' <summary>The skin's banner picture (SkinEditor paints it).</summary>
    Friend WithEvents BannerPicture As System.Windows.Forms.PictureBox
#End Region
End Class
