/*
 * Exercises the simplesock library over loopback: StringClient text exchange through an SSServer,
 * stopping a listener in a program of its own, SSUdpClient datagrams, and the error events.
 * Results arrive as events through the dispatcher. So each in-process test pumps once, calls
 * SSClient.InitDispatcher, and waits with PumpUntil from DispatcherTests. Sharing the Dispatcher
 * collection keeps these tests from running alongside DispatcherTests.
 */
using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Microsoft.CSharp;
using org.talbetec.simplesock;
using Xunit;
using static DispatcherTests;

[Collection("Dispatcher")]
public class SimpleSockTests
{
    /// <summary>
    /// Binding to port 0 lets the system choose a free port. The listener is stopped at once so
    /// that the caller can bind the port itself.
    /// </summary>
    private static int FreePort()
    {
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        return port;
    }

    [Fact]
    public void StringClientAndServerExchangeText()
    {
        System.Windows.Forms.Application.DoEvents();
        SSClient.InitDispatcher();
        int port = FreePort();
        var server = new SSServer();
        var serverSide = new StringClient();
        string serverGot = null, clientGot = null;
        // The server side answers every string it receives with "world". The handler added later
        // adds to this one, not replacing it.
        serverSide.onStringData += (s, text) => { serverGot = text; s.send("world"); };
        // Each incoming connection is handed to the single server-side StringClient.
        server.onIncomingConnection += (s, tcp) => serverSide.accept(tcp);
        server.listen(port);

        var client = new StringClient();
        // Sending waits for onConnected, so "hello" is not sent before the connection exists.
        client.onConnected += c => client.send("hello");
        client.onStringData += (c, text) => clientGot = text;
        client.connect("127.0.0.1", port, false);
        try
        {
            // The client's reply arrives last, because the server sends it only after receiving
            // "hello". Once clientGot is set, serverGot is already set too.
            Assert.True(PumpUntil(() => clientGot != null));
            Assert.Equal("hello", serverGot);
            Assert.Equal("world", clientGot);
            Assert.Equal(CONNECT_STATE.CS_Connected, client.getConnectionState());

            // the send thread takes from the queue while this thread adds to it
            int total = 0;
            // Summing lengths gives 300000 whether each "x" arrives alone or several arrive joined
            // in one string.
            serverSide.onStringData += (s, text) => total += text.Length;
            // Spinning every tenth send gives the send thread time to drain the queue while sends
            // keep arriving.
            for (int i = 0; i < 300000; i++) { client.send("x"); if (i % 10 == 0) Thread.SpinWait(2000); }
            PumpUntil(() => total == 300000, 30000);
            Assert.Equal(300000, total);
        }
        finally
        {
            // Cleanup runs in finally so that the sockets and the port are released even when an
            // assertion fails.
            client.disconnect();
            serverSide.disconnect();
            server.stopListening();
        }
    }

    [Fact]
    public void StoppingWhileAnAcceptIsPendingDoesNotEndTheProgram()
    {
        // Stopping completes the pending accept on a pool thread, where an exception ends a program (the test host
        // swallows it): a program of its own, beside the libraries, starts and stops 200 servers.
        string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StopListening.exe");
        // FreePort is evaluated once, while the source is built, so all 200 servers listen on the
        // same port. The final Sleep leaves time for pool-thread completions to run before Main
        // returns.
        string source = "class S { static void Main() { org.talbetec.simplesock.SSClient.InitDispatcher(); for (int i = 0; i < 200; i++) { var s = new org.talbetec.simplesock.SSServer(); s.listen(" + FreePort() + "); s.stopListening(); } System.Threading.Thread.Sleep(500); } }";
        // The program references SSServer's assembly and is written into the test directory,
        // beside that assembly, so Mono can load it at run time.
        var options = new CompilerParameters(new[] { typeof(SSServer).Assembly.Location }) { GenerateExecutable = true, OutputAssembly = exe };
        Assert.Empty(new CSharpCodeProvider().CompileAssemblyFromSource(options, source).Errors);
        using (var p = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\"") { UseShellExecute = false }))
        {
            // A non-zero exit code or a timeout means an exception or a hang ended the program.
            Assert.True(p.WaitForExit(30000));
            Assert.Equal(0, p.ExitCode);
        }
    }

    [Fact]
    public void UdpClientSendsAndReceivesADatagram()
    {
        System.Windows.Forms.Application.DoEvents();
        SSClient.InitDispatcher();
        var receiver = new SSUdpClient();
        var sender = new SSUdpClient();
        string got = null, from = null;
        // The error is nullable, so "no error raised" differs from any SS_ERROR value.
        SS_ERROR? error = null;
        receiver.onDataReceived += (s, data, ip, port) => { got = Encoding.ASCII.GetString(data); from = ip; };
        receiver.onError += (s, e, m) => error = e;
        // Listening without a port picks one, and getListenPort reads back the port the sender
        // must use.
        receiver.startListening();
        sender.sendData("127.0.0.1", receiver.getListenPort(), Encoding.ASCII.GetBytes("ping"));
        try
        {
            Assert.True(PumpUntil(() => got != null));
            Assert.Equal("ping", got);
            Assert.Equal("127.0.0.1", from);
        }
        finally { receiver.stop(); sender.stop(); }
        // Stopping both clients must raise no onError within 300 ms. The message names the error
        // if one came.
        Assert.False(PumpUntil(() => error != null, 300), "stopping raised " + error);
    }

    [Fact]
    public void ErrorsFireForSendingWhileNotConnectedAndForAPortInUse()
    {
        System.Windows.Forms.Application.DoEvents();
        SSClient.InitDispatcher();
        SS_ERROR? sendError = null, udpError = null, tcpError = null;
        var client = new StringClient();
        client.onError += (s, e, m) => sendError = e;
        // Sending before any connect is the first of the three errors.
        client.send("lost");

        // Mono lets two of its own UDP sockets share a port, so the port is held without ReuseAddress.
        var taken = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
        taken.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, false);
        taken.Bind(new IPEndPoint(IPAddress.Any, 0));
        var udp = new SSUdpClient();
        udp.onError += (s, e, m) => udpError = e;
        // The UDP client tries to listen on the port already held by the raw socket.
        udp.startListening(((IPEndPoint)taken.LocalEndPoint).Port);

        int port = FreePort();
        var server = new SSServer();
        server.listen(port);
        var other = new SSServer();
        other.onError += (s, e, m) => tcpError = e;
        // A second SSServer on the port the first already listens on. The TCP case reports
        // SSE_ListenFailed, while the UDP case reports SSE_PortInUse.
        other.listen(port);
        try
        {
            // All three events are awaited together, since they may arrive in any order.
            Assert.True(PumpUntil(() => sendError != null && udpError != null && tcpError != null));
            Assert.Equal(SS_ERROR.SSE_SendingWhileNotConnected, sendError);
            Assert.Equal(SS_ERROR.SSE_PortInUse, udpError);
            Assert.Equal(SS_ERROR.SSE_ListenFailed, tcpError);
        }
        finally { taken.Close(); server.stopListening(); }
    }
}
