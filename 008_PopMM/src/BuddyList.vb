''' <summary>
''' The users whose login is announced: the user-alert list of the main form's settings. An announcement
''' plays a sound or shows the sign-in popup (frmNotify) in the screen's bottom-right corner.
''' </summary>
Public Class BuddyList

    Public Function Contains(ByVal name As String) As Boolean
        Return AppGlobals.Forms().MainForm().lstUsrAlert.Items.Contains(name)
    End Function

    Public Sub PlaySound()
        Media.SystemSounds.Asterisk.Play()
    End Sub

    Public Sub ShowOnline(ByVal name As String)
        Dim popup As New frmNotify
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        popup.UserAlertName = name
        popup.goalLeft = area.Right - popup.Width
        popup.goalTop = area.Bottom
        popup.Show()
        popup.StartAnimation()
    End Sub

End Class
