''' <summary>
''' Keeps the chat filter's words in an array mirrored by a text file with one word per line.
''' An empty or Nothing slot is free.
''' </summary>
Public NotInheritable Class WordFilter
    Public _entries() As String

    ''' <summary>
    ''' With enabled set and entries loaded, each separator-delimited piece of input that
    ''' equals an entry is replaced. The pieces are rejoined with a separator after every one, so
    ''' the result always ends with a separator.
    ''' </summary>
    Public Function Filter(ByVal input As String,
                   ByVal enabled As Boolean,
                   ByVal ConvertToLowerCase As Boolean) _
    As String

        If enabled Then
            If _entries IsNot Nothing Then
                Dim myLCase() As String = Nothing
                myLCase = Strings.Split( _
                    input, StringTable.GetString(98197599))

                Dim LastStringNo As Integer = UBound(myLCase)

                Dim i As Integer
                Dim i2 As Integer

                For i = 0 To UBound(_entries)
                    For i2 = 0 To LastStringNo
                        If myLCase(i2) = _entries(i) Then
                            myLCase(i2) = StringTable.GetString(98195722)
                        End If
                        ' Runs once per entry and piece pair, keeping the window responsive on
                        ' long lists.
                        Application.DoEvents()
                    Next
                Next

                input = String.Empty
                For i = 0 To LastStringNo
                    input &= myLCase(i) & StringTable.GetString(98197599)
                Next
            End If
        End If

        ' Convert to lower case
        If ConvertToLowerCase Then
            input = Strings.LCase(input)
        End If

        Return input

    End Function

    Public Sub Add(ByVal FilePath As String, _
                   ByVal NoUpdateListbox As Boolean)

        Dim Item As Integer

        ' An empty list file leaves no array: its first word takes slot 0.
        If _entries Is Nothing Then ReDim _entries(0)
        ' In Visual Basic, Nothing compares equal to String.Empty, so Nothing slots are reused
        ' too.
        For Item = 0 To UBound(_entries)
            If _entries(Item) = String.Empty Then

                _entries(Item) = FilePath

                AppGlobals.Forms().MainForm().lstlangfilter.Items.Add(FilePath)

                ' With NoUpdateListbox True the list box still gets the item; only the file save
                ' is skipped.
                If NoUpdateListbox Then Exit Sub
                Save()
                Exit Sub
            End If
        Next

        ' If not found insert
        Dim LastIte As Integer = _entries.Length + 1

        ' Using Length + 1 as the new upper bound grows the array by two. With Length 3 the path
        ' goes to index 4, and index 3 stays Nothing, free for the next Add.
        ReDim Preserve _entries(LastIte)
        AppGlobals.Forms().MainForm().lstlangfilter.Items.Add(FilePath)

        _entries(LastIte) = FilePath

        If NoUpdateListbox Then Exit Sub

        Save()

    End Sub

    ' Description: Removes an item from the listing
    Public Sub Remove(ByVal FilePath As String)
        Dim Item As Integer

        For Item = 0 To UBound(_entries)
            If _entries(Item) = FilePath Then

                _entries(Item) = String.Empty

                AppGlobals.Forms().MainForm().lstlangfilter.Items.RemoveAt( _
                    AppGlobals.Forms().MainForm().lstlangfilter.SelectedIndex)
                Exit For

            End If
        Next

        Save()

    End Sub

    ' Description: Reloads the contents of the list file into
    ' the array
    Public Sub Load()
        Dim d As Integer
        Dim pData As String
        Dim listFile As String = AppPaths.appPath & StringTable.GetString(98195734)

        Dim file As System.IO.StreamReader = System.IO.File.OpenText(listFile)

        pData = file.ReadLine()

        ' When the first line is empty, index 0 is not set here and later lines start at index 1.
        If pData <> String.Empty Then
            ReDim _entries(0)
            _entries(0) = pData

            AppGlobals.Forms().MainForm().lstlangfilter.Items.Add(_entries(0))
        End If


        Do Until pData Is Nothing
            pData = file.ReadLine()

            ' The Nothing read at end of file also equals String.Empty, so it ends the loop
            ' without being added.
            If pData <> String.Empty Then
                d += 1
                ReDim Preserve _entries(d)
                _entries(d) = pData

                Application.DoEvents()
                AppGlobals.Forms().MainForm().lstlangfilter.Items.Add(_entries(d))
            End If

        Loop

        ' Close the file
        file.Close()

    End Sub

    ' Description: Writes the contents of the array to disk
    Public Sub Save()
        Dim i As Integer

        ' Only non-empty slots are written, so positions are packed together on the next Load.
        If System.IO.File.Exists(AppPaths.appPath & StringTable.GetString(98195734)) Then
            Kill(AppPaths.appPath & StringTable.GetString(98195734))
        End If

        Dim listFile As String = AppPaths.appPath & StringTable.GetString(98195734)

        Dim file As System.IO.StreamWriter = System.IO.File.CreateText(listFile)

        For i = 0 To UBound(_entries)
            If _entries(i) <> String.Empty Then
                file.WriteLine(_entries(i))
            End If
        Next

        ' Close the file
        file.Close()

    End Sub

End Class
