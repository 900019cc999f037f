// Stand-in for the game's lobby server, which can't be had: a plain TCP server on 127.0.0.1 speaking PopMM's own
// lobby packets (framing: 008_PopMM/src/Packet.vb; packet order: 008_PopMM/src/ServerConnection.vb). It logs users in
// (any non-empty name with any password but the one it is told to refuse), keeps users, chat rooms and game tables,
// and relays what one client sends to the others as the client's handlers expect.
// Start: mono build/bin/lobbyserver.exe [port, default 7600] [--refuse PASSWORD] [--rank NAME=TAG]... [--ping SECONDS]
// --rank gives a user the rank tag the client compares (for instance to let one kick); --ping sends a Ping that often.
namespace LobbyServer
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Net;
    using System.Net.Sockets;
    using System.Security.Cryptography;
    using System.Text;
    using System.Threading;

    /// <summary>The packet types, with the values of 008_PopMM/src/PacketType.vb.</summary>
    public enum PacketType
    {
        CardsChanged = 1, Challenge, ChallengeReply, CloseGame, CreateGame, CredentialsRequest, Emote, GameClosed,
        GameCreated, GameOption, GameSetting, GameStarted, GameStartedWithMap, Help, JoinRoom, LeaveGame, LeaveRoom,
        Login, LoginResult, MoveAction, Notice, OptionsText, Ping, PlayerStatus, Points, Pong, RoomCreated,
        RoomMessage, RoomSay, Roster, RosterRequest, Say, Score, SeatStatus, SeatTaken, SeatsReady, SeatsUnready,
        StartGame, Status, Sync, TableMessage, UserAway, UserConnected, UserDisconnected, UserJoinedRoom,
        UserLeftRoom, Whisper, WhisperReceived,
    }

    /// <summary>Login results, with the values of 008_PopMM/src/ConnectResult.vb.</summary>
    public enum ConnectResult
    {
        Success, WrongPassword, UnknownUser, AlreadyOnline, InvalidName, Banned, AccountLocked, ServerFull,
        Maintenance, Timeout, OutdatedClient,
    }

    /// <summary>One packet: "length:body", the body being typed fields (i42; s5:hello), the type first.</summary>
    public class Packet
    {
        private readonly StringBuilder fields = new StringBuilder();
        private int position;

        public Packet(PacketType type)
        {
            this.Type = type;
        }

        public PacketType Type { get; private set; }

        /// <summary>Reads a frame's body (without its length prefix).</summary>
        public static Packet Parse(string body)
        {
            Packet packet = new Packet(0);
            packet.fields.Append(body);
            packet.Type = (PacketType)packet.ReadInt();
            return packet;
        }

        public Packet Int(int value)
        {
            this.fields.Append('i').Append(value).Append(';');
            return this;
        }

        public Packet Str(string value)
        {
            this.fields.Append('s').Append(value.Length).Append(':').Append(value);
            return this;
        }

        /// <summary>A bool travels as an int, -1 or 0, as VB's CInt gives it.</summary>
        public Packet Bool(bool value)
        {
            return this.Int(value ? -1 : 0);
        }

        public int ReadInt()
        {
            return int.Parse(this.ReadDigits(';'));
        }

        public string ReadString()
        {
            int length = int.Parse(this.ReadDigits(':'));
            string value = this.fields.ToString(this.position, length);
            this.position += length;
            return value;
        }

        public string Frame()
        {
            string body = "i" + (int)this.Type + ";" + this.fields;
            return body.Length + ":" + body;
        }

        private string ReadDigits(char terminator)
        {
            string text = this.fields.ToString();
            int end = text.IndexOf(terminator, this.position);
            string digits = text.Substring(this.position + 1, end - this.position - 1);
            this.position = end + 1;
            return digits;
        }
    }

    public class Client
    {
        public Client(Socket socket)
        {
            this.Socket = socket;
        }

        public Socket Socket { get; private set; }

        public int Id { get; set; }

        public string Name { get; set; }

        public string Rank { get; set; }

        public string Status { get; set; }

        public bool HandshakeDone { get; set; }

        public int Challenge { get; set; }

        public bool LoggedIn { get; set; }

        /// <summary>True once it joined a room, so text aimed at its current tab can be shown.</summary>
        public bool InRoom { get; set; }

        public void Send(Packet packet)
        {
            try
            {
                this.Socket.Send(Server.Text.GetBytes(packet.Frame()));
            }
            catch (Exception)
            {
                // A dropped client is removed by its own reader thread.
            }
        }
    }

    public class Room
    {
        public Room(string name)
        {
            this.Name = name;
            this.Members = new List<Client>();
        }

        public string Name { get; private set; }

        public List<Client> Members { get; private set; }
    }

    public class Table
    {
        public Table(int id, int slotCount, string password, bool isPrivate, Client host)
        {
            this.Id = id;
            this.Seats = new Client[Math.Max(2, Math.Min(4, slotCount))];
            this.Seats[0] = host;
            this.Password = password;
            this.IsPrivate = isPrivate || password != string.Empty;
            this.Options = new SortedDictionary<int, string[]>();
        }

        public int Id { get; private set; }

        /// <summary>Seat 0 is the host's.</summary>
        public Client[] Seats { get; private set; }

        public string Password { get; private set; }

        public bool IsPrivate { get; private set; }

        /// <summary>The last value of each option (by its number: enabled, locked, value), replayed to whoever sits down.</summary>
        public SortedDictionary<int, string[]> Options { get; private set; }

        public IEnumerable<Client> Members
        {
            get { return this.Seats.Where(seat => seat != null); }
        }
    }

    public class Server
    {
        /// <summary>One byte per character, as the client's Winsock replacement sends text.</summary>
        public static readonly Encoding Text = Encoding.GetEncoding(28591);

        private readonly object sync = new object();
        private readonly List<Client> clients = new List<Client>();
        private readonly List<Room> rooms = new List<Room>();
        private readonly List<Table> tables = new List<Table>();
        private readonly Dictionary<string, string> ranks = new Dictionary<string, string>();
        private readonly Dictionary<string, DateTime> bans = new Dictionary<string, DateTime>();
        private readonly Random random = new Random();
        private readonly TcpListener listener;
        private readonly string refusedHash;
        private int lastUserId;
        private int lastTableId;

        public Server(int port, string refusedPassword, IDictionary<string, string> ranks)
        {
            this.refusedHash = refusedPassword == null ? null : HashPassword(refusedPassword);
            foreach (KeyValuePair<string, string> rank in ranks)
            {
                this.ranks[rank.Key] = rank.Value;
            }

            this.listener = new TcpListener(IPAddress.Loopback, port);
            this.listener.Start();
            new Thread(this.Accept) { IsBackground = true }.Start();
        }

        /// <summary>The port it listens on (the one asked for, or the one the system chose for 0).</summary>
        public int Port
        {
            get { return ((IPEndPoint)this.listener.LocalEndpoint).Port; }
        }

        /// <summary>The client's HashPassword: MD5, 32 lower-case hex digits.</summary>
        public static string HashPassword(string password)
        {
            using (MD5 md5 = MD5.Create())
            {
                return BitConverter.ToString(md5.ComputeHash(Encoding.UTF8.GetBytes(password))).Replace("-", string.Empty).ToLowerInvariant();
            }
        }

        public static void Main(string[] args)
        {
            int port = 7600;
            int pingSeconds = 0;
            string refused = null;
            Dictionary<string, string> ranks = new Dictionary<string, string>();
            for (int i = 0; i < args.Length; i++)
            {
                if (args[i] == "--refuse")
                {
                    refused = args[++i];
                }
                else if (args[i] == "--rank")
                {
                    string[] pair = args[++i].Split(new[] { '=' }, 2);
                    ranks[pair[0]] = pair[1];
                }
                else if (args[i] == "--ping")
                {
                    pingSeconds = int.Parse(args[++i]);
                }
                else
                {
                    port = int.Parse(args[i]);
                }
            }

            Server server = new Server(port, refused, ranks);
            Console.WriteLine("lobbyserver: listening on 127.0.0.1:" + server.Port);
            while (true)
            {
                Thread.Sleep(pingSeconds > 0 ? pingSeconds * 1000 : Timeout.Infinite);
                server.PingAll();
            }
        }

        /// <summary>Stops listening and drops every client.</summary>
        public void Stop()
        {
            this.listener.Stop();
            lock (this.sync)
            {
                this.clients.ToList().ForEach(this.Drop);
            }
        }

        public void PingAll()
        {
            lock (this.sync)
            {
                this.SendTo(this.clients.Where(c => c.LoggedIn), new Packet(PacketType.Ping));
            }
        }

        private static void Log(string text)
        {
            Console.WriteLine("lobbyserver: " + text);
        }

        private void Accept()
        {
            try
            {
                while (true)
                {
                    Client client = new Client(this.listener.AcceptSocket());
                    new Thread(() => this.Read(client)) { IsBackground = true }.Start();
                }
            }
            catch (SocketException)
            {
                // Stopped.
            }
            catch (ObjectDisposedException)
            {
                // Stopped.
            }
        }

        private void Read(Client client)
        {
            StringBuilder buffer = new StringBuilder();
            byte[] chunk = new byte[8192];
            try
            {
                int count;
                while ((count = client.Socket.Receive(chunk)) > 0)
                {
                    buffer.Append(Text.GetString(chunk, 0, count));
                    lock (this.sync)
                    {
                        if (!client.HandshakeDone)
                        {
                            // The session opens with the client's raw handshake text, answered with a challenge.
                            Log("handshake " + buffer);
                            buffer.Clear();
                            client.HandshakeDone = true;
                            client.Challenge = this.random.Next(1, int.MaxValue);
                            client.Send(new Packet(PacketType.Challenge).Int(client.Challenge));
                            continue;
                        }

                        string text = buffer.ToString();
                        int colon;
                        while ((colon = text.IndexOf(':')) > 0 && text.Length > colon + int.Parse(text.Substring(0, colon)))
                        {
                            int length = int.Parse(text.Substring(0, colon));
                            this.Handle(client, Packet.Parse(text.Substring(colon + 1, length)));
                            text = text.Substring(colon + 1 + length);
                        }

                        buffer.Clear().Append(text);
                    }
                }
            }
            catch (Exception e)
            {
                Log("connection " + client.Id + " failed: " + e.Message);
            }

            lock (this.sync)
            {
                this.Drop(client);
            }
        }

        private void Drop(Client client)
        {
            try
            {
                // What was sent (a kick's notice) still reaches the client before the close.
                client.Socket.Shutdown(SocketShutdown.Send);
            }
            catch (Exception)
            {
                // Already closed.
            }

            client.Socket.Close();
            if (!this.clients.Remove(client))
            {
                return;
            }

            Log(client.Name + " left");
            this.LeaveTables(client, false);
            foreach (Room room in this.rooms)
            {
                room.Members.Remove(client);
            }

            this.SendTo(this.clients, new Packet(PacketType.UserDisconnected).Int(client.Id));
        }

        private void SendTo(IEnumerable<Client> receivers, Packet packet)
        {
            foreach (Client receiver in receivers.ToList())
            {
                receiver.Send(packet);
            }
        }

        private Table FindTable(int tableId)
        {
            return this.tables.FirstOrDefault(t => t.Id == tableId);
        }

        private void Handle(Client client, Packet packet)
        {
            if (!client.LoggedIn && packet.Type != PacketType.ChallengeReply && packet.Type != PacketType.Login)
            {
                return;
            }

            Table table;
            switch (packet.Type)
            {
                case PacketType.ChallengeReply:
                    if (packet.ReadInt() == client.Challenge)
                    {
                        client.Send(new Packet(PacketType.CredentialsRequest));
                    }
                    else
                    {
                        this.Drop(client);
                    }

                    break;
                case PacketType.Login:
                    this.Login(client, packet.ReadString(), packet.ReadString());
                    break;
                case PacketType.RosterRequest:
                    client.Send(this.Roster());
                    break;
                case PacketType.JoinRoom:
                    this.JoinRoom(client, packet.ReadString());
                    break;
                case PacketType.LeaveRoom:
                    string leftName = packet.ReadString();
                    Room left = this.rooms.FirstOrDefault(r => r.Name == leftName);
                    if (left != null && left.Members.Remove(client))
                    {
                        this.SendTo(this.clients, new Packet(PacketType.UserLeftRoom).Int(client.Id).Str(left.Name));
                    }

                    break;
                case PacketType.RoomSay:
                    string roomName = packet.ReadString();
                    Room room = this.rooms.FirstOrDefault(r => r.Name == roomName);
                    if (room != null && room.Members.Contains(client))
                    {
                        this.SendTo(room.Members, new Packet(PacketType.RoomMessage).Int(client.Id).Str(room.Name).Str(packet.ReadString()));
                    }

                    break;
                case PacketType.Whisper:
                    int toId = packet.ReadInt();
                    this.SendTo(this.clients.Where(c => c.Id == toId && c.InRoom), new Packet(PacketType.WhisperReceived).Int(client.Id).Str(packet.ReadString()));
                    break;
                case PacketType.Say:
                case PacketType.Emote:
                    this.SendTo(this.clients.Where(c => c.InRoom), new Packet(packet.Type).Str(packet.ReadString()).Int(client.Id));
                    break;
                case PacketType.Status:
                    client.Status = packet.ReadString();
                    this.SendTo(this.clients, new Packet(PacketType.Status).Int(client.Id).Str(client.Status));
                    break;
                case PacketType.Notice:
                    client.Send(new Packet(PacketType.Notice).Str(this.clients.Count + " users online"));
                    break;
                case PacketType.UserAway:
                    this.SendTo(this.clients, new Packet(PacketType.UserAway).Int(packet.ReadInt()));
                    break;
                case PacketType.CreateGame:
                    this.CreateGame(client, packet.ReadInt(), packet.ReadString(), packet.ReadInt() != 0);
                    break;
                case PacketType.GameSetting:
                    this.TakeSeat(client, this.FindTable(packet.ReadInt()), packet.ReadInt(), packet.ReadString());
                    break;
                case PacketType.CloseGame:
                case PacketType.LeaveGame:
                    this.LeaveTables(client, true);
                    break;
                case PacketType.GameOption:
                    table = this.FindTable(packet.ReadInt());
                    if (table != null && table.Seats[0] == client)
                    {
                        int kind = packet.ReadInt();
                        table.Options[kind] = new[] { packet.ReadInt().ToString(), packet.ReadInt().ToString(), packet.ReadString() };
                        this.SendTo(table.Members, Option(kind, table.Options[kind]));
                    }

                    break;
                case PacketType.PlayerStatus:
                case PacketType.SeatStatus:
                    int status = packet.ReadInt();
                    table = this.FindTable(packet.ReadInt());
                    if (table != null)
                    {
                        this.SendTo(table.Members, new Packet(packet.Type).Int(status).Int(client.Id));
                    }

                    break;
                case PacketType.SeatsReady:
                    table = this.FindTable(packet.ReadInt());
                    if (table != null && table.Seats[0] == client)
                    {
                        this.SendTo(this.clients, new Packet(PacketType.SeatsReady).Int(table.Id));
                        this.Start(table);
                    }

                    break;
                case PacketType.StartGame:
                    table = this.FindTable(packet.ReadInt());
                    if (table != null && table.Seats[0] == client)
                    {
                        this.Start(table);
                    }

                    break;
                case PacketType.MoveAction:
                    table = this.FindTable(packet.ReadInt());
                    if (table != null)
                    {
                        this.SendTo(table.Members, new Packet(PacketType.MoveAction).Int(packet.ReadInt()).Int(packet.ReadInt()).Int(packet.ReadInt()).Int(packet.ReadInt()).Str(packet.ReadString()));
                    }

                    break;
                case PacketType.CardsChanged:
                    table = this.FindTable(packet.ReadInt());
                    if (table != null)
                    {
                        Packet cards = new Packet(PacketType.CardsChanged).Int(table.Id).Int(packet.ReadInt()).Int(packet.ReadInt());
                        int target = packet.ReadInt();
                        this.SendTo(table.Members.Where(c => target == 0 ? c != client : c.Id == target), cards);
                    }

                    break;
                case PacketType.TableMessage:
                    this.Kick(client, packet.ReadInt(), packet.ReadInt(), packet.ReadString());
                    break;
                default:
                    Log(client.Name + " sent " + packet.Frame());
                    break;
            }
        }

        private void Login(Client client, string name, string passwordHash)
        {
            ConnectResult result = ConnectResult.Success;
            DateTime bannedUntil;
            if (name == string.Empty)
            {
                result = ConnectResult.InvalidName;
            }
            else if (this.bans.TryGetValue(name, out bannedUntil) && bannedUntil > DateTime.Now)
            {
                result = ConnectResult.Banned;
            }
            else if (this.clients.Any(c => c.Name == name))
            {
                result = ConnectResult.AlreadyOnline;
            }
            else if (passwordHash == this.refusedHash)
            {
                result = ConnectResult.WrongPassword;
            }

            Log("login " + name + ": " + result);
            Packet answer = new Packet(PacketType.LoginResult).Int((int)result);
            if (result != ConnectResult.Success)
            {
                client.Send(answer);
                return;
            }

            client.Id = ++this.lastUserId;
            client.Name = name;
            client.Status = string.Empty;
            string rank;
            client.Rank = this.ranks.TryGetValue(name, out rank) ? rank : string.Empty;
            client.LoggedIn = true;
            this.SendTo(this.clients, new Packet(PacketType.UserConnected).Int(client.Id).Str(client.Name).Str(client.Rank));
            this.clients.Add(client);
            client.Send(answer.Int(client.Id).Str("session" + client.Id));
        }

        private Packet Roster()
        {
            Packet roster = new Packet(PacketType.Roster).Int(this.clients.Count);
            foreach (Client user in this.clients)
            {
                roster.Int(user.Id).Str(user.Name).Str(user.Rank).Str(user.Status);
            }

            roster.Int(this.rooms.Count);
            foreach (Room room in this.rooms)
            {
                roster.Str(room.Name).Int(room.Members.Count);
                room.Members.ForEach(member => roster.Int(member.Id));
            }

            roster.Int(this.tables.Count);
            foreach (Table table in this.tables)
            {
                roster.Int(table.Seats.Length).Str(table.IsPrivate ? "private" : string.Empty).Int(table.Seats[0].Id).Int(table.Id);
                for (int seat = 1; seat < table.Seats.Length; seat++)
                {
                    roster.Int(table.Seats[seat] == null ? 0 : table.Seats[seat].Id);
                }
            }

            return roster;
        }

        /// <summary>A room is created by its first join; everyone learns of it before anyone's join to it.</summary>
        private void JoinRoom(Client client, string name)
        {
            Room room = this.rooms.FirstOrDefault(r => r.Name == name);
            if (room == null)
            {
                room = new Room(name);
                this.rooms.Add(room);
                this.SendTo(this.clients, new Packet(PacketType.RoomCreated).Str(name));
            }

            if (!room.Members.Contains(client))
            {
                room.Members.Add(client);
                client.InRoom = true;
                this.SendTo(this.clients, new Packet(PacketType.UserJoinedRoom).Int(client.Id).Str(name));
            }
        }

        private void CreateGame(Client client, int slotCount, string password, bool isPrivate)
        {
            this.LeaveTables(client, true);
            Table table = new Table(++this.lastTableId, slotCount, password, isPrivate, client);
            this.tables.Add(table);
            this.SendTo(this.clients, new Packet(PacketType.GameCreated).Int(table.Id).Int(table.Seats.Length).Bool(table.IsPrivate).Int(client.Id));
        }

        private void TakeSeat(Client client, Table table, int seat, string password)
        {
            if (table == null || seat < 1 || seat >= table.Seats.Length || table.Seats[seat] != null)
            {
                client.Send(new Packet(PacketType.Notice).Str("That seat can't be taken."));
                return;
            }

            if (table.Password != string.Empty && password != table.Password)
            {
                client.Send(new Packet(PacketType.Notice).Str("Wrong password for that table."));
                return;
            }

            this.LeaveTables(client, true);
            table.Seats[seat] = client;
            this.SendTo(this.clients, new Packet(PacketType.SeatTaken).Int(table.Id).Int(client.Id).Int(seat));
            foreach (KeyValuePair<int, string[]> option in table.Options)
            {
                client.Send(Option(option.Key, option.Value));
            }
        }

        /// <summary>Frees the client's seats; a host leaving closes the table.</summary>
        private void LeaveTables(Client client, bool announce)
        {
            bool left = false;
            foreach (Table table in this.tables.ToList())
            {
                for (int seat = 0; seat < table.Seats.Length; seat++)
                {
                    if (table.Seats[seat] == client)
                    {
                        table.Seats[seat] = null;
                        left = true;
                        if (seat == 0)
                        {
                            this.tables.Remove(table);
                        }
                    }
                }
            }

            if (left && announce)
            {
                this.SendTo(this.clients, new Packet(PacketType.GameClosed).Int(client.Id));
            }
        }

        private static Packet Option(int kind, string[] value)
        {
            return new Packet(PacketType.GameOption).Int(kind).Int(int.Parse(value[0])).Int(int.Parse(value[1])).Str(value[2]);
        }

        /// <summary>Starts the table's game on each seat: with the map of its script option (2) when that is on.</summary>
        private void Start(Table table)
        {
            string[] script;
            Packet start = new Packet(PacketType.GameStarted);
            if (table.Options.TryGetValue(2, out script) && script[0] != "0")
            {
                start = new Packet(PacketType.GameStartedWithMap).Str(script[2]);
            }

            this.SendTo(table.Members, start);
        }

        /// <summary>Disconnects the user and keeps the name out for the given seconds.</summary>
        private void Kick(Client client, int targetId, int seconds, string reason)
        {
            Client target = this.clients.FirstOrDefault(c => c.Id == targetId);
            if (target == null)
            {
                return;
            }

            Log(client.Name + " kicks " + target.Name + " for " + seconds + " s: " + reason);
            this.bans[target.Name] = DateTime.Now.AddSeconds(seconds);
            target.Send(new Packet(PacketType.Notice).Str("Kicked by " + client.Name + ": " + reason));
            this.Drop(target);
        }
    }
}
