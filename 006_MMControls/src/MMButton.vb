' Draws a bevelled push button entirely in its own Paint handler, on top of the base Button's
' drawing. The mouse handlers keep two flags, a pressed state and a hover flag. Each change to
' either flag calls Refresh, so the button repaints at once with the new look. The eight color
' properties feed the paint layers directly. Setting one does not repaint, so a new color shows on
' the next paint.
Imports System.Drawing.Drawing2D

Public Class MMButton
    Inherits Button

    ''' <summary>
    ''' MouseDown sets this to Down and MouseUp sets it back to Up. Paint uses it to choose between
    ''' the raised frame and the sunken frame.
    ''' </summary>
    Private State As Button_State = Button_State.Button_Up
    Private Enum Button_State
        Button_Up = 0
        Button_Down = 1
    End Enum
    ''' <summary>
    ''' True between MouseEnter and MouseLeave. It changes only the face of the raised frame, which
    ''' uses color8 instead of color5.
    ''' </summary>
    Private MouseIN As Boolean = False

    Private _color1 As Color = Color.FromArgb(55, 64, 70)
    Private _color2 As Color = Color.FromArgb(119, 128, 134)
    Private _color3 As Color = Color.FromArgb(95, 104, 110)
    Private _color4 As Color = Color.FromArgb(78, 87, 93)
    Private _color5 As Color = Color.FromArgb(87, 96, 102)
    Private _color6 As Color = Color.FromArgb(142, 151, 157)
    Private _color7 As Color = Color.FromArgb(103, 112, 118)
    Private _color8 As Color = Color.FromArgb(110, 120, 120)

    Public Sub New()
        MyBase.New
        InitializeComponent()
    End Sub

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

    Public Property color6() As Color
        Get
            Return _color6
        End Get
        Set(ByVal Value As Color)
            _color6 = Value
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

    Private Sub MMButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        State = Button_State.Button_Down
        Me.Refresh()
    End Sub
    Private Sub MMButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        MouseIN = True
        Me.Refresh()
    End Sub
    Private Sub MMButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        MouseIN = False
        Me.Refresh()
    End Sub
    Private Sub MMButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        State = Button_State.Button_Up
        Me.Refresh()
    End Sub
    Private Sub MMButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        With e.Graphics
            If Me.Enabled Then
                ' Each fill starts at 0, 1 or 2 and is a pixel or two smaller, so only thin bands
                ' of the earlier layers stay visible. With Width 10, color1 shows only in column
                ' 9, color2 in column 0, color3 in column 8 and color4 in column 1. The face fills
                ' columns 2 to 7, and rows follow the same pattern.
                If State = Button_State.Button_Up Then
                    .FillRectangle(New SolidBrush(color1), 0, 0, Width, Height)
                    .FillRectangle(New SolidBrush(color2), 0, 0, Width - 1, Height - 1)
                    .FillRectangle(New SolidBrush(color3), 1, 1, Width - 2, Height - 2)
                    .FillRectangle(New SolidBrush(color4), 1, 1, Width - 3, Height - 3)
                    .FillRectangle(New SolidBrush(IIf(MouseIN = True, color8, color5)), 2, 2, Width - 4, Height - 4)

                    ' These draw single-pixel accents: color6 at the top-left corner and color7 at
                    ' the bottom-right corner.
                    .DrawLine(New Pen(color6), 0, 0, 0, 0)
                    .DrawLine(New Pen(color7), Width - 1, Height - 1, Width - 1, Height - 1)
                Else
                    ' In the sunken frame, color5 starts at 1,1, so color1 is left only along the
                    ' top row and left column.
                    .FillRectangle(New SolidBrush(color1), 0, 0, Width, Height)
                    .FillRectangle(New SolidBrush(color5), 1, 1, Width, Height)
                End If
            Else
                ' A disabled button gets no frame, only a flat color5 fill.
                .Clear(color5)
            End If

            Dim sizeText = .MeasureString(Text, Font).Width
            Dim sizeTextH = .MeasureString(Text, Font).Height
            ' Centres the measured text, and the Integer assignment rounds the result. For
            ' example, Width 75 and a text width of 40 give 37.5 - 20 = 17.5, which rounds to 18.
            Dim x As Integer = Me.Width / 2 - (sizeText / 2)
            Dim y As Integer = Me.Height / 2 - (sizeTextH / 2)

            ' The text is drawn twice: first a shadow one pixel down and right, then the main text
            ' over it. When disabled, white sits under dark gray; when enabled, black sits under
            ' ForeColor.
            If Enabled = False Then
                .DrawString(Text, Font, New SolidBrush(Color.White), x + 1, y + 1)
                .DrawString(Text, Font, New SolidBrush(Color.DarkGray), x, y)
            Else
                .DrawString(Text, Font, New SolidBrush(Color.Black), x + 1, y + 1)
                .DrawString(Text, Font, New SolidBrush(ForeColor), x, y)
            End If
        End With
    End Sub

End Class
