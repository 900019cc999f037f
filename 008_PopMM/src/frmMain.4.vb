Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub OnLogoMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.primaryPicture.Image = AppState.Images.um

    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        RefreshLayout()
    End Sub

    ''' <summary>
    ''' Value type: assigning it copies X and Y, so edits to a copy don't reach the original.
    ''' </summary>
    Public Structure Position2
        Public X As Integer
        Public Y As Integer
    End Structure

End Class
