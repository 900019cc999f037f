' Downloads one file from URL to Location on the caller's thread and tells how far it has got:
' FileDownloadSizeObtained once the size is known, AmountDownloadedChanged after each block (bytes so far),
' FileDownloadComplete when the file is written. Both updaters use it: 009_PopMMUpdater links this file in.
Imports System.IO
Imports System.Net

Public Class WebFileDownloader
    Public Property URL As String
    Public Property Location As String
    Public Event FileDownloadSizeObtained(ByVal iFileSize As Long)
    Public Event AmountDownloadedChanged(ByVal iNewProgress As Long)
    Public Event FileDownloadComplete()

    Public Sub DownloadFileWithProgress()
        Using response As WebResponse = WebRequest.Create(URL).GetResponse()
            RaiseEvent FileDownloadSizeObtained(response.ContentLength)
            Using source As Stream = response.GetResponseStream(), target As New FileStream(Location, FileMode.Create)
                Dim buffer(4095) As Byte
                Dim total As Long = 0
                Dim count As Integer = source.Read(buffer, 0, buffer.Length)
                Do While count > 0
                    target.Write(buffer, 0, count)
                    total += count
                    RaiseEvent AmountDownloadedChanged(total)
                    count = source.Read(buffer, 0, buffer.Length)
                Loop
            End Using
        End Using
        RaiseEvent FileDownloadComplete()
    End Sub
End Class
