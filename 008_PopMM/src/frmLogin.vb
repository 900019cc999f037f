Partial Public Class frmLogin
    ''' <summary>
    ''' Page index i in this cache is also item index i in ServerComboBox, because sList_PagesLoaded
    ''' clears the combo and adds names in page order; ConnectButton_Click relies on this to map the
    ''' selection back to an address and hash.
    ''' </summary>
    Private WithEvents sList As New PageCache
    ''' <summary>
    ''' Created in frmLogin_Load; its FadeFinished event decides whether a finished fade-out hides
    ''' the form or exits the application.
    ''' </summary>
    Public WithEvents fader As Fader

    ''' <summary>
    ''' Set only by CloseButton_Click, so a fade-out from the close button ends the application and
    ''' any other fade-out only hides the form.
    ''' </summary>
    Private closingNow As Boolean = False
    ''' <summary>
    ''' True only between a left-button press and the next mouse-up; MouseMove ignores movement
    ''' while it is False.
    ''' </summary>
    Private drag As Boolean = False
    ''' <summary>
    ''' Cursor position inside the form (client coordinates) at the moment of the press, kept fixed
    ''' for the whole drag as the grab point.
    ''' </summary>
    Private mX As Single
    Private mY As Single
    ''' <summary>
    ''' Form position as last placed by MouseMove, so each move is computed from the current spot
    ''' rather than from the start of the drag.
    ''' </summary>
    Private formLeft As Single
    Private formTop As Single

    ' -----------------------------------------------------------------------------
    ' drag form methods
    ' -----------------------------------------------------------------------------
    Private Sub frmLogin_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            drag = True
            mX = e.X
            mY = e.Y
            formLeft = Me.Left
            formTop = Me.Top
        End If
    End Sub
    Private Sub frmLogin_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If drag Then
            ' e.X is relative to the form, so e.X - mX is how far the cursor has left the grab
            ' point; e.g. grabbed at mX = 40 with the form at 100, cursor now at client x 55, so
            ' newLeft = 115 and the grab point is under the cursor again.
            Dim newLeft As Single = formLeft + (e.X - mX)
            Dim newTop As Single = formTop + (e.Y - mY)
            Dim outOfScreen As Boolean = False

            ' Clamps the form to the primary screen, e.g. a 300-wide form at newLeft 1700 on a
            ' 1920-wide screen is held at 1620.
            If (newLeft < 0) Then : newLeft = 0 : outOfScreen = True : End If
            If (newTop < 0) Then : newTop = 0 : outOfScreen = True : End If
            If (newLeft + Me.Width > Screen.PrimaryScreen.Bounds.Width) Then : newLeft = Screen.PrimaryScreen.Bounds.Width - Me.Width : outOfScreen = True : End If
            If (newTop + Me.Height > Screen.PrimaryScreen.Bounds.Height) Then : newTop = Screen.PrimaryScreen.Bounds.Height - Me.Height : outOfScreen = True : End If

            Me.Left = newLeft
            Me.Top = newTop
            ' Read back from the form so the next delta starts from where the form really ended
            ' up.
            formLeft = Me.Left
            formTop = Me.Top

            ' After clamping, the cursor is moved back to the grab point on the clamped form
            ' (screen position + client offset), so it cannot drift away from the spot it is
            ' holding.
            If outOfScreen Then Cursor.Position = New Point(formLeft + mX, formTop + mY)
        End If
    End Sub
    Private Sub frmLogin_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If drag Then drag = False
    End Sub

    Private Sub frmLogin_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Puts the form back on top whenever it loses activation.
        Me.TopMost = True
    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' logfile
        LogFile.Open(AppPaths.GetAppPath() & "\logs\login" & AppState.ThemeName & ".log")
        ' The theme is applied before the main form loads its settings.
        AppState.Images = New SkinEditor
        AppState.Images.ApplyTheme(AppState.ThemeName)
        AppGlobals.Forms().MainForm().LoadSettings()

        ' fade .. kinda
        fader = New Fader(Me, 250, Fader.FadeState.FadeIn)
        Me.Visible = True
        Application.DoEvents()

        LoginLogo.BackColor = Color.Transparent
        LoginLogo.Image = AppPaths.SetImageOpacity(LoginLogo.Image, 0.56)
        ' Reparenting onto the logo makes Color.Transparent show the logo instead of the form
        ' background; positions become relative to the logo, which is why they are set again near
        ' the end.
        UserNameLabel.Parent = LoginLogo
        UserNameLabel.BackColor = Color.Transparent

        PasswordLabel.Parent = LoginLogo
        PasswordLabel.BackColor = Color.Transparent

        TitleLabel.Parent = LoginLogo
        TitleLabel.BackColor = Color.Transparent

        CommentLabel.Parent = LoginLogo
        CommentLabel.BackColor = Color.Transparent

        AccountLabel.Parent = LoginLogo
        AccountLabel.BackColor = Color.Transparent

        ' textbox values
        UserNameTextBox.Text = AppState.Config.GetOrSetValue("PopMMUsername", String.Empty)
        PasswordTextBox.Text = AppState.Config.GetOrSetValue("PopMMPassword", String.Empty)
        ' Preset failure text, replaced once syncing and loading below complete.
        CommentLabel.Text = "Unable loading mapserver... load again?"

        ' disable
        ServerComboBox.Enabled = False
        ConnectButton.Enabled = False
        loadServers()

        ' progress bar
        LoginProgressBar.Visible = True
        CommentLabel.Visible = True

        ' Files are synced before the manifest is read, so the mappack lists are filled from the
        ' synced data; the same progress bar serves both phases.
        AppState.Patcher = New PatchManager
        AppState.Patcher.SyncFiles(LoginProgressBar)
        AppState.Patcher.GetManifest().FillList(AppGlobals.Forms().MainForm().GetMappackListBox)
        AppState.Patcher.GetManifest().FillList(AppGlobals.Forms().MappacksForm().GetMapListBox)

        AppState.Downloader = New MappackDownloadController

        ' Files are loaded before the populator fills the main form's script list and the scripts
        ' form's list.
        AppState.Loader = New BulkLoader
        AppState.Loader.LoadFiles(LoginProgressBar)
        AppState.Loader.GetPopulator().PopulateList(AppGlobals.Forms().MainForm().RS_ScriptList)
        AppState.Loader.GetPopulator().PopulateList(AppGlobals.Forms().ScriptsForm().ScriptListBox)

        ' hide progress bar
        LoginProgressBar.Visible = False
        CommentLabel.Text = "Connected to servers."

        ' username box label
        UserNameLabel.Left = LoginLogo.Left + 25
        UserNameLabel.Top = 95

        ' password box label
        PasswordLabel.Left = LoginLogo.Left + 25
        PasswordLabel.Top = 145

        ' 'servers' label
        TitleLabel.Left = (LoginLogo.Width / 2) - (TitleLabel.Width / 2)
        TitleLabel.Top = 15

        ' progress and progress label
        CommentLabel.Left = 10
        CommentLabel.Top = 200

        ' Keeps the account link on the username row, 2 pixels to its right.
        AccountLabel.Left = UserNameLabel.Right + 2
        AccountLabel.Top = UserNameLabel.Top
    End Sub

    Public Function GetStatusLabel() As Label
        Return CommentLabel
    End Function
    Public Function GetProgressBar() As MMControls.MMProgressBar
        Return LoginProgressBar
    End Function
    Public Function GetConnectButton() As MMControls.MMButton
        Return ConnectButton
    End Function

    ''' <summary>
    ''' ConnectButton is left out; the server-list handlers set it on their own.
    ''' </summary>
    Public Sub enableControls(ByVal enable As Boolean)
        UserNameTextBox.Enabled = enable
        PasswordTextBox.Enabled = enable
        ServerComboBox.Enabled = enable
    End Sub
    Public Overloads Sub loadServers()
        ' Either sList_PagesLoaded or sList_LoadFailed turns this back on, so no second load can
        ' start while one is running.
        RefreshButton.Enabled = False
        sList.BeginLoad()
    End Sub
    Private Sub sList_PagesLoaded() Handles sList.PagesLoaded
        ' reset listbox
        ServerComboBox.Items.Clear()

        ' get last server
        Dim lastServer As String = AppState.Config.GetOrSetValue("PopMMServer2", String.Empty)

        ' add default value
        Dim curSelIt As Integer = 0, i As Integer = 0

        ' add servers
        For i = 0 To sList.GetPageCount() - 1
            ServerComboBox.Items.Add(sList.GetPageName(i))

            ' Matched by address, not name; with duplicate addresses the last match wins.
            If sList.GetPageAddress(i) = lastServer Then curSelIt = i
        Next

        ' no items
        If sList.GetPageCount() = 0 Then
            CommentLabel.Text = "No servers online."
            ServerComboBox.Enabled = False
            ConnectButton.Enabled = False
        Else
            ServerComboBox.Enabled = True
            ConnectButton.Enabled = True
        End If
        RefreshButton.Enabled = True

        ' select
        If sList.GetPageCount() > 0 Then
            ServerComboBox.SelectedIndex = curSelIt
        End If
    End Sub
    Private Sub sList_LoadFailed(ByVal rszError As String) Handles sList.LoadFailed
        ' reset listbox
        ServerComboBox.Items.Clear()
        ' Clearing the combo means no old index can point at a page from an earlier list.
        CommentLabel.Text = "Unable loading mapserver ... load again?"

        ' disable gui
        ServerComboBox.Enabled = False
        ConnectButton.Enabled = False

        ' remmenu
        RefreshButton.Enabled = True
    End Sub
    Private Sub RefreshButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshButton.Click
        loadServers()
    End Sub

    ' -----------------------------------------------------------------------------
    ' close form, connect
    ' -----------------------------------------------------------------------------
    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        ' closingNow makes fader_FadeFinished exit the application after this fade instead of only
        ' hiding.
        fader.FadeTo(Fader.FadeState.FadeOut, True)
        closingNow = True
    End Sub
    Private Sub fader_FadeFinished(ByVal sv As Fader.FadeState) Handles fader.FadeFinished
        ' A fade-in settles at 0.93 opacity rather than fully opaque.
        If sv = Fader.FadeState.FadeIn Then Me.Opacity = 0.93
        If sv = Fader.FadeState.FadeOut Then
            If closingNow Then AppState.ExitApplication()
            Me.Visible = False
        End If
    End Sub
    Private Sub ConnectButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConnectButton.Click
        ' im all feeling like .. !return f*ing
        If ServerComboBox.SelectedIndex = -1 Then Exit Sub

        ' disable gui
        ConnectButton.Enabled = False

        ' set options
        AppState.Config.SetValue("PopMMUsername", UserNameTextBox.Text)
        AppState.Config.SetValue("PopMMPassword", PasswordTextBox.Text)
        ' The address saved here is what sList_PagesLoaded matches against to preselect the server
        ' next time.
        AppState.Config.SetValue("PopMMServer2", sList.GetPageAddress(ServerComboBox.SelectedIndex))

        ' disable
        enableControls(False)

        ' msg
        CommentLabel.Text = "Checking login info..."

        ' connect
        AppState.Connect(New ServerConnection(sList.GetPageAddress(ServerComboBox.SelectedIndex), sList.GetPageHash(ServerComboBox.SelectedIndex), UserNameTextBox.Text, PasswordTextBox.Text, LoginProgressBar))
        If (Err.Number <> 0) Then CommentLabel.Text = Err.Description
    End Sub

    ' -----------------------------------------------------------------------------
    ' create acount
    ' -----------------------------------------------------------------------------
    Private Sub AccountLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AccountLabel.Click
        ' Opens the account page with the system's default handler for the link.
        Process.Start("http://www.mapmanager.example/index.php?page=login")
    End Sub
End Class
