// Replacement of MSWinsockLib, the interop of the ActiveX Winsock control (MSWINSCK.OCX), which can't be had
// here: a working TCP socket over System.Net.Sockets with only the members PopMM calls (ServerConnection,
// SocketServer). Like the control, it raises its events on the thread that created it when that is a WinForms
// UI thread (through Control.BeginInvoke on a hidden control of its own), ConnectEvent and CloseEvent included;
// created elsewhere, it raises them on the socket's own thread. Text goes over the wire one byte per character (Latin-1), as in text mode.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace MSWinsockLib
{
    public delegate void DataArrivalEventHandler(int bytesTotal);
    public delegate void ConnectionRequestEventHandler(int requestID);
    public delegate void ConnectEventHandler();
    public delegate void CloseEventHandler();
    // HelpContext is a String, as PopMM's handler declares it.
    public delegate void ErrorEventHandler(short Number, ref string Description, int Scode, string Source,
        string HelpFile, string HelpContext, ref bool CancelDisplay);

    public class Winsock
    {
        static readonly Encoding Text = Encoding.GetEncoding(28591);
        // Connections taken by a listening socket, until a socket (often another one) accepts them.
        static readonly Dictionary<int, Socket> Requests = new Dictionary<int, Socket>();
        static int lastRequestID;

        // Mono's WinForms context posts to whichever thread made the first control, so the socket keeps its own.
        readonly Control owner = SynchronizationContext.Current is WindowsFormsSynchronizationContext ? CreateOwner() : null;
        readonly List<byte> received = new List<byte>();
        volatile Socket socket;
        int localPort;

        public event DataArrivalEventHandler DataArrival;
        public event ConnectionRequestEventHandler ConnectionRequest;
        public event ConnectEventHandler ConnectEvent;
        public event CloseEventHandler CloseEvent;
        public event ErrorEventHandler Error;

        /// <summary>The port set for Listen; once bound, the port the socket uses.</summary>
        public int LocalPort
        {
            get
            {
                Socket s = socket;
                IPEndPoint bound = s == null ? null : s.LocalEndPoint as IPEndPoint;
                return bound == null ? localPort : bound.Port;
            }
            set { localPort = value; }
        }

        /// <summary>This machine's IPv4 address.</summary>
        public string LocalIP
        {
            get
            {
                foreach (IPAddress address in Dns.GetHostAddresses(Dns.GetHostName()))
                    if (address.AddressFamily == AddressFamily.InterNetwork) return address.ToString();
                return IPAddress.Loopback.ToString();
            }
        }

        /// <summary>Connects in the background: ConnectEvent on success, else Error.</summary>
        public void Connect(string host, int port)
        {
            Close();
            Socket s = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            socket = s;
            Run(s, delegate
            {
                s.Connect(Array.FindAll(Dns.GetHostAddresses(host), a => a.AddressFamily == AddressFamily.InterNetwork), port);
                Raise(s, delegate { if (ConnectEvent != null) ConnectEvent(); });
                Receive(s);
            });
        }

        public void Listen()
        {
            Close();
            Socket s = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            s.Bind(new IPEndPoint(IPAddress.Any, localPort));
            s.Listen(5);
            socket = s;
            Run(s, delegate
            {
                while (true)
                {
                    Socket client = s.Accept();
                    int requestID;
                    lock (Requests)
                    {
                        requestID = ++lastRequestID;
                        Requests[requestID] = client;
                    }
                    Raise(s, delegate { if (ConnectionRequest != null) ConnectionRequest(requestID); });
                }
            });
        }

        /// <summary>Takes over a connection that a listening socket announced with ConnectionRequest.</summary>
        public void Accept(int requestID)
        {
            Socket s;
            lock (Requests)
            {
                s = Requests[requestID];
                Requests.Remove(requestID);
            }
            Close();
            socket = s;
            Run(s, delegate { Receive(s); });
        }

        public void SendData(string data)
        {
            socket.Send(Text.GetBytes(data));
        }

        /// <summary>Takes all the data received so far.</summary>
        public void GetData(ref string data)
        {
            data = Text.GetString(Take());
        }

        public void GetData(ref byte[] data)
        {
            data = Take();
        }

        /// <summary>Closes the socket; events still queued for it are dropped.</summary>
        public void Close()
        {
            Socket s;
            lock (received)
            {
                s = socket;
                socket = null;
                received.Clear();
            }
            if (s != null) s.Close();
        }

        byte[] Take()
        {
            lock (received)
            {
                byte[] data = received.ToArray();
                received.Clear();
                return data;
            }
        }

        void Receive(Socket s)
        {
            byte[] chunk = new byte[8192];
            int count;
            while ((count = s.Receive(chunk)) > 0)
            {
                lock (received)
                {
                    if (socket != s) return;
                    received.AddRange(new ArraySegment<byte>(chunk, 0, count));
                }
                Raise(s, delegate
                {
                    int total;
                    lock (received) total = received.Count;
                    // An earlier DataArrival handler may already have taken this data.
                    if (total > 0 && DataArrival != null) DataArrival(total);
                });
            }
            Raise(s, delegate { if (CloseEvent != null) CloseEvent(); });
        }

        // Runs the socket's blocking work on its own thread; a failure becomes the Error event.
        void Run(Socket s, Action work)
        {
            Thread thread = new Thread(delegate ()
            {
                try { work(); }
                catch (Exception e)
                {
                    SocketException socketError = e as SocketException;
                    short number = (short)(socketError != null ? (int)socketError.SocketErrorCode : (int)SocketError.SocketError);
                    string description = e.Message;
                    bool cancelDisplay = false;
                    Raise(s, delegate { if (Error != null) Error(number, ref description, e.HResult, "Winsock", "", "", ref cancelDisplay); });
                }
            });
            thread.IsBackground = true;
            thread.Start();
        }

        // Raises an event on the creating thread, unless the socket was closed or replaced meanwhile.
        void Raise(Socket s, Action raise)
        {
            SendOrPostCallback call = delegate { if (socket == s) raise(); };
            if (owner != null) owner.BeginInvoke(call, new object[] { null });
            else call(null);
        }

        static Control CreateOwner()
        {
            Control control = new Control();
            IntPtr handle = control.Handle; // the window BeginInvoke posts through
            return control;
        }
    }

    /// <summary>The creatable class, as the interop named it.</summary>
    public class WinsockClass : Winsock
    {
    }
}
