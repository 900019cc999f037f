' Gives the borderless main window its own window behaviour: it fades in on load and fades out
' before exit, it can be dragged by the mouse while staying on the primary screen, and it hands
' every resize to resizeControls. Load sets the opacity from AppFlags.UseAnimations, adds two list
' columns, maximizes the window to the working area and fills the per-seat label arrays. The drag
' handlers share _dragging, _dragStartX/Y and _formLeft/Top: MouseDown records them, MouseMove
' reads and updates them, and MouseUp clears the flag. Closing sets _isFadingOut before the fade
' starts, so that OnFadeFinished exits only after that fade.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents downloadGameButton As MMControls.MMButton
    Friend WithEvents settingsGroup11 As MMControls.MMGroupBox
    Friend WithEvents extraButton5 As MMControls.MMButton
    Friend WithEvents titleLabel As Label
    Friend WithEvents extraButton6 As MMControls.MMButton
    Friend WithEvents skinBgsCheck As MMControls.MMCheckBox
    Friend WithEvents settingsGroup12 As MMControls.MMGroupBox
    Friend WithEvents formBgsCheck As MMControls.MMCheckBox
    Friend WithEvents linksPicture As PictureBox
    Friend WithEvents userLinksMenu As ContextMenuStrip
    Friend WithEvents mainSiteMenuItem As ToolStripMenuItem
    Friend WithEvents forumMenuItem As ToolStripMenuItem
    Friend WithEvents settingsGroup13 As MMControls.MMGroupBox
    Friend WithEvents ratingLabel As Label
    Friend WithEvents playedLabel As Label
    Friend WithEvents wonLabel As Label
    Friend WithEvents lostLabel As Label
    Friend WithEvents labelFive As Label
    Friend WithEvents userInput As TextBox
    Friend WithEvents lookupUserButton As MMControls.MMButton
    Friend WithEvents userLabel As Label
    Friend WithEvents rankPicture As PictureBox
    Friend WithEvents settingsGroup15 As MMControls.MMGroupBox
    Friend WithEvents alertByPopupCheck As MMControls.MMCheckBox
    Friend WithEvents alertBySoundCheck As MMControls.MMCheckBox
    Friend WithEvents settingsGroup14 As MMControls.MMGroupBox
    Friend WithEvents userAlertsList As ListBox
    Friend WithEvents fifthOptionCheck As MMControls.MMCheckBox
    Friend WithEvents flashPmCheck As MMControls.MMCheckBox
    Friend WithEvents alertRemoveButton As MMControls.MMButton
    Friend WithEvents alertMenuSeparator As ToolStripSeparator
    Friend WithEvents alertUponLoginMenuItem As ToolStripMenuItem
    Friend WithEvents minimizePicture As PictureBox
    Friend WithEvents maximizePicture As PictureBox
    Friend WithEvents closeFormPicture As PictureBox
    Friend WithEvents extraCheck1 As MMControls.MMCheckBox

    ''' <summary>
    ''' Stays Nothing when animations are off, so any code that uses it must check first, as
    ''' OnCloseClick does.
    ''' </summary>
    Public WithEvents fader As Fader

    Private Sub OnFadeFinished(ByVal state As Fader.FadeState) Handles fader.FadeFinished
        ' Exits only when the close button started the fade; any other finished fade leaves the
        ' application running.
        If Me._isFadingOut Then
            AppState.ExitApplication()
        End If
    End Sub

    ''' <summary>
    ''' The close button fades the window out when fading is on, and OnFadeFinished then exits;
    ''' without a fader it exits at once.
    ''' </summary>
    Private Sub OnCloseClick(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCloseForm.Click
        ' Set before FadeTo so the flag is already true when the finish event arrives.
        Me._isFadingOut = True
        If Me.fader Is Nothing Then
            AppState.ExitApplication()
        Else
            Me.fader.FadeTo(Fader.FadeState.FadeOut, True)
        End If
    End Sub

    Private Sub OnTitleMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' Only the left button starts a drag; the grab point inside the form and the form's origin
        ' are saved.
        If e.Button = MouseButtons.Left Then
            Me._dragging = True
            Me._dragStartX = e.X
            Me._dragStartY = e.Y
            Me._formLeft = MyBase.Left
            Me._formTop = MyBase.Top
        End If
    End Sub

    Private Sub OnTitleMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If Me._dragging Then
            Dim moved As Boolean
            ' The new origin is the stored origin plus how far the cursor moved from the grab
            ' point: with _formLeft 100, _dragStartX 20 and e.X 35, x becomes 115.
            Dim x As Single = (Me._formLeft + (e.X - Me._dragStartX))
            Dim y As Single = (Me._formTop + (e.Y - Me._dragStartY))
            moved = False
            If (x < 0) Then
                x = 0.0! : moved = True
            End If
            If (y < 0) Then
                y = 0.0! : moved = True
            End If
            ' Clamps the right edge: on a 1920-wide screen, an 800-wide form asked to go to x 1200
            ' is held at 1120.
            If ((x + MyBase.Width) > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
                x = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - MyBase.Width) : moved = True
            End If
            If ((y + MyBase.Height) > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
                y = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - MyBase.Height) : moved = True
            End If
            MyBase.Left = CInt(x)
            MyBase.Top = CInt(y)
            ' The stored origin follows the form, so the next move is measured from where the form
            ' now is.
            Me._formLeft = MyBase.Left
            Me._formTop = MyBase.Top
            If moved Then
                ' After a clamp, the cursor is put back at the grab offset from the clamped
                ' origin, so it does not slide away from where the form was grabbed.
                System.Windows.Forms.Cursor.Position = New Point(CInt(Me._formLeft + Me._dragStartX), CInt(Me._formTop + Me._dragStartY))
            End If
        End If
    End Sub

    Private Sub OnTitleMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        If Me._dragging Then
            ' Once the flag is cleared, MouseMove ignores motion until the next left-button press.
            Me._dragging = False
        End If
    End Sub

    Private Overloads Sub OnLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        If AppFlags.UseAnimations Then
            Me.fader = New Fader(Me, 500, Fader.FadeState.FadeIn)
            ' The form starts fully transparent so that the fader can bring it in.
            MyBase.Opacity = 0
        Else
            ' Without a fader nothing raises the opacity later, so the form is shown at full
            ' opacity here.
            MyBase.Opacity = 1
        End If
        ConfigureColumns()

        ' Setting MaximizedBounds to the working area before maximizing keeps the maximized form
        ' off the taskbar.
        MyBase.MaximizedBounds = System.Windows.Forms.Screen.GetWorkingArea(Me)
        MyBase.WindowState = System.Windows.Forms.FormWindowState.Maximized

        ' Each index 0 to 3 is filled in lblName, lblStatus and lblPing, one per seat.
        Me.lblName(0) = Me.lblName1
        Me.lblName(1) = Me.lblName2
        Me.lblName(2) = Me.lblName3
        Me.lblName(3) = Me.lblName4
        Me.lblStatus(0) = Me.lblStatus1
        Me.lblStatus(1) = Me.lblStatus2
        Me.lblStatus(2) = Me.lblStatus3
        Me.lblStatus(3) = Me.lblStatus4
        Me.lblPing(0) = Me.lblPing1
        Me.lblPing(1) = Me.lblPing2
        Me.lblPing(2) = Me.lblPing3
        Me.lblPing(3) = Me.lblPing4

        ' The close button takes the first focus instead of any input control.
        Me.cmdCloseForm.Focus()

    End Sub

    Private Sub ConfigureColumns()
        ' Adds two columns, 100 and 50 pixels wide, with headers taken from StringTable.
        Me.GetRoomList.Columns.Add(StringTable.GetString(98182075), 100)
        Me.GetRoomList.Columns.Add(StringTable.GetString(98172976), 50)
    End Sub

    Private Sub OnTitleDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDoubleClick
        ' A double-click anywhere on the form's own surface toggles maximize through
        ' MaximizeToggle.
        MaximizeToggle()
    End Sub

    Private Overloads Sub OnResize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.resizeControls()
    End Sub

    ''' <summary>
    ''' Lets other code run the same layout pass as a resize without a Resize event.
    ''' </summary>
    Private Sub RefreshLayout()
        Me.resizeControls()
    End Sub

End Class
