// Stands in for Microsoft SQL Server: listens on 127.0.0.1 TCP 1433, answers the SQL Browser on
// UDP 1434, checks SQL logins against logins.txt and hands each session to the Engine.
// Start: dotnet SqlServer.dll <data-folder>   (one SQLite file per database in the folder)
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace SqlServer
{
    /// <summary>
    /// Reads the login list, opens the master database once, then starts a UDP browser thread and
    /// accepts TCP clients on loopback. Each client gets its own background thread: a fixed
    /// handshake reply, the login check, then a loop that answers each request packet with a reply
    /// built in a Tokens buffer.
    /// </summary>
    public static class Program
    {
        public static string DataDir;
        static Dictionary<string, string> logins = new(StringComparer.OrdinalIgnoreCase);

        public static void Main(string[] args)
        {
            DataDir = Path.GetFullPath(args.Length > 0 ? args[0] : "data");
            Directory.CreateDirectory(DataDir);
            foreach (var line in File.ReadAllLines(Path.Combine(AppContext.BaseDirectory, "logins.txt")))
            {
                var p = line.Trim().Split(' ', 2);
                if (p.Length == 2 && !line.StartsWith("#")) logins[p[0]] = p[1];
            }
            Engine.Open("master").Dispose();
            new Thread(Browser) { IsBackground = true }.Start();
            var listener = new TcpListener(IPAddress.Loopback, 1433);
            listener.Start();
            Console.WriteLine("SQL Server stand-in on 127.0.0.1:1433, data in " + DataDir);
            while (true)
            {
                var client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        /// <summary>SQL Browser: any instance name is answered with TCP port 1433.</summary>
        static void Browser()
        {
            using var udp = new UdpClient(new IPEndPoint(IPAddress.Loopback, 1434));
            while (true)
            {
                var from = new IPEndPoint(IPAddress.Any, 0);
                var req = udp.Receive(ref from);
                string inst = req.Length > 1 ? Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd('\0') : "MSSQLSERVER";
                var text = Encoding.ASCII.GetBytes("ServerName;" + Environment.MachineName + ";InstanceName;" + inst.ToUpperInvariant() +
                    ";IsClustered;No;Version;15.0.2000.5;tcp;1433;;");
                var reply = new byte[3 + text.Length];
                reply[0] = 5; reply[1] = (byte)text.Length; reply[2] = (byte)(text.Length >> 8);
                text.CopyTo(reply, 3);
                udp.Send(reply, reply.Length, from);
            }
        }

        static void Serve(TcpClient client)
        {
            Session s = null;
            try
            {
                using (client)
                {
                    var tds = new TdsStream(client.GetStream());
                    tds.Read();
                    tds.Send(4, new byte[] { 0, 0, 11, 0, 6, 1, 0, 17, 0, 1, 0xFF, 15, 0, 7, 0xD0, 0, 0, 2 });
                    var login = tds.Read().data;
                    s = Login(tds, login);
                    if (s == null) return;
                    while (true)
                    {
                        var (type, status, data) = tds.Read();
                        var t = new Tokens();
                        if ((status & 0x18) != 0) s.Reset(t);
                        switch (type)
                        {
                            case 1: s.Batch(t, Encoding.Unicode.GetString(data, Skip(data), data.Length - Skip(data))); break;
                            case 3: s.Rpc(t, new RpcReader(data, Skip(data))); break;
                            case 14: s.TransactionRequest(t, data, Skip(data)); break;
                            case 6: t.Done(0xFD, 0x20, 0, 0); break;
                            default: t.Error(50000, 16, "Request type " + type + " is not supported."); t.Done(0xFD, Tokens.HasError, 0, 0); break;
                        }
                        tds.Send(4, t.Ms.ToArray());
                    }
                }
            }
            catch (EndOfStreamException) { }
            catch (IOException) { }
            catch (Exception e) { Console.WriteLine(e); }
            finally { s?.Close(); }
        }

        /// <summary>Length of ALL_HEADERS at the start of a request.</summary>
        static int Skip(byte[] d) => d.Length >= 4 ? BitConverter.ToInt32(d, 0) : 0;

        static string LoginString(byte[] d, int at, bool password = false)
        {
            int off = BitConverter.ToUInt16(d, at), len = BitConverter.ToUInt16(d, at + 2);
            var b = new byte[len * 2];
            Array.Copy(d, off, b, 0, b.Length);
            if (password)
                for (int i = 0; i < b.Length; i++) { int x = b[i] ^ 0xA5; b[i] = (byte)(((x & 0x0F) << 4) | (x >> 4)); }
            return Encoding.Unicode.GetString(b);
        }

        static Session Login(TdsStream tds, byte[] d)
        {
            string user = LoginString(d, 40), pwd = LoginString(d, 44, true), db = LoginString(d, 68);
            if (db == "") db = "master";
            var t = new Tokens();
            if (!logins.TryGetValue(user, out var want) || want != pwd)
            {
                t.Error(18456, 14, "Login failed for user '" + user + "'.");
                t.Done(0xFD, Tokens.HasError, 0, 0);
                tds.Send(4, t.Ms.ToArray());
                return null;
            }
            var name = Engine.Find(db);
            if (name == null)
            {
                t.Error(4060, 11, "Cannot open database \"" + db + "\" requested by the login. The login failed.");
                t.Error(18456, 14, "Login failed for user '" + user + "'.");
                t.Done(0xFD, Tokens.HasError, 0, 0);
                tds.Send(4, t.Ms.ToArray());
                return null;
            }
            var s = new Session(name);
            t.EnvChange(1, name, "master");
            t.Collation();
            t.LoginAck();
            // The packet size is fixed at 4096 here, whatever the login packet asks for, whereas
            // SQL Server answers with the size the client requested.
            t.EnvChange(4, "4096", "4096");
            t.Done(0xFD, 0, 0, 0);
            tds.Send(4, t.Ms.ToArray());
            return s;
        }
    }
}
