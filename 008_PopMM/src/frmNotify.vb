''' <summary>
''' Shows a pop-up notice that grows upward into place, fades in, and fades out after about six
''' seconds. Set goalLeft and goalTop before calling StartAnimation, because the growth steps move
''' the top edge up from goalTop. StartAnimation puts UserAlertName in the label, starts the fade-in
''' and starts two timers. One timer grows the form every 15 ms, and the other counts whole seconds
''' until the fade-out. Fader reports the end of each fade through FadeFinished, which sets the
''' final opacity or hides the form.
''' </summary>
Public Class frmNotify

    Public WithEvents fader As Fader
    Dim WithEvents hideTimer As Timer
    Dim secondsShown As Integer
    Dim WithEvents tmr As Timer

    Sub New()

        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        Me.fader = New Fader(Me, 100, Fader.FadeState.FadeIn)

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Growth starts at height 0 and adds 10 per tick, so the 16th tick reaches 160 and stops the
    ''' growth timer.
    ''' </summary>
    Public goalHeight As Single = 157

    Public Sub StartAnimation()

        Me.SignInLabel.Text = UserAlertName

        Me.fader.FadeTo(Fader.FadeState.FadeIn, True)
        Me.Opacity = 0.85

        tmr = New Timer
        tmr.Enabled = True
        tmr.Interval = 15
        Me.Height = 0
        hideTimer = New Timer
        Me.hideTimer.Interval = 1000
        Me.hideTimer.Enabled = True

        ' Resetting the counter lets the same form instance show for a full six seconds again.
        secondsShown = 0


    End Sub

    Public Property UserAlertName As String

    Public Property goalLeft As Single
        Get
            Return Me._goalLeft
        End Get
        Set(ByVal value As Single)
            Me._goalLeft = value
            Me.Left = value
        End Set
    End Property
    Public _goalLeft As Single

    Public Property goalTop As Single
        Get
            Return Me._goalTop
        End Get
        Set(ByVal value As Single)
            Me._goalTop = value
            Me.Top = value
        End Set
    End Property
    Public _goalTop As Single

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr.Tick
        Me.Left = goalLeft
        If Me.Height < goalHeight Then
            ' The top moves up by the same 10 that the height grows, so the bottom edge stays
            ' where goalTop started.
            goalTop = goalTop - 10
            Me.Top = goalTop
            Me.Height = Me.Height + 10

        End If
        If Me.Height >= goalHeight Then
            tmr.Enabled = False
        End If
    End Sub

    Private Sub hideTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles hideTimer.Tick
        secondsShown = secondsShown + 1
        ' Six ticks of 1000 ms give about six seconds on screen.
        If secondsShown >= 6 Then
            hideTimer.Enabled = False
            Hide()
        End If
    End Sub

    Private Sub fader_FadeFinished(ByVal newstate As Fader.FadeState) Handles fader.FadeFinished
        If newstate = Fader.FadeState.FadeIn Then
            Me.Opacity = 0.93
        End If

        If newstate = Fader.FadeState.FadeOut Then
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' This is the Hide that hideTimer_Tick calls. It only starts the fade-out; fader_FadeFinished
    ''' makes the form invisible when the fade ends.
    ''' </summary>
    Private Sub Hide()
        Me.fader.FadeTo(Fader.FadeState.FadeOut, True)
    End Sub


    Private Sub frmNotify_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SignInLabel.BackColor = Color.Transparent
        UserAlertLabel.BackColor = Color.Transparent

    End Sub
End Class
