' Manages mappacks: SyncFiles lists the files in the campaign folder into Manifest, and ApplyEntry
' installs the entry whose content matches a given value. Installing first backs up the game's
' sixteen level file pairs (once only) and deletes them from the install folder. It then extracts
' each mission listed in the pack's index file and records the mission names in the line store.
' RestoreBackups deletes the installed pairs and copies the backups back. FileNames and FileIds
' share indexes 1 to 16, and mission n takes the name and id at index n.
Imports MMControls

Partial Public NotInheritable Class PatchManager
    ''' <summary>
    ''' Index 0 is never set. Loops run from 1 to 16.
    ''' </summary>
    Public FileNames(16) As String
    ''' <summary>
    ''' Each id pairs with the FileNames entry at the same index, which is why mission n writes its
    ''' name under FileIds(n).
    ''' </summary>
    Public FileIds(16) As Integer

    Structure PatchEntry
        Dim EntryName As String
        Dim FileId As Integer
        Dim BackupName As String
        Dim BackupFile As String
        Dim PatchName As String
        Dim PatchFile As String
        Dim ExtraInfo As String
    End Structure

    Public Entries() As PatchEntry
    Public EntryCount As Integer

    Private _lines As New LineStore
    Private _isSyncing As Boolean
    Private _archive As ArchiveIndex
    Private _basePath As String
    Private _progress As Integer
    Public Manifest As New MappackCollection

    Public Sub New()
        AppState.Log.WriteLogEvent("CoDManager: Initializing", bf.pf, False)

        _archive = New ArchiveIndex
        _basePath = AppPaths.appPath & bb.pd

        AppState.Log.WriteLogEvent("CoDManager: Path: " & Right(_basePath, 60), bf.pf, False)

        ' The campaign folder is created when it is missing, so SyncFiles always has a folder to
        ' enumerate.
        If IO.Directory.Exists(_basePath) = False Then
            AppState.Log.WriteLogEvent("CoDManager: Campaign folder does not exist - attempting to create", bf.pf, False)
            IO.Directory.CreateDirectory(_basePath)
        End If

        InitFileNames()
        InitFileIds()
    End Sub

    Public Sub InitFileNames()
        FileNames(1) = bb.pg
        FileNames(2) = bb.ph
        FileNames(3) = bb.pi
        FileNames(4) = bb.pj
        FileNames(5) = bb.pk
        FileNames(6) = bb.pl
        FileNames(7) = bb.pm
        FileNames(8) = bb.pn
        FileNames(9) = bb.po
        FileNames(10) = bb.px
        FileNames(11) = bb.py
        FileNames(12) = bb.pz
        FileNames(13) = bb.qa
        FileNames(14) = bb.qb
        FileNames(15) = bb.qc
        FileNames(16) = bb.qd
    End Sub

    Public Sub InitFileIds()
        FileIds(1) = 720
        FileIds(2) = 721
        FileIds(3) = 722
        FileIds(4) = 723
        FileIds(5) = 724
        FileIds(6) = 725
        FileIds(7) = 726
        FileIds(8) = 728
        FileIds(9) = 727
        FileIds(10) = 729
        FileIds(11) = 730
        FileIds(12) = 732
        FileIds(13) = 733
        FileIds(14) = 731
        FileIds(15) = 734
        FileIds(16) = 1243
    End Sub

    Public Function GetProgress() As Integer
        Return _progress
    End Function

    Public Sub SetProgress(ByVal e As Integer)
        _progress = e
    End Sub

    Public Function GetBasePath() As String
        Return _basePath
    End Function

    ''' <summary>
    ''' Only the first manifest entry whose content equals mappackCrc is applied. If none matches, no files
    ''' or lines change.
    ''' </summary>
    Public Function ApplyEntry(ByVal mappackCrc As String) As Boolean
        Dim result As Boolean

        ' The lines are loaded before any edits, so SetLine changes a current copy that is later
        ' saved.
        _lines.Load()

        For Each entry As MappackEntry In Manifest._entries
            If entry.LoadContent(False) = mappackCrc Then

                ' Entries are rebuilt from the pack's index file on every apply.
                Entries = Nothing
                EntryCount = 0
                _archive.Load(AppPaths.appPath & bb.pd & entry.BaseName())
                ' The pack's index file is extracted from the archive to a fixed path under the
                ' application folder and read back below.
                _archive.ReplaceEntry(bb.qe, AppPaths.appPath & bb.qf)

                Dim reader As TokenReader	'to read ini files from buffers
                Dim fileReader As New IO.StreamReader(AppPaths.appPath & bb.qf)

                reader = New TokenReader(fileReader.ReadToEnd, vbCrLf)
                fileReader.Close()

                'count how many missions there are
                Dim line As String
                Dim index As Integer
                While reader.HasMore()
                    line = reader.Next()

                    ' A line whose first six characters equal the marker starts a mission. The
                    ' next four lines are read in fixed order, and each Mid skips a key prefix of
                    ' 6, 5, 5 and 8 characters.
                    If Left(line, 6) = bb.qg Then
                        EntryCount = EntryCount + 1

                        index = EntryCount
                        ' Entries grows one slot at a time with slot 0 unused, so the first
                        ' mission sits at 1. A seventeenth mission raises IndexOutOfRangeException
                        ' at FileIds, outside the Try below.
                        ReDim Preserve Entries(index)
                        Entries(index).EntryName = Mid(reader.Next(), 7)
                        Entries(index).FileId = FileIds(index)
                        Entries(index).BackupName = Mid(reader.Next(), 6)
                        Entries(index).BackupFile = FileNames(index) & "." & bb.qh
                        Entries(index).PatchName = Mid(reader.Next(), 6)
                        Entries(index).PatchFile = FileNames(index) & "." & bb.qi

                        Entries(index).ExtraInfo = Mid(reader.Next(), 9)
                    End If
                End While

                Try
                    'start purge; the game's own levels are kept first, for RestoreBackups
                    For i As Integer = 1 To 16
                        ' The backup copy is made only if none exists yet, so backups taken
                        ' earlier are kept across later applies. Attributes are cleared before the
                        ' delete so that a read-only file does not block Kill.
                        If IO.File.Exists(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qh) Then
                            If Not IO.File.Exists(AppPaths.appPath & bb.qk & FileNames(i) & "." & bb.qh) Then FileCopy(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qh, AppPaths.appPath & bb.qk & FileNames(i) & "." & bb.qh)
                            AppPaths.ClearFileAttributes(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qh)
                            Kill(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qh)
                        End If

                        If IO.File.Exists(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qi) Then
                            If Not IO.File.Exists(AppPaths.appPath & bb.qk & FileNames(i) & "." & bb.qi) Then FileCopy(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qi, AppPaths.appPath & bb.qk & FileNames(i) & "." & bb.qi)
                            AppPaths.ClearFileAttributes(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qi)
                            Kill(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qi)
                        End If
                    Next

                    'end purge

                    For i As Integer = 1 To EntryCount
                        ' Each mission's two archive members are extracted under the game's
                        ' standard file names for that index, replacing the deleted originals.
                        _archive.ReplaceEntry(Entries(i).BackupName, AppState.installDir & bb.ql & Entries(i).BackupFile)
                        _archive.ReplaceEntry(Entries(i).PatchName, AppState.installDir & bb.ql & Entries(i).PatchFile)
                        _lines.SetLine(Entries(i).FileId, Entries(i).EntryName)
                    Next

                    _lines.Save()
                    ' Both config values are set to 1 on success. RestoreBackups sets the first
                    ' back to 0.
                    AppState.Config.SetValue(qv.qk, 1)
                    AppState.Config.SetValue(qv.ql, 1)
                    AppState.Config.SaveFile(String.Empty)
                    result = True

                Catch ex As Exception
                    ' On any failure the backups are put back and result stays False.
                    RestoreBackups()
                    MsgBox("Exception occured: " & ex.Message)
                End Try

                ' Only the first matching entry is applied.
                Exit For
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' For each of the sixteen pairs, the installed files are deleted and then copied back from the
    ''' backup folder. FileCopy throws if a backup is missing, so the remaining pairs are skipped, a
    ''' message is shown and False is returned.
    ''' </summary>
    Public Function RestoreBackups() As Boolean
        Dim result As Boolean

        Try
            For i As Integer = 1 To 16
                If IO.File.Exists(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qh) Then
                    AppPaths.ClearFileAttributes(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qh)
                    Kill(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qh)
                End If

                If IO.File.Exists(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qi) Then
                    AppPaths.ClearFileAttributes(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qi)
                    Kill(AppState.installDir & bb.qj & FileNames(i) & "." & bb.qi)
                End If

                FileCopy(AppPaths.appPath & bb.qk & FileNames(i) & "." & bb.qh, AppState.installDir & bb.qj & FileNames(i) & "." & bb.qh)
                FileCopy(AppPaths.appPath & bb.qk & FileNames(i) & "." & bb.qi, AppState.installDir & bb.qj & FileNames(i) & "." & bb.qi)
            Next

            AppState.Config.SetValue(qv.qk, 0)
            AppState.Config.SaveFile(String.Empty)
            ' The line store goes back to its template, undoing the names ApplyEntry wrote.
            _lines.ResetToTemplate()
            result = True

        Catch ex As Exception
            MsgBox("Purge Exception occured: " & ex.Message & " - Halting Command And Destroy")
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Uses the same content match as ApplyEntry, so it returns True exactly when ApplyEntry would
    ''' find an entry.
    ''' </summary>
    Public Function HasEntry(ByVal mappackCrc As String) As Boolean
        For Each entry As MappackEntry In Manifest._entries
            If entry.LoadContent(False) = mappackCrc Then Return True
        Next

        Return False
    End Function

    Public Function GetEntryName(ByVal mappackCrc As String) As String
        For Each entry As MappackEntry In Manifest._entries
            If entry.LoadContent(False) = mappackCrc Then Return entry.BaseName()
        Next

        ' Returned when no entry matches.
        Return bb.qx
    End Function

    ''' <summary>
    ''' Application.DoEvents lets UI events run during the loop, and _isSyncing makes any nested
    ''' call return without doing anything. The bar's maximum is the file count, so each added entry
    ''' advances it by one.
    ''' </summary>
    Public Sub SyncFiles(ByRef progressBar As MMProgressBar)
        If _isSyncing = False Then
            _isSyncing = True
            AppState.Log.WriteLogEvent("CoDManager: Calculating total size of campaigns", bf.pf, False)
            Dim files As New FileEnumerator(GetBasePath(), bb.ra)
            progressBar.Value = 0
            progressBar.Max = files.Count()
            SetProgress(0) 'reset

            While files.HasNext()
                Manifest.Add(New MappackEntry(files.NextFile(False)))
                progressBar.Value += 1
                Application.DoEvents()
                SetProgress(GetProgress() + 1)
            End While

            _isSyncing = False
        End If
    End Sub

    ''' <summary>
    ''' Finds the last separator by scanning every character. For a 12-character path with its last
    ''' separator at position 8, the result is the final 4 characters. With no separator, lastSlash
    ''' stays 0 and the whole path is returned.
    ''' </summary>
    Public Function GetFileName(ByVal path As String) As String
        Dim result As String

        'get the index of the last slash so the path can be extracted
        Dim lastSlash As Long = 0
        For i As Long = 1 To Len(path)
            If Mid(path, i, 1) = bb.rc Then lastSlash = i
        Next

        'extract path
        result = Mid(path, lastSlash + 1)
        Return result
    End Function

    Public Function GetManifest() As MappackCollection
        Return Manifest
    End Function
End Class
