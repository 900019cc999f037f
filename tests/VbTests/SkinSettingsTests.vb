Imports System.IO
Imports System.Reflection
Imports PopMM
Imports Xunit

' 008 PopMM, the settings pages (issue 11): skins, the colour editor, the options and the chat's word lists, each as its
' control runs it on the main form once the start (frmLogin's Load: skin, then LoadSettings) has set them up.
Public Class SkinSettingsTests
    Implements IDisposable

    Private ReadOnly main As frmMain = AppGlobals.Forms.MainForm
    Private ReadOnly iniPath As String = Path.Combine(AppPaths.GetAppPath(), "PopMM.ini")

    Public Sub New()
        CopySkins()
        AppState.Images = New SkinEditor()
        AppState.Images.ApplyTheme(AppState.ThemeName)
        main.LoadSettings()
    End Sub

    ' The shipped skins back, and the default one applied.
    Public Sub Dispose() Implements IDisposable.Dispose
        CopySkins()
        Part(Of ListBox)("SK_Lstskins").SelectedItem = "Default"
        AppState.Images.ApplyTheme("Default")
    End Sub

    ' A control of the main form (declared Friend).
    Private Function Part(Of T)(ByVal name As String) As T
        Return GetType(frmMain).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main)
    End Function

    Private Sub Raise(ByVal name As String, ByVal handler As String)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Part(Of Control)(name), {EventArgs.Empty})
    End Sub

    ' What the next start reads: a new SettingsFile on the program's settings or on the default skin.
    Private Function Saved(ByVal key As String) As String
        Return New SettingsFile(iniPath).GetOrSetValue(key, "unset")
    End Function

    Private Shared Function SavedInSkin(ByVal key As Integer) As String
        Return New SettingsFile(AppPaths.GetAppPath() & StringTable.GetString(98183863) & "Default" & StringTable.GetString(98184989)).GetOrSetValue(StringTable.GetString(key), "unset")
    End Function

    <Fact>
    Public Sub ChoosingASkinAppliesItAndKeepsItAndRefreshReloadsTheList()
        Dim skins As ListBox = Part(Of ListBox)("SK_Lstskins")
        skins.SelectedItem = "Plain"
        Assert.Equal(Color.FromArgb(240, 240, 240).ToArgb(), main.BackColor.ToArgb())
        Assert.Equal("Plain", Saved("PopMMSkin"))

        Dim index As String = AppPaths.GetAppPath() & StringTable.GetString(98183863) & StringTable.GetString(98184973)
        File.AppendAllText(index, StringTable.GetString(98197526) & "Night")
        Raise("SK_Refresh", "OnClick")
        Assert.Equal({"Default", "Plain", "Night"}, skins.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub AColourChosenShowsOnTheBarsAndPreviewAndSetColourSavesAndReappliesIt()
        Part(Of ListBox)("lstOfColors").SelectedIndex = -1
        Part(Of ListBox)("lstOfColors").SelectedIndex = SkinEditor.ColorSlot.Background
        Assert.Equal({28, 55, 64}, {Part(Of TrackBar)("TickR").Value, Part(Of TrackBar)("TickG").Value, Part(Of TrackBar)("TickB").Value})
        Part(Of TrackBar)("TickR").Value = 200
        Assert.Equal(Color.FromArgb(200, 55, 64).ToArgb(), Part(Of PictureBox)("Co_Prev").BackColor.ToArgb())

        Raise("CS_SetColor", "OnClick")
        Assert.Equal(Color.FromArgb(200, 55, 64).ToArgb(), main.BackColor.ToArgb())
        Assert.Equal(Split(SavedInSkin(98183247), StringTable.GetString(98183855)), {"200", "55", "64"})
    End Sub

    <Fact>
    Public Sub BackgroundBoxesSaveIntoTheSkinAndApplyIt()
        Part(Of CheckBox)("o_FormBgs").Checked = True
        Assert.NotNull(main.BackgroundImage)
        Assert.Equal("1", SavedInSkin(98183179))
        Part(Of CheckBox)("o_SkinBgs").Checked = True
        Assert.NotNull(Part(Of TabPage)("TabPageEX1").BackgroundImage)
        Assert.Equal("1", SavedInSkin(98183277))
    End Sub

    <Fact>
    Public Sub OptionsSetTheFlagsTheCodeReadsAreSavedAndComeBackAtTheNextStart()
        Part(Of CheckBox)("o_FilterChat").Checked = True
        Part(Of CheckBox)("cFadeInOut").Checked = False
        Part(Of RadioButton)("chkSoftware").Checked = True
        Part(Of TextBox)("CR_Wid").Text = "1280" : Part(Of TextBox)("CR_Hei").Text = "1024"
        Raise("CR_Save", "OnClick")
        Assert.True(AppFlags.FilterEnabled)
        Assert.Equal({"True", "False", "SuperNetLogin", "1280", "1024"}, {Saved("PopMMFilterChat"), Saved("PopMMFade"), Saved("MMLoginType"), Saved("PopMMResWidth"), Saved("PopMMResHeight")})

        ' The next start: a new program's flags and the settings file as saved, read by the start's LoadSettings.
        AppFlags.UseAnimations = True : AppFlags.FilterEnabled = False
        main.LoadSettings()
        Assert.True(AppFlags.FilterEnabled)
        Assert.False(AppFlags.UseAnimations)
        Assert.True(Part(Of RadioButton)("chkSoftware").Checked)
        ' Fading ticked mid-session is saved, and is on from the next start: the forms built meanwhile have no fader.
        Part(Of CheckBox)("o_FilterChat").Checked = False : Part(Of CheckBox)("cFadeInOut").Checked = True
        Assert.False(AppFlags.UseAnimations)
        Assert.Equal("True", Saved("PopMMFade"))
        main.LoadSettings()
        Assert.True(AppFlags.UseAnimations)
    End Sub

    <Fact>
    Public Sub WordListsAreSavedLoadedAndUsedByTheChat()
        Dim words As ListBox = Part(Of ListBox)("lstlangfilter")
        Part(Of TextBox)("lf_txword").Text = "darn"
        Raise("MmAddLangFilter", "OnClick")
        Assert.Equal(StringTable.GetString(98195722) & StringTable.GetString(98197599), AppState.ChatFilter.Filter("darn", True, False))
        Assert.Contains("darn", File.ReadAllLines(AppPaths.appPath & StringTable.GetString(98195734)))
        words.SelectedItem = "darn"
        Raise("lstlangfilter", "OnDoubleClick")
        Assert.DoesNotContain("darn", words.Items.Cast(Of String)())
        Assert.DoesNotContain("darn", File.ReadAllLines(AppPaths.appPath & StringTable.GetString(98195734)))

        Part(Of TextBox)("BL_Inp").Text = "troll"
        Raise("BL_Add", "OnClick")
        Assert.Contains("troll", AppState.IgnoreList)
        Assert.Equal("troll", Saved("PopMMBlockList"))
        Part(Of ListBox)("BL_Users").SelectedItem = "troll"
        Raise("BL_Users", "OnDoubleClick")
        Assert.Empty(AppState.IgnoreList)
        ' A comma is part of the saved value, not its end.
        Part(Of TextBox)("BL_Inp").Text = "Smith, J"
        Raise("BL_Add", "OnClick")
        Assert.Equal("Smith, J", Saved("PopMMBlockList"))
        Part(Of ListBox)("BL_Users").SelectedItem = "Smith, J"
        Raise("BL_Users", "OnDoubleClick")

        ' The user tree's menu puts a user on the alert list that the buddy alerts read.
        Dim tree As TreeView = main.GetUserTree()
        Dim node As TreeNode = main.nodeC.Nodes.Add("7", "bob")
        main.nodeC.ExpandAll()
        Dim unused As IntPtr = tree.Handle
        GetType(frmMain).GetField("_contextMenuX", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main, node.Bounds.X + 2)
        GetType(frmMain).GetField("_contextMenuY", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main, node.Bounds.Y + 2)
        main.GetAlertUponLoginMenuItem().PerformClick()
        node.Remove()
        Assert.True(AppState.Buddies.Contains("bob"))
        Assert.Equal("bob", Saved("PopMMAlertList"))
        Part(Of ListBox)("lstUsrAlert").SelectedItem = "bob"
        Raise("UA_Remove", "OnClick")
        Assert.False(AppState.Buddies.Contains("bob"))
    End Sub

    ' The filter replaces the pieces between separators that equal a word, and nothing else; strict lowers the case.
    <Fact>
    Public Sub ChatFilterMasksWholeWordsOnlyAndWorksFromAnEmptyList()
        Dim filter As New WordFilter
        filter.Add("darn", True)
        Part(Of ListBox)("lstlangfilter").Items.Remove("darn")
        Dim sep As String = StringTable.GetString(98197599)
        Assert.Equal("oh" & sep & StringTable.GetString(98195722) & sep & "darned" & sep, filter.Filter("oh" & sep & "darn" & sep & "darned", True, False))
        Assert.Equal("oh" & sep & "darn", filter.Filter("oh" & sep & "darn", False, False))
        Assert.Equal("loud" & sep, filter.Filter("LOUD", True, True))
    End Sub
End Class
