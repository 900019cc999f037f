''' <summary>
''' Ticker that takes queued messages one character at a time and scrolls them right to left.
''' </summary>
Public Class MMTextScroller

    Private WithEvents tmr As Timer

    'create timer object
    'set timer interval to 50 ms
    Public Sub New()

        InitializeComponent()

        ' set current properties
        tmr = New Timer()
        ' Each 50 ms tick moves the text 4 pixels.
        tmr.Interval = 50
        tmr.Enabled = True

        ' set the initial status of this colum
        numMsg = -1
        ' numMsg is the index of the last queued message, and -1 means the queue is empty.
        ReDim textArray(10)

    End Sub

    ' get msg count request
    Public Function getMessageCount() As Integer
        ' Returns 0 when the queue is empty.
        Return numMsg + 1
    End Function

    ' method to add message
    Dim textArray() As String = Nothing                ' array of msg to display
    Dim numMsg As Integer
    Public Sub addMessage(ByVal txt As String)

        ' accept msg
        numMsg = numMsg + 1
        If UBound(textArray) < numMsg Then
            ' Leaves 10 spare slots so that not every add reallocates.
            ReDim Preserve textArray(numMsg + 10)
        End If

        ' add padding to msg for nicety
        textArray(numMsg) = ".. " & txt & " .."

        ' start executing scroll
        tmr.Enabled = True

    End Sub

    ' timer event
    Dim currentMessage As String = ""                   'current message
    Dim curX As Integer
    Private Sub timeEvent(sender As Object, _
         e As EventArgs) Handles tmr.Tick

        ' increment our scroller position
        curX += 4
        ' A new character is taken each time the offset passes one font-size step. The remainder
        ' is kept. Example: 12 - 8.25 = 3.75, stored as 4.
        If curX > Font.Size Then
            curX = curX - Font.Size

            ' check if we have msg in queue
            If numMsg > -1 Then
                ' Consumes the head message from the front. Once it is empty, the rest shift down
                ' one slot.
                currentMessage &= Mid(textArray(0), 1, 1)
                textArray(0) = Mid(textArray(0), 2)

                ' check for end of topmost msg
                If textArray(0) = "" Then

                    ' remove blank top msg from queue and 
                    ' do next msg in queue
                    For i As Integer = 1 To numMsg
                        textArray(i - 1) = textArray(i)
                    Next i
                    numMsg -= 1
                End If
            Else

                ' no msg, fill screen with enpty chars (i.e. erase old)
                currentMessage &= " "

                ' stop running if we are off the end of the test worth at all
                If currentMessage = Space(255) Then tmr.Enabled = False
            End If
        End If

        ' trim string to nessecary lenght
        currentMessage = Strings.Right(currentMessage, 254)

        ' paint control
        Me.Invalidate()
    End Sub

    ' paint control
    Private Sub MMTextScroller_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim Gfx As Graphics = e.Graphics
        Dim brush As New SolidBrush(ForeColor)
        Gfx.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed

        Dim i As Integer = Len(currentMessage)
        ' Draws from the right edge leftwards, last character first, one Font.Size step each. It
        ' stops at the left edge or the start of the buffer.
        Dim curCharPos = Width - curX
        Gfx.Clear(BackColor)
        Dim textShown As Boolean = False
        While curCharPos > 0 And i > 0
            curCharPos = curCharPos - Font.Size

            Dim ch As String = Mid(currentMessage, i, 1)
            Gfx.DrawString(ch, Font, brush, curCharPos, 0)
            ' textShown becomes True once any non-space character is drawn. If none is drawn, the
            ' timer stops until addMessage restarts it.
            If Mid(currentMessage, i, 1) <> " " Then
                textShown = True
            End If
            i -= 1

        End While

        ' if we have output whole msg, turn of timer until new data required to prevent cpu hammering
        If textShown = False AndAlso numMsg = -1 Then
            tmr.Enabled = False
        End If

        ' complete graphic rendering
        Gfx.Flush()
    End Sub

    ' set control to not use background opaque backround (to prevent repaint 
    ' overhead.  handled in paint event
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' m.Msg = 20 for WM_ERASEBKGND...

        If m.Msg = &H14 Then Exit Sub
        ' Every message except WM_ERASEBKGND reaches the base.
        MyBase.WndProc(m)
    End Sub
End Class
