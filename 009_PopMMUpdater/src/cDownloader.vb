''' <summary>
''' Downloads a URL to a local path on a background thread and raises DownloadComplete from that
''' thread. DownloadFile stores both values in fields and deletes any existing file before starting
''' DownloadOnThread, which reads them.
''' </summary>
Public Class cDownloader
    Private DownLURL As String
    Private DSave As String
    Public Event DownloadComplete()

    Public Sub DownloadFile(ByVal SURL As String, ByVal DPlace As String)
        DownLURL = SURL
        DSave = DPlace
        Dim DownloadThread As New Threading.Thread(AddressOf DownloadOnThread)
        If IO.File.Exists(DPlace) = True Then
            Kill(DPlace)
        End If
        DownloadThread.Start()
    End Sub
    Private Sub DownloadOnThread()
        My.Computer.Network.DownloadFile(DownLURL, DSave)
        RaiseEvent DownloadComplete()
    End Sub
End Class
