''' <summary>
''' Asks the user whether to download the mappack whose CRC is held in CRCofRequestedMappack, shown
''' as a popup that grows into view. StartAnimation prepares the downloader, fades the form in when
''' animations are on, and starts a timer that grows the form's height from zero up to goalHeight.
''' goalLeft and goalTop place the form. Approve reports the player as downloading to the server and
''' starts that mappack's download. Cancel hides the form, through a fade-out when animations are
''' on.
''' </summary>
Public Class frmMapDlRequest
    Public CRCofRequestedMappack As String


    Public Sub New()
        Me.InitializeComponent()

        ' fader stays Nothing unless AppFlags.UseAnimations is set; guard every fader call with that flag.
        If AppFlags.UseAnimations Then
            fader = New Fader(Me, 100, Fader.FadeState.FadeIn)
        End If
    End Sub


    Public WithEvents fader As Fader
    Private Sub frmMapDlRequest_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Takes focus back each time the form is deactivated.
        Me.Focus()
    End Sub

    Private Sub fader_FadeFinished(ByVal newValue As Fader.FadeState) Handles fader.FadeFinished
        ' A finished fade-out hides the form rather than closing it.
        If newValue = Fader.FadeState.FadeOut Then
            Me.Visible = False
        End If
    End Sub

    Private WithEvents tmr As Timer
    Public goalHeight As Single = 180

    Public Sub StartAnimation()
        mappackDownloader.Initialize()

        If AppFlags.UseAnimations Then
            fader.FadeTo(Fader.FadeState.FadeIn, True)
            Me.Opacity = 0.85

        End If


        ' Disposing the old timer keeps a second StartAnimation call from leaving two timers
        ' growing the form.
        If tmr IsNot Nothing Then tmr.Dispose()
        tmr = New Timer
        tmr.Enabled = True
        tmr.Interval = 15
        Me.Height = 0

    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr.Tick
        ' Left is reapplied from goalLeft on every tick while the form grows.
        Me.Left = CInt(goalLeft)

        ' From a height of 0, 18 ticks of 10 pixels reach the 180 default, about 270 ms at a 15 ms
        ' interval.
        If Me.Height < goalHeight Then
            Me.Height = Me.Height + 10 '10 pixel is the maximum value for a growing result, no higher, otherwise the animation becomes quite fast
        End If


        If Me.Height >= goalHeight Then
            tmr.Enabled = False

        End If

    End Sub

    Public _goalLeft As Single
    Public Property goalLeft() As Single
        Get
            Return _goalLeft
        End Get
        Set(ByVal value As Single)
            _goalLeft = value
            ' The form moves at once, to the value rounded by CInt.
            Me.Left = CInt(value)
        End Set
    End Property

    Public _goalTop As Single
    Public Property goalTop() As Single
        Get
            Return _goalTop
        End Get
        Set(ByVal value As Single)
            _goalTop = value
            Me.Top = CInt(value)
        End Set
    End Property


    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        If AppFlags.UseAnimations Then
            fader.FadeTo(Fader.FadeState.FadeOut, False)
        Else
            Me.Visible = False
        End If

    End Sub

    Private mappackDownloader As New MappackDownloadController
    Private Sub ApproveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApproveButton.Click
        ' Both buttons are disabled first, so a second click cannot send the status or start the
        ' download again.
        ApproveButton.Enabled = False
        CancelButton.Enabled = False
        AppState.GetConnection().SendPlayerStatus(ServerConnection.SeatStatus.Downloading)

        mappackDownloader.DownloadSingle(CRCofRequestedMappack)

    End Sub

End Class
