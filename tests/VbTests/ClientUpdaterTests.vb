Imports System.IO
Imports Xunit

' 007 PopClientUpdater
Public Class ClientUpdaterTests
    Inherits UpdaterRun

    ''' <summary>
    ''' Sample.txt starts as "old", so its CRC differs from the one in the list and the updater has
    ''' to replace it. Run passes two arguments, the folder of new files and the CRC list, both
    ''' under Updates. Empty output means no message was shown.
    ''' </summary>
    <Fact>
    Public Sub ClientUpdaterReplacesTheChangedFileThenStartsPopMM()
        File.WriteAllText(Path.Combine(dir, "Sample.txt"), "old")
        AddPopMMStandIn()
        Assert.Equal("", Run("PopClientUpdater.exe", Updates & "client/ " & Updates & "client/crc.txt"))
        Assert.Equal("Sample file, new version." & vbCrLf, File.ReadAllText(Path.Combine(dir, "Sample.txt")))
        ' The program has to be started from the updater's own folder, given with a trailing
        ' separator.
        Assert.Equal(dir & Path.DirectorySeparatorChar, PopMMStartedFrom())
        ' A listed file two folders down, neither folder there yet.
        Assert.Equal("", Run("PopClientUpdater.exe", Updates & "client/ " & Updates & "client/crc-deep.txt"))
        Assert.Equal("Sample file, new version." & vbCrLf, File.ReadAllText(Path.Combine(dir, "Maps", "Deep", "Sample.txt")))
    End Sub

    <Fact>
    Public Sub ClientUpdaterLeavesAFileWhoseCrcMatches()
        Dim sample As String = Path.Combine(dir, "Sample.txt")
        File.WriteAllText(sample, "Sample file, new version." & vbCrLf)
        ' The fixed old write time is the proof. Any rewrite, even with identical content, would
        ' move it.
        File.SetLastWriteTimeUtc(sample, New DateTime(2001, 1, 1))
        AddPopMMStandIn()
        ' Read-only, for root too (the immutable attribute): the check only has to read it.
        Diagnostics.Process.Start("chattr", "+i " & sample).WaitForExit()
        Try
            Run("PopClientUpdater.exe", Updates & "client/ " & Updates & "client/crc.txt")
        Finally
            ' This is in Finally so the immutable flag is cleared even if Run throws. Otherwise
            ' the file could not be deleted afterwards.
            Diagnostics.Process.Start("chattr", "-i " & sample).WaitForExit()
        End Try
        Assert.Equal(New DateTime(2001, 1, 1), File.GetLastWriteTimeUtc(sample))
        Assert.NotNull(PopMMStartedFrom())
    End Sub

    <Fact>
    Public Sub ClientUpdaterStartedWithoutArgumentsShowsItsMessage()
        Assert.Contains("Updater is not designed to be launched directly.", Run("PopClientUpdater.exe", ""))
    End Sub

    <Fact>
    Public Sub Crc32IsTheStandardOneAndAMissingFileGivesFFFFFFFF()
        Dim checkFile As String = Path.Combine(dir, "check.txt")
        File.WriteAllText(checkFile, "123456789")
        ' CBF43926 is the standard CRC-32 check value of the ASCII text 123456789. A missing file
        ' gives FFFFFFFF instead of an exception.
        Assert.Equal("CBF43926", New BWClientUpdater.cCRC32().getCrc32File(checkFile))
        Assert.Equal("FFFFFFFF", New BWClientUpdater.cCRC32().getCrc32File(Path.Combine(dir, "missing.txt")))
    End Sub
End Class
