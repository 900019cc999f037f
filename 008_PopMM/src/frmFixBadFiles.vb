Imports System.IO
Public Class frmFixBadFiles
    Private WithEvents FileDL As FileDownloader
    Private Structure FileEntry
        Dim Hash As String
        Dim FileName As String
        Dim IsCorrupt As Boolean
    End Structure

    ''' <summary>
    ''' Holds one reference file per listed file, named after it with ".md5" appended, whose first
    ''' line is the expected hash.
    ''' </summary>
    Dim Md5Folder$ = AppPaths.DataPath() & "downloads\"
    Dim arcFile() As String
    ''' <summary>
    ''' Parallel arrays indexed like arcFile: FileMD5 holds the expected hashes and the corrupt
    ''' flags, and LocalMD5 holds hashes computed from the installed files.
    ''' </summary>
    Dim FileMD5() As FileEntry, LocalMD5() As FileEntry
    Dim Cancel As Boolean

    Dim TotalBad As Long
    ''' <summary>
    ''' Index of the entry whose download is in progress; httpDone reads it to know which file just
    ''' arrived.
    ''' </summary>
    Dim TargetFile As Long
    Dim DownloadPath As String

    Private Sub ListArchives()
        Dim I As Long
        Dim s As StreamReader
        Dim d As TokenReader

        s = File.OpenText(FileListPath())
        ' Names are separated by "|", and the loop stops at the first empty token or at the end of
        ' the list.
        d = New TokenReader(s.ReadToEnd, "|")
        s.Close()
        lbState.Text = "Building list"

        arcFile = New String() {}
        Do While d.HasMore AndAlso d.Current() <> String.Empty
            If Cancel Then CancelOut() : Return
            ' Pumps messages during the slow hashing so a Stop click can set Cancel.
            Application.DoEvents()
            ' All three arrays grow by one per name so they stay aligned: after three names, each
            ' has indices 0 to 2.
            ReDim Preserve arcFile(I)
            ReDim Preserve FileMD5(I)
            ReDim Preserve LocalMD5(I)
            Dim fn As String = d.Next()
            arcFile(I) = fn
            LocalMD5(I).FileName = fn
            LocalMD5(I).Hash = AppState.MD5.FileToMD5(AppPaths.appPath & fn)
            FileMD5(I).Hash = GetMD5(Md5Folder & fn & ".md5")
            FileMD5(I).FileName = fn
            FileMD5(I).IsCorrupt = False
            I += 1L
        Loop

    End Sub

    Private Sub SearchBadFiles()
        Dim I As Integer
        lbState.Text = "Search bad files"
        PGStats.Max = arcFile.Length
        lstCorruptFiles.Items.Clear()
        TotalBad = 0L
        For I = 0 To arcFile.Length - 1
            If Cancel Then CancelOut() : Return
            PGStats.Value = I
            ' Any mismatch counts as corrupt, including an entry whose reference file gave "-1".
            If Not LocalMD5(I).Hash = FileMD5(I).Hash Then
                FileMD5(I).IsCorrupt = True
                TotalBad += 1L
                lstCorruptFiles.Items.Add(FileMD5(I).FileName & " | " & LocalMD5(I).Hash & " sould be " & FileMD5(I).Hash)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Starts only the first download. httpDone chains the rest, so only one file downloads at a
    ''' time.
    ''' </summary>
    Sub ReplaceCorruptedFiles()
        lbState.Text = "Replacing bad files"
        Dim i As Integer
        For i = 0 To arcFile.Length - 1
            If FileMD5(i).IsCorrupt Then
                TargetFile = i
                DLfile(i)
                Exit For
            End If
        Next
    End Sub

    Private Sub DLfile(ByVal index As Long)
        ' Turns the relative path into a URL path, so "data\a.bin" becomes ".../data/a.bin".
        FileDL._sourceUrl = "http://updates.example/" & _
        Replace(FileMD5(index).FileName, "\", "/")

        ' Downloads to a random temp file, so a partial download never touches the installed file.
        DownloadPath = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        FileDL._destinationPath = DownloadPath
        FileDL.DownloadWithProgress()
    End Sub

    Private Sub FileDL_ProgressChanged() Handles FileDL.ProgressChanged
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Installs only a download whose hash matches the expected one. TotalBad drops only on
    ''' success, so what remains counts the failures.
    ''' </summary>
    Private Sub InstallDownloadedFile(ByVal index As Long)
        If String.IsNullOrEmpty(DownloadPath) OrElse Not File.Exists(DownloadPath) Then Return
        Dim target As String = AppPaths.appPath & FileMD5(index).FileName
        If AppState.MD5.FileToMD5(DownloadPath) = FileMD5(index).Hash Then
            Dim targetDir As String = Path.GetDirectoryName(target)
            If Not String.IsNullOrEmpty(targetDir) Then Directory.CreateDirectory(targetDir)
            ' File.Move throws if the destination exists, so the old copy is removed first.
            If File.Exists(target) Then File.Delete(target)
            File.Move(DownloadPath, target)
            TotalBad -= 1L
        Else
            File.Delete(DownloadPath)
            lstCorruptFiles.Items.Add(FileMD5(index).FileName & " | download does not match " & FileMD5(index).Hash)
        End If
        ' Cleared so that a second call for the same download returns early.
        DownloadPath = Nothing
    End Sub

    Private Sub httpDone() Handles FileDL.DownloadCompleted

        InstallDownloadedFile(TargetFile)
        ' Cleared whatever the install outcome, so the scan below moves on rather than retrying
        ' the same entry.
        FileMD5(TargetFile).IsCorrupt = False
        Dim I As Integer
        For I = 0 To arcFile.Length - 1
            If FileMD5(I).IsCorrupt Then
                ' Cancel is checked only between downloads; a download already running still
                ' completes.
                If Cancel Then CancelOut() : Return
                ' verify if file exist
                If File.Exists(AppPaths.appPath & FileMD5(I).FileName) Then
                    ' Removes the local copy before its replacement is fetched.
                    Kill(AppPaths.appPath & FileMD5(I).FileName)
                End If
                TargetFile = I
                DLfile(I)
                PGStats.Value = I
                Exit Sub
            End If
        Next

        If TotalBad = 0L Then lbState.Text = "All files have been replaced." Else lbState.Text = TotalBad & " files could not be replaced."
        MmButton1.Enabled = True
        MmButton2.Enabled = False

    End Sub

    ''' <summary>A failed download ends the run with its message; Start tries again</summary>
    Private Sub httpFailed(ByVal ex As Exception) Handles FileDL.ErrorOccured
        CancelOut()
        lbState.Text = ex.Message
    End Sub

    ''' <summary>
    ''' Reads only the first line. An empty file gives Nothing, which VB compares equal to
    ''' String.Empty, so it also returns "-1".
    ''' </summary>
    Private Function GetMD5(ByVal FileName As String) As String
        Dim s As StreamReader
        Dim l$
        s = File.OpenText(FileName)
        l = s.ReadLine
        s.Close()
        If Not l = String.Empty Then
            Return l
        Else
            Return "-1"
        End If
    End Function

    Private Sub MmButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MmButton1.Click
        MmButton1.Enabled = False
        MmButton2.Enabled = True
        Cancel = False
        ' A fresh downloader for each run; WithEvents rewires the handlers to it.
        FileDL = New FileDownloader
        ListArchives()
        ' ListArchives returns normally after cancelling, so the flag is checked again here to
        ' stop the search.
        If Cancel Then CancelOut() : Return
        SearchBadFiles()
        If TotalBad > 0L Then
            ReplaceCorruptedFiles()
        Else
            lbState.Text = "No file to patch."
            MmButton1.Enabled = True
            MmButton2.Enabled = False

        End If
    End Sub

    Sub CancelOut()
        MmButton1.Enabled = True
        MmButton2.Enabled = False
        lbState.Text = "Canceled"
    End Sub

    Private Sub MmButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MmButton2.Click
        ' Only sets the flag; the loops and httpDone poll it at their next check.
        Cancel = True
    End Sub

    Private Sub eX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eX.Click
        ' Hides the form and asks any running loop or download chain to stop.
        Me.Visible = False
        Cancel = True
    End Sub
End Class
