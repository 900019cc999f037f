Imports System.IO
Imports PopMM

' The checkout the tests run in (found from the test assembly's folder upwards), and the default skin the program's
' start reads, placed beside the program as PopMMData.targets places it.
Friend Module Checkout
    Friend Function Root() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "PopMM.sln"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function

    Friend Sub CopySkins()
        For Each f As String In Directory.GetFiles(Path.Combine(Root(), "008_PopMM", "src", "skin"))
            File.Copy(f, AppPaths.GetAppPath() & Path.GetFileName(f), True)
        Next
    End Sub
End Module
