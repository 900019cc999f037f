Imports ICSharpCode.SharpZipLib.Zip
Partial Public Class Form1
    Private sParameters() As String
    Private UpdateURL As String
    Private DSize As Long
    Private WithEvents sDownloader As WebFileDownloader

    Public Sub New()
        InitializeComponent()
        AddHandler Load, AddressOf Form1_Load
    End Sub

    Public Sub DownloadGetsSize(ByVal iFileSize As Long) Handles sDownloader.FileDownloadSizeObtained
        DSize = iFileSize
        mDLProgress.Max = CInt(DSize)
    End Sub
    Public Sub DownloadUpdateComA(ByVal iProgress As Long) Handles sDownloader.AmountDownloadedChanged
        mDLProgress.Value = CInt(iProgress)
    End Sub
    Public Sub DownloadCompleted() Handles sDownloader.FileDownloadComplete
        mDownload.Checked = True
        mExtractor.ExtractArchive(Application.StartupPath & "\Update.zip", Application.StartupPath)
        mExtract.Checked = True
        mComplete.Checked = True
        If IO.File.Exists(Application.StartupPath & "\PopMM.exe") = True Then
            Shell(Application.StartupPath & "\" & "PopMM.exe")
            End
        Else
            MsgBox("Client 2.x EXE not found at updater root path!")
            End
        End If
    End Sub
End Class
