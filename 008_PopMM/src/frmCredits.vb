''' <summary>
''' The layout comes from the designer file; the text scroller's content is added at load.
''' </summary>
Public Class frmCredits

    ''' <summary>The scroller shows the program's name and version</summary>
    Private Sub AddCredits(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        MmTextScroller1.addMessage(My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString())
    End Sub

End Class
