''' <summary>
''' Checkbox drawn from its own two images. It is resized to fit the image and caption whenever the
''' text or size changes.
''' </summary>
Public Class MMCheckBox
    Inherits CheckBox

    Private _caption As String = ""

    Public Sub New()
        MyBase.New
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The caption is kept in _caption and is not passed to the base Text.
    ''' </summary>
    Public Overrides Property Text() As String
        Set(ByVal Value As String)
            _caption = Value
            ResizeControl()
        End Set
        Get
            Return _caption
        End Get
    End Property

    Private Sub MMCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CheckedChanged
        Me.Refresh()
    End Sub

    Private Sub MMCheckBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        With e.Graphics
            .Clear(Me.BackColor)
            Dim Img As Image = IIf(Checked = True, checkedImage, uncheckedImage)
            Dim imageTop As Integer
            Dim imageLeft As Integer
            ' Centres the image vertically; e.g. Height 34 and a 14-pixel image give 17 - 7 - 1 =
            ' 9.
            imageTop = Me.Height / 2 - Img.Height / 2 - 1
            imageLeft = 0
            Dim textTop As Integer
            Dim textLeft As Integer
            ' Centres the caption's measured height the same way.
            textTop = Me.Height / 2 - .MeasureString(Text, Me.Font).Height / 2 - 1
            textLeft = Img.Width + 10
            .DrawImageUnscaled(IIf(Checked = True, checkedImage, uncheckedImage), imageLeft, imageTop)
            Using TextBrush As New SolidBrush(Me.ForeColor)
                .DrawString(Text, Me.Font, TextBrush, textLeft, textTop)
            End Using
        End With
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

    Private Sub MMCheckBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' ResizeControl sets Width and Height, which raises Resize again. That pass computes the
        ' same size, so it stops there.
        ResizeControl()
    End Sub

    Private Sub ResizeControl()
        Dim img As Image
        img = IIf(Checked = True, checkedImage, uncheckedImage)
        Dim grafic As Drawing.Graphics
        grafic = Me.CreateGraphics
        Dim Sizes As Drawing.SizeF = grafic.MeasureString(Text, Me.Font)
        grafic.Dispose()
        Dim newHeight As Integer
        Dim newWidth As Integer
        ' Height is the image height plus 10 when the image is taller than the text, else the
        ' measured text height plus 10. Width adds a 10-pixel gap, e.g. 14 + 10 + 60 = 84.
        newHeight = IIf(img.Height > Sizes.Height, img.Height + 10, Sizes.Height + 10)
        Me.Height = newHeight
        newWidth = img.Width + 10 + Sizes.Width
        Me.Width = newWidth
    End Sub

    Public Property checkedImage() As Image
        Get
            Return picChecked.Image
        End Get
        Set(ByVal Value As Image)
            picChecked.Image = Value
            Me.Refresh()
        End Set
    End Property

    Public Property uncheckedImage() As Image
        Get
            Return picUnchecked.Image
        End Get
        Set(ByVal Value As Image)
            picUnchecked.Image = Value
            Me.Refresh()
        End Set
    End Property

    Private Sub picCheck_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Checked = Not (Checked)
    End Sub

End Class
