''' <summary>
''' Provides the create room form.
''' </summary>
''' <remarks></remarks>
Public Class frmCreateRoom

#Region "Variables"
    ''' <summary>
    ''' Provides the fader for this form.
    ''' </summary>
    ''' <remarks></remarks>
    Dim WithEvents formFader As Fader


    'Vars
    ''' <summary>
    ''' Determines if the form is in a moving state.
    ''' </summary>
    Private moving As Boolean = False

    ''' <summary>
    ''' Mouse x position when the drag started.
    ''' </summary>
    Private mouseX As Single
    ''' <summary>
    ''' Mouse y position when the drag started.
    ''' </summary>
    Private mouseY As Single
    ''' <summary>
    ''' Original Form x Position.
    ''' </summary>
    Private formX As Single
    ''' <summary>
    ''' Original Form y Position.
    ''' </summary>
    Private formY As Single

    ''' <summary>
    ''' Provides a timer for the form animation.
    ''' </summary>
    ''' <remarks></remarks>
    Dim WithEvents tmr As Timer

    Public goalHeight As Single = 139
#End Region

#Region "Form Events"

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        If AppFlags.UseAnimations = True Then
            ' The fader is only created when AppFlags.UseAnimations is set, and every later use of it is
            ' guarded by the same flag.
            formFader = New Fader(Me, 100, Fader.FadeState.FadeIn)
        End If
    End Sub

    ''' <summary>
    ''' Handles a key being pressed in the room name box.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtRoomName_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtRoomName.KeyPress
        ' Every key starts rejected and is re-allowed only by the checks below, so later checks
        ' override earlier ones. Enter stays rejected, so the text box never inserts it.
        e.Handled = True

        If e.KeyChar >= "A" And e.KeyChar <= "Z" Then
            e.Handled = False
        End If
        If e.KeyChar >= "a" And e.KeyChar <= "z" Then
            e.Handled = False
        End If
        If e.KeyChar >= "0" And e.KeyChar <= "9" Then
            e.Handled = False
        End If

        If e.KeyChar = "o"c Then
            e.Handled = False
        End If

        ' The length is read before this key is applied, so the limit counts only characters
        ' already in the box. Backspace is re-allowed after it, so a full box can still be
        ' shortened.
        If Len(txtRoomName.Text) > 10 Then
            e.Handled = True
        End If

        If e.KeyChar = ControlChars.Back Then
            e.Handled = False
        End If

        If e.KeyChar = ControlChars.Cr Then
            ' With an empty name nothing is created and the form stays open. The box is cleared
            ' either way.
            If txtRoomName.Text <> String.Empty Then
                AppState.GetConnection().JoinRoom(txtRoomName.Text)
                Visible = False
            End If
            txtRoomName.Text = String.Empty
        End If
    End Sub
    ''' <summary>
    ''' Handles the form being unfocused.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmCreateRoom_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Hides through the fader animation when enabled; formFader_FadeFinished then sets Visible
        ' once the slide ends.
        If AppFlags.UseAnimations = True Then
            formFader.FadeTo(Fader.FadeState.FadeOut, True)
        Else
            Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Handles the close button being clicked.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdCloseForm_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) _
                Handles cmdCloseForm.Click
        If AppFlags.UseAnimations = True Then
            formFader.FadeTo(Fader.FadeState.FadeOut, True)
        Else
            Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Handles the fader finishing a fade.
    ''' </summary>
    ''' <param name="sElement"></param>
    ''' <remarks></remarks>
    Private Sub formFader_FadeFinished(ByVal sElement As Fader.FadeState) Handles formFader.FadeFinished
        If sElement = Fader.FadeState.FadeOut Then Visible = False
    End Sub
    ''' <summary>
    ''' Handles the form being moved.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmCreateRoom_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            moving = True
            mouseX = e.X
            mouseY = e.Y
            formX = Me.Left
            formY = Me.Top
        End If
    End Sub
    ''' <summary>
    ''' Handles the form moving.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmCreateRoom_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If moving Then
            Dim newX As Single
            Dim newY As Single
            ' e.X is relative to the form, which moves on every step, so the delta is added to the
            ' latest position. Example: form at 100, grabbed at 20, pointer reported at 25 gives
            ' 105.
            newX = formX + (e.X - mouseX)
            newY = formY + (e.Y - mouseY)
            Dim loc As Point

            Dim boolShift As Boolean = False

            ' These clamps keep the whole form on the primary screen.
            If newX < 0 Then
                newX = 0
                boolShift = True
            End If

            If newY < 0 Then
                newY = 0
                boolShift = True
            End If

            If newX + Width > Screen.PrimaryScreen.Bounds.Width Then
                newX = Screen.PrimaryScreen.Bounds.Width - Width
                boolShift = True
            End If

            If newY + Height > Screen.PrimaryScreen.Bounds.Height Then
                newY = Screen.PrimaryScreen.Bounds.Height - Height
                boolShift = True
            End If

            Left = CInt(newX)
            Top = CInt(newY)

            ' Stored so the next move step measures from here rather than from the drag start.
            formX = Left
            formY = Top

            ' After a clamp the pointer is put back over the grab point, so it stays on the form
            ' instead of drifting past the edge.
            If boolShift = True Then
                loc = New Point(CInt(formX + mouseX), CInt(formY + mouseY))
                Cursor.Position = loc
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles the mouse being raised.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmCreateRoom_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If moving Then
            moving = False
        End If
    End Sub
#End Region

#Region "Animations"
    ''' <summary>
    ''' Animates the form opening.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StartAnimation()
        If AppFlags.UseAnimations = True Then
            formFader.FadeTo(Fader.FadeState.FadeIn, True)
            Opacity = 0.85
        End If

        ' A new timer is made on each call; the previous one is disposed, which stops it.
        If tmr IsNot Nothing Then tmr.Dispose()
        tmr = New Timer()
        tmr.Enabled = True
        tmr.Interval = 15
        ' Tick is raised on the UI thread, so it cannot fire before Height is reset here.
        Height = 0
    End Sub
    Private Sub tmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr.Tick
        Left = goalLeft

        'This if statement animates the form opening
        If Height < goalHeight Then
            ' Top rises by the same 10 that Height grows, so the bottom edge stays at the starting
            ' goalTop and the form opens upward. From 0, 14 ticks of 15 ms reach 140, passing
            ' goalHeight 139.
            goalTop = goalTop - 10
            Top = goalTop
            Height = Height + 10
        End If

        'Once the goal is found, the timer is disabled
        If Height >= goalHeight Then
            tmr.Enabled = False
        End If
    End Sub
#End Region

#Region "Properties"
    Public _goalLeft As Single
    Public Property goalLeft() As Single
        Get
            Return _goalLeft
        End Get
        Set(ByVal Value As Single)
            _goalLeft = Value
            ' Setting the goal also moves the form at once.
            Left = Value
        End Set
    End Property

    Public _goalTop As Single
    Public Property goalTop() As Single
        Get
            Return _goalTop
        End Get
        Set(ByVal Value As Single)
            _goalTop = Value
            Top = Value
        End Set
    End Property

#End Region

#Region "Controls"
    ''' <summary>
    ''' Handles creating a room.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        ' Same rules as pressing Enter in the name box.
        If txtRoomName.Text <> String.Empty Then
            AppState.GetConnection().JoinRoom(txtRoomName.Text)
            Visible = False
        End If
        txtRoomName.Text = String.Empty
    End Sub
#End Region

End Class
