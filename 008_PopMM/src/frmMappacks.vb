''' <summary>
''' Lets the user tick mappacks in a checked list, hands each ticked row's index to the shared
''' AppState.Downloader and then starts the download. Once started, the list, button and links stay
''' disabled and the list is emptied. Closing the form turns the main form's map preview back on.
''' </summary>
Public Class frmMappacks

#Region "-----------------------------------------------------------------------  Form  ---  Other : frmMappacks_FormClosing"
    Private Sub frmMappacks_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        AppGlobals.Forms().MainForm.gMapPreview.Enabled = True

    End Sub
#End Region

    Public Sub Initialize()

        ' The form keeps no download state of its own and leaves resetting to the shared
        ' downloader.
        AppState.Downloader.Initialize()

    End Sub

#Region "-----------------------------------------------------------------------  Click    ---  Other : lnkSelectAll_LinkClicked"
    Private Sub lnkSelectAll_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSelectAll.LinkClicked
        Dim intX As Integer = 0

        ' On an empty list Count - 1 is -1, so the loop body never runs.
        For intX = 0 To LstPacks.Items.Count - 1
            LstPacks.SetItemChecked(intX, True)
        Next

    End Sub
#End Region

#Region "-----------------------------------------------------------------------  Click    ---  Other : lnkSelectNone_LinkClicked"
    Private Sub lnkSelectNone_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkSelectNone.LinkClicked
        Dim intX As Integer = 0

        For intX = 0 To LstPacks.Items.Count - 1
            LstPacks.SetItemChecked(intX, False)
        Next

    End Sub
#End Region

#Region "-----------------------------------------------------------------------  Click    ---  Other : cmdDownload_Click"
    Private Sub cmdDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDownload.Click

        Dim intX As Integer = 0, intMaxi As Integer = 0

        ' This first pass only counts ticked rows, so an empty selection is rejected before any
        ' control is disabled or anything queued.
        For intX = 0 To LstPacks.Items.Count - 1
            If LstPacks.GetItemCheckState(intX) = CheckState.Checked Then
                intMaxi += 1
            End If
        Next

        If intMaxi < 1 Then
            MsgBox("No Pack selected for downloading!")
            Exit Sub
        End If
        ' Locking these keeps the check states fixed while the second pass reads them.
        LstPacks.Enabled = False
        CmdDownload.Enabled = False
        lnkSelectAll.Enabled = False
        LnkSelectNone.Enabled = False
        For intX = 0 To LstPacks.Items.Count - 1
            If LstPacks.GetItemCheckState(intX) = CheckState.Checked Then

                ' Packs are queued by row index in list order, so ticking rows 0 and 2 queues 0
                ' and then 2.
                AppState.Downloader.QueueMappack(intX)

            End If
        Next

        ' This is called once, after every ticked index is queued.
        AppState.Downloader.DownloadNext()

        ' The indices were already handed over, and nothing in this form refills the list or
        ' re-enables these controls.
        LstPacks.Items.Clear()

    End Sub
#End Region

End Class
