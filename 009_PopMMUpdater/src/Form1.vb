Imports ICSharpCode.SharpZipLib.Zip
Partial Public Class Form1
    Private sParameters() As String
    Private UpdateURL As String
    Private DSize As Long
    Private WithEvents sDownloader As WebFileDownloader

    Public Sub New()
        InitializeComponent()
        ' Form1_Load has no Handles clause, so it is attached to the Load event here.
        AddHandler Load, AddressOf Form1_Load
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs)
        ' GetCommandLineArgs puts the executable path at index 0, so the update address is at
        ' index 1. With no argument, nothing is downloaded and the form stays idle.
        sParameters = Environment.GetCommandLineArgs()
        If sParameters.Length > 1 Then
            UpdateURL = sParameters(1) ' address of Update.zip
            sDownloader = New WebFileDownloader
            sDownloader.URL = UpdateURL
            sDownloader.Location = Application.StartupPath & "\Update.zip"
            ' The download runs on its own thread, so the UI thread stays free to repaint. The
            ' downloader's events therefore arrive on that worker thread.
            Dim DownloadThread As New Threading.Thread(AddressOf sDownloader.DownloadFileWithProgress)
            DownloadThread.Start()
        End If
    End Sub

    Public Sub DownloadGetsSize(ByVal iFileSize As Long) Handles sDownloader.FileDownloadSizeObtained
        DSize = iFileSize
        ' Invoke marshals the change onto the UI thread. CInt narrows the Long size to the
        ' progress bar's Integer range.
        Invoke(Sub() mDLProgress.Max = CInt(DSize))
    End Sub
    Public Sub DownloadProgressChanged(ByVal iProgress As Long) Handles sDownloader.AmountDownloadedChanged
        ' BeginInvoke queues the update without blocking the download thread, unlike the
        ' synchronous Invoke calls nearby.
        BeginInvoke(Sub() mDLProgress.Value = CInt(iProgress))
    End Sub
    Public Sub DownloadCompleted() Handles sDownloader.FileDownloadComplete
        Invoke(Sub() mDownload.Checked = True)
        ' Extraction runs here on the download thread and unpacks Update.zip over the updater's
        ' own folder.
        mExtractor.ExtractArchive(Application.StartupPath & "\Update.zip", Application.StartupPath)
        Invoke(Sub() mExtract.Checked = True)
        Invoke(Sub() mComplete.Checked = True)
        ' Either way, End terminates the updater, after the client exe is started or after the
        ' error message.
        If IO.File.Exists(Application.StartupPath & "\PopMM.exe") = True Then
            Shell(IO.Path.Combine(Application.StartupPath, "PopMM.exe"))
            End
        Else
            MsgBox("Client 2.x EXE not found at updater root path!")
            End
        End If
    End Sub
End Class
