Imports System.IO
Imports System.Net
Imports System.Threading
Imports Xunit
Imports PopMM

''' <summary>PopMM's start: the login form with its skin, its saved login and its server list, and its Connect</summary>
Public Class PopMMStartTests
    <Fact>
    Public Sub LoginFormOpensWithTheSkinTheSavedUserNameAndTheServerListAndConnects()
        Dim settingsPath As String = Path.Combine(AppPaths.GetAppPath(), "PopMM.ini")
        File.WriteAllText(settingsPath, "PopMMUsername" & StringTable.GetString(98184448) & "tester" & StringTable.GetString(98197526))
        AppState.Config.LoadFile(settingsPath)

        Dim web As New WebServer.Server(Path.Combine(Checkout.Root(), "stubs", "webserver", "www"), 0)
        Dim lobby As New LobbyServer.Server(7600, "wrongpass", New Dictionary(Of String, String))
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        Dim login As frmLogin = AppGlobals.Forms.LoginForm
        ' A lobby test on this thread may have loaded the login form already: the start loads a new one.
        If login.IsHandleCreated Then login.Dispose() : login = AppGlobals.Forms.LoginForm
        login.Show()
        Try
            Assert.Equal("tester", login.Controls.Find("txtUserName", True)(0).Text)
            Assert.Contains("Default", AppState.Images.SkinNames.ToArray())
            Assert.Equal(Color.FromArgb(28, 55, 64).ToArgb(), AppGlobals.Forms.MainForm.BackColor.ToArgb())
            ' Without a proxy the server list's address (a hidden string) fails, and the form offers to load again.
            Dim comment As Control = login.Controls.Find("lblComment", True)(0)
            LobbyTests.Pump(Function() comment.Text.EndsWith(" ... load again?"))
            Assert.Equal("Unable loading mapserver ... load again?", comment.Text)
            Assert.True(login.Controls.Find("cmdRefresh", True)(0).Enabled)

            ' With http_proxy at stubs/webserver, Refresh reads its list: the stand-in lobby, which Connect logs in to.
            WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", web.Port)
            LobbyTests.Raise(login.Controls.Find("cmdRefresh", True)(0), "OnClick", EventArgs.Empty)
            Dim servers As ComboBox = login.Controls.Find("lstServers", True)(0)
            Assert.True(LobbyTests.Pump(Function() servers.Items.Count > 0))
            Assert.Equal("Stand-in lobby", servers.Items(0))
            servers.SelectedIndex = 0
            login.Controls.Find("txtUserName", True)(0).Text = "alice"
            login.Controls.Find("txtPassWord", True)(0).Text = "pw"
            SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
            LobbyTests.Raise(login.GetConnectButton(), "OnClick", EventArgs.Empty)
            Dim main As frmMain = AppGlobals.Forms.MainForm
            Dim room As String = StringTable.GetString(98199355)
            Assert.True(LobbyTests.Pump(Function() main.Visible AndAlso main.GetRoomTabs().TabPages.ContainsKey(room)))
            Assert.Equal(StringTable.GetString(98199089), login.GetStatusLabel().Text)
            Assert.Equal("1", main.GetRoomList().Items(room).SubItems(1).Text)
            Assert.Equal("alice", main.nodeC.Nodes(0).Text)
        Finally
            If AppState.GetConnection() IsNot Nothing Then AppState.GetConnection().Disconnect()
            WebRequest.DefaultWebProxy = proxy
            web.Stop()
            lobby.Stop()
            login.Hide()
        End Try
    End Sub
End Class
