''' <summary>Opens the program's log file</summary>
Public Module LogFile
    ''' <summary>Creates the log file, and its folder when missing, and makes it the program's log</summary>
    Public Sub Open(ByVal filePath As String)
        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(filePath))
        AppState.Log = New LogWriter(filePath)
    End Sub
End Module
