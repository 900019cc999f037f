Imports System.IO
Imports Xunit

' 009 PopMMUpdater
Public Class PopMMUpdaterTests
    Inherits UpdaterRun

    <Fact>
    Public Sub PopMMUpdaterDownloadsAndExtractsUpdateZipThenStartsPopMM()
        AddPopMMStandIn()
        ' Run's output is expected to be empty, so a clean download and extraction leave nothing
        ' in the trace.
        Assert.Equal("", Run("PopMMUpdater.exe", Updates & "Update.zip"))
        Assert.True(File.Exists(Path.Combine(dir, "Update.zip")))
        Assert.Equal("Extracted from Update.zip." & vbCrLf, File.ReadAllText(Path.Combine(dir, "Update", "Notes.txt")))
        Assert.Equal(dir & Path.DirectorySeparatorChar, PopMMStartedFrom())
    End Sub

    <Fact>
    Public Sub PopMMUpdaterWithoutPopMMShowsItsMessageAfterExtracting()
        ' With PopMM.exe gone, the updater has nothing to start, so its message takes the place of
        ' the start.
        File.Delete(Path.Combine(dir, "PopMM.exe"))
        ' Its window is shown before the download and extraction end in the message.
        Dim trace As String = Run("PopMMUpdater.exe", Updates & "Update.zip", ",M:System.Windows.Forms.Form:OnShown")
        Assert.Contains("Client 2.x EXE not found at updater root path!", trace)
        ' The extra trace argument adds Form.OnShown, so this ENTER line shows that the window
        ' appeared.
        Assert.Contains("ENTER: System.Windows.Forms.Form:OnShown", trace)
        Assert.True(File.Exists(Path.Combine(dir, "Update", "Notes.txt")))
    End Sub

    <Fact>
    Public Sub PopMMUpdaterStartsNoPopMMFromAnArchiveCutShort()
        AddPopMMStandIn()
        ' Truncated.zip ends within the header of its second file.
        Run("PopMMUpdater.exe", Updates & "Truncated.zip")
        ' The first file, which is complete, is still extracted.
        Assert.True(File.Exists(Path.Combine(dir, "Truncated", "One.txt")))
        ' Null means no PopMM was started after the archive broke off.
        Assert.Null(PopMMStartedFrom())
    End Sub
End Class
