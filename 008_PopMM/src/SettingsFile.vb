''' <summary>Reads and writes key/value settings stored one per line in a text file</summary>
Public NotInheritable Class SettingsFile
    ''' <summary>
    ''' Slots are 1-based. Index 0 is never used, and entryCount is both the number of keys and the
    ''' highest index, so three keys need four slots.
    ''' </summary>
    Private entries() As SettingEntry
    Private entryCount As Integer
    Private currentFile As String
    ''' <summary>
    ''' Field initializers run before either constructor body, so LoadFile can already log under
    ''' this category.
    ''' </summary>
    Private logCategory As String = StringTable.GetString(98184483)

    Public Sub New()
        entryCount = 0
    End Sub

    Public Sub New(ByVal fileName As String)
        LoadFile(fileName)
    End Sub

    Public Sub LoadFile(ByVal fileName As String)
        AppState.Log.WriteLogEvent(StringTable.GetString(98184496) & fileName & StringTable.GetString(98198846), logCategory, True)
        ' Kept even when the file is missing, so SaveFile with an empty name still writes here.
        currentFile = fileName
        If Not My.Computer.FileSystem.FileExists(fileName) Then
            entryCount = 0
            Exit Sub
        End If
        Dim fileNumber As Integer = FreeFile()
        FileOpen(fileNumber, fileName, OpenMode.Input)
        entryCount = 0
        Dim line As String = String.Empty
        While Not EOF(fileNumber)
            ' LineInput reads a whole line, commas included.
            line = LineInput(fileNumber)
            ' SaveFile ends each entry with the line separator, so a line can hold several entries.
            ' Entries without the separator are skipped. The key is the text before its first
            ' occurrence, and the value starts right after it. A repeated key keeps its last value.
            For Each entry As String In Split(line, StringTable.GetString(98197526))
                If InStr(entry, StringTable.GetString(98184448)) > 0 Then
                    StoreValue(Mid(entry, 1, InStr(entry, StringTable.GetString(98184448)) - 1), Mid(entry, InStr(entry, StringTable.GetString(98184448)) + Len(StringTable.GetString(98184448))))
                End If
            Next
        End While
        FileClose(fileNumber)
    End Sub

    Public Sub SaveFile(ByVal fileName As String)
        ' This logs the name as passed, which is empty when the current file is used.
        AppState.Log.WriteLogEvent(StringTable.GetString(98184456) & fileName & StringTable.GetString(98198846), logCategory, True)
        If fileName = String.Empty Then
            fileName = currentFile
        End If
        Dim fileNumber As Integer = FreeFile()
        FileOpen(fileNumber, fileName, OpenMode.Output)
        For index As Integer = 1 To entryCount
            Print(fileNumber, entries(index).Key & StringTable.GetString(98184448) & entries(index).Value & StringTable.GetString(98197526))
        Next
        FileClose(fileNumber)
    End Sub

    ''' <summary>Returns the value of a key, storing and returning the default when the key is missing</summary>
    Public Function GetOrSetValue(ByVal key As String, ByVal defaultValue As String) As String
        ' A missing key has its default stored, so the next SaveFile writes it out.
        If FindKey(key) = -1 Then
            SetValue(key, defaultValue)
            Return defaultValue
        End If
        Return entries(FindKey(key)).Value
    End Function

    Public Sub SetValue(ByVal key As String, ByVal value As String)
        AppState.Log.WriteLogEvent(StringTable.GetString(98184472) & key & StringTable.GetString(98199536) & value & StringTable.GetString(98198846), logCategory, True)
        StoreValue(key, value)
    End Sub

    Private Sub StoreValue(ByVal key As String, ByVal value As String)
        Dim index As Integer
        AppState.Log.WriteLogEvent(StringTable.GetString(98184557) & key & StringTable.GetString(98199536) & value & StringTable.GetString(98198846), logCategory, True)
        ' Lookup ignores case. An existing key is overwritten and takes the casing of the new key.
        index = FindKey(key)
        If index = -1 Then
            entryCount += 1
            ReDim Preserve entries(entryCount)
            index = entryCount
        End If
        entries(index).Key = key
        entries(index).Value = value
    End Sub

    Private Function FindKey(ByVal key As String) As Integer
        AppState.Log.WriteLogEvent(StringTable.GetString(98184571) & key & StringTable.GetString(98198846), logCategory, True)
        For index As Integer = 1 To entryCount
            If LCase(entries(index).Key) = LCase(key) Then
                Return index
            End If
        Next
        Return -1
    End Function

    Public Structure SettingEntry
        Public Key As String
        Public Value As String
    End Structure
End Class
