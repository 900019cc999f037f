' Downloads one resource from _sourceUrl to the file at _destinationPath, either in one blocking
' WebClient call or in a read/write loop that reports progress. Callers set both public fields
' first, then call TryDownloadFile or DownloadWithProgress. Each method records the last path
' segment of the URL, which GetFileName returns afterwards. Start, progress, completion and
' failure reach listeners only through the events, raised synchronously on the calling thread.
' FormatBytes is a shared helper that turns a byte count into a readable size.
Imports System.IO
Imports System.Net

Public NotInheritable Class FileDownloader

    Public Event ProgressChanged As ProgressHandler
    Public Event StartingDownload As TotalSizeHandler
    Public Event DownloadCompleted As CompletedHandler
    Public Event ErrorOccured As ErrorHandler

    'Client or server file path
    Public _sourceUrl As String
    'Local file path
    Public _destinationPath As String

    ''' <summary>
    ''' Stays empty until a download method runs, and is set before any network call, so it is
    ''' filled even when the download then fails.
    ''' </summary>
    Private _fileName As String = String.Empty


    Public Function GetFileName() As String
        Return _fileName
    End Function

    ''' <summary>
    ''' Reports the outcome both ways: on success DownloadCompleted is raised and True returned, and
    ''' on failure ErrorOccured receives the exception and False is returned.
    ''' </summary>
    Public Function TryDownloadFile() As Boolean
        Try
            _fileName = GetFilenameFromPath(Me._sourceUrl)
            Dim wc As New System.Net.WebClient
            wc.DownloadFile(Me._sourceUrl, Me._destinationPath)
            RaiseEvent DownloadCompleted()
            Return True
        Catch ex As Exception
            RaiseEvent ErrorOccured(ex)
            Return False
        End Try
    End Function

    Private Overloads Function GetFilenameFromPath(ByVal p As String) As String
        Try
            Return p.Substring(p.LastIndexOf("/") + 1)
        Catch ex As Exception
            Return p
        End Try
    End Function

    Public Sub DownloadWithProgress()
        Dim outFile As FileStream = Nothing
        Dim fileResponse As WebResponse = Nothing
        Try
            _fileName = GetFilenameFromPath(Me._sourceUrl)
            Dim bytesread As Integer 'amount read per file.
            Dim totalBytesread As Integer
            Dim readData As Byte()
            readData = New Byte(256) {}

            ' The destination is created, truncating any existing file, before the request is
            ' sent, so a request that fails still leaves an empty file behind.
            outFile = New FileStream(Me._destinationPath, FileMode.Create, FileAccess.Write)
            Dim fileReq As WebRequest = WebRequest.Create(Me._sourceUrl)
            fileResponse = fileReq.GetResponse()

            ' ContentLength is -1 when the server sends no length, and listeners receive that
            ' value as it is.
            RaiseEvent StartingDownload(fileResponse.ContentLength)

            Dim readStream As Stream = fileResponse.GetResponseStream()

            ' The last pass reads 0 bytes, writes nothing and reports the unchanged total once
            ' more before the loop ends.
            Do
                'Read from the ftp stream.
                bytesread = readStream.Read(readData, 0, 256)
                'Write bytes from the ftp stream to the file stream.
                outFile.Write(readData, 0, bytesread)
                totalBytesread += bytesread
                ' Caps each progress report at the size announced in StartingDownload, when one was (not -1).
                If fileResponse.ContentLength >= 0 AndAlso fileResponse.ContentLength < totalBytesread Then
                    RaiseEvent ProgressChanged(fileResponse.ContentLength)
                Else
                    RaiseEvent ProgressChanged(totalBytesread)
                End If
                'Loop until ftp filestream is done
            Loop While bytesread <> 0

            'When writing is complete, close the read and write streams.
            readStream.Close()
            outFile.Close()

            RaiseEvent DownloadCompleted()

        Catch ex As Exception
            ' Any bytes already written stay on disk; only the file's handle and the response are released.
            If outFile IsNot Nothing Then
                outFile.Close()
                outFile = Nothing
            End If
            If fileResponse IsNot Nothing Then fileResponse.Close()
            RaiseEvent ErrorOccured(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Examples: 1536 gives 1536/1024 = 1.5, so "1.5 KB"; 5242880 gives howBig 5120, so
    ''' 5242880/1048576 = 5 and "5 MB".
    ''' </summary>
    Public Shared Function FormatBytes(ByVal bytecount As Long) As String
        Try
            Dim kbyte As Integer = 1024
            Dim mbyte As Integer = kbyte * kbyte
            If bytecount < kbyte Then
                Return bytecount.ToString + " Bytes"
            End If
            Dim howBig As Double = bytecount / kbyte
            If howBig < 1000 Then
                Return (bytecount / kbyte).ToString("#0.##") + " KB"
            End If
            If howBig < 1000000 Then
                Return (bytecount / mbyte).ToString("#0.##") + " MB"
            End If
            If howBig < 10000000 Then
                Return (bytecount / mbyte / kbyte).ToString("#0.##") + " GB"
            End If

        Catch ex As Exception
            Return bytecount.ToString
        End Try
        Return Nothing
    End Function

    Public Delegate Sub ProgressHandler(ByVal bytesReceived As Long)
    Public Delegate Sub TotalSizeHandler(ByVal bytesTotal As Long)
    Public Delegate Sub CompletedHandler()
    Public Delegate Sub ErrorHandler(ByVal e As Exception)
End Class
