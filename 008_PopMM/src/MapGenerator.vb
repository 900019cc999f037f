''' <summary>
''' Generates a map from a random map script with the rmg library. It then copies the resulting
''' level and header bytes, hands the level to the map preview, and writes both to the same file
''' paths MapFileWriter uses. Calls must run in order: GenerateMap, then FetchMapFiles, then
''' LoadMapIntoGame or WriteMapFiles, because the byte arrays stay Nothing until FetchMapFiles runs.
''' </summary>
Public NotInheritable Class MapGenerator
    Dim _randomMap As New rmg.RandomMap
    Dim _script As rmg.RMS.RandomMapScript
    Dim _mapName As String
    Dim _levelData() As Byte	'map level
    Dim _headerData() As Byte	'map header

    Public Sub GenerateMap(ByVal path As String, ByVal playerCount As Byte, ByVal seed As Long)
        Try
            _script = New rmg.RMS.RandomMapScript(Nothing)

            _script.LoadRMS(path)
            ' CInt raises OverflowException for seeds outside the Integer range. The catch below
            ' also takes that case.
            _randomMap.GenerateMap(_script, playerCount, CInt(seed), False)

        Catch ex As Exception	'catch warning
            ' Every exception ends here with only a message box, so the later steps still run
            ' against whatever state the map holds.
            MsgBox("Script load exception")
        End Try
    End Sub

    Public Sub FetchMapFiles()
        _levelData = _randomMap.GetLevelFile
        _headerData = _randomMap.GetHeaderFile
    End Sub

    Public Sub LoadMapIntoGame()
        AppGlobals.Forms().MainForm.gMapPreview.ReadMap(_levelData)
    End Sub

    Public Sub WriteMapFiles()
        WriteLevelFile()
        WriteHeaderFile()
    End Sub

    Public Sub WriteLevelFile()
        ' Deletes the old file, then writes _levelData. Errors go to the console and are not
        ' rethrown.
        If IO.File.Exists(AppPaths.appPath & bb.vl) Then Kill(AppPaths.appPath & bb.vl)

        Dim stream As IO.FileStream = Nothing
        Try
            stream = New IO.FileStream(AppPaths.appPath & bb.vl, IO.FileMode.Create, IO.FileAccess.Write)
            Dim writer As New IO.BinaryWriter(stream)
            writer.Write(_levelData)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            If Not stream Is Nothing Then stream.Close()
        End Try

    End Sub

    Public Sub WriteHeaderFile()
        If IO.File.Exists(AppPaths.appPath & bb.vm) Then Kill(AppPaths.appPath & bb.vm)

        Dim stream As IO.FileStream = Nothing
        Try
            stream = New IO.FileStream(AppPaths.appPath & bb.vm, IO.FileMode.Create, IO.FileAccess.Write)
            Dim writer As New IO.BinaryWriter(stream)
            writer.Write(_headerData)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            If Not stream Is Nothing Then stream.Close()
        End Try
    End Sub
End Class
