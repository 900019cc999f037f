''' <summary>
''' A pop-up for choosing a mappack and submitting it to the server. Callers position it through
''' goalLeft and goalTop, fill the list obtained from GetMapListBox, and call StartAnimation. That
''' call fades the form in through Fader and starts a timer that widens it from zero. Selecting a
''' list item loads the matching manifest entry's content into selectedPackContent, which Submit
''' sends with SendTableFlags. A finished fade-out hides the form.
''' </summary>
Public Class frmGameMappacks
    Public WithEvents fader As Fader
    Dim selectedPackContent As String
    Private WithEvents tmr As Timer


    Public Sub New()
        InitializeComponent()
        fader = New Fader(Me, 100, Fader.FadeState.FadeIn)
    End Sub

    Private Sub frmGameMappacks_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Only a completed fade-out hides the form. A finished fade-in leaves it visible.
    ''' </summary>
    Private Sub FadeOnFinish(ByVal state As Fader.FadeState) Handles fader.FadeFinished
        If state = Fader.FadeState.FadeOut Then
            Me.Visible = False
        End If
    End Sub

    Public goalWidth As Single = 193
    Public Sub StartAnimation()
        If AppFlags.UseAnimations Then
            fader.FadeTo(Fader.FadeState.FadeIn, True)
            Me.Opacity = 0.85
        End If

        ' Disposing the old timer before replacing it keeps repeated calls from leaving two timers
        ' widening the form.
        If tmr IsNot Nothing Then tmr.Dispose()
        tmr = New Timer()
        tmr.Enabled = True
        tmr.Interval = 15

        ' Width restarts at zero on every call, so each tick adds 10 until goalWidth is reached.
        Me.Width = 0

    End Sub

    Private Sub tmr_tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr.Tick
        Me.Left = goalLeft

        ' With goalWidth 193, the width goes 0, 10, …, 190, 200: twenty ticks of 15 ms, ending at
        ' 200 rather than exactly 193.
        If Me.Width < goalWidth Then
            Me.Width = Me.Width + 10
        End If


        ' The group control is resized to match the form on every tick, so it follows the growing
        ' width.
        grp.Width = Me.Width
        grp.Height = Me.Height

        If Me.Width >= goalWidth Then
            tmr.Enabled = False
        End If

    End Sub

    Public Property goalLeft() As Single
        Get
            Return _goalLeft
        End Get
        Set(ByVal Value As Single)
            ' The value is stored for the timer, which reapplies Left on each tick, and the form
            ' is also moved at once.
            _goalLeft = Value
            Me.Left = Value
        End Set
    End Property
    Public _goalLeft As Single
    Public Property goalTop() As Single
        Get
            Return _goalTop
        End Get
        Set(ByVal Value As Single)
            _goalTop = Value
            Me.Top = Value
        End Set
    End Property
    Public _goalTop As Single


    Private Sub FGP_Abort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FGP_Abort.Click
        If AppFlags.UseAnimations Then
            fader.FadeTo(Fader.FadeState.FadeOut, False)
        Else
            Me.Visible = False
        End If
    End Sub

    Private Sub FGP_Submit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FGP_Submit.Click
        AppState.GetConnection().SendTableFlags(ServerConnection.TableOption.Mappack, True, False, selectedPackContent)
        fader.FadeTo(Fader.FadeState.FadeOut, False)
    End Sub

    Private Sub FGP_Maps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FGP_Maps.SelectedIndexChanged
        ' Every manifest entry is checked. If several share the selected base name, the last one's
        ' content wins, and with no match the previous content is kept.
        For Each tmp As MappackEntry In AppState.Patcher.GetManifest()._entries
            If tmp.BaseName() = FGP_Maps.SelectedItem.ToString Then
                selectedPackContent = tmp.LoadContent(False)
            End If
        Next
    End Sub
    Public Function GetMapListBox() As ListBox
        Return FGP_Maps
    End Function
End Class
