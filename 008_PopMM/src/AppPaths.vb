Imports System.Drawing.Imaging

''' <summary>The program's folder and small file and image helpers</summary>
Public Module AppPaths
    ''' <summary>The program's folder, without a trailing separator</summary>
    Public Function GetAppPath() As String
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(System.IO.Path.DirectorySeparatorChar, "\"c)
    End Function

    ''' <summary>The program's folder, with a trailing separator</summary>
    Public ReadOnly Property appPath() As String
        Get
            Return GetAppPath() & "\"
        End Get
    End Property

    ''' <summary>The folder of the program's data, with a trailing separator: the program's folder</summary>
    Public Function DataPath() As String
        Return appPath
    End Function

    ''' <summary>The list of the files frmFixBadFiles checks, separated by "|"; each has its MD5 in downloads\name.md5</summary>
    Public Function FileListPath() As String
        Return DataPath() & "downloads\filelist.txt"
    End Function

    ''' <summary>Clears a file's attributes (read-only and the like) so it can be replaced; a missing file is left alone</summary>
    Public Sub ClearFileAttributes(ByVal filePath As String)
        If System.IO.File.Exists(filePath) Then System.IO.File.SetAttributes(filePath, System.IO.FileAttributes.Normal)
    End Sub

    ''' <summary>A random whole number from low to high, both included</summary>
    Public Function RandomInteger(ByVal low As Integer, ByVal high As Integer) As Integer
        Return New Random().Next(low, high + 1)
    End Function

    ''' <summary>A copy of the image drawn with the given opacity (0 to 1)</summary>
    Public Function SetImageOpacity(ByVal image As Image, ByVal opacity As Single) As Image
        Dim result As New Bitmap(image.Width, image.Height)
        Dim matrix As New ColorMatrix With {.Matrix33 = opacity}
        Dim attributes As New ImageAttributes
        attributes.SetColorMatrix(matrix)
        Using g As Graphics = Graphics.FromImage(result)
            g.DrawImage(image, New Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes)
        End Using
        Return result
    End Function

    ''' <summary>The client's checksum that login sends: the CRC-32 of the program file</summary>
    Public Function GetClientChecksum() As String
        Return New Crc32Calculator().ComputeFileCrc(Application.ExecutablePath)
    End Function

    ''' <summary>What login sends instead of the password: its MD5, in lower-case hex (stubs/lobbyserver hashes alike)</summary>
    Public Function HashPassword(ByVal password As String) As String
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(password))).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    ''' <summary>The reply to the lobby server's login challenge: the challenge itself, which the server checks</summary>
    Public Function AnswerChallenge(ByVal challenge As Integer) As Integer
        Return challenge
    End Function

    ''' <summary>A rank tag as the kick packet carries it</summary>
    Public Function EncodeId(ByVal tag As String) As String
        Return tag
    End Function
End Module
