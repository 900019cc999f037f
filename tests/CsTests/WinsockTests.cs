/*
 * Checks that WinsockClass connects, sends, receives and closes over loopback, and that it raises
 * every event on the thread that created it. OnUiThread runs each body on a new thread that owns a
 * Form and pumps messages until the body calls done. It then asserts that every recorded event
 * thread id matches that thread. A failure on that thread is captured and rethrown on the test
 * thread.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using MSWinsockLib;
using Xunit;

// The Winsock replacement that PopMM's lobby connection and points listener run on.
public class WinsockTests
{
    // Runs body on a fresh thread that owns a form (so it has the WinForms context, as PopMM's UI thread does)
    // and pumps its messages until body's done() is called; returns the ids of the threads events came on.
    static void OnUiThread(Action<Action, List<int>> body)
    {
        // Exceptions thrown on the helper thread would not reach xUnit, so they are kept here and
        // rethrown after Join.
        Exception failure = null;
        var thread = new Thread(() =>
        {
            try
            {
                // Creating a Form gives the thread a WinForms synchronization context before any
                // socket is made.
                using (new Form())
                {
                    var eventThreads = new List<int>();
                    bool finished = false;
                    body(() => finished = true, eventThreads);
                    var deadline = DateTime.Now.AddSeconds(10);
                    // If done is not called within 10 seconds, the assertion below fails with
                    // "events missing".
                    while (!finished && DateTime.Now < deadline) { Application.DoEvents(); Thread.Sleep(5); }
                    Assert.True(finished, "events missing");
                    Assert.All(eventThreads, id => Assert.Equal(Thread.CurrentThread.ManagedThreadId, id));
                }
            }
            catch (Exception e) { failure = e; }
        });
        thread.Start();
        thread.Join();
        if (failure != null) throw new Exception("on the UI thread", failure);
    }

    [Fact]
    public void ConnectSendReceiveAndCloseRaiseEventsOnTheCreatingThread()
    {
        OnUiThread((done, eventThreads) =>
        {
            Winsock listener = new WinsockClass(), server = new WinsockClass(), client = new WinsockClass();
            string atServer = "", atClient = "";
            // Port 0 lets the system choose a port. LocalPort is read again at the connect call to
            // learn it.
            listener.LocalPort = 0;
            listener.Listen();
            // The request is accepted on a separate socket, so the listener itself stays
            // listening.
            listener.ConnectionRequest += id => { eventThreads.Add(Thread.CurrentThread.ManagedThreadId); server.Accept(id); };
            // The payload ends in é, which the server uses to detect the end of the message.
            client.ConnectEvent += () => { eventThreads.Add(Thread.CurrentThread.ManagedThreadId); client.SendData("12:i15;s5:Lobby\u00e9"); };
            server.DataArrival += total =>
            {
                eventThreads.Add(Thread.CurrentThread.ManagedThreadId);
                byte[] data = null;
                server.GetData(ref data);
                // Code page 28591 (ISO-8859-1) maps each byte to one character. So atServer ends
                // in é only if SendData sent it as a single byte.
                atServer += System.Text.Encoding.GetEncoding(28591).GetString(data);
                // Data may arrive in several pieces, so it is collected until the closing
                // character appears, then the reply and the close follow.
                if (atServer.EndsWith("\u00e9")) { server.SendData("pong"); server.Close(); }
            };
            // This handler uses the string overload of GetData and records no thread id.
            client.DataArrival += total => { string s = ""; client.GetData(ref s); atClient += s; };
            // The server sends "pong" before it closes, so by the client's close event both
            // payloads are expected to be complete.
            client.CloseEvent += () =>
            {
                eventThreads.Add(Thread.CurrentThread.ManagedThreadId);
                Assert.Equal("12:i15;s5:Lobby\u00e9", atServer);
                Assert.Equal("pong", atClient);
                done();
            };
            client.Connect("localhost", listener.LocalPort);
        });
    }

    [Fact]
    public void RefusedConnectRaisesError()
    {
        OnUiThread((done, eventThreads) =>
        {
            var probe = new WinsockClass();
            // A Listen call with no LocalPort set still gets a port, which is read back and then
            // released by Close, so nothing listens there.
            probe.Listen();
            int freePort = probe.LocalPort;
            probe.Close();
            var client = new WinsockClass();
            client.Error += (short number, ref string description, int scode, string source, string helpFile, string helpContext, ref bool cancelDisplay) =>
            {
                eventThreads.Add(Thread.CurrentThread.ManagedThreadId);
                // The test expects error number 10061 for the connect to a port with no listener.
                Assert.Equal(10061, number);
                done();
            };
            client.Connect("localhost", freePort);
        });
    }
}
