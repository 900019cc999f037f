' Fetches a line-based page list and parses it into name, address and hash entries that callers
' read by index. BeginLoad starts a background stream download. Its success handler parses the
' stream and raises PagesLoaded, and a failure raises LoadFailed with the error message. LoadPages
' parses the same way but blocks, and it reports errors through the log and a message box. Both
' paths share lastIndex, which sets the count the getters rely on.
Imports System.IO
Imports System.Net

''' <summary>Holds the list of pages (name, address and hash) fetched from the server</summary>
Public NotInheritable Class PageCache
    Private pages() As PageEntry
    ''' <summary>
    ''' A value of -1 means no entries, so GetPageCount reports 0 before a load or for a list with
    ''' no records.
    ''' </summary>
    Private lastIndex As Integer = -1
    Private WithEvents listDownloader As AsyncDownloader

    Public Event PagesLoaded As PagesLoadedHandler
    Public Event LoadFailed As LoadFailedHandler

    ''' <summary>Starts downloading the page list in the background</summary>
    Public Sub BeginLoad()
        ' Clearing the WithEvents field detaches its handlers, so an earlier download that is
        ' still running no longer reaches this object.
        listDownloader = Nothing
        Dim address As String = StringTable.GetString(98184201)
        listDownloader = New AsyncDownloader(address, AsyncDownloader.DownloadMode.Stream)
    End Sub

    Private Sub OnDownloadFailed(ByRef ex As Exception) Handles listDownloader.DownloadFailed
        RaiseEvent LoadFailed(ex.Message)
    End Sub

    Private Sub OnStreamDownloaded(ByRef data As Stream) Handles listDownloader.StreamDownloaded
        AppState.Log.WriteLogEvent(StringTable.GetString(98184259), String.Empty, False)
        Dim line As String
        Dim reader As New StreamReader(data)
        ' Filling restarts at index 0. Each ReDim Preserve resizes the array to the new count, so
        ' extra entries left from a longer earlier list are trimmed away.
        lastIndex = -1
        While Not reader.EndOfStream
            line = reader.ReadLine()
            ' A record is a marker line followed by three lines: name, address, hash. Other lines
            ' are skipped. For example, marker, A, addrA, h1, marker, B, addrB, h2 yields
            ' lastIndex 1 and a count of 2.
            If line = StringTable.GetString(98184279) Then
                lastIndex += 1
                ReDim Preserve pages(lastIndex)
                pages(lastIndex).Name = reader.ReadLine()
                pages(lastIndex).Address = reader.ReadLine()
                pages(lastIndex).Hash = reader.ReadLine()
            End If
        End While
        reader.Close()
        ' This is raised only after parsing finishes, so handlers see the complete list.
        RaiseEvent PagesLoaded()
    End Sub

    ''' <summary>Downloads the page list and waits for it</summary>
    Private Sub LoadPages()
        Try
            Dim line As String
            Dim client As WebClient
            Dim reader As StreamReader
            Dim address As String = StringTable.GetString(98184201)
            client = New WebClient()
            ' OpenRead blocks until the response arrives. A failure here or during parsing goes to
            ' the Catch block, which may leave the entries already parsed in place.
            reader = New StreamReader(client.OpenRead(address))
            lastIndex = -1
            While Not reader.EndOfStream
                line = reader.ReadLine()
                If line = StringTable.GetString(98184279) Then
                    lastIndex += 1
                    ReDim Preserve pages(lastIndex)
                    pages(lastIndex).Name = reader.ReadLine()
                    pages(lastIndex).Address = reader.ReadLine()
                    pages(lastIndex).Hash = reader.ReadLine()
                End If
            End While
            reader.Close()
            client.Dispose()
        Catch ex As Exception
            AppState.Log.WriteLogEvent(ex.Message, StringTable.GetString(98184615), False)
            MsgBox(StringTable.GetString(98184634), MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Function GetPageCount() As Integer
        Return lastIndex + 1
    End Function

    ''' <summary>
    ''' The index runs from 0 to GetPageCount - 1. Before any load the array is Nothing, so a call
    ''' throws.
    ''' </summary>
    Public Function GetPageAddress(ByVal index As Integer) As String
        Return pages(index).Address
    End Function

    Public Function GetPageName(ByVal index As Integer) As String
        Return pages(index).Name
    End Function

    Public Function GetPageHash(ByVal index As Integer) As String
        Return pages(index).Hash
    End Function

    Public Structure PageEntry
        Public Name As String
        Public Address As String
        Public Hash As String
    End Structure

    Public Delegate Sub PagesLoadedHandler()
    Public Delegate Sub LoadFailedHandler(ByVal message As String)
End Class
