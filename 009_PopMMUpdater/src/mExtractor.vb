Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Module mExtractor
    ''' <summary>
    ''' Reads the zip one entry at a time and maps each name through ResolveEntryPath. Entries that
    ''' resolve outside ExtractDir are skipped, directories are created, and files are overwritten
    ''' through FileMode.Create.
    ''' </summary>
    Public Sub ExtractArchive(ByVal zipFilename As String, ByVal ExtractDir As String)
        Dim numFiles As Integer = 1
        Dim fout As FileStream
        Dim st As ZipInputStream = New ZipInputStream(New IO.FileStream(zipFilename, FileMode.Open, FileAccess.Read))
        Dim entry As ZipEntry = st.GetNextEntry()
        System.IO.Directory.CreateDirectory(ExtractDir)
        Do Until entry Is Nothing
            Dim targetPath As String = ResolveEntryPath(ExtractDir, entry.Name)
            If targetPath Is Nothing Then
                'Entry would land outside the extract folder; skip it.
            ElseIf entry.IsDirectory = True Then
                System.IO.Directory.CreateDirectory(targetPath)
            Else
                ' A file entry can come before any entry for its folder, so the parent folder is
                ' created on demand.
                If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(targetPath)) = False Then
                    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(targetPath))
                End If
                fout = New FileStream(targetPath, FileMode.Create, FileAccess.Write)
                Dim buffer() As Byte = New [Byte](4096) {}
                ' Read returns only the current entry's data and gives 0 at its end, which stops
                ' the copy loop.
                Dim count As Int32 = st.Read(buffer, 0, 4096)
                Do Until count < 1
                    fout.Write(buffer, 0, count)
                    count = st.Read(buffer, 0, 4096)
                Loop
                fout.Close()
            End If
            entry = st.GetNextEntry()
        Loop
        If st Is Nothing = False Then
            st.Close()
        End If
        If fout Is Nothing = False Then
            fout.Close()
        End If
    End Sub

    Private Function ResolveEntryPath(ByVal baseDir As String, ByVal entryName As String) As String
        ' The root gets exactly one trailing separator: "C:\App" and "C:\App\" both become
        ' "C:\App\", so a sibling such as "C:\App2\x" fails the prefix test.
        Dim root As String = Path.GetFullPath(baseDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        ' GetFullPath collapses "..": under "C:\App\", the entry "..\x.dll" becomes "C:\x.dll",
        ' which lacks the root prefix and yields Nothing.
        Dim target As String = Path.GetFullPath(root & entryName)
        ' The second test accepts an entry that resolves to the root itself. For example, "."
        ' gives "C:\App", and adding a separator equals the root.
        If target.StartsWith(root, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(target & Path.DirectorySeparatorChar, root, StringComparison.OrdinalIgnoreCase) Then
            Return target
        End If
        Return Nothing
    End Function
End Module
