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

    ''' <summary>Clears a file's attributes (read-only and the like) so it can be replaced; a missing file is left alone</summary>
    Public Sub ClearFileAttributes(ByVal filePath As String)
        If System.IO.File.Exists(filePath) Then System.IO.File.SetAttributes(filePath, System.IO.FileAttributes.Normal)
    End Sub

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
End Module
