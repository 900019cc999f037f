''' <summary>
''' A form where the user picks a destination folder and then starts a GameFileCopier on it, with
''' progress shown in a bar and a label. Install swaps the folder panel for the progress panel.
''' </summary>
Public Class frmDownloadGame

    Private m_Downloader As GameFileCopier

    Public Sub Init()
        Me.Label2.ForeColor = Color.FromArgb(255, 255, 192)
        Me.LblDLProg.ForeColor = Color.FromArgb(255, 255, 192)
    End Sub
    Private Sub MmButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MmButton1.Click

        With Me.Brows1
            .Description = "Select a Path:"
            .RootFolder = Environment.SpecialFolder.MyComputer
            If .ShowDialog() = DialogResult.OK AndAlso .SelectedPath <> String.Empty Then
                Me.TxPath.Text = .SelectedPath
                ' Mid at position Len returns the last character, so a trailing backslash is added
                ' only when missing, e.g. "C:\Games" becomes "C:\Games\".
                If Mid(Me.TxPath.Text, Len(Me.TxPath.Text)) <> "\" Then
                    Me.TxPath.Text = Me.TxPath.Text & "\"
                End If
            End If
        End With
    End Sub

    Private Sub CmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        ' Closing only hides the form, so the instance and its copier stay alive.
        Me.Visible = False
    End Sub

    Private Sub g_Install_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_Install.Click
        Me.MmGroupBox2.Visible = False
        Me.MmGroupBox3.Visible = True

        m_Downloader = New GameFileCopier()
        m_Downloader.SetOutputPath(Me.TxPath.Text)
        m_Downloader.SetCancelled(Me.COverwrite.Checked)
        ' Progress controls are passed so the copier reports progress directly on them.
        m_Downloader.Start(Me.DLProg, Me.LblDLProg)
    End Sub

    Private Sub MmButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MmButton2.Click
        m_Downloader.MarkComplete()

    End Sub
End Class
