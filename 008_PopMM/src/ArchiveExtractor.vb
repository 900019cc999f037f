''' <summary>Unpacks downloaded map packs</summary>
Public NotInheritable Class ArchiveExtractor
    ''' <summary>Extracts the zip archive into the folder, keeping its folder structure and its entry names as they are</summary>
    Public Sub ExtractArchive(ByVal archivePath As String, ByVal targetFolder As String)
        Using zip As New ICSharpCode.SharpZipLib.Zip.ZipFile(archivePath)
            For Each entry As ICSharpCode.SharpZipLib.Zip.ZipEntry In zip
                Dim target As String = IO.Path.Combine(targetFolder, entry.Name)
                If entry.IsFile Then
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
                    Using input As IO.Stream = zip.GetInputStream(entry), output As IO.Stream = IO.File.Create(target)
                        input.CopyTo(output)
                    End Using
                End If
            Next
        End Using
    End Sub
End Class
