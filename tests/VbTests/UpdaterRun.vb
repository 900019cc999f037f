Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks
Imports Xunit

' The updaters (007 PopClientUpdater, 009 PopMMUpdater) run in their tests as a user runs them: from a copy of
' build/bin, under Mono, with http_proxy pointing their http:// addresses at stubs/webserver serving the sample data
' of stubs/webserver/www.
Public MustInherit Class UpdaterRun
    Implements IDisposable

    Protected Const Updates As String = "http://updates.example/updates/"
    Protected ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "updater-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly server As WebServer.Server

    Public Sub New()
        Dim root As String = Checkout.Root()
        Directory.CreateDirectory(dir)
        For Each f As String In Directory.GetFiles(Path.Combine(root, "build", "bin"))
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        server = New WebServer.Server(Path.Combine(root, "stubs", "webserver", "www"), 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
        Directory.Delete(dir, True)
    End Sub

    ' Puts a stand-in PopMM.exe beside the updater, compiled here: it writes the folder it runs from.
    Protected Sub AddPopMMStandIn()
        Dim record As String = Path.Combine(dir, "PopMM.exe.started")
        Dim source As String = "class R { static void Main() { System.IO.File.WriteAllText(@""" & record & ".tmp"", System.AppDomain.CurrentDomain.BaseDirectory); System.IO.File.Move(@""" & record & ".tmp"", @""" & record & """); } }"
        Dim options As New CodeDom.Compiler.CompilerParameters() With {.GenerateExecutable = True, .OutputAssembly = Path.Combine(dir, "PopMM.exe")}
        Assert.Empty(New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(options, source).Errors)
    End Sub

    ' The folder PopMM.exe ran from, or Nothing if it didn't start within a few seconds.
    Protected Function PopMMStartedFrom() As String
        Dim record As String = Path.Combine(dir, "PopMM.exe.started")
        For i As Integer = 1 To 100
            If File.Exists(record) Then Return File.ReadAllText(record)
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ' Runs a program of the copy; returns the text of the first MsgBox it shows (Mono's trace prints the call), after
    ' the calls made before it of the methods in alsoTraced (",M:Type:Method"), or "" when it ends without a MsgBox.
    Protected Function Run(ByVal exe As String, ByVal args As String, Optional ByVal alsoTraced As String = "") As String
        Dim info As New ProcessStartInfo("mono", "--trace=M:Microsoft.VisualBasic.Interaction:MsgBox" & alsoTraced & " """ & Path.Combine(dir, exe) & """ " & args)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & server.Port
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(info)
            Dim message As Task(Of String) = Task.Run(Function()
                                                          Dim line As String = p.StandardOutput.ReadLine(), before As String = ""
                                                          Do Until line Is Nothing OrElse line.Contains("ENTER: Microsoft.VisualBasic.Interaction:MsgBox")
                                                              If line.Contains("ENTER: ") Then before &= line & vbLf
                                                              line = p.StandardOutput.ReadLine()
                                                          Loop
                                                          Return If(line Is Nothing, "", before & line)
                                                      End Function)
            Dim answered As Boolean = message.Wait(60000)
            If Not (answered AndAlso message.Result = "" AndAlso p.WaitForExit(10000)) Then p.Kill()
            Assert.True(answered, exe & " neither ended nor showed a message")
            Return message.Result
        End Using
    End Function
End Class
