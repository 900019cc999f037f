Imports BWClientUpdater.cDownloader.DownloadMethod
Imports System.IO

''' <summary>
''' Drives a self-update from two command-line URLs: it downloads a list of file names and CRC32
''' values, re-downloads each local file whose CRC differs, then starts PopMM.exe and exits.
''' </summary>
Public Class MainForm

    Structure CRCS
        Public file_name As String
        Public file_crc As String
    End Structure
    ''' <summary>
    ''' Used from index 1 up to nCRC, because each entry increments nCRC before storing, so element
    ''' 0 stays empty.
    ''' </summary>
    Public CRC() As CRCS
    Public nCRC As Integer
    Public WithEvents CRCListDownload As cDownloader
    Public WithEvents FileDownloader As WebFileDownloader
    Private BaseFileURL As String
    Private CRCChk As cCRC32
    ''' <summary>
    ''' Element 0 of the arguments is the program path, so more than two elements means both the
    ''' patch base URL and the CRC list URL were passed.
    ''' </summary>
    Public Sub MainFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sArgument() As String = Environment.GetCommandLineArgs()
        If sArgument.Length > 2 Then
            CRCChk = New cCRC32
            FileDownloader = New WebFileDownloader
            BaseFileURL = sArgument(1) ' base URL for patch files
            CRCListDownload = New cDownloader(sArgument(2), m_Stream)
        Else
            MsgBox("Updater is not designed to be launched directly.")
        End If
    End Sub
    Private Sub CRC_DownloadComplete(ByRef Result As IO.Stream) Handles CRCListDownload.DownloadStream
        Dim SReader As New IO.StreamReader(Result)
        ' The list alternates a name token and a CRC token, split on CRLF, so each loop pass reads
        ' one pair.
        Dim CRCList As New cStringTokenizer(SReader.ReadToEnd(), vbCrLf)
        Do While CRCList.hasNext
            nCRC += 1
            ReDim Preserve CRC(nCRC)
            CRC(nCRC).file_name = CRCList.getNext
            CRC(nCRC).file_crc = CRCList.getNext
        Loop
        SReader.Close()
        CRCCheckAndUpdate()
    End Sub
    Public Sub CRCCheckAndUpdate()
        l_Updated.Items.Clear()
        Dim i As Integer
        Dim lastSlash As Integer
        ' With an empty list nCRC is 0, the loop is skipped and PopMM.exe is launched at once.
        For i = 1 To nCRC
            If CRC(i).file_crc <> CRCChk.getCrc32File(Application.StartupPath & "\" & CRC(i).file_name) Then
                ' only download files that have changed
                If CRC(i).file_name.Length > 0 AndAlso IsInsideStartupPath(CRC(i).file_name) Then
                    ' For "data\maps\a.bin", lastSlash is 10 and Left(..., 9) gives "data\maps"; a
                    ' name without a backslash skips directory creation.
                    lastSlash = InStrRev(CRC(i).file_name, "\")
                    If lastSlash > 0 Then
                        CheckDirectoryExists(Microsoft.VisualBasic.Left(CRC(i).file_name, lastSlash - 1)) ' check down level directories
                    End If
                    l_Updated.Items.Add("File Update: " & CRC(i).file_name)
                    ' Encode the spaces in the file name for URL
                    FileDownloader.URL = BaseFileURL & Replace(CRC(i).file_name, " ", "%20")
                    ' Ensure the file location on the local computer matches the relative path on the server and doesn't encode spaces
                    FileDownloader.Location = Application.StartupPath & "\" & CRC(i).file_name
                    FileDownloader.DownloadFileWithProgress() ' download the file
                End If
            End If
        Next i
        Label1.Text = "Updating Completed."
        ' End stops the updater right after launching the game without waiting for it.
        Shell(Path.Combine(Application.StartupPath, "PopMM.exe"), AppWinStyle.NormalFocus, False)
        End
    End Sub
    Private Function IsInsideStartupPath(ByVal relPath As String) As Boolean
        ' The trailing separator stops "C:\App" from matching a sibling such as "C:\AppOld".
        Dim basePath As String = Path.GetFullPath(Application.StartupPath).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim target As String
        Try
            ' GetFullPath resolves ".." segments, and Combine returns relPath alone when it is
            ' rooted, so both cases fail the prefix test.
            target = Path.GetFullPath(Path.Combine(basePath, relPath))
        Catch ex As Exception
            ' Malformed names, such as ones with invalid path characters, throw here and are
            ' treated as outside.
            Return False
        End Try
        Return target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function
    Public Sub CheckDirectoryExists(ByVal dir As String)
        If Directory.Exists(Application.StartupPath & "\" & dir) = False Then
            Directory.CreateDirectory(Application.StartupPath & "\" & dir)
        End If
    End Sub
    Sub FDUpdate(ByVal iProgress As Long) Handles FileDownloader.AmountDownloadedChanged
        FileProgress.Value = iProgress
        ' DoEvents repaints the form while the download runs on this thread.
        Application.DoEvents()
    End Sub
    Sub FileSizeObtained(ByVal iFileSize As Long) Handles FileDownloader.FileDownloadSizeObtained
        FileProgress.Maximum = iFileSize
    End Sub
End Class
