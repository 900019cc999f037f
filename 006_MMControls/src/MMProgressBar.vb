''' <summary>
''' Draws a flat progress bar as a framed box holding a light-grey bar, whose width is Value divided
''' by Max, times the inner width. Setting Max or Value, or resizing the control, invalidates it so
''' Paint redraws from the current fields. Neither property is range-checked.
''' </summary>
Public Class MMProgressBar
    Private _max As Integer = 0
    Private _value As Integer = 0

    Property Max() As Integer
        Get
            Return _max
        End Get
        Set(ByVal value As Integer)
            _max = value
            Me.Invalidate()
        End Set
    End Property

    Property Value() As Integer
        Get
            Return _value
        End Get
        Set(ByVal value As Integer)
            _value = value
            Me.Invalidate()
        End Set
    End Property

    Private Sub MMProgressBar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim myGraphic As Graphics = e.Graphics
        Dim flatBorder As Color = Color.FromArgb(99, 107, 115)
        Dim flatBack As Color = Color.FromArgb(41, 49, 57)
        Dim flatFore As Color = Color.FromArgb(0, 0, 0)
        ' The three overlapping fills leave a one-pixel frame: the bottom row and right column
        ' keep the border colour, the top row and left column keep the back colour, and the black
        ' interior starts at 1,1.
        myGraphic.FillRectangle(New SolidBrush(flatBorder), 0, 0, Me.Width, Me.Height)
        myGraphic.FillRectangle(New SolidBrush(flatBack), 0, 0, Me.Width - 1, Me.Height - 1)
        myGraphic.FillRectangle(New SolidBrush(flatFore), 1, 1, Me.Width - 2, Me.Height - 2)

        Dim flatBar As Color = Color.FromArgb(216, 216, 216)
        Dim flatBarLit As Color = Color.FromArgb(255, 255, 255)
        Dim flatBarDark As Color = Color.FromArgb(120, 120, 120)

        ' Stays at 2, an empty bar, when Max is zero or less or when Value exceeds Max.
        Dim pos As Int32 = 2
        If Me.Value <= Me.Max And Me.Max > 0 Then
            Dim w As Double = Me.Width - 4
            ' Example: Width 104, Max 200 and Value 50 give w 100, r 0.25 and pos 27, so the bar
            ' covers x 2 to 27.
            Dim r As Double = Me._value / Me._max
            pos = CInt(2 + r * w)
        End If
        myGraphic.FillRectangle(New SolidBrush(flatBar), 2, 2, pos - 2, Me.Height - 4)
        myGraphic.DrawLine(New Pen(flatBarLit), 2, 2, pos, 2) 'top
        myGraphic.DrawLine(New Pen(flatBarLit), 2, 2, 2, Me.Height - 2) 'left
        myGraphic.DrawLine(New Pen(flatBarDark), 2, Me.Height - 2, pos, Me.Height - 2)
        myGraphic.DrawLine(New Pen(flatBarDark), pos, 2, pos, Me.Height - 2) 'right
    End Sub

    Private Sub MMProgressBar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub

End Class
