' CGameModifiers
' -- implement the idea of modifiers of hosting - Random Map selection & Standard Conquer
' ------------------------------------------------------------------------------------------
Imports System.Windows.Forms
Public Class CGameModifiers
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' animations
        fader = New Fader(Me, 100, Fader.FadeState.FadeIn)
    End Sub

    ' for easeIn & fade
    Public WithEvents fader As Fader

    ''' <summary>
    ''' With animations on, the form fades out and doFade hides it once FadeFinished reports the
    ''' fade-out; otherwise it is hidden at once. Either way it is only hidden, so it can be shown
    ''' again.
    ''' </summary>
    Private Sub cmdCloseForm_click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCloseForm.Click
        If AppFlags.UseAnimations Then
            fader.FadeTo(Fader.FadeState.FadeOut, False)
        Else : Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Whenever the form is deactivated, it calls Focus on itself to take the focus back.
    ''' </summary>
    Private Sub ShowFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate
        Me.Focus()
    End Sub

#Region " Transitions & Animations " ' ----------------------------------------

    ' for easeIn & fade
    Private Sub doFade(ByVal why As Fader.FadeState) Handles fader.FadeFinished
        ' Only the end of a fade-out hides the form, so the end of a fade-in leaves it visible.
        If why = Fader.FadeState.FadeOut Then Me.Visible = False
    End Sub

    Dim WithEvents tmr As Timer
    Public Sub StartAnimation()
        ' fade in
        If AppFlags.UseAnimations Then fader.FadeTo(Fader.FadeState.FadeIn, True) : Me.Opacity = 0.85 ' initial
        ' slide  down
        If tmr IsNot Nothing Then tmr.Dispose()
        ' Assigning to the WithEvents field wires the new timer's Tick to doAnimation.
        tmr = New Timer

        tmr.Enabled = True
        tmr.Interval = 15
        ' The slide-down starts from zero height, and doAnimation grows it back to goalHeight.
        Me.Height = 0
    End Sub

    Public goalHeight As Single = 245
    Private Sub doAnimation(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        ' very last animation
        Me.Left = goalLeft
        ' From 0, steps of 10 reach 240 after 24 ticks, and the 25th tick gives 250, which ends
        ' the animation. That takes about 375 ms at 15 ms per tick.
        If Me.Height < goalHeight Then Me.Height += 10 ' 245 / 15 = 16.33
        If Me.Height >= goalHeight Then tmr.Enabled = False
    End Sub

    Public _goalLeft As Single
    ''' <summary>
    ''' The setter moves the form at once, and every animation tick sets Left to this value again.
    ''' goalTop is applied only when it is set.
    ''' </summary>
    Public Property goalLeft() As Single
        Get
            Return _goalLeft
        End Get
        Set(ByVal value As Single)
            _goalLeft = value
            Me.Left = value
        End Set
    End Property
    Public _goalTop As Single
    Public Property goalTop() As Single
        Get
            Return _goalTop
        End Get
        Set(ByVal value As Single)
            _goalTop = value
            Me.Top = value
        End Set
    End Property

#End Region
#Region " Function Checkbox Callbacks " ' --------------------------------------

    ' random map
    Private Sub GoRandomMap_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GoRandomMap.CheckedChanged
        AppState.GetConnection().SendTableFlags(ServerConnection.TableOption.Script, GoRandomMap.Checked, False, "")
    End Sub

    ' random pack
    Private Sub GoMapPacks_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GoMapPacks.CheckedChanged
        ' Checking only presents the mappack form, placed against this form's right edge at the
        ' checkbox's screen Y. Only unchecking sends a Mappack flag from here.
        If GoMapPacks.Checked Then
            ' animated presentation of what types there are
            Dim pt As Point = AppState.GetScreenPosition(GoMapPacks)
            AppGlobals.Forms().MappacksForm.goalLeft = Me.Left + Me.Width
            AppGlobals.Forms().MappacksForm.goalTop = pt.Y
            AppGlobals.Forms().MappacksForm.StartAnimation()
            AppGlobals.Forms().MappacksForm.Visible = True
        ElseIf Not GoMapPacks.Checked Then
            AppState.GetConnection().SendTableFlags(ServerConnection.TableOption.Mappack, False, False, "")
        End If
    End Sub

    Private Sub GoCConst_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GoCConst.CheckedChanged
        AppState.GetConnection().SendTableFlags(ServerConnection.TableOption.Cards, GoCConst.Checked, False, "")
    End Sub

    Private Sub GoFriendlyGame_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GoFriendlyGame.CheckedChanged
        ' Both branches send Open with the checkbox's current state.
        Dim baseState As Boolean = GoFriendlyGame.Checked
        If baseState = False Then
            AppState.GetConnection().SendTableFlags(ServerConnection.TableOption.Open, False, False, "")
        ElseIf baseState = True Then
            AppState.GetConnection().SendTableFlags(ServerConnection.TableOption.Open, True, False, "")
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Returns the control itself, so a caller that changes its Checked value raises CheckedChanged
    ''' and sends the table flag.
    ''' </summary>
    Public Function GetMappackCheck() As MMControls.MMCheckBox
        Return GoMapPacks
    End Function

    Public Function GetScriptCheck() As MMControls.MMCheckBox
        Return GoRandomMap
    End Function
End Class
