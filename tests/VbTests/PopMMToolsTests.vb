Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Microsoft.Win32
Imports PopMM
Imports Xunit

' 008 PopMM, the tools forms: each job as its form runs it; downloads come from stubs/webserver's sample data.
Public Class PopMMToolsTests
    Implements IDisposable

    Private ReadOnly server As WebServer.Server

    Public Sub New()
        server = New WebServer.Server(Path.Combine(Checkout.Root(), "stubs", "webserver", "www"), 0)
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", server.Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub

    ' A control or component of a form (the designer declares them Friend).
    Friend Shared Function Part(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(owner)
    End Function

    Friend Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' Opens a tool form with the main form's button for it.
    Private Shared Function OpenWith(Of T As Form)(ByVal button As String) As T
        Click(Part(AppGlobals.Forms.MainForm, button))
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    Private Shared Sub Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until done() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' Answers the modal dialogs a job opens (folder browser, MsgBox), as a user would.
    Friend Shared Function ClosingDialogs(Optional ByVal answer As DialogResult = DialogResult.Cancel) As Timer
        Dim closer As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler closer.Tick, Sub() Array.ForEach(Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToArray(), Sub(f) f.DialogResult = answer)
        Return closer
    End Function

    Private Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "popmm-tools-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    <Fact>
    Public Sub FixRegistryWritesTheChosenFolderAndFindsTheGameThere()
        Dim game As String = NewFolder()
        Using form As frmFixReg = OpenWith(Of frmFixReg)("MmButton1")
            DirectCast(Part(form, "Brows1"), FolderBrowserDialog).SelectedPath = game
            Using closer As Timer = ClosingDialogs(DialogResult.OK)
                Click(Part(form, "MmButton1"))
            End Using
            Assert.False(form.Visible)
            ' Opened again and the folder dialog cancelled: nothing is written, the form stays.
            OpenWith(Of frmFixReg)("MmButton1")
            Using closer As Timer = ClosingDialogs()
                Click(Part(form, "MmButton1"))
            End Using
            Assert.True(form.Visible)
        End Using
        Assert.Equal(game & "\", Registry.GetValue(RegistryStore.KeyName(dn.LogLevel.Registry, "w1"), "Path", Nothing))
        Assert.Equal(game & Path.DirectorySeparatorChar, AppState.installDir)
        Assert.False(AppState.installIsBasic)
        Directory.Delete(game) ' the recorded folder is gone, so the program's next start finds no game there
    End Sub

    <Fact>
    Public Sub VerifyFilesListsTheDamagedFileAndReplacesItWithTheDownloadedOne()
        Dim target As String = Path.Combine(AppPaths.GetAppPath(), "sample.dat")
        File.WriteAllText(target, "damaged")
        Using form As frmFixBadFiles = OpenWith(Of frmFixBadFiles)("MmButton2")
            Click(Part(form, "MmButton1"))
            Assert.Equal("All files have been replaced.", DirectCast(Part(form, "lbState"), Label).Text)
            Assert.Equal({"sample.dat | " & "46cc0df55d22d6eb6c37cabbc09f5193" & " sould be ec096c2680da00f45a07d06eebd890aa"},
                         DirectCast(Part(form, "lstCorruptFiles"), ListBox).Items.Cast(Of String)())
            Assert.Equal("Sample file, checked by its MD5." & vbLf, File.ReadAllText(target))
            Dim state As Label = DirectCast(Part(form, "lbState"), Label)
            Dim list As String = Path.Combine(AppPaths.GetAppPath(), "downloads", "filelist.txt")
            Dim listed As String = File.ReadAllText(list)
            Try
                ' Cancel pressed as the replacing starts: the file in hand is installed, the next is neither deleted nor fetched.
                File.WriteAllText(target, "damaged")
                File.WriteAllText(list, "sample.dat|sample.dat")
                Dim cancel As EventHandler = Sub() If state.Text = "Replacing bad files" Then Click(Part(form, "MmButton2"))
                AddHandler state.TextChanged, cancel
                Click(Part(form, "MmButton1"))
                RemoveHandler state.TextChanged, cancel
                Assert.Equal("Canceled", state.Text)
                ' An empty list has no file to check.
                File.WriteAllText(list, "")
                Click(Part(form, "MmButton1"))
                Assert.Equal("No file to patch.", state.Text)
            Finally
                File.WriteAllText(list, listed)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub VerifyFilesEndsTheRunWhenADownloadFails()
        File.WriteAllText(Path.Combine(AppPaths.GetAppPath(), "sample.dat"), "damaged")
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", 1)
        Using form As frmFixBadFiles = OpenWith(Of frmFixBadFiles)("MmButton2")
            Click(Part(form, "MmButton1"))
            Assert.True(DirectCast(Part(form, "MmButton1"), Control).Enabled)
            Assert.NotEqual("Replacing bad files", DirectCast(Part(form, "lbState"), Label).Text)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadGameFetchesTheListedFilesIntoTheChosenFolderAndRecordsIt()
        Dim folder As String = NewFolder() & "/"
        Using form As frmDownloadGame = OpenWith(Of frmDownloadGame)("o_DownloadGame"), closer As Timer = ClosingDialogs()
            DirectCast(Part(form, "TxPath"), TextBox).Text = folder
            Try
                Click(Part(form, "g_Install"))
            Catch ex As TargetInvocationException When TypeOf ex.InnerException Is ComponentModel.Win32Exception
                ' Opening the folder at the end needs a file manager, which this machine may not have.
            End Try
            Assert.Equal(1, DirectCast(Part(form, "DLProg"), MMControls.MMProgressBar).Value)
        End Using
        Assert.Equal("Game sample file 1." & vbLf, File.ReadAllText(folder & "PZCheckUpdate/Sample1.txt"))
        Assert.Equal("Game sample file 2." & vbLf, File.ReadAllText(folder & "PZCheckUpdate/Sample2.txt"))
        Assert.Equal(folder & "PZCheckUpdate", Registry.GetValue(RegistryStore.KeyName(dn.LogLevel.BackOptions, "PZ"), "gamedir", Nothing))
    End Sub

    Private Class QueueContext
        Inherits Threading.SynchronizationContext
        Private ReadOnly _posted As New Concurrent.ConcurrentQueue(Of Action)
        Public Overrides Sub Post(ByVal d As Threading.SendOrPostCallback, ByVal state As Object)
            _posted.Enqueue(Sub() d(state))
        End Sub
        Public Function RunPosted() As Boolean
            Dim action As Action = Nothing
            Do While _posted.TryDequeue(action)
                action()
            Loop
            Return True
        End Function
    End Class

    <Fact>
    Public Sub MapListFillsTheMainFormsListView()
        Dim list As ListView = DirectCast(Part(AppGlobals.Forms.MainForm, "lstLeagues"), ListView)
        ' Mono's WinForms context posts to the thread that made the first control, which needn't be this test's, so
        ' the download reports through a context that this thread runs.
        Dim context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Dim queue As New QueueContext
        Threading.SynchronizationContext.SetSynchronizationContext(queue)
        Try
            Click(Part(AppGlobals.Forms.MainForm, "cR_Refresh"))
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(context)
        End Try
        Pump(Function() queue.RunPosted() AndAlso list.Items.Count > 0)
        Assert.Equal(2, list.Items.Count)
        Assert.Equal(7, list.Columns.Count)
        Assert.Equal({"", "Two Isles", "128", "4", "info", "2026-12-15", "20:00"}, list.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))
    End Sub

    <Fact>
    Public Sub PointsListenerTakesAConnectionAndFrmPointsDatShowsWhatItReceived()
        ' The program's listener, made again on this thread, which the main form gives its WinForms context (the
        ' program makes it on its UI thread).
        Dim main As frmMain = AppGlobals.Forms.MainForm
        AppState.PointsListener.StopListening()
        ' The port is the program's own: another PopMM (or test run) on this machine may hold it for a while.
        Pump(Function()
                 Try
                     Dim probe As New TcpListener(IPAddress.Any, 7589)
                     probe.Start()
                     probe.Stop()
                     Return True
                 Catch ex As SocketException
                     Return False
                 End Try
             End Function, 120)
        ' The socket raises its events on the thread that made it under a WinForms context, as the program's UI thread.
        Dim previous As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        AppState.PointsListener = New SocketServer()
        Threading.SynchronizationContext.SetSynchronizationContext(previous)
        Using client As New TcpClient("127.0.0.1", 7589)
            client.GetStream().Write(Text.Encoding.ASCII.GetBytes("points 12"), 0, 9)
            Pump(Function() client.Available > 0)
            Dim reply(client.Available - 1) As Byte
            client.GetStream().Read(reply, 0, reply.Length)
            Assert.Equal(StringTable.GetString(98202761), Text.Encoding.ASCII.GetString(reply))
        End Using
        Assert.Equal("points 12" & StringTable.GetString(98197526), AppState.PointsListener.ReceivedData)
        Using form As frmPointsDat = OpenWith(Of frmPointsDat)("MmButton4")
            Assert.Equal("points 12" & StringTable.GetString(98197526), DirectCast(Part(form, "PointsTextBox"), TextBox).Text)
        End Using
    End Sub

    <Fact>
    Public Sub CreditsScroll()
        Using form As frmCredits = OpenWith(Of frmCredits)("MmButton5")
            Dim scroller As MMControls.MMTextScroller = DirectCast(Part(form, "MmTextScroller1"), MMControls.MMTextScroller)
            Assert.Equal(1, scroller.getMessageCount())
            Pump(Function() scroller.getMessageCount() = 0)
            Assert.Equal(0, scroller.getMessageCount())
        End Using
    End Sub

    <Fact>
    Public Sub BuddyOnlinePopupGrowsThenFadesOut()
        AppState.Buddies.ShowOnline("Alice")
        Dim popup As frmNotify = Application.OpenForms.OfType(Of frmNotify)().Last()
        Assert.Equal("Alice", DirectCast(Part(popup, "SignInLabel"), Label).Text)
        Pump(Function() popup.Height >= popup.goalHeight)
        Assert.True(popup.Visible AndAlso popup.Height >= popup.goalHeight)
        Pump(Function() Not popup.Visible)
        Assert.False(popup.Visible)
        popup.Dispose()
    End Sub
End Class
