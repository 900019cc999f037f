''' <summary>MD5 checksums of files, as frmFixBadFiles compares them with the .md5 lists</summary>
Public NotInheritable Class Md5Calculator

    ''' <summary>The file's MD5 in lower-case hex; an empty string when the file is missing</summary>
    Public Function FileToMD5(ByVal filePath As String) As String
        If Not IO.File.Exists(filePath) Then Return String.Empty
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create(), stream As IO.Stream = IO.File.OpenRead(filePath)
            Return BitConverter.ToString(md5.ComputeHash(stream)).Replace("-", "").ToLowerInvariant()
        End Using
    End Function
End Class
