Imports MMControls

''' <summary>The installed map scripts: lists the files of the scripts folder and fills lists with their names</summary>
Public NotInheritable Class BulkLoader
    Private ReadOnly _folder As String = AppPaths.appPath & "scripts\"
    Private ReadOnly _names As New List(Of String)

    ''' <summary>Reads the names of the installed scripts; the bar counts the files read</summary>
    Public Sub LoadFiles(ByRef e As MMProgressBar)
        IO.Directory.CreateDirectory(_folder)
        Dim files() As String = IO.Directory.GetFiles(_folder)
        e.Value = 0
        e.Max = files.Length
        _names.Clear()
        For Each file As String In files
            _names.Add(IO.Path.GetFileName(file))
            e.Value += 1
        Next
    End Sub

    Public Function GetPopulator() As BulkLoader
        Return Me
    End Function

    ''' <summary>Whether a script of that name is installed</summary>
    Public Function IsInstalled(ByVal name As String) As Boolean
        Return _names.Contains(name)
    End Function

    ''' <summary>The file of an installed script</summary>
    Public Function GetScriptPath(ByVal name As String) As String
        Return _folder & name
    End Function

    ''' <summary>Fills the list with the installed scripts' names</summary>
    Public Sub PopulateList(ByVal list As ListBox)
        list.Items.Clear()
        For Each name As String In _names
            list.Items.Add(name)
        Next
    End Sub
End Class
