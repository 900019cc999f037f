''' <summary>
''' Writes one file of the game's configuration into the game folder: the program's copy of the file named FileName.
''' </summary>
Public Class ConfigWriter

    Public FileName As String

    Public Sub Write()
        IO.File.Copy(AppPaths.appPath & FileName, AppState.installDir & FileName, True)
    End Sub

End Class
