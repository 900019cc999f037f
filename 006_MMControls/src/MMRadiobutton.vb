''' <summary>
''' Draws a radio button as one of two images, chosen by Checked, followed by its caption, and sizes
''' itself to fit them. The caption is kept in its own field, so setting Text resizes the control,
''' and a Resize also runs ResizeControl. Painting and sizing both leave a 10-pixel gap after the
''' image. A change to Checked or to either image calls Refresh to redraw at once.
''' </summary>
Public Class MMRadiobutton
    Inherits System.Windows.Forms.RadioButton

    Private _caption As String = ""

    Public Overrides Property Text() As String
        Get
            Return _caption
        End Get
        Set(ByVal value As String)
            _caption = value
            ResizeControl()
        End Set
    End Property

    Private Sub MMRadiobutton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CheckedChanged
        Me.Refresh()
    End Sub

    Private Sub MMRadiobutton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim myGraphic As Graphics = e.Graphics
        myGraphic.Clear(Me.BackColor)
        ' Both images must be set before painting, because the chosen image's Height and Width are
        ' read.
        Dim currentImage As Image = IIf(Me.Checked, checkedImage, uncheckedImage)
        ' Centres the image vertically, shifted up one pixel: Height 30 and a 16-pixel image give
        ' 15 - 8 - 1 = 6.
        Dim imageYoffset As Int32 = Me.Height / 2 - currentImage.Height / 2 - 1
        Dim imageXOffset As Int32 = 0
        ' Centres the measured text height the same way. Example: Height 24 and text height 14
        ' give 12 - 7 - 1 = 4.
        Dim textYoffset As Int32 = Me.Height / 2 - myGraphic.MeasureString(Me.Text, Me.Font).Height / 2 - 1
        Dim textXOffset As Int32 = currentImage.Width + 10
        myGraphic.DrawImageUnscaled(IIf(Me.Checked, checkedImage, uncheckedImage), imageXOffset, imageYoffset)
        Using textBrush As New SolidBrush(Me.ForeColor)
            myGraphic.DrawString(Me.Text, Me.Font, textBrush, textXOffset, textYoffset)
        End Using

    End Sub

    ' The control sizes itself to its caption and picture in ResizeControl. The base's AutoSize
    ' would size it to the base text, which stays empty, and the two would undo each other.
    Public Overrides Property AutoSize() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Private Sub MMRadiobutton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeControl()

    End Sub

    Private Sub ResizeControl()
        Dim currentImage As Image = IIf(Me.Checked, checkedImage, uncheckedImage)
        ' No paint Graphics exists here, so one is created only to measure the caption and is
        ' disposed straight after.
        Dim controlGraphics As Graphics = Me.CreateGraphics
        Dim textSize As SizeF = controlGraphics.MeasureString(Me.Text, Me.Font)
        controlGraphics.Dispose()
        ' Height is the taller of image and text plus 10. Width is the image width, the 10-pixel
        ' gap and the text width. A 16x16 image and 60x14 text give 26 by 86.
        Dim h As Int32 = IIf(currentImage.Height > textSize.Height, currentImage.Height + 10, textSize.Height + 10)
        ' Setting Height and Width raises Resize, which calls back here; that nested pass computes
        ' the same size, so it ends.
        Me.Height = h
        Dim w As Int32 = currentImage.Width + 10 + textSize.Width
        Me.Width = w
    End Sub

    Property checkedImage() As Image
        Get
            Return picChecked.Image
        End Get
        Set(ByVal value As Image)
            picChecked.Image = value
            Me.Refresh()
        End Set
    End Property
    Property uncheckedImage() As Image
        Get
            Return picUnchecked.Image
        End Get
        Set(ByVal value As Image)
            picUnchecked.Image = value
            Me.Refresh()
        End Set
    End Property

    Private Sub picCheck_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Checked = True
    End Sub

End Class
