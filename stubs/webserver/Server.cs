// Stand-in for the update server (updates.example) that the updater programs download from: a small HTTP server on
// 127.0.0.1 serving the files of a folder laid out as <folder>/<host>/<path>. It answers plain requests
// ("GET /path" with a Host header) and proxy-form ones ("GET http://host/path"), so that
// http_proxy=http://127.0.0.1:PORT points the programs' fixed http:// addresses at it.
// Start: mono build/bin/webserver.exe [folder, default stubs/webserver/www] [port, default 8123]
namespace WebServer
{
    using System;
    using System.IO;
    using System.Net;
    using System.Net.Sockets;
    using System.Text;
    using System.Threading;

    public class Server
    {
        private readonly TcpListener listener;
        private readonly string root;

        public Server(string root, int port)
        {
            this.root = Path.GetFullPath(root);
            this.listener = new TcpListener(IPAddress.Loopback, port);
            this.listener.Start();
            new Thread(this.Accept) { IsBackground = true }.Start();
        }

        /// <summary>The port it listens on (the one asked for, or the one the system chose for 0).</summary>
        public int Port
        {
            get { return ((IPEndPoint)this.listener.LocalEndpoint).Port; }
        }

        public void Stop()
        {
            this.listener.Stop();
        }

        private void Accept()
        {
            while (true)
            {
                TcpClient client;
                try
                {
                    client = this.listener.AcceptTcpClient();
                }
                catch (SocketException)
                {
                    return;
                }
                ThreadPool.QueueUserWorkItem(state =>
                {
                    try
                    {
                        this.Answer(client);
                    }
                    catch (IOException)
                    {
                        // The client went away mid-answer: only its answer ends.
                    }
                });
            }
        }

        private void Answer(TcpClient client)
        {
            using (client)
            using (NetworkStream stream = client.GetStream())
            {
                StreamReader reader = new StreamReader(stream, Encoding.ASCII);
                string[] request = (reader.ReadLine() ?? "").Split(' ');
                string host = "", line;
                while (!string.IsNullOrEmpty(line = reader.ReadLine()))
                {
                    if (line.StartsWith("Host:", StringComparison.OrdinalIgnoreCase))
                    {
                        host = line.Substring(5).Trim();
                    }
                }
                if (request.Length < 3)
                {
                    return;
                }
                Uri uri;
                if (!Uri.TryCreate(request[1], UriKind.Absolute, out uri))
                {
                    uri = new Uri("http://" + host + request[1]);
                }
                string file = Path.Combine(this.root, uri.Host, Uri.UnescapeDataString(uri.AbsolutePath).TrimStart('/'));
                byte[] body = File.Exists(file) ? File.ReadAllBytes(file) : new byte[0];
                string status = File.Exists(file) ? "200 OK" : "404 Not Found";
                Console.WriteLine("{0} {1} -> {2}, {3} bytes", request[0], uri, status, body.Length);
                byte[] head = Encoding.ASCII.GetBytes("HTTP/1.0 " + status + "\r\nContent-Length: " + body.Length +
                    "\r\nContent-Type: application/octet-stream\r\nConnection: close\r\n\r\n");
                stream.Write(head, 0, head.Length);
                if (request[0] != "HEAD")
                {
                    stream.Write(body, 0, body.Length);
                }
            }
        }

        public static void Main(string[] args)
        {
            Server server = new Server(args.Length > 0 ? args[0] : "stubs/webserver/www", args.Length > 1 ? int.Parse(args[1]) : 8123);
            Console.WriteLine("serving {0} on http://127.0.0.1:{1}/ (use it as http_proxy)", server.root, server.Port);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
