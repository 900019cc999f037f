' Loads a list of skin names, then one skin's settings file, images and RGB colours, and paints
' them onto the main form. It also writes edited colours and two on/off flags back through the
' same settings object. LoadSkinList runs from the constructor and fills SkinNames and the form's
' skin list box in one pass. ApplyTheme reloads the settings object first, and SaveColor,
' SetBackgroundEnabled, SetTileEnabled and LoadColorIntoControls all use that object, so they act
' on whichever skin ApplyTheme loaded last. Colours are stored as three numbers joined by one
' separator string: SaveColor writes that form and ParseColor reads it back.
Imports System.IO
''' <summary>
''' Holds the settings of one skin at a time, loaded by ApplyTheme, plus the images and colours last
''' applied from it. The main form (frmMain) must already exist when this is constructed, because the
''' constructor fills its skin list.
''' </summary>
Public NotInheritable Class SkinEditor
    ''' <summary>
    ''' Field initialisers run before the body of New, so BasePath is already set when LoadSkinList
    ''' uses it. Each skin file path is BasePath, then the skin name, then a fixed suffix.
    ''' </summary>
    Public BasePath As String = AppPaths.GetAppPath() & StringTable.GetString(98183863)
    ''' <summary>
    ''' One settings object serves the whole instance. ApplyTheme reloads it from the chosen skin's
    ''' file at the start of each call. The save methods change a value in it and then call
    ''' SaveFile, so the object and the file stay in step.
    ''' </summary>
    Dim settings As New SettingsFile
    ''' <summary>
    ''' Hold the background and tile images most recently loaded by ApplyTheme. The tile image is a
    ''' single object assigned to all ten tab pages. Each is loaded only when its flag is on.
    ''' </summary>
    Dim backgroundImg As Image
    Dim tileImg As Image

    ''' <summary>
    ''' Index-aligned with SK_Lstskins.Items because LoadSkinList adds to both in the same loop
    ''' pass. Each load assigns a new list rather than clearing the old one, so a reference taken
    ''' before a reload still holds the earlier names.
    ''' </summary>
    Public SkinNames As ArrayList
    ''' <summary>
    ''' Channels are stored as Single, but every use converts them with CInt before Color.FromArgb.
    ''' CInt rounds half to even, so 127.5 becomes 128 and 128.5 also becomes 128. After rounding,
    ''' each channel must lie in 0 to 255, or FromArgb throws ArgumentException.
    ''' </summary>
    Public Structure RgbColor
        Dim Red As Single
        Dim Green As Single
        Dim Blue As Single
    End Structure
    ''' <summary>
    ''' Working colour of the picker: SetChannel changes one channel at a time, and
    ''' ApplyColorToPreview paints it. Because it is a structure held in a field, SelectedColor.Red
    ''' = value updates it in place, while a copy taken earlier does not change.
    ''' </summary>
    Public SelectedColor As RgbColor
    ''' <summary>
    ''' ApplyTheme reloads all nine from the skin folder on every call. Only LogoImage, MenuImage
    ''' and HeaderImage are placed on the form here, on the primary, secondary and tertiary
    ''' pictures. The other six are only stored.
    ''' </summary>
    Public MenuImage, HeaderImage, LogoImage, ToolbarImage, ScrollImage, CloseImage, ArrowImage, PanelImage, IconImage As Image
    ''' <summary>
    ''' Filled by ApplyTheme from the settings file. No control in this file is painted with them;
    ''' painting uses the eight local colours inside ApplyTheme.
    ''' </summary>
    Public TextColor, BorderColor, HoverColor, DisabledColor, AccentColor, SeparatorColor As RgbColor

    ''' <summary>
    ''' Because LoadSkinList runs here, the skin list file must be readable when the object is
    ''' created. A failure to open it, such as FileNotFoundException from StreamReader, propagates
    ''' out of New.
    ''' </summary>
    Public Sub New()
        LoadSkinList()
    End Sub

    ''' <summary>
    ''' Rebuilds SkinNames and SkinList.Items from the same tokens in the same order, so an index in
    ''' one matches the same index in the other. A name listed twice is added twice. Calling this
    ''' again replaces both lists rather than appending.
    ''' </summary>
    Public Sub LoadSkinList()
        ' A fresh list rather than Clear, so SkinNames never mixes names from two loads.
        SkinNames = New ArrayList
        ' The whole list file is read into memory, and the reader is closed before any control is
        ' touched.
        Dim reader As New StreamReader(BasePath & StringTable.GetString(98184973))
        ' TokenReader is given the full text and a separator string from StringTable. Each token
        ' it yields is used as a skin name exactly as returned.
        Dim tokens As New TokenReader(reader.ReadToEnd, StringTable.GetString(98197526))
        reader.Close()
        ' The list box is cleared only after the file has been read, so an exception while reading
        ' leaves its existing items in place.
        AppGlobals.Forms.MainForm.SK_Lstskins.Items.Clear()
        ' Adding each token to SkinNames and to the list box in the same pass keeps their indices
        ' aligned, including for repeated names.
        While tokens.HasMore
            Dim skinName As String = tokens.Next
            SkinNames.Add(skinName)
            AppGlobals.Forms.MainForm.SK_Lstskins.Items.Add(skinName)
        End While
    End Sub
    ''' <summary>
    ''' Loads the named skin in this order: settings, images, colours, then the two image flags, and
    ''' pushes each onto the main form. The settings load comes before any image. If an image file
    ''' is missing, Image.FromFile throws FileNotFoundException and the method stops there: the
    ''' colour and flag steps do not run, but settings already hold the new skin. skinName is joined
    ''' directly onto BasePath with fixed suffixes, so the named skin's files must exist under that
    ''' folder.
    ''' </summary>
    Public Sub ApplyTheme(ByVal skinName As String)
        settings.LoadFile(BasePath & skinName & StringTable.GetString(98184989))
        AppGlobals.Forms.MainForm.BannerPicture.Image = Image.FromFile(BasePath & skinName & StringTable.GetString(98185069))
        ' The banner always comes from the skin; the background flag below sets or clears this
        ' background again.
        AppGlobals.Forms.MainForm.BackgroundImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98185026))
        ' Each image path is BasePath, then skinName, then a per-image suffix. All nine are loaded
        ' on every call, even those this method never puts on a control.
        LogoImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98185048))
        MenuImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98183341))
        HeaderImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98183356))
        CloseImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98183311))
        ToolbarImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98183397))
        ScrollImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98183417))
        IconImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98183373))
        ArrowImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98183203))
        PanelImage = Image.FromFile(BasePath & skinName & StringTable.GetString(98183223))
        ' The three pictures receive the same Image objects held in the fields. Code that reads
        ' LogoImage, MenuImage or HeaderImage therefore gets the images on screen.
        AppGlobals.Forms.MainForm.GetPrimaryPicture().Image = LogoImage
        AppGlobals.Forms.MainForm.GetSecondaryPicture().Image = MenuImage
        AppGlobals.Forms.MainForm.GetTertiaryPicture().Image = HeaderImage

        Dim formColor, labelColor, panelColor, tabTextColor, selectedTabColor, listBackColor, listTextColor As RgbColor
        Dim buttonTextColor As RgbColor
        Dim backgroundLayout As Integer
        Dim tileLayout As Integer
        ' VB evaluates = before Not, so this reads as Not (Val(...) = 0), and any value Val reads
        ' as nonzero turns the flag on. For example, "1" or "2" gives True and "0" gives False.
        ' Text that does not start with a number reads as 0 and also gives False.
        Dim useBackground As Boolean = Not Val(settings.GetOrSetValue(StringTable.GetString(98183179), 0)) = 0
        ' This number is later assigned to BackgroundImageLayout, whose ImageLayout values are 0
        ' None, 1 Tile, 2 Center, 3 Stretch and 4 Zoom. Val returns a Double, which is narrowed to
        ' Integer here.
        backgroundLayout = Val(settings.GetOrSetValue(StringTable.GetString(98183195), 0))
        ' Same Not (... = 0) test as useBackground, for the image tiled behind the tab pages.
        Dim useTile As Boolean = Not Val(settings.GetOrSetValue(StringTable.GetString(98183277), 0)) = 0
        tileLayout = Val(settings.GetOrSetValue(StringTable.GetString(98183293), 0))


        ' Every colour key is read with the same default text from StringTable and parsed by
        ' ParseColor. Each stored value, and that default, must therefore hold three numbers
        ' joined by the separator ParseColor splits on.
        formColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183247), StringTable.GetString(98183263)))
        labelColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183595), StringTable.GetString(98183263)))
        panelColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183610), StringTable.GetString(98183263)))
        tabTextColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183563), StringTable.GetString(98183263)))
        selectedTabColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183580), StringTable.GetString(98183263)))
        listBackColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183669), StringTable.GetString(98183263)))
        listTextColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183622), StringTable.GetString(98183263)))
        buttonTextColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183647), StringTable.GetString(98183263)))
        ' From here on, the six colours go into public fields rather than locals. None of these
        ' six is used in the painting below.
        TextColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183479), StringTable.GetString(98183263)))
        BorderColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183431), StringTable.GetString(98183263)))
        HoverColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183445), StringTable.GetString(98183263)))
        AccentColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183522), StringTable.GetString(98183263)))
        DisabledColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183534), StringTable.GetString(98183263)))
        SeparatorColor = ParseColor(settings.GetOrSetValue(StringTable.GetString(98183546), StringTable.GetString(98183263)))



        ' labelColor colours the three labels here. It is also the first fore colour given to
        ' group boxes one to eight.
        AppGlobals.Forms.MainForm.lblUsers.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.lblGames.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.lblRooms.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        ' The Background colour slot feeds only the form's own BackColor.
        AppGlobals.Forms.MainForm.BackColor = Color.FromArgb(CInt(formColor.Red), CInt(formColor.Green), CInt(formColor.Blue))
        ' Each tab control takes panelColor for BackColor and TabColor, tabTextColor for
        ' ForeColor, and selectedTabColor for SelectedTabColor. When the tile flag is on, the
        ' BackColor of these four is replaced with Transparent further down, so the order of the
        ' two steps matters.
        AppGlobals.Forms.MainForm.Tabs.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.Tabs.TabColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.Tabs.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.Tabs.SelectedTabColor = Color.FromArgb(CInt(selectedTabColor.Red), CInt(selectedTabColor.Green), CInt(selectedTabColor.Blue))
        AppGlobals.Forms.MainForm.TabGame.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabGame.TabColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabGame.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.TabGame.SelectedTabColor = Color.FromArgb(CInt(selectedTabColor.Red), CInt(selectedTabColor.Green), CInt(selectedTabColor.Blue))
        ' Tab page back colours. When tiling is on, these pages also get the tile image, which is
        ' drawn over this colour.
        AppGlobals.Forms.MainForm.TabPageEX1.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabPageEX2.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabPageEX4.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabPageEX5.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabPageEX6.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabPageEX7.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabPageEX8.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabPageEX10.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabPageEX11.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabPageEX12.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.SettingsTab.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.SettingsTab.TabColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.SettingsTab.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.SettingsTab.SelectedTabColor = Color.FromArgb(CInt(selectedTabColor.Red), CInt(selectedTabColor.Green), CInt(selectedTabColor.Blue))
        AppGlobals.Forms.MainForm.TabRooms.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabRooms.TabColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabRooms.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.TabRooms.SelectedTabColor = Color.FromArgb(CInt(selectedTabColor.Red), CInt(selectedTabColor.Green), CInt(selectedTabColor.Blue))
        AppGlobals.Forms.MainForm.TabMods.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabMods.TabColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.TabMods.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.TabMods.SelectedTabColor = Color.FromArgb(CInt(selectedTabColor.Red), CInt(selectedTabColor.Green), CInt(selectedTabColor.Blue))
        ' Group boxes take panelColor as BackColor. Boxes one to six keep labelColor as fore
        ' colour. Boxes seven and eight get labelColor here and then tabTextColor in later lines;
        ' the later assignment is the one that stays.
        AppGlobals.Forms.MainForm.MmGroupBox1.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox2.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox1.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox2.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox3.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox3.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox4.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox4.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox5.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox6.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox7.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox8.ForeColor = Color.FromArgb(CInt(labelColor.Red), CInt(labelColor.Green), CInt(labelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox5.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox6.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox7.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox8.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox9.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox10.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox11.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox12.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox13.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox14.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox15.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.grpMapPack.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.grpMap.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.GBGModifiers.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.grprmgengs.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox7.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox8.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        ' Group boxes nine to fifteen and the four named group boxes take tabTextColor as fore
        ' colour.
        AppGlobals.Forms.MainForm.MmGroupBox9.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox10.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox11.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox12.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox13.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox14.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox15.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.grpMap.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.grpMapPack.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.GBGModifiers.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.grprmgengs.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox7.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox8.ForeColor = Color.FromArgb(CInt(tabTextColor.Red), CInt(tabTextColor.Green), CInt(tabTextColor.Blue))
        ' color7 on each of these group boxes takes listBackColor, the same value used for the
        ' list controls' background below.
        AppGlobals.Forms.MainForm.MmGroupBox9.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox10.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox11.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox12.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox13.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox14.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox15.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.grpMap.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.grpMapPack.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.GBGModifiers.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.grprmgengs.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox7.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.MmGroupBox8.color7 = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        ' Each list control pairs listBackColor behind with listTextColor for text. SK_Lstskins is
        ' the list box that LoadSkinList fills.
        AppGlobals.Forms.MainForm.SK_Lstskins.BackColor = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.SK_Lstskins.ForeColor = Color.FromArgb(CInt(listTextColor.Red), CInt(listTextColor.Green), CInt(listTextColor.Blue))
        AppGlobals.Forms.MainForm.lstlangfilter.BackColor = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.lstlangfilter.ForeColor = Color.FromArgb(CInt(listTextColor.Red), CInt(listTextColor.Green), CInt(listTextColor.Blue))
        AppGlobals.Forms.MainForm.lstMaps.BackColor = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.lstMaps.ForeColor = Color.FromArgb(CInt(listTextColor.Red), CInt(listTextColor.Green), CInt(listTextColor.Blue))
        AppGlobals.Forms.MainForm.GV_IList.BackColor = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.GV_IList.ForeColor = Color.FromArgb(CInt(listTextColor.Red), CInt(listTextColor.Green), CInt(listTextColor.Blue))
        AppGlobals.Forms.MainForm.BL_Users.BackColor = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.BL_Users.ForeColor = Color.FromArgb(CInt(listTextColor.Red), CInt(listTextColor.Green), CInt(listTextColor.Blue))
        AppGlobals.Forms.MainForm.RS_ScriptList.BackColor = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.RS_ScriptList.ForeColor = Color.FromArgb(CInt(listTextColor.Red), CInt(listTextColor.Green), CInt(listTextColor.Blue))
        AppGlobals.Forms.MainForm.lstMappacks.BackColor = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.lstMappacks.ForeColor = Color.FromArgb(CInt(listTextColor.Red), CInt(listTextColor.Green), CInt(listTextColor.Blue))
        AppGlobals.Forms.MainForm.lstUsrAlert.BackColor = Color.FromArgb(CInt(listBackColor.Red), CInt(listBackColor.Green), CInt(listBackColor.Blue))
        AppGlobals.Forms.MainForm.lstUsrAlert.ForeColor = Color.FromArgb(CInt(listTextColor.Red), CInt(listTextColor.Green), CInt(listTextColor.Blue))
        ' Each button pairs buttonTextColor for text with panelColor behind, giving it the same
        ' back colour as the tab pages and group boxes.
        AppGlobals.Forms.MainForm.MmAddLangFilter.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.MmAddLangFilter.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.GV_Reset.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.GV_Reset.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.GV_Change.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.GV_Change.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.BL_Add.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.BL_Add.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MP_Refresh.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.MP_Refresh.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.cR_Refresh.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.cR_Refresh.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.CR_Save.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.CR_Save.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.MmButton2.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmButton2.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.MmButton1.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.MmButton1.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        AppGlobals.Forms.MainForm.MmButton3.ForeColor = Color.FromArgb(CInt(buttonTextColor.Red), CInt(buttonTextColor.Green), CInt(buttonTextColor.Blue))
        AppGlobals.Forms.MainForm.MmButton3.BackColor = Color.FromArgb(CInt(panelColor.Red), CInt(panelColor.Green), CInt(panelColor.Blue))
        ' o_FormBgs is set to match the flag just read. SetBackgroundEnabled is the method that
        ' writes this flag back to the settings.
        If useBackground Then
            AppGlobals.Forms.MainForm.o_FormBgs.Checked = True
            ' The background file is opened only when the flag is on, so a skin with the flag off
            ' is never asked for it. The image is assigned before its layout number.
            backgroundImg = Image.FromFile(BasePath & skinName & StringTable.GetString(98183499))
            AppGlobals.Forms.MainForm.BackgroundImage = backgroundImg
            AppGlobals.Forms.MainForm.BackgroundImageLayout = backgroundLayout
        Else
            AppGlobals.Forms.MainForm.o_FormBgs.Checked = False
            AppGlobals.Forms.MainForm.BackgroundImage = Nothing
        End If

        ' Tiling makes the four tab controls Transparent, replacing the panelColor they got above,
        ' and gives the ten tab pages one shared image and layout. Every ApplyTheme call paints
        ' panelColor again before reaching this point. Turning the flag off and applying the theme
        ' again therefore restores the colour.
        If useTile Then
            AppGlobals.Forms.MainForm.o_SkinBgs.Checked = True
            AppGlobals.Forms.MainForm.TabGame.BackColor = System.Drawing.Color.Transparent
            AppGlobals.Forms.MainForm.TabMods.BackColor = System.Drawing.Color.Transparent
            AppGlobals.Forms.MainForm.Tabs.BackColor = System.Drawing.Color.Transparent
            AppGlobals.Forms.MainForm.SettingsTab.BackColor = System.Drawing.Color.Transparent
            ' Loaded only in this branch, so the tile file is read only when the flag is on. The
            ' same object goes to every page below.
            tileImg = Image.FromFile(BasePath & skinName & StringTable.GetString(98183517))
            AppGlobals.Forms.MainForm.TabPageEX1.BackgroundImage = tileImg
            AppGlobals.Forms.MainForm.TabPageEX2.BackgroundImage = tileImg
            AppGlobals.Forms.MainForm.TabPageEX5.BackgroundImage = tileImg
            AppGlobals.Forms.MainForm.TabPageEX4.BackgroundImage = tileImg
            AppGlobals.Forms.MainForm.TabPageEX6.BackgroundImage = tileImg
            AppGlobals.Forms.MainForm.TabPageEX7.BackgroundImage = tileImg
            AppGlobals.Forms.MainForm.TabPageEX8.BackgroundImage = tileImg
            AppGlobals.Forms.MainForm.TabPageEX10.BackgroundImage = tileImg
            AppGlobals.Forms.MainForm.TabPageEX12.BackgroundImage = tileImg
            AppGlobals.Forms.MainForm.TabPageEX11.BackgroundImage = tileImg

            AppGlobals.Forms.MainForm.TabPageEX1.BackgroundImageLayout = tileLayout
            AppGlobals.Forms.MainForm.TabPageEX2.BackgroundImageLayout = tileLayout
            AppGlobals.Forms.MainForm.TabPageEX4.BackgroundImageLayout = tileLayout
            AppGlobals.Forms.MainForm.TabPageEX5.BackgroundImageLayout = tileLayout
            AppGlobals.Forms.MainForm.TabPageEX6.BackgroundImageLayout = tileLayout
            AppGlobals.Forms.MainForm.TabPageEX7.BackgroundImageLayout = tileLayout
            AppGlobals.Forms.MainForm.TabPageEX8.BackgroundImageLayout = tileLayout
            AppGlobals.Forms.MainForm.TabPageEX10.BackgroundImageLayout = tileLayout
            AppGlobals.Forms.MainForm.TabPageEX11.BackgroundImageLayout = tileLayout
            AppGlobals.Forms.MainForm.TabPageEX12.BackgroundImageLayout = tileLayout
        Else
            AppGlobals.Forms.MainForm.o_SkinBgs.Checked = False
            AppGlobals.Forms.MainForm.TabPageEX1.BackgroundImage = Nothing
            AppGlobals.Forms.MainForm.TabPageEX2.BackgroundImage = Nothing
            AppGlobals.Forms.MainForm.TabPageEX5.BackgroundImage = Nothing
            AppGlobals.Forms.MainForm.TabPageEX4.BackgroundImage = Nothing
            AppGlobals.Forms.MainForm.TabPageEX6.BackgroundImage = Nothing
            AppGlobals.Forms.MainForm.TabPageEX7.BackgroundImage = Nothing
            AppGlobals.Forms.MainForm.TabPageEX8.BackgroundImage = Nothing
            AppGlobals.Forms.MainForm.TabPageEX10.BackgroundImage = Nothing
            AppGlobals.Forms.MainForm.TabPageEX12.BackgroundImage = Nothing
            AppGlobals.Forms.MainForm.TabPageEX11.BackgroundImage = Nothing
        End If


    End Sub
    ''' <summary>
    ''' Stores the background flag under the key ApplyTheme reads into useBackground, then saves.
    ''' Nothing is redrawn here; the flag takes effect at the next ApplyTheme. Any nonzero value
    ''' counts as on, so 1 and -1 both enable it.
    ''' </summary>
    Public Sub SetBackgroundEnabled(ByVal enabled As Integer)
        settings.SetValue(StringTable.GetString(98183179), enabled)
        settings.SaveFile(String.Empty)
    End Sub
    ''' <summary>
    ''' Same as SetBackgroundEnabled, but for the flag ApplyTheme reads into useTile. For example,
    ''' SetTileEnabled(0) followed by ApplyTheme clears the images on all ten tab pages.
    ''' </summary>
    Public Sub SetTileEnabled(ByVal enabled As Integer)
        settings.SetValue(StringTable.GetString(98183277), enabled)
        settings.SaveFile(String.Empty)
    End Sub

    ''' <summary>
    ''' Each name has a fixed number, and the numbers do not follow declaration order: Accent is 9,
    ''' Disabled 10, Text 11 and Border 12. SaveColor and LoadColorIntoControls select by member,
    ''' not by position, so reordering the lines changes nothing as long as the numbers stay.
    ''' </summary>
    Public Enum ColorSlot
        Background = 0
        Panel = 1
        SelectedTab = 2
        TabText = 3
        LabelText = 4
        ListBack = 5
        ListText = 6
        ButtonText = 7
        Separator = 8
        Disabled = 10
        Accent = 9
        Border = 12
        Text = 11
        Hover = 13
    End Enum
    ''' <summary>
    ''' Writes one colour as red, green and blue joined by the separator ParseColor splits on, under
    ''' the key ApplyTheme reads for that slot. Background maps to the form colour and Panel to
    ''' panelColor. For example, SaveColor(ColorSlot.Panel, 10, 20, 30) stores 10, 20 and 30 with
    ''' that separator between them, and the redraw paints the panels with Color.FromArgb(10, 20,
    ''' 30). An integer cast to ColorSlot that matches no case stores nothing, but the file is still
    ''' saved and the theme redrawn.
    ''' </summary>
    Public Sub SaveColor(ByVal slot As ColorSlot, ByVal red As Single, ByVal green As Single, ByVal blue As Single)
        Select Case slot
            Case ColorSlot.Background
                settings.SetValue(StringTable.GetString(98183247), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.Panel
                settings.SetValue(StringTable.GetString(98183610), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.SelectedTab
                settings.SetValue(StringTable.GetString(98183580), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.TabText
                settings.SetValue(StringTable.GetString(98183563), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.LabelText
                settings.SetValue(StringTable.GetString(98183595), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.ListBack
                settings.SetValue(StringTable.GetString(98183669), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.ListText
                settings.SetValue(StringTable.GetString(98183622), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.ButtonText
                settings.SetValue(StringTable.GetString(98183647), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.Separator
                settings.SetValue(StringTable.GetString(98183546), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.Disabled
                settings.SetValue(StringTable.GetString(98183534), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.Accent
                settings.SetValue(StringTable.GetString(98183522), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.Border
                settings.SetValue(StringTable.GetString(98183431), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.Text
                settings.SetValue(StringTable.GetString(98183479), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
            Case ColorSlot.Hover
                settings.SetValue(StringTable.GetString(98183445), red & StringTable.GetString(98183855) & green & StringTable.GetString(98183855) & blue)
        End Select
        settings.SaveFile(String.Empty)
        ' ApplyTheme begins with settings.LoadFile, so the new value has to be saved before this
        ' call or the reload would not contain it. settings holds the file of the skin last passed
        ' to ApplyTheme, while this redraw uses AppState.ThemeName; the two must name the same
        ' skin for the saved colour to show.
        ApplyTheme(AppState.ThemeName)
    End Sub
    Public Enum RgbChannel
        Red = 0
        Green = 1
        Blue = 2
    End Enum
    ''' <summary>
    ''' Sets one channel of SelectedColor from an Integer, stored as Single, and repaints Co_Prev
    ''' straight away. value must be 0 to 255, because ApplyColorToPreview passes it to
    ''' Color.FromArgb, which throws otherwise. A channel number outside the three cases changes
    ''' nothing and does not repaint.
    ''' </summary>
    Public Sub SetChannel(ByVal channel As RgbChannel, ByVal value As Integer)
        Select Case channel
            Case RgbChannel.Red
                SelectedColor.Red = value
                ApplyColorToPreview(AppGlobals.Forms.MainForm.Co_Prev)
            Case RgbChannel.Green
                SelectedColor.Green = value
                ApplyColorToPreview(AppGlobals.Forms.MainForm.Co_Prev)
            Case RgbChannel.Blue
                SelectedColor.Blue = value
                ApplyColorToPreview(AppGlobals.Forms.MainForm.Co_Prev)
        End Select
    End Sub
    ''' <summary>
    ''' Reads the colour stored for slot from the currently loaded skin's settings. It shows that
    ''' colour on TickR, TickG, TickB and Co_Prev. SelectedColor is not changed here; it changes
    ''' only through SetChannel. The stored text must hold three separated numbers for ParseColor.
    ''' </summary>
    Public Sub LoadColorIntoControls(ByVal preview As PictureBox, ByVal slot As ColorSlot)
        Dim color As RgbColor
        Dim text As String
        Select Case slot
            Case ColorSlot.Background
                text = settings.GetOrSetValue(StringTable.GetString(98183247), 0)
                color = ParseColor(text)
            Case ColorSlot.Panel
                text = settings.GetOrSetValue(StringTable.GetString(98183610), 0)
                color = ParseColor(text)
            Case ColorSlot.SelectedTab
                text = settings.GetOrSetValue(StringTable.GetString(98183580), 0)
                color = ParseColor(text)
            Case ColorSlot.TabText
                text = settings.GetOrSetValue(StringTable.GetString(98183563), 0)
                color = ParseColor(text)
            Case ColorSlot.LabelText
                ' LabelText is the only slot here whose default is the StringTable text ApplyTheme
                ' uses; every other slot passes 0.
                text = settings.GetOrSetValue(StringTable.GetString(98183595), StringTable.GetString(98183263))
                color = ParseColor(text)
            Case ColorSlot.ListBack
                text = settings.GetOrSetValue(StringTable.GetString(98183669), 0)
                color = ParseColor(text)
            Case ColorSlot.ListText
                text = settings.GetOrSetValue(StringTable.GetString(98183622), 0)
                color = ParseColor(text)
            Case ColorSlot.ButtonText
                text = settings.GetOrSetValue(StringTable.GetString(98183647), 0)
                color = ParseColor(text)
            Case ColorSlot.Text
                text = settings.GetOrSetValue(StringTable.GetString(98183479), 0)
                color = ParseColor(text)
            Case ColorSlot.Hover
                text = settings.GetOrSetValue(StringTable.GetString(98183445), 0)
                color = ParseColor(text)
            Case ColorSlot.Separator
                text = settings.GetOrSetValue(StringTable.GetString(98183546), 0)
                color = ParseColor(text)
            Case ColorSlot.Border
                text = settings.GetOrSetValue(StringTable.GetString(98183431), 0)
                color = ParseColor(text)
            Case ColorSlot.Accent
                text = settings.GetOrSetValue(StringTable.GetString(98183522), 0)
                color = ParseColor(text)
            Case ColorSlot.Disabled
                text = settings.GetOrSetValue(StringTable.GetString(98183534), 0)
                color = ParseColor(text)
        End Select
        ' Each Single channel is converted implicitly when assigned to Value, for example 128.0
        ' becomes 128.
        AppGlobals.Forms.MainForm.TickR.Value = color.Red
        AppGlobals.Forms.MainForm.TickG.Value = color.Green
        AppGlobals.Forms.MainForm.TickB.Value = color.Blue
        ' Co_Prev is painted directly here. It is the same control SetChannel repaints through
        ' ApplyColorToPreview.
        AppGlobals.Forms.MainForm.Co_Prev.BackColor = Drawing.Color.FromArgb(CInt(color.Red), CInt(color.Green), CInt(color.Blue))
    End Sub
    ''' <summary>
    ''' Paints any given preview control with SelectedColor. Each channel is rounded by CInt and
    ''' must end up in 0 to 255. For example, a SelectedColor of 255.4, 0, 127.5 gives
    ''' Color.FromArgb(255, 0, 128).
    ''' </summary>
    Public Sub ApplyColorToPreview(ByVal preview As PictureBox)
        preview.BackColor = Color.FromArgb(CInt(SelectedColor.Red), CInt(SelectedColor.Green), CInt(SelectedColor.Blue))
    End Sub

    ''' <summary>
    ''' Reverses the text SaveColor writes: splits on the same separator string and reads each part
    ''' with Val. Val skips leading spaces, always takes a period as the decimal point, and stops at
    ''' the first character it cannot use. A part of "12abc" therefore gives 12, and a part with no
    ''' leading number gives 0. Parts after the third are ignored.
    ''' </summary>
    Function ParseColor(ByVal text As String) As RgbColor
        Dim parts() As String = New String(2) {}
        ' The number of parts depends on the text. It needs at least two separators; with fewer,
        ' indexing parts(1) or parts(2) throws IndexOutOfRangeException.
        parts = Split(text, StringTable.GetString(98183855))
        ' Val returns a Double, which is narrowed to Single. Values are not clamped, so 300 stays
        ' 300 until Color.FromArgb rejects it.
        Dim red As Single = CType(Val(parts(0)), Single)
        Dim green As Single = CType(Val(parts(1)), Single)
        Dim blue As Single = CType(Val(parts(2)), Single)
        Dim result As RgbColor
        result.Red = red
        result.Green = green
        result.Blue = blue
        Return result
    End Function


End Class
