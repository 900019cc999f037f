' Wraps a WebClient so that a download begins as soon as the object is built and its outcome comes
' back as an event. In Text mode success raises TextDownloaded with the page text, and in Stream
' mode success raises StreamDownloaded with the open response stream. Any error raises
' DownloadFailed instead.
Imports System.IO
Imports System.Net

''' <summary>Downloads text or a stream from an address in the background and reports the result through events</summary>
Public NotInheritable Class AsyncDownloader
    Private WithEvents downloader As WebClient

    Public Event TextDownloaded As TextDownloadedHandler
    Public Event StreamDownloaded As StreamDownloadedHandler
    Public Event DownloadFailed As DownloadFailedHandler

    ''' <summary>
    ''' There is no separate start call. A mode value other than Text or Stream matches no case, so
    ''' nothing is fetched and no event is raised.
    ''' </summary>
    Public Sub New(ByVal address As String, Optional ByVal mode As DownloadMode = DownloadMode.Text)
        downloader = New WebClient()
        Select Case mode
            Case DownloadMode.Text
                downloader.DownloadStringAsync(New Uri(address))
            Case DownloadMode.Stream
                downloader.OpenReadAsync(New Uri(address))
        End Select
    End Sub

    ''' <summary>
    ''' Error is checked first because reading e.Result after a failed download throws instead of
    ''' returning Nothing.
    ''' </summary>
    Public Sub OnDownloadStringCompleted(ByVal sender As Object, ByVal e As DownloadStringCompletedEventArgs) Handles downloader.DownloadStringCompleted
        If e.Error IsNot Nothing Then
            RaiseEvent DownloadFailed(e.Error)
        Else
            RaiseEvent TextDownloaded(e.Result)
        End If
    End Sub

    Public Sub OnOpenReadCompleted(ByVal sender As Object, ByVal e As OpenReadCompletedEventArgs) Handles downloader.OpenReadCompleted
        If e.Error IsNot Nothing Then
            RaiseEvent DownloadFailed(e.Error)
        Else
            ' The open stream passes to the subscriber, which must read and close it.
            RaiseEvent StreamDownloaded(e.Result)
        End If
    End Sub

    Public Delegate Sub TextDownloadedHandler(ByVal text As String)
    Public Delegate Sub StreamDownloadedHandler(ByRef data As Stream)
    Public Delegate Sub DownloadFailedHandler(ByRef ex As Exception)

    ''' <summary>How the downloaded data is delivered</summary>
    Public Enum DownloadMode
        Text = 0
        Stream = 1
    End Enum
End Class
