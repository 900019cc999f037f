''' <summary>
''' Paints the control as a two-tone frame around a BackColor fill, with color1 on the bottom and
''' right edges and color2 on the top and left. The colour setters do not invalidate, so a change
''' shows only at the next repaint.
''' </summary>
Public Class MMTreeView
    Private _color1 As Color = Color.FromArgb(99, 107, 115)
    Private _color2 As Color = Color.FromArgb(41, 49, 57)
    Private _color3 As Color = Me.BackColor

    Public Property color1() As Color
        Get
            Return _color1
        End Get
        Set(ByVal value As Color)
            _color1 = value
        End Set
    End Property

    Public Property color2() As Color
        Get
            Return _color2
        End Get
        Set(ByVal value As Color)
            _color2 = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myGraphic As Graphics = e.Graphics
        ' Each fill is inset from the one before, so it covers all but the edge pixels the earlier
        ' fill leaves showing.
        myGraphic.FillRectangle(New SolidBrush(color1), 0, 0, Me.Width, Me.Height)
        myGraphic.FillRectangle(New SolidBrush(color2), 0, 0, Me.Width - 1, Me.Height - 1)
        myGraphic.FillRectangle(New SolidBrush(Me.BackColor), 1, 1, Me.Width - 2, Me.Height - 2)
    End Sub
End Class
