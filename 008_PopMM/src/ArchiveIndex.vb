''' <summary>
''' Reads an archive's table of entries into memory and copies single entries out of the archive
''' into separate files. Load must run first: it fills the entry array and remembers the archive
''' path that both copy routines reopen. Those routines find an entry by comparing trimmed names
''' case-insensitively. They then copy Length bytes starting at its 1-based Offset, while the Get
''' accessors strip the padding of the fixed-width text fields.
''' </summary>
Public NotInheritable Class ArchiveIndex

    ''' <summary>
    ''' On disk each record takes 281 bytes: a 255-byte name, a 10-byte path and an 8-byte tag in
    ''' ASCII, then two 4-byte integers.
    ''' </summary>
    Private Structure ArchiveEntry
        Public Name As String ' File Name
        Public Path As String
        Public Tag As String
        Public Offset As Integer ' File Starting Position
        Public Length As Integer
    End Structure

    ''' <summary>
    ''' Slots 0 through _entryCount, which is one more than the stored count.
    ''' </summary>
    Private _entries() As ArchiveEntry
    Private _entryCount As Integer
    Private _archivePath As String

    Private _writeStream As System.IO.FileStream, _readStream As System.IO.FileStream

    Sub New()
    End Sub

    Public Sub Load(ByVal path As String)

        Dim nameBuffer(254) As Byte
        Dim pathBuffer(9) As Byte
        Dim tagBuffer(7) As Byte
        Dim fileNumber As Integer
        Dim index As Integer

        fileNumber = FreeFile()
        FileOpen(fileNumber, path, OpenMode.Binary)
        ' The leading 4-byte integer becomes _entryCount, and records are read for every index
        ' from 0 up to and including it.
        FileGet(fileNumber, _entryCount)


        ReDim _entries(_entryCount)

        For index = 0 To _entryCount

            'File Get Doesn't Read Past 1Byte On An ASCII Encoded String.
            'So Convert To Byte Array. Then Back To String.
            FileGet(fileNumber, nameBuffer)
            _entries(index).Name = System.Text.Encoding.ASCII.GetString(nameBuffer)
            FileGet(fileNumber, pathBuffer)
            _entries(index).Path = System.Text.Encoding.ASCII.GetString(pathBuffer)
            FileGet(fileNumber, tagBuffer)
            _entries(index).Tag = System.Text.Encoding.ASCII.GetString(tagBuffer)

            Dim value As Integer
            FileGet(fileNumber, value)
            _entries(index).Offset = value

            FileGet(fileNumber, value)
            _entries(index).Length = value


        Next

        FileClose(fileNumber)
        _archivePath = path

    End Sub

    Public Function ExtractFile(ByVal name As String, ByVal destination As String) As Boolean

        ' Returns False when no entry matches, because the result is never assigned, or when a
        ' read or write step throws.
        For index As Integer = 0 To _entryCount
            'Campare This File Name To The One We Want, If Equel To Copy
            If LCase(GetName(index)) = LCase(name) Then

                Dim offset As Integer, length As Integer, buffer() As Byte
                Dim reader As System.IO.BinaryReader, writer As System.IO.BinaryWriter


                offset = GetOffset(index)
                length = GetLength(index)
                ReDim buffer(length - 1)

                'READ BYTES
                Try
                    _readStream = New System.IO.FileStream(_archivePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    reader = New System.IO.BinaryReader(_readStream)
                    ' Offsets count from 1, as Seek in ReplaceEntry takes them.
                    _readStream.Seek(offset - 1, System.IO.SeekOrigin.Begin)
                    ' ReadBytes may return fewer than length bytes at the archive's end; the
                    ' shorter array is written as is.
                    buffer = reader.ReadBytes(length)
                Catch ex As Exception
                    Return False
                Finally
                    If Not _readStream Is Nothing Then _readStream.Close()
                End Try

                'WRITE BYTES
                Try
                    ' Create truncates an existing destination, so no old bytes remain past the
                    ' copied data.
                    _writeStream = New System.IO.FileStream(destination, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                    writer = New System.IO.BinaryWriter(_writeStream)
                    writer.Write(buffer)
                Catch ex As Exception
                    Return False
                Finally
                    If Not _writeStream Is Nothing Then _writeStream.Close()
                End Try


                ExtractFile = True
                Exit For

            End If

        Next


    End Function

    ''' <summary>
    ''' Copies the matching entry out to destination like ExtractFile, but through the VB
    ''' file-number API, and leaves the archive unchanged; I/O errors propagate rather than
    ''' returning False.
    ''' </summary>
    Public Function ReplaceEntry(ByVal name As String, ByVal destination As String) As Boolean

        For index As Integer = 0 To _entryCount
            'Campare This File Name To The One We Want, If Equel To Copy
            If LCase(GetName(index)) = LCase(name) Then

                Dim offset As Integer, length As Integer, buffer() As Byte

                offset = GetOffset(index)
                length = GetLength(index)

                ReDim buffer(length - 1)

                Dim fileNumber As Integer = FreeFile()
                FileOpen(fileNumber, _archivePath, OpenMode.Binary)
                ' VB Seek is 1-based, so the stored Offset is used unchanged.
                Seek(fileNumber, offset)

                FileGet(fileNumber, buffer)

                FileClose(fileNumber)

                ' Opening for Output and closing at once creates or empties the file; Binary mode
                ' alone would leave trailing bytes of a longer old file.
                FileOpen(fileNumber, destination, OpenMode.Output)
                FileClose(fileNumber)

                FileOpen(fileNumber, destination, OpenMode.Binary)

                FilePut(fileNumber, buffer)

                FileClose(fileNumber)

                ReplaceEntry = True

                'Found The File So Exit The Loop
                Exit For
            End If

        Next

    End Function

    Public Function GetName(ByVal index As Integer) As String
        GetName = TrimPadding(_entries(index).Name)
    End Function

    Public Function GetPath(ByVal index As Integer) As String
        GetPath = TrimPadding(_entries(index).Path)
    End Function

    Public Function GetTag(ByVal index As Integer) As String
        GetTag = TrimPadding(_entries(index).Tag)
    End Function

    Public Function GetOffset(ByVal index As Integer) As Integer
        GetOffset = _entries(index).Offset
    End Function

    Public Function GetLength(ByVal index As Integer) As Integer
        GetLength = _entries(index).Length
    End Function

    Public Function GetEntryCount() As Integer
        GetEntryCount = _entryCount
    End Function

    ''' <summary>
    ''' Walks back past trailing ':' and NUL characters and keeps the rest, e.g. "ab:" plus two NULs
    ''' gives "ab"; an all-padding or empty string leaves position 0 and yields an empty string.
    ''' </summary>
    Private Function TrimPadding(ByVal text As String) As String
        Dim position As Integer

        For position = Len(text) To 1 Step -1

            If Mid(text, position, 1) <> ":" And Mid(text, position, 1) <> vbNullChar Then Exit For

        Next

        TrimPadding = Mid(text, 1, position)

    End Function

    Public Function GetArchivePath() As String
        GetArchivePath = _archivePath
    End Function

    ''' <summary>
    ''' Takes the text after the last slash of either kind, e.g. "d/s\a.txt" gives "a.txt"; with no
    ''' slash the whole path returns, and a trailing slash gives an empty string.
    ''' </summary>
    Public Shared Function GetFileName(ByVal path As String) As String
        path = Replace(path, "/", "\")

        Dim position As Integer, start As Integer = 1

        For position = Len(path) To 1 Step -1
            If Mid(path, position, 1) = "\" Then
                start = position + 1
                Exit For
            End If
        Next

        GetFileName = Mid(path, start)


    End Function

End Class
