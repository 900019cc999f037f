' Lets the player choose a player count and an optional password, then asks the shared connection
' to create the game. The mouse handlers share the drag fields so the borderless form can be
' dragged while staying on the primary screen. StartAnimation opens the form by growing it upward
' on a timer, with a fade-in when animations are on. Callers should set goalLeft and goalTop
' first, because each tick reads them. Cancel, losing focus or a finished fade-out all hide the
' form rather than close it.
Imports MMControls
Public Class frmNewGame

    Public WithEvents fader As Fader

    Private moveForm As Boolean = False
    Private moveForm_MousePositionX As Single   ' Mouse Position
    Private moveForm_MousePositionY As Single
    Private moveForm_X As Single                ' Window Position
    Private moveForm_Y As Single

    Public goalHeight As Single = 325

    ''' <summary>
    ''' Only a left press starts a drag. It stores the pointer's offset inside the form and the
    ''' form's position at that moment.
    ''' </summary>
    Private Sub frmNewGame_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            moveForm = True
            moveForm_MousePositionX = e.X
            moveForm_MousePositionY = e.Y
            moveForm_X = Me.Left
            moveForm_Y = Me.Top
        End If
    End Sub

    Private Sub frmNewGame_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If moveForm Then
            ' Get the new window location
            Dim newX As Single = moveForm_X + (e.X - moveForm_MousePositionX)
            Dim newY As Single = moveForm_Y + (e.Y - moveForm_MousePositionY)

            'Lets make sure the form stays in view
            Dim outofbounds As Boolean = False

            ' Each edge is clamped separately. For example, with a 1920-wide screen and a 400-wide
            ' form, a newX of 1700 becomes 1520.
            If newX < 0 Then
                newX = 0
                outofbounds = True
            End If
            If newY < 0 Then
                newY = 0
                outofbounds = True
            End If
            If newX + Me.Width > Screen.PrimaryScreen.Bounds.Width Then
                newX = Screen.PrimaryScreen.Bounds.Width - Me.Width
                outofbounds = True
            End If

            If newY + Me.Height > Screen.PrimaryScreen.Bounds.Height Then
                newY = Screen.PrimaryScreen.Bounds.Height - Me.Height
                outofbounds = True
            End If
            ' Move the window
            Me.Left = newX
            Me.Top = newY

            ' e.X is relative to the form, so the next delta must be measured from where the form
            ' now sits. Without this rebase, moves would compound.
            moveForm_X = Me.Left
            moveForm_Y = Me.Top

            'Change mouse position if the form moves
            'outside of the desktop region
            If outofbounds Then
                ' When clamped, the pointer is put back at the original grab offset, so it stays
                ' on the same spot of the form instead of drifting off it.
                Cursor.Position = New Point(moveForm_X + moveForm_MousePositionX, _
                    moveForm_Y + moveForm_MousePositionY)
            End If
        End If
    End Sub

    Private Sub frmNewGame_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If moveForm Then
            moveForm = False
        End If
    End Sub
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        If AppFlags.UseAnimations Then fader = New Fader(Me, 100, Fader.FadeState.FadeIn)

    End Sub

    Private Sub checkPassworded(ByVal sender As Object, ByVal e As System.EventArgs) Handles cPassworded.CheckedChanged
        txtPassword.Visible = cPassworded.Checked
    End Sub

    Private Sub create(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        ' Stays 4 if no radio button is checked.
        Dim maxplayers As Integer = 4
        Dim pass As String = String.Empty
        If rPlayers2.Checked Then maxplayers = 2
        If rPlayers3.Checked Then maxplayers = 3
        If rPlayers4.Checked Then maxplayers = 4
        If cPassworded.Checked Then pass = txtPassword.Text

        With AppState.GetConnection()
            ' The password flag comes from the text, so a checked box with an empty password
            ' creates an open game.
            .CreateGame(maxplayers, pass, pass <> String.Empty)
        End With
    End Sub
    Private Sub cancel(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCloseForm.Click
        If AppFlags.UseAnimations Then
            fader.FadeTo(Fader.FadeState.FadeOut, False)
        Else
            Me.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Losing focus dismisses the form just like Cancel.
    ''' </summary>
    Private Sub frmNewGame_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If AppFlags.UseAnimations Then
            fader.FadeTo(Fader.FadeState.FadeOut, False)
        Else
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Closing runs the FadeOut direction, so only its completion hides the form.
    ''' </summary>
    Private Sub FadingDone(ByVal direction As Fader.FadeState) Handles fader.FadeFinished
        If AppFlags.UseAnimations Then
            If direction = Fader.FadeState.FadeOut Then
                Me.Visible = False
            End If
        End If
    End Sub

    Dim WithEvents tmr As Timer
    Public Sub StartAnimation()
        If AppFlags.UseAnimations Then
            'Start The animations
            fader.FadeTo(Fader.FadeState.FadeIn, True)
            Me.Opacity = 0.85
        End If
        ' Disposing any earlier timer keeps repeated calls from leaving several timers growing the
        ' form at once.
        If tmr IsNot Nothing Then tmr.Dispose()
        tmr = New System.Windows.Forms.Timer
        tmr.Enabled = True
        tmr.Interval = 15

        '   'Start the animation immediately
        Me.Height = 0
    End Sub


    ''' <summary>
    ''' Each tick adds 10 to the height and moves the top up by 10, so the bottom edge stays put.
    ''' From 0 to a goalHeight of 325 takes 33 ticks and overshoots to 330.
    ''' </summary>
    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr.Tick
        ' Left is reasserted every tick from goalLeft.
        Me.Left = goalLeft
        If Me.Height < goalHeight Then
            goalTop = goalTop - 10
            Me.Top = goalTop
            Me.Height = Me.Height + 10
        End If

        If Me.Height >= goalHeight Then
            tmr.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Setting this also moves the form immediately, as goalTop does.
    ''' </summary>
    Public Property goalLeft As Single
        Get
            Return _goalLeft
        End Get
        Set(ByVal value As Single)
            _goalLeft = value
            Me.Left = value
        End Set
    End Property
    Public _goalLeft As Single

    Public Property goalTop As Single
        Get
            Return _goalTop
        End Get
        Set(ByVal value As Single)
            _goalTop = value
            Me.Top = value
        End Set
    End Property
    Public _goalTop As Single
End Class
