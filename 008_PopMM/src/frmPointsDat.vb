''' <summary>
''' All controls, including PointsTextBox, are set up in the designer part.
''' </summary>
Public Class frmPointsDat

    ''' <summary>Shows what the points listener (AppState.PointsListener) has received so far</summary>
    Private Sub ShowReceivedData(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Visible Then PointsTextBox.Text = AppState.PointsListener.ReceivedData
    End Sub

End Class
