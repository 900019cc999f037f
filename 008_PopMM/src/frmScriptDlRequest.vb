''' <summary>
''' Borderless pop-up for a missing script, the script twin of frmMapDlRequest: the table's locked script is not
''' installed here. It grows into view at goalLeft/goalTop; Close hides it.
''' </summary>
Public Class frmScriptDlRequest
    Inherits Form

    Friend WithEvents ScriptGroupBox As MMControls.MMGroupBox
    Friend WithEvents ErrorLabel As Label
    Friend WithEvents CloseButton As MMControls.MMButton
    Private WithEvents tmr As Timer
    Private _requested As String
    Public goalHeight As Single = 120

    Public Sub New()
        ScriptGroupBox = New MMControls.MMGroupBox
        ErrorLabel = New Label
        CloseButton = New MMControls.MMButton
        ScriptGroupBox.SetBounds(0, 0, 365, 120)
        ScriptGroupBox.Text = "Script"
        ErrorLabel.SetBounds(6, 25, 353, 50)
        ErrorLabel.TextAlign = ContentAlignment.MiddleCenter
        CloseButton.SetBounds(145, 80, 76, 32)
        CloseButton.Text = "Close"
        ScriptGroupBox.Controls.AddRange(New Control() {ErrorLabel, CloseButton})
        Controls.Add(ScriptGroupBox)
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        ClientSize = New Size(365, 120)
    End Sub

    ''' <summary>
    ''' The name of the table's script, shown in the message.
    ''' </summary>
    Public Property CRCofRequestedScript() As String
        Get
            Return _requested
        End Get
        Set(ByVal value As String)
            _requested = value
            ErrorLabel.Text = "The table's script " & value & " is not installed."
        End Set
    End Property

    Public _goalLeft As Single
    Public Property goalLeft() As Single
        Get
            Return _goalLeft
        End Get
        Set(ByVal value As Single)
            _goalLeft = value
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

    ''' <summary>
    ''' Grows from zero height by 10 pixels every 15 ms up to goalHeight.
    ''' </summary>
    Public Sub StartAnimation()
        If tmr IsNot Nothing Then tmr.Dispose()
        tmr = New Timer
        tmr.Interval = 15
        tmr.Enabled = True
        Me.Height = 0
    End Sub

    Private Sub OnTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        Me.Left = CInt(goalLeft)
        If Me.Height < goalHeight Then Me.Height = Me.Height + 10
        If Me.Height >= goalHeight Then tmr.Enabled = False
    End Sub

    Private Sub OnCloseClick(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        Me.Visible = False
    End Sub

End Class
