Imports System.IO

''' <summary>
''' The server's map scripts for frmRMGScripts, the script twin of MappackDownloadController: reads the server's list
''' (list.txt, one script file name a line) into the form's list, queues the ticked scripts by their list position and
''' downloads them into the installed scripts' folder. The server's address is the setting ScriptServer.
''' </summary>
Public NotInheritable Class ScriptDownloader
    Private WithEvents _list As AsyncDownloader
    Private WithEvents _file As FileDownloader
    Private ReadOnly _address As String = AppState.Config.GetOrSetValue("ScriptServer", "http://updates.example/scripts/")
    Private ReadOnly _names As New List(Of String)
    Private ReadOnly _queue As New List(Of String)

    ''' <summary>Starts the download of the server's list; the form's list shows it when it arrives</summary>
    Public Sub LoadScripts()
        My.Forms.frmRMGScripts.StatusLabel.Text = "Loading the script list..."
        _list = New AsyncDownloader(_address & "list.txt")
    End Sub

    ''' <summary>Queues the script at that position of the form's list</summary>
    Public Sub LoadScripts(ByVal index As Integer)
        _queue.Add(_names(index))
    End Sub

    Private Sub ShowList(ByVal text As String) Handles _list.TextDownloaded
        Dim form As frmRMGScripts = My.Forms.frmRMGScripts
        _names.Clear()
        form.ScriptList.Items.Clear()
        For Each line As String In text.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            _names.Add(line.Trim())
            form.ScriptList.Items.Add(line.Trim())
        Next
        form.StatusLabel.Text = _names.Count & " scripts on the server"
    End Sub

    Private Sub ShowListError(ByRef ex As Exception) Handles _list.DownloadFailed
        My.Forms.frmRMGScripts.StatusLabel.Text = ex.Message
    End Sub

    ''' <summary>Downloads the queued scripts one after another, then lists the installed scripts again</summary>
    Public Sub StartDownload()
        Dim form As frmRMGScripts = My.Forms.frmRMGScripts
        For Each name As String In _queue
            form.StatusLabel.Text = "Downloading " & name
            _file = New FileDownloader()
            _file._sourceUrl = _address & name
            _file._destinationPath = AppState.Loader.GetScriptPath(name)
            _file.DownloadWithProgress()
        Next
        _queue.Clear()
        AppState.Loader.LoadFiles(AppGlobals.Forms().MainForm().CS_Progress)
        AppState.Loader.PopulateList(AppGlobals.Forms().MainForm().RS_ScriptList)
        AppState.Loader.PopulateList(AppGlobals.Forms().ScriptsForm().ScriptListBox)
        form.ScriptList.Enabled = True
        form.DownloadButton.Enabled = True
        form.SelectAllLink.Enabled = True
        form.SelectNoneLink.Enabled = True
        ' A seat that was asked for the table's script joins the table's map once it is here.
        If AppGlobals.Forms().ScriptDownloadForm().Visible AndAlso AppState.Loader.IsInstalled(AppGlobals.Forms().ScriptDownloadForm().CRCofRequestedScript) Then
            AppState.GetConnection().CheckScript(AppGlobals.Forms().ScriptDownloadForm().CRCofRequestedScript)
        End If
        If form.StatusLabel.Text.StartsWith("Downloading ") Then form.StatusLabel.Text = "Done"
    End Sub

    Private Sub SetMaximum(ByVal total As Long) Handles _file.StartingDownload
        My.Forms.frmRMGScripts.DownloadBar.Maximum = CInt(Math.Max(total, 0))
    End Sub

    Private Sub SetProgress(ByVal received As Long) Handles _file.ProgressChanged
        My.Forms.frmRMGScripts.DownloadBar.Value = CInt(Math.Min(received, My.Forms.frmRMGScripts.DownloadBar.Maximum))
    End Sub

    Private Sub ShowError(ByVal ex As Exception) Handles _file.ErrorOccured
        My.Forms.frmRMGScripts.StatusLabel.Text = ex.Message
        If File.Exists(_file._destinationPath) Then File.Delete(_file._destinationPath)
    End Sub
End Class
