''' <summary>Unpacks downloaded map packs</summary>
Public NotInheritable Class Logger
    ''' <summary>Extracts the zip archive into the folder, keeping its folder structure</summary>
    Public Sub ExtractArchive(ByVal archivePath As String, ByVal targetFolder As String)
        Dim zip As New ICSharpCode.SharpZipLib.Zip.FastZip()
        zip.ExtractZip(archivePath, targetFolder, Nothing)
    End Sub
End Class
