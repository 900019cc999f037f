<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private _state As New UiState
    ''' <summary>
    ''' Both fields are TreeNode and stay Nothing until the constructor adds the root nodes.
    ''' </summary>
    Public nodeP, nodeC As TreeNode
    ''' <summary>
    ''' An upper bound of 3 gives each array four slots, indices 0 to 3. Every slot is Nothing until
    ''' filled.
    ''' </summary>
    Public lblName(3), lblStatus(3), lblPing(3) As Label
    Private _isFadingOut As Boolean
    Private _channelSelector As New ServerLink
    Private _editingId As Integer
    Private _contextMenuX As Integer
    Private _clickCount As Integer
    Private _backBuffer As Bitmap
    Private _roomInfo As RoomInfo
    Private _dragging As Boolean = False
    Private _dragStartX As Single
    Private _dragStartY As Single
    Private _dragOffsetX As Single
    Private _dragOffsetY As Single
    Private _lastMouseX As Integer
    Private _lastMouseY As Integer

    ''' <summary>
    ''' Public Const values are copied into any other assembly that uses them at build time. After
    ''' changing one, rebuild those callers too, or they keep the old number.
    ''' </summary>
    Public Const LEFT_MARGIN As Integer = 5
    Public Const TOP_MARGIN As Integer = 5
    Public Const TITLEBAR_HEIGHT As Integer = 35
    Public Const RIGHT_MARGIN As Integer = 15
    ''' <summary>
    ''' There are two bottom margins, 45 and 30, so a layout can reserve 15 more pixels at the
    ''' bottom in one case than in the other.
    ''' </summary>
    Public Const BOTTOM_MARGIN As Integer = 45
    Public Const BOTTOM_MARGIN2 As Integer = 30
    Public Const SPACE_BETWEEN As Integer = 5

    Private _currentLayoutState As Integer = 0
    ''' <summary>
    ''' This is a second set of drag fields, in Integer, separate from the Single ones above. Keep
    ''' each handler on the set it started with, or start and current positions get mixed.
    ''' </summary>
    Private _isDragging As Boolean
    Private _dragStartX2 As Integer
    Private _dragStartY2 As Integer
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
    Public PositionY As Single

    ''' <summary>
    ''' InitializeComponent has to come first because every later step reads designer-created
    ''' controls and their image lists. Field initializers such as _state and _channelSelector have
    ''' already run by this point, before any control exists.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' TreeNodeCollection.Add(key, text) takes the key first, so the first resolved string is
        ' the lookup key and the second is the label shown. The two root nodes are kept in public
        ' fields rather than looked up again.
        nodeC = GetNavigationTree().Nodes.Add(StringResolver.Resolve(98180575), StringResolver.Resolve(98180399))
        nodeP = GetNavigationTree().Nodes.Add(StringResolver.Resolve(98180412), StringResolver.Resolve(98180365))
        ' IndexOfKey returns -1 when the key is not in the image list. A missing icon therefore
        ' shows as no image rather than raising an error here.
        nodeC.ImageIndex = GetNavigationTree().ImageList.Images.IndexOfKey(StringResolver.Resolve(98199929))
        ' SelectedImageIndex is set to the same index as ImageIndex. Without it, the tree would
        ' swap in its default image whenever this node is selected.
        nodeC.SelectedImageIndex = GetNavigationTree().ImageList.Images.IndexOfKey(StringResolver.Resolve(98199929))
        nodeP.ImageIndex = GetNavigationTree().ImageList.Images.IndexOfKey(StringResolver.Resolve(98173335))
        nodeP.SelectedImageIndex = GetNavigationTree().ImageList.Images.IndexOfKey(StringResolver.Resolve(98173335))
        ' Transparent lets the parent's background show through these pictures instead of a solid
        ' fill.
        GetPrimaryPicture().BackColor = Color.Transparent
        GetSecondaryPicture().BackColor = Color.Transparent
        GetTertiaryPicture().BackColor = Color.Transparent
        ' Forces the first page open regardless of which page was selected when the layout was
        ' saved.
        GetSecondaryTabControl().SelectTab(0)
        ' Both roots are expanded only after their icons are set. Nodes added under them elsewhere
        ' start out visible.
        nodeC.ExpandAll()
        nodeP.ExpandAll()
    End Sub


#Region " Windows Form Designer generated code "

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
            _components.Dispose()
        End If
        ' The base call comes last so the window handle and child controls are torn down after the
        ' components they may still reference.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Each WithEvents field lets Handles clauses bind to the control. Renaming one without its
    ''' handlers leaves those events unwired.
    ''' </summary>
    Friend WithEvents Tabs As Dotnetrix.Controls.TabControlEX
    Friend WithEvents TabPageEX1 As System.Windows.Forms.TabPage
    Friend WithEvents lstUsers As System.Windows.Forms.TreeView
    Friend WithEvents TabPageEX2 As System.Windows.Forms.TabPage
    Friend WithEvents TabRooms As Dotnetrix.Controls.TabControlEX
    Friend WithEvents TabPageEX3 As System.Windows.Forms.TabPage
    Friend WithEvents txtChatIn As System.Windows.Forms.TextBox
    Friend WithEvents lstRooms As System.Windows.Forms.ListView
    Friend WithEvents txtChatOut As System.Windows.Forms.RichTextBox
    Friend WithEvents iRanks As System.Windows.Forms.ImageList
    Friend WithEvents lstGames As System.Windows.Forms.TreeView
    Friend WithEvents lblUsers As System.Windows.Forms.Label
    Friend WithEvents lblGames As System.Windows.Forms.Label
    Friend WithEvents lblRooms As System.Windows.Forms.Label
    Friend WithEvents cmdLeaveHut As MMControls.MMButton
    Friend WithEvents cmdLaunchGame As MMControls.MMButton
    Friend WithEvents cmdNewGame As MMControls.MMButton
    Friend WithEvents cmdCloseRoom As MMControls.MMButton
    Friend WithEvents cmdCreateRoom As MMControls.MMButton
    Friend WithEvents TabGame As Dotnetrix.Controls.TabControlEX
    Friend WithEvents TabPageGen As System.Windows.Forms.TabPage
    Friend WithEvents lblName4 As System.Windows.Forms.Label
    Friend WithEvents lblName3 As System.Windows.Forms.Label
    Friend WithEvents lblName2 As System.Windows.Forms.Label
    Friend WithEvents lblName1 As System.Windows.Forms.Label
    Friend WithEvents TabPageEX5 As System.Windows.Forms.TabPage
    Friend WithEvents grpMapPack As MMControls.MMGroupBox
    Friend WithEvents lstMappacks As System.Windows.Forms.ListBox
    Friend WithEvents cmdDownloadMappacks As MMControls.MMButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdLogout As MMControls.MMButton
    Friend WithEvents TabPageRMG As System.Windows.Forms.TabPage
    Friend WithEvents gGenerate As MMControls.MMButton
    Friend WithEvents gRandomizeSeed As MMControls.MMButton
    Friend WithEvents txSeed As System.Windows.Forms.TextBox
    Friend WithEvents grprmgengs As MMControls.MMGroupBox
    Friend WithEvents GBGModifiers As MMControls.MMGroupBox
    Friend WithEvents mmGmOpts As MMControls.MMButton
    Friend WithEvents gGenPlayers As MMControls.MMButton
    Friend WithEvents gMapPreview As Ted.PopMapViewer
    Friend WithEvents tedProgressGen As MMControls.MMProgressBar
    Friend WithEvents Gm_mappack As System.Windows.Forms.Label
    Friend WithEvents Gm_Ranked As System.Windows.Forms.Label
    Friend WithEvents Gm_Consts As System.Windows.Forms.Label
    Friend WithEvents Gm_modpack As System.Windows.Forms.Label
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
    Friend WithEvents TabPageGVal As System.Windows.Forms.TabPage
    Friend WithEvents GV_TxVal As System.Windows.Forms.TextBox
    Friend WithEvents GV_Reset As MMControls.MMButton
    Friend WithEvents GV_Change As MMControls.MMButton
    Friend WithEvents GV_CList As System.Windows.Forms.TreeView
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
    Friend WithEvents MP_RefreshPB As MMControls.MMProgressBar
    Friend WithEvents lblPing1 As System.Windows.Forms.Label
    Friend WithEvents lblPing4 As System.Windows.Forms.Label
    Friend WithEvents lblPing3 As System.Windows.Forms.Label
    Friend WithEvents lblPing2 As System.Windows.Forms.Label
    Friend WithEvents TabPageEX8 As System.Windows.Forms.TabPage
    Friend WithEvents MmGroupBox5 As MMControls.MMGroupBox
    Friend WithEvents SetStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstLeagues As System.Windows.Forms.ListView
    Friend WithEvents cR_Refresh As MMControls.MMButton
    Friend WithEvents MapPreviewer3d As AxMapPreviewer.AxWPMapPreviewer
    Friend WithEvents CR_Hei As System.Windows.Forms.TextBox
    Friend WithEvents CR_Wid As System.Windows.Forms.TextBox
    Friend WithEvents CR_Save As MMControls.MMButton
    Friend WithEvents TabPageEX10 As System.Windows.Forms.TabPage
    Friend WithEvents MmButton2 As MMControls.MMButton
    Friend WithEvents MmGroupBox7 As MMControls.MMGroupBox
    Friend WithEvents MmButton1 As MMControls.MMButton
    Friend WithEvents MmGroupBox6 As MMControls.MMGroupBox
    Friend WithEvents TabPageEX11 As System.Windows.Forms.TabPage
    Friend WithEvents TabMods As Dotnetrix.Controls.TabControlEX
    Friend WithEvents TabPageEX12 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageEX13 As System.Windows.Forms.TabPage
    Friend WithEvents MmButton3 As MMControls.MMButton
    Friend WithEvents MmGroupBox8 As MMControls.MMGroupBox
    Friend WithEvents RS_ScriptList As System.Windows.Forms.ListBox
    Friend WithEvents CS_Progress As MMControls.MMProgressBar
    Friend WithEvents RMS_Refresh As MMControls.MMButton
    Friend WithEvents SK_Lstskins As System.Windows.Forms.ListBox
    Friend WithEvents TickB As System.Windows.Forms.TrackBar
    Friend WithEvents TickG As System.Windows.Forms.TrackBar
    Friend WithEvents TickR As System.Windows.Forms.TrackBar
    Friend WithEvents lstOfColors As System.Windows.Forms.ListBox
    Friend WithEvents lblColorChange As System.Windows.Forms.Label
    Friend WithEvents CS_SetColor As MMControls.MMButton
    Friend WithEvents GTedEngine As MMControls.MMRadiobutton
    Friend WithEvents gMadManEngine As MMControls.MMRadiobutton
    Friend WithEvents gMapSymmetrical As MMControls.MMCheckBox
    Friend WithEvents U_FixTextures As MMControls.MMCheckBox
    Friend WithEvents U_CustomRes As MMControls.MMCheckBox
    Friend WithEvents o_LowerCase As MMControls.MMCheckBox
    Friend WithEvents o_FilterChat As MMControls.MMCheckBox
    Friend WithEvents cFadeInOut As MMControls.MMCheckBox
    Friend WithEvents chkSoftware As MMControls.MMRadiobutton
    Friend WithEvents chkHardware As MMControls.MMRadiobutton
    Friend WithEvents Co_Prev As System.Windows.Forms.PictureBox
    Friend WithEvents KickUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MmGroupBox9 As MMControls.MMGroupBox
    Friend WithEvents PV_B As System.Windows.Forms.PictureBox
    Friend WithEvents PV_R As System.Windows.Forms.PictureBox
    Friend WithEvents PV_Y As System.Windows.Forms.PictureBox
    Friend WithEvents PV_G As System.Windows.Forms.PictureBox
    Friend WithEvents BlockUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picResize As System.Windows.Forms.PictureBox
    Friend WithEvents SK_Refresh As MMControls.MMButton
    Friend WithEvents o_DisplaySmileys As MMControls.MMCheckBox
    Friend WithEvents iSmileys As System.Windows.Forms.ImageList
    Friend WithEvents MmGroupBox10 As MMControls.MMGroupBox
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
    Friend WithEvents TabPageEX9 As Dotnetrix.Controls.TabPageEX
    Friend WithEvents MmGroupBox11 As MMControls.MMGroupBox
    Friend WithEvents MmButton5 As MMControls.MMButton
    Friend WithEvents MmButton6 As MMControls.MMButton
    Friend WithEvents o_SkinBgs As MMControls.MMCheckBox
    Friend WithEvents MmGroupBox12 As MMControls.MMGroupBox
    Friend WithEvents o_FormBgs As MMControls.MMCheckBox
    Friend WithEvents PBLinks As System.Windows.Forms.PictureBox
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
    Friend WithEvents pRank As System.Windows.Forms.PictureBox
    Friend WithEvents TabPageEX14 As System.Windows.Forms.TabPage
    Friend WithEvents MmGroupBox15 As MMControls.MMGroupBox
    Friend WithEvents UA_ByPopup As MMControls.MMCheckBox
    Friend WithEvents UA_BySound As MMControls.MMCheckBox
    Friend WithEvents MmGroupBox14 As MMControls.MMGroupBox
    Friend WithEvents lstUsrAlert As System.Windows.Forms.ListBox
    Friend WithEvents o_UserAlerts As MMControls.MMCheckBox
    Friend WithEvents o_FlashPM As MMControls.MMCheckBox
    Friend WithEvents UA_Remove As MMControls.MMButton
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AlertUponLoginToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdMinimize As System.Windows.Forms.PictureBox
    Friend WithEvents cmdMaximize As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCloseForm As System.Windows.Forms.PictureBox
    Friend WithEvents MmCheckBox1 As MMControls.MMCheckBox
#End Region
End Class
