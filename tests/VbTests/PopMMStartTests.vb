Imports System.IO
Imports System.Threading
Imports Xunit
Imports PopMM

''' <summary>PopMM's start: the login form with its skin, its saved login and its server list</summary>
Public Class PopMMStartTests
    <Fact>
    Public Sub LoginFormOpensWithTheSkinTheSavedUserNameAndTheServerListRetry()
        Dim settingsPath As String = Path.Combine(AppPaths.GetAppPath(), "PopMM.ini")
        File.WriteAllText(settingsPath, "PopMMUsername" & StringTable.GetString(98184448) & "tester" & StringTable.GetString(98197526))
        AppState.Config.LoadFile(settingsPath)

        Dim login As frmLogin = AppGlobals.Forms.LoginForm
        ' A lobby test on this thread may have loaded the login form already: the start loads a new one.
        If login.IsHandleCreated Then login.Dispose() : login = AppGlobals.Forms.LoginForm
        login.Show()
        Try
            Assert.Equal("tester", login.Controls.Find("txtUserName", True)(0).Text)
            Assert.Contains("Default", AppState.Images.PageNames.ToArray())
            Assert.Equal(Color.FromArgb(28, 55, 64).ToArgb(), AppGlobals.Forms.MainForm.BackColor.ToArgb())
            ' The server list's address is a hidden string, so its download fails and the form offers to load again.
            Dim comment As Control = login.Controls.Find("lblComment", True)(0)
            Dim waited As Integer = 0
            While Not comment.Text.EndsWith(" ... load again?") AndAlso waited < 30000
                Application.DoEvents()
                Thread.Sleep(20)
                waited += 20
            End While
            Assert.Equal("Unable loading mapserver ... load again?", comment.Text)
            Assert.True(login.Controls.Find("cmdRefresh", True)(0).Enabled)
        Finally
            login.Hide()
        End Try
    End Sub
End Class
