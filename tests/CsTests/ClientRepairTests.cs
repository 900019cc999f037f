using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.CSharp;
using Xunit;

// 004 ClientRepair runs as a user runs it: from a copy of build/bin, under Mono, with http_proxy pointing its fixed
// http:// address at stubs/webserver serving the sample data of stubs/webserver/www.
public class ClientRepairTests : IDisposable
{
    private readonly string dir = Path.Combine(Path.GetTempPath(), "clientrepair-" + Guid.NewGuid().ToString("N"));
    private readonly WebServer.Server server;

    public ClientRepairTests()
    {
        string root = AppDomain.CurrentDomain.BaseDirectory;
        while (!File.Exists(Path.Combine(root, "PopMM.sln")))
        {
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar));
        }
        Directory.CreateDirectory(dir);
        File.Copy(Path.Combine(root, "build", "bin", "ClientRepair.exe"), Path.Combine(dir, "ClientRepair.exe"));
        server = new WebServer.Server(Path.Combine(root, "stubs", "webserver", "www"), 0);
    }

    public void Dispose()
    {
        server.Stop();
        Directory.Delete(dir, true);
    }

    // Runs ClientRepair; returns the text of the first MsgBox it shows (Mono's trace prints the call), or "" when
    // it ends without one. "from" is the server it asks (the sample data by default).
    private string Run(WebServer.Server from = null)
    {
        ProcessStartInfo info = new ProcessStartInfo("mono", "--trace=M:Microsoft.VisualBasic.Interaction:MsgBox \"" + Path.Combine(dir, "ClientRepair.exe") + "\"");
        info.UseShellExecute = false;
        info.RedirectStandardOutput = true;
        info.EnvironmentVariables["http_proxy"] = "http://127.0.0.1:" + (from ?? server).Port;
        info.EnvironmentVariables["MONO_IOMAP"] = "all";
        using (Process p = Process.Start(info))
        {
            Task<string> message = Task.Run(() =>
            {
                string line = p.StandardOutput.ReadLine();
                while (line != null && !line.Contains("ENTER: Microsoft.VisualBasic.Interaction:MsgBox"))
                {
                    line = p.StandardOutput.ReadLine();
                }
                return line ?? "";
            });
            bool answered = message.Wait(60000);
            if (!(answered && message.Result == "" && p.WaitForExit(10000)))
            {
                p.Kill();
            }
            Assert.True(answered, "ClientRepair neither ended nor showed a message");
            return message.Result;
        }
    }

    [Fact]
    public void StartsTheUpdaterBesideItWithFileNameAndRepairFromTheUpdateList()
    {
        // stand-in updater, compiled here: it writes the folder it runs from and its arguments, one a line
        string record = Path.Combine(dir, "PopClientUpdater.exe.started");
        string source = "class R { static void Main(string[] a) { System.IO.File.WriteAllLines(@\"" + record + ".tmp\", new[] { System.AppDomain.CurrentDomain.BaseDirectory }); System.IO.File.AppendAllLines(@\"" + record + ".tmp\", a); System.IO.File.Move(@\"" + record + ".tmp\", @\"" + record + "\"); } }";
        CompilerParameters options = new CompilerParameters { GenerateExecutable = true, OutputAssembly = Path.Combine(dir, "PopClientUpdater.exe") };
        Assert.Empty(new CSharpCodeProvider().CompileAssemblyFromSource(options, source).Errors);
        Assert.Equal("", Run());
        for (int i = 0; i < 100 && !File.Exists(record); i++)
        {
            Thread.Sleep(100);
        }
        Assert.Equal(new[] { dir + Path.DirectorySeparatorChar, "http://updates.example/updates/client/", "http://updates.example/updates/client/crc.txt" },
            File.ReadAllLines(record));
    }

    [Fact]
    public void WithoutTheUpdaterBesideItShowsItsWarning()
    {
        Assert.Contains("WARNING: Updater executable is missing!", Run());
    }

    [Fact]
    public void WhenTheUpdateListCannotBeReadShowsTheError()
    {
        WebServer.Server empty = new WebServer.Server(dir, 0); // serves no update list: ver.php answers 404
        try
        {
            Assert.Contains("404", Run(empty));
        }
        finally
        {
            empty.Stop();
        }
    }
}
