''' <summary>
''' Kick dialog whose caller sets nUserName and nUserID before showing it; each time it becomes
''' visible, the caption is rebuilt from the name. Kicking passes the ID, time, reason and name to
''' the connection, then hides the dialog.
''' </summary>
Public Class frmKickUsr
    Public nUserName As String
    Public nUserID As Integer
    Private Sub KU_Kick(ByVal sender As Object, ByVal e As EventArgs) Handles KickButton.Click
        Dim nTime As Long
        ' A non-numeric time sends nothing and leaves the dialog open.
        If IsNumeric(TimeTextBox.Text) Then
            ' CLng reads the time as IsNumeric does (thousands separators too) and rounds it, so
            ' "12.5" gives 12.
            nTime = CLng(TimeTextBox.Text)
            AppState.GetConnection().Kick(nUserID, nTime, ReasonTextBox.Text, nUserName)
            Visible = False
        End If
    End Sub

    Private Sub KU_Show(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible = True Then
            KickGroup.Text = "Kick: " & nUserName
        End If
    End Sub

    Private Sub KU_Cancel(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
        Visible = False
    End Sub
End Class
