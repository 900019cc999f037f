' Draws a group box with a bevelled frame and a caption tab whose right side slopes away, all in
' its own Paint handler. When Moveable is set, the box can also be dragged around its parent. The
' mouse down, move and up handlers share the Moving flag and the recorded grab offsets. Mouse up
' ends a drag and raises Moved with the final position. Setting a color property does not repaint.
Imports System.Drawing.Drawing2D

Public Class MMGroupBox
    Inherits GroupBox

    ''' <summary>
    ''' Holds the caption in place of the base Text, which the overriding property never sets.
    ''' </summary>
    Private _caption As String = ""
    Private _color1 As Color = Color.FromArgb(57, 74, 128)
    Private _color2 As Color = Color.FromArgb(99, 107, 115)
    Private _color3 As Color = Color.FromArgb(41, 49, 57)
    Private _color4 As Color = Color.FromArgb(0, 0, 0)
    Private _color5 As Color = Color.FromArgb(82, 90, 99)
    Private _color7 As Color = Color.Black
    Private _color8 As Color = Color.FromArgb(107, 115, 115)
    Private _color9 As Color = Color.FromArgb(57, 74, 75)
    Private _moveable As Boolean = False

    ''' <summary>
    ''' Moving is true from a MouseDown made while Moveable is set until the next MouseUp. MovingX
    ''' and MovingY hold the grab point in the box's own coordinates.
    ''' </summary>
    Private Moving As Boolean
    Private MovingX As Single
    Private MovingY As Single
    Private MovingStartX As Single
    Private MovingStartY As Single

    Public Event Moved(ByVal NewX As Single, ByVal NewY As Single)

    Public Sub New()
        MyBase.New
        InitializeComponent()
    End Sub

    Public Overrides Property Text() As String
        Set(ByVal Value As String)
            _caption = Value
        End Set
        Get
            Return _caption
        End Get
    End Property

    Public Property color1() As Color
        Get
            Return _color1
        End Get
        Set(ByVal Value As Color)
            _color1 = Value
        End Set
    End Property

    Public Property color2() As Color
        Get
            Return _color2
        End Get
        Set(ByVal Value As Color)
            _color2 = Value
        End Set
    End Property

    Public Property color3() As Color
        Get
            Return _color3
        End Get
        Set(ByVal Value As Color)
            _color3 = Value
        End Set
    End Property

    Public Property color4() As Color
        Get
            Return _color4
        End Get
        Set(ByVal Value As Color)
            _color4 = Value
        End Set
    End Property

    Public Property color5() As Color
        Get
            Return _color5
        End Get
        Set(ByVal Value As Color)
            _color5 = Value
        End Set
    End Property

    Public Property color7() As Color
        Get
            Return _color7
        End Get
        Set(ByVal Value As Color)
            _color7 = Value
        End Set
    End Property

    Public Property color8() As Color
        Get
            Return _color8
        End Get
        Set(ByVal Value As Color)
            _color8 = Value
        End Set
    End Property

    Public Property color9() As Color
        Get
            Return _color9
        End Get
        Set(ByVal Value As Color)
            _color9 = Value
        End Set
    End Property

    Public Property Moveable() As Boolean
        Get
            Return _moveable
        End Get
        Set(ByVal Value As Boolean)
            _moveable = Value
        End Set
    End Property

#Region "Movable"
    Private Sub MMGroupBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Moveable = True Then
            Moving = True
            MovingX = e.X
            MovingY = e.Y
            MovingStartX = Me.Left
            MovingStartY = Me.Top
        End If
    End Sub
    Private Sub MMGroupBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If Moveable = True And Moving = True Then
            ' Mouse coordinates are relative to the box, which has already moved, so e.X - MovingX
            ' is the step since the last event. Grabbing at X 10 with Left 100, then moving 3
            ' pixels right, gives e.X 13 and Left 103. The next event at the same screen point
            ' reports e.X 10, a step of 0.
            Me.Left = MovingStartX + (e.X - MovingX)
            Me.Top = MovingStartY + (e.Y - MovingY)
            MovingStartX = Me.Left
            MovingStartY = Me.Top
        End If
    End Sub
    Private Sub MMGroupBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Only Moving is checked, so a drag started before Moveable was cleared still ends here
        ' and raises Moved.
        If Moving = True Then
            RaiseEvent Moved(Me.Left, Me.Top)
            Moving = False
        End If
    End Sub
#End Region

    Private Sub MMGroupBox_OnPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        With Me
            Dim GrF As Graphics = e.Graphics
            Dim Achtergrond As Color = Me.BackColor

            ' Each fill is inset and shrunk by about a pixel, leaving one-pixel bands. The last
            ' fill clears the inside from 3,3 with BackColor.
            GrF.FillRectangle(New SolidBrush(color2), New Rectangle(0, 0, Me.Width, Me.Height))
            GrF.FillRectangle(New SolidBrush(color3), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            GrF.FillRectangle(New SolidBrush(color4), New Rectangle(1, 1, Me.Width - 2, Me.Height - 2))
            GrF.FillRectangle(New SolidBrush(color3), New Rectangle(2, 2, Me.Width - 4, Me.Height - 4))
            GrF.FillRectangle(New SolidBrush(color5), New Rectangle(2, 2, Me.Width - 5, Me.Height - 5))
            GrF.FillRectangle(New SolidBrush(Achtergrond), New Rectangle(3, 3, Me.Width - 6, Me.Height - 6))
            ' The tab is sized with the control's Font, but the caption is drawn in Arial 8. A 40
            ' by 13 measure gives X2 45 and Y2 18, a tab from 2,3 to 45,18.
            Dim Grootte As SizeF = GrF.MeasureString(Text, Me.Font)
            Dim X2 As Integer = Grootte.Width + 5
            Dim Y2 As Integer = Grootte.Height + 5
            GrF.FillRectangle(New SolidBrush(color7), New Rectangle(2, 3, X2 - 2, Y2 - 3))
            Using CaptionFont As New Font("Arial", 8), CaptionBrush As New SolidBrush(Me.ForeColor)
                GrF.DrawString(Text, CaptionFont, CaptionBrush, 3, 4)
            End Using
            GrF.DrawLine(New Pen(color5), 3, Y2, X2, Y2)
            GrF.DrawLine(New Pen(color9), 2, 2, 2, Y2)
            GrF.DrawLine(New Pen(color8), 2, Y2, 2, Y2)
            ' Each pass moves one column right and one row up, fills that column from row 3 down
            ' in color7, and edges it with a color9 point over a color5 point. With Y2 at 18, the
            ' loop runs 15 passes over columns 45 to 59.
            While Y2 > 3
                Y2 = Y2 - 1
                GrF.DrawLine(New Pen(color7), X2, 3, X2, Y2)
                GrF.DrawLine(New Pen(color9), X2, Y2, X2, Y2)
                GrF.DrawLine(New Pen(color5), X2, Y2 + 1, X2, Y2 + 1)
                X2 = X2 + 1
            End While
        End With
    End Sub

End Class
