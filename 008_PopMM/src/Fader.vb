''' <summary>Fades a form in or out by stepping its Opacity on a timer, and reports when a fade is done</summary>
Public Class Fader
    Public Enum FadeState
        FadeIn
        FadeOut
    End Enum

    Public Event FadeFinished(ByVal state As FadeState)

    Private WithEvents _timer As New Timer
    Private ReadOnly _form As Form
    Private ReadOnly _step As Double
    Private _target As FadeState

    ''' <summary>Starts fading the form towards the given state at once</summary>
    Public Sub New(ByVal form As Form, ByVal durationMs As Integer, ByVal initial As FadeState)
        _form = form
        _timer.Interval = 20
        _step = _timer.Interval / Math.Max(durationMs, _timer.Interval)
        FadeTo(initial, True)
    End Sub

    ''' <summary>Fades towards the state; restart begins from fully hidden (fade in) or fully shown (fade out)</summary>
    Public Sub FadeTo(ByVal target As FadeState, ByVal restart As Boolean)
        _target = target
        If restart Then _form.Opacity = If(target = FadeState.FadeIn, 0, 1)
        _timer.Start()
    End Sub

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        Dim opacity As Double = _form.Opacity + If(_target = FadeState.FadeIn, _step, -_step)
        _form.Opacity = Math.Min(1, Math.Max(0, opacity))
        If _form.Opacity = 0 OrElse _form.Opacity = 1 Then
            _timer.Stop()
            RaiseEvent FadeFinished(_target)
        End If
    End Sub
End Class
