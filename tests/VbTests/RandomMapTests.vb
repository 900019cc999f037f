Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports PopMM
Imports Xunit

' PopMM's random maps (issue 10): the map scripts come from stubs/webserver's sample data into the installed scripts.
' (The generation jobs, which need a table on stubs/lobbyserver, are not here yet: see the rmg helper's report.)
Public Class RandomMapTests

    Private ReadOnly root As String = AppDomain.CurrentDomain.BaseDirectory

    Public Sub New()
        Do Until File.Exists(Path.Combine(root, "PopMM.sln"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        If AppState.Loader Is Nothing Then AppState.Loader = New BulkLoader ' the login form's Load makes it
    End Sub

    ' The forms are this thread's.
    Private Shared Function main() As frmMain
        Return AppGlobals.Forms.MainForm
    End Function

    Private Function SampleScript() As String
        Return Path.Combine(root, "stubs", "webserver", "www", "updates.example", "scripts", "Island.txt")
    End Function

    Private Shared Function Pump(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    ' A control of a form by its field's name (the forms keep them Friend).
    Private Shared Function Field(Of T)(ByVal form As Object, ByVal name As String) As T
        Return CType(form.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form, Nothing), T)
    End Function

    ' A click as the user makes it: the control's own Click handlers run.
    Private Shared Sub Click(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, New Object() {EventArgs.Empty})
    End Sub

    ' The sockets and downloads raise their events through the context of the thread that makes them: this one,
    ' pumped by Pump (xunit sets its own context after the constructor).
    Private Shared Sub UseThisThread()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    <Fact>
    Public Sub ScriptsFormDownloadsTheTickedServerScriptsIntoTheScriptList()
        UseThisThread()
        Dim web As New WebServer.Server(Path.Combine(root, "stubs", "webserver", "www"), 0)
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & web.Port)
        Try
            File.Delete(AppState.Loader.GetScriptPath("Island.txt"))
            Click(Field(Of Button)(main, "MmButton3"))
            Dim form As frmRMGScripts = Application.OpenForms.OfType(Of frmRMGScripts)().Single()
            Dim list As CheckedListBox = Field(Of CheckedListBox)(form, "ScriptList")
            Assert.True(Pump(Function() list.Items.Count > 0))
            Assert.Equal("Island.txt", list.Items(0))
            list.SetItemChecked(0, True)
            Click(Field(Of Button)(form, "DownloadButton"))
            Assert.Equal(File.ReadAllBytes(SampleScript()), File.ReadAllBytes(AppState.Loader.GetScriptPath("Island.txt")))
            Assert.Contains("Island.txt", Field(Of ListBox)(main, "RS_ScriptList").Items.Cast(Of String)())
            Assert.Contains("Island.txt", AppGlobals.Forms.ScriptsForm.ScriptListBox.Items.Cast(Of String)())
            form.Hide()
        Finally
            WebRequest.DefaultWebProxy = proxy
            web.Stop()
        End Try
    End Sub

End Class
