''' <summary>
''' Builds a generated map's level and header data in fixed-size buffers and writes each one to its
''' own file under the application path. Callers set the generator options, seed the generator, fill
''' the level buffer and write the header before calling SaveFiles, which is the order MapSetup
''' uses. The level buffer is also passed to the main form's map preview.
''' </summary>
Public NotInheritable Class MapFileWriter
    Dim _generator As RandomGenerator
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 192137 bytes, and the header buffer holds 616.
    ''' </summary>
    Dim _levelBuffer(192136) As Byte	'level file data
    Dim _headerBuffer(615) As Byte	'header file data

    Public Sub New()
        _generator = New RandomGenerator
    End Sub

    Public Sub Generate(ByVal seed As Long)
        ' CUInt raises OverflowException for a negative seed or one above UInteger.MaxValue.
        _generator.generate(CUInt(seed))
    End Sub

    Public Sub FillLevelBuffer()
        _generator.writeToBuffer(_levelBuffer)
    End Sub

    Public Sub WriteHeader(ByVal value As Integer)
        _headerBuffer(0) = 44
        _headerBuffer(1) = 82
        _headerBuffer(2) = 2
        _headerBuffer(4) = 146
        _headerBuffer(5) = 1
        _headerBuffer(56) = 82
        _headerBuffer(57) = 81
        _headerBuffer(58) = 110
        _headerBuffer(59) = 100
        ' CByte raises OverflowException for values outside 0 to 255. All bytes not set here stay
        ' zero.
        _headerBuffer(88) = CByte(value)
        _headerBuffer(96) = 5
        _headerBuffer(97) = CByte(AppPaths.RandomInteger(2, 8))

    End Sub

    Public Sub SetFlagOption(ByVal value As Boolean)
        ' CInt(True) is -1 in VB, so the option receives -1 or 0.
        _generator.setOption(2, CInt(value))
    End Sub

    Public Sub SetLevelOption(ByVal value As Integer)
        _generator.setOption(1, value)
    End Sub

    Public Sub ReadLevelFromGame()
        AppGlobals.Forms().MainForm.gMapPreview.ReadMap(_levelBuffer)
    End Sub

    Public Sub SaveFiles()
        WriteLevelFile()
        WriteHeaderFile()
    End Sub

    Public Sub WriteLevelFile()
        ' Any existing file is deleted first. Errors while writing go to the console and are not
        ' rethrown, so the caller cannot tell whether the write succeeded.
        If IO.File.Exists(AppPaths.appPath & bb.vl) Then Kill(AppPaths.appPath & bb.vl)

        Dim stream As IO.FileStream = Nothing
        Try
            stream = New IO.FileStream(AppPaths.appPath & bb.vl, IO.FileMode.Create, IO.FileAccess.Write)
            Dim writer As New IO.BinaryWriter(stream)
            writer.Write(_levelBuffer)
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
            writer.Write(_headerBuffer)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            If Not stream Is Nothing Then stream.Close()
        End Try
    End Sub

End Class
