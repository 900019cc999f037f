''' <summary>
''' A form where the user ticks entries in ScriptList, then each ticked index is passed to a
''' ScriptDownloader before one download is started; Initialize must run before the download button
''' is clicked, because it creates the downloader the click handler uses.
''' </summary>
Public Class frmRMGScripts

    Dim MMDownloader As ScriptDownloader
    Public Sub Initialize()
        ' Until this runs, MMDownloader is Nothing.
        MMDownloader = New ScriptDownloader
        MMDownloader.LoadScripts()
    End Sub
    Private Sub SelectAll(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles SelectAllLink.LinkClicked

        For item As Integer = 0 To Me.ScriptList.Items.Count - 1

            Me.ScriptList.SetItemChecked(item, True)

        Next


    End Sub
    Private Sub SelectNone(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles SelectNoneLink.LinkClicked

        For item As Integer = 0 To Me.ScriptList.Items.Count - 1

            Me.ScriptList.SetItemChecked(item, False)

        Next

    End Sub

    Private Sub InstallScripts(ByVal sender As Object, ByVal e As System.EventArgs) Handles DownloadButton.Click

        Dim i As Integer
        ' Ticked items are counted first so an empty selection is rejected before any control is
        ' disabled.
        For item As Integer = 0 To Me.ScriptList.Items.Count - 1

            If ScriptList.GetItemCheckState(item) = CheckState.Checked Then

                i += 1

            End If

        Next

        If i < 1 Then

            MsgBox("Please select at least one script to install.")
            Exit Sub

        End If
        ' Nothing in this form re-enables these controls.
        Me.ScriptList.Enabled = False
        Me.DownloadButton.Enabled = False
        SelectAllLink.Enabled = False
        SelectNoneLink.Enabled = False


        For a As Integer = 0 To Me.ScriptList.Items.Count - 1

            If ScriptList.GetItemCheckState(a) = CheckState.Checked Then

                ' Indexes go in ascending list order: ticks at 0 and 2 give LoadScripts(0), then
                ' LoadScripts(2).
                MMDownloader.LoadScripts(a)

            End If

        Next

        ' Called once, after every ticked index has been passed.
        MMDownloader.StartDownload()

    End Sub


End Class
