''' <summary>
''' Stands for one map pack file. It keeps the file name and a full path built at construction from
''' the patcher's base path, and works out the file's CRC32 only when it is asked for.
''' </summary>
Public NotInheritable Class MappackEntry

#Region "Class Members"

    Private myFileName As String
    Private myFilePath As String
    Private myDescription As String

#End Region

    Public Sub New(ByVal FileName As String)
        myFileName = FileName
        myFilePath = AppState.Patcher.GetBasePath() & myFileName
    End Sub

    Public Function BaseName() As String
        Return myFileName
    End Function


    Public Function LoadContent(ByVal UpdateDescription As Boolean) As String

        ' The CRC is cached. It is worked out again when it is empty or when UpdateDescription is
        ' True.
        If myDescription = String.Empty Or UpdateDescription Then
            myDescription = AppState.Crc32.ComputeFileCrc( _
                    myFilePath)
        End If

        Return myDescription

    End Function

End Class
