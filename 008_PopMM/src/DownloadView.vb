''' <summary>
''' Fills the main form's lstLeagues list view with map entries from a downloaded text.
''' StartDownload empties the view and creates an AsyncDownloader in stream mode. Its
''' StreamDownloaded event reaches the handler, which tokenizes the whole text, rebuilds the columns
''' and adds one row per eight-token record. Since DDownload is WithEvents, each new downloader
''' replaces the one whose event is handled.
''' </summary>
Module DownloadView
    Private WithEvents DDownload As AsyncDownloader

    ''' <summary>
    ''' Clears the map list and starts downloading it.
    ''' </summary>
    Public Sub StartDownload()
        ' ListView.Clear removes the columns as well as the items, which is why the handler adds
        ' all seven columns again.
        AppGlobals.Forms.MainForm.lstLeagues.Clear()
        Application.DoEvents()

        DDownload = New AsyncDownloader(StringTable.GetString(98200331), AsyncDownloader.DownloadMode.Stream)
    End Sub

    ''' <summary>
    ''' Fills the map list with the downloaded data.
    ''' </summary>
    ''' <param name="stream">The downloaded data.</param>
    Private Sub DDownload_OnLoadText(ByRef stream As System.IO.Stream) Handles DDownload.StreamDownloaded
        Dim buf As TokenReader
        Dim row As ListViewItem
        Dim txtread As New System.IO.StreamReader(stream)
        buf = New TokenReader(txtread.ReadToEnd, StringTable.GetString(98200447))

        AppGlobals.Forms.MainForm.lstLeagues.Columns.Add(String.Empty, 50)
        AppGlobals.Forms.MainForm.lstLeagues.Columns.Add(StringTable.GetString(98200391), 50)
        AppGlobals.Forms.MainForm.lstLeagues.Columns.Add(StringTable.GetString(98200399), 120)
        AppGlobals.Forms.MainForm.lstLeagues.Columns.Add(StringTable.GetString(98200408), 54)
        AppGlobals.Forms.MainForm.lstLeagues.Columns.Add(StringTable.GetString(98202789), 54)
        AppGlobals.Forms.MainForm.lstLeagues.Columns.Add(StringTable.GetString(98202799), 58)
        AppGlobals.Forms.MainForm.lstLeagues.Columns.Add(StringTable.GetString(98202810), 58)

        ' The check runs before each record; once Current is empty, no more rows are added.
        Do Until buf.Current = String.Empty
            Dim filetype As String = buf.[Next]()
            Dim mapname As String = buf.[Next]()
            Dim mapsize As String = buf.[Next]()
            Dim amountofplayers As String = buf.[Next]()
            Dim mapinfo As String = buf.[Next]()
            Dim moddate As String = buf.[Next]()
            Dim modtime As String = buf.[Next]()
            ' Read only to move past the eighth field, which no column shows.
            Dim tmp1 As String = buf.[Next]()

            ' The blank first column shows just the icon, looked up with filetype as the image
            ' key; an unknown key gives -1 and the row gets no image.
            row = AppGlobals.Forms.MainForm.lstLeagues.Items.Add(String.Empty, AppGlobals.Forms.MainForm.lstLeagues.LargeImageList.Images.IndexOfKey(filetype))
            With row
                .SubItems.Add(mapname)
                .SubItems.Add(mapsize)
                .SubItems.Add(amountofplayers)
                .SubItems.Add(mapinfo)
                .SubItems.Add(moddate)
                .SubItems.Add(modtime)
            End With
        Loop
    End Sub
End Module
