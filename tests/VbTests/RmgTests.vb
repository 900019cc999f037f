Imports System.IO
Imports rmg
Imports rmg.RMS
Imports Xunit

Public Class RmgTests

    ''' <summary>
    ''' Three folders up from the test's output folder, where the sample script sits beside the test
    ''' sources.
    ''' </summary>
    Private Shared ReadOnly SamplePath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "RmgSample.txt")

    ''' <summary>
    ''' Generates a four-player map and fails the test with the generator's ErrorText when
    ''' GenerateMap returns False. The seed defaults to 42, so two calls on the same script can be
    ''' compared byte for byte.
    ''' </summary>
    Private Shared Function Generate(script As RandomMapScript, Optional stats As Boolean = False, Optional seed As Integer = 42) As RandomMap
        Dim map As New RandomMap()
        Assert.True(map.GenerateMap(script, 4, seed, stats), map.ErrorText)
        Return map
    End Function

    <Fact>
    Public Sub TextScriptCompilesAndGeneratesAFourPlayerMap()
        Dim script As New RandomMapScript()
        Assert.True(script.LoadRMS(SamplePath), script.Errors)
        Assert.Equal("Compiled Successfully!", script.Errors)
        Dim map = Generate(script, True)
        Dim header = map.GetHeaderFile()
        ' The level file has a fixed size: 192137 bytes here and again after a failed generation
        ' below.
        Assert.Equal(192137, map.GetLevelFile().Length)
        Assert.Equal(616, header.Length)
        Assert.Equal(1234, BitConverter.ToInt32(header, 0))
        Assert.Equal(5, BitConverter.ToInt32(header, 4))
        Assert.Equal(New Byte() {4, &H82}, header.Skip(88).Take(2).ToArray())
        Assert.Contains("Players : 4" & vbCrLf, map.Statistics)
        Assert.Contains("Heads : 1" & vbCrLf, map.Statistics)
        ' The next map's statistics replace the last ones.
        Dim stats = map.Statistics
        ' The same seed with statistics on must give identical statistics, so nothing from the
        ' first run may carry over.
        Assert.True(map.GenerateMap(script, 4, 42, True))
        Assert.Equal(stats, map.Statistics)
        ' The level bytes are the same with statistics on or off, so collecting statistics must
        ' not change the map.
        Assert.Equal(map.GetLevelFile(), Generate(script).GetLevelFile())
        ' A head's spell comes from one of its three ranges (values 6, 7 and 8), drawn at random: over a few seeds each shows.
        Dim heads As New RandomMapScript()
        ' One island and one head. The head's parameters at positions 6, 7 and 8 (2, 20 and 30)
        ' are the three values the spell may take.
        Assert.True(heads.CompileRMS("Island: 2, 0, 60, 15, 10, 10, 117, 117" & vbLf & "Head: 1, 10, 5, 5, 10, 2, 20, 30, 10, 10, 117, 117", Nothing))
        Dim spells As New SortedSet(Of Byte)
        For seed = 1 To 12
            Dim level = Generate(heads, seed:=seed).GetLevelFile()
            ' Walks 55-byte records from offset 81987, stopping where a whole record still fits. A
            ' record whose bytes 0, 1 and 7 are 2, 6 and 11 adds its byte 8 to the set.
            For record = 81987 To level.Length - 55 Step 55
                If level(record) = 2 AndAlso level(record + 1) = 6 AndAlso level(record + 7) = 11 Then spells.Add(level(record + 8))
            Next
        Next
        Assert.Equal(New Byte() {2, 20, 30}, spells)
    End Sub

    <Fact>
    Public Sub BinaryScriptLoadsAsTheTextItWasWrittenFrom()
        Dim text As New RandomMapScript(SamplePath)
        Dim binaryPath = Path.GetTempFileName()
        ' Each command is written as its type and then its from and to parameters, in
        ' BinaryWriter's fixed-size encoding. LoadRMS must recognise this file as binary and
        ' rebuild the same commands.
        Using w As New BinaryWriter(File.Create(binaryPath))
            For Each c In text.Commands
                w.Write(c.CommandType)
                Array.ForEach(c.FromParameters, Sub(v) w.Write(v))
                Array.ForEach(c.ToParameters, Sub(v) w.Write(v))
            Next
        End Using
        Dim binary As New RandomMapScript()
        Assert.True(binary.LoadRMS(binaryPath))
        Assert.Equal(Generate(text).GetLevelFile(), Generate(binary).GetLevelFile())
    End Sub

    <Theory>
    <InlineData("// ok" & vbLf & "xx: 1", "Line: 2 Unknown command")>
    <InlineData("smooth 1", "Line: 1 Colon cannot be found!" & vbCrLf & "Line: 1 Wrong number of parameters! ")>
    <InlineData("smooth: 1, 2", "Line: 1 Wrong number of parameters! ")>
    <InlineData("smooth: rnd(5-2)", "Line: 1 Error in Rnd. Second value must be larger than the first value! ")>
    <InlineData("smooth: rnd5", "Line: 1 Error in Rnd. Format is RND(1-100)! ")>
    <InlineData("smooth: x", "Line: 1 Non-numeric characters on line")>
    Public Sub BadLinesAreReportedWithTheirLineNumber(script As String, expected As String)
        Dim errors As String = Nothing
        ' Errors are returned through the ByRef argument. Several errors on one line are joined
        ' with vbCrLf, as the "smooth 1" case shows.
        Assert.False(New RandomMapScript().CompileRMS(script, errors))
        Assert.Equal(expected, errors)
    End Sub

    <Theory>
    <InlineData("rsgen: 5, 3, 4, 10, 10, 60, 60", "Error on command : 1 (Object:RSGen)")>
    <InlineData("rsgen: 0, 3, 4, 10, 10, 60, 60", "Insufficient land for SOR! ")>
    <InlineData("island: 1, 2, 0, 12, 0, 0, 127, 127" & vbLf & "trees: 15.0, 0, 0, 127, 127", "More than 2000 objects generated! ")>
    Public Sub PlacementFailuresReturnFalseWithTheirMessage(script As String, expected As String)
        Dim rms As New RandomMapScript()
        ' These scripts compile, so each failure comes only from GenerateMap.
        Assert.True(rms.CompileRMS(script, Nothing))
        Dim map As New RandomMap()
        Assert.False(map.GenerateMap(rms, 1, 1))
        Assert.Equal(expected, map.ErrorText)
        ' A failed generation still leaves a full-size level file.
        Assert.Equal(192137, map.GetLevelFile().Length)
        ' The same generator then makes the next map whole, as a new one does.
        Dim sample As New RandomMapScript(SamplePath)
        Assert.True(map.GenerateMap(sample, 4, 42))
        ' The failed run must leave no state behind: the reused generator gives the same bytes as
        ' a fresh one.
        Assert.Equal(Generate(sample).GetLevelFile(), map.GetLevelFile())
    End Sub
End Class
