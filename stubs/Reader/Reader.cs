// Stand-in for an RFID reader (a device): a plain program listening on 127.0.0.1.
//   mono Reader.exe TAGS-FILE
// TAGS-FILE holds one read a line: the EPC in hex and the antenna number. While reading is on, the
// reader sends each read once, one every 200 ms, with its current time.
// Reader port 5084, a line protocol for both client stand-ins:
//   stubs/OctaneSdk sends START / STOP: reading is on between them, on every antenna.
//   stubs/LTK's LLRPClient sends requests (see LLRPClient.cs): the reader keeps ROSpecs by id
//   (Disabled, Inactive, Active); reading is on while one is Active, on the antennas its AISpec
//   lists, until its stop timeout. A request it refuses (an unknown id, a wrong state) is answered
//   with an error status; a message it does not know, with an error message.
//   Reads go out as "REPORT epc antenna microseconds-since-the-Unix-epoch".
// Telnet port 23: login and password prompts, a '>' prompt, "show system summary" and
// "config system time HH:MM:SS". Its sysName is always ReaderStandIn.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace ReaderStandIn
{
    public static class Reader
    {
        class ROSpec { public string State = "Disabled"; public HashSet<string> Antennas; public uint StopAfterMs; public DateTime ActiveUntil; }

        class Client { public StreamWriter Out; public bool Reading; public bool Llrp; }

        static readonly List<string[]> reads = new List<string[]>();
        static int next;    // the next read to send: each is sent once
        static readonly Dictionary<uint, ROSpec> rospecs = new Dictionary<uint, ROSpec>();
        static readonly List<Client> clients = new List<Client>();
        static TimeSpan clockOffset = TimeSpan.Zero;
        const string name = "ReaderStandIn";

        public static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: Reader.exe TAGS-FILE");
                return 2;
            }
            foreach (string line in File.ReadAllLines(args[0]))
            {
                string[] f = line.Split(new[] { ' ', '\t', ';', ',' }, StringSplitOptions.RemoveEmptyEntries);
                if (f.Length >= 2)
                    reads.Add(f);
            }
            Listen(5084, Serve);
            Listen(23, Telnet);
            Console.WriteLine("reader: {0} reads", reads.Count);
            while (true)
            {
                Thread.Sleep(200);
                SendNextRead();
            }
        }

        static void Listen(int port, Action<TcpClient> serve)
        {
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("reader: listening on port {0}", port);
            new Thread(() =>
            {
                while (true)
                {
                    TcpClient c = listener.AcceptTcpClient();
                    new Thread(() => { using (c) try { serve(c); } catch (IOException) { } }) { IsBackground = true }.Start();
                }
            }) { IsBackground = true }.Start();
        }

        static ulong Microseconds() => (ulong)(DateTime.UtcNow + clockOffset - new DateTime(1970, 1, 1)).Ticks / 10;

        /// <summary>Sends the next read to the clients reading on its antenna, if any client reads.</summary>
        static void SendNextRead()
        {
            lock (clients)
            {
                foreach (ROSpec r in rospecs.Values.Where(r => r.State == "Active" && r.StopAfterMs > 0 && DateTime.UtcNow > r.ActiveUntil))
                    r.State = "Inactive";
                var antennas = new HashSet<string>(rospecs.Values.Where(r => r.State == "Active").SelectMany(r => r.Antennas));
                bool llrp = antennas.Count > 0, octane = clients.Any(c => c.Reading);
                if (!(llrp || octane) || next >= reads.Count)
                    return;
                string[] read = reads[next++];
                string report = string.Format("REPORT {0} {1} {2}", read[0], read[1], Microseconds());
                foreach (Client c in clients.Where(c => c.Reading || (c.Llrp && antennas.Contains(read[1]))))
                    lock (c.Out)
                        c.Out.WriteLine(report);
                Console.WriteLine("reader: {0} antenna {1} {2}", read[0], read[1], octane || antennas.Contains(read[1]) ? "sent" : "not read (antenna off)");
            }
        }

        static void Serve(TcpClient tcp)
        {
            var input = new StreamReader(tcp.GetStream());
            var me = new Client { Out = new StreamWriter(tcp.GetStream()) { AutoFlush = true, NewLine = "\n" } };
            lock (clients)
                clients.Add(me);
            try
            {
                for (string line; (line = input.ReadLine()) != null; )
                {
                    Console.WriteLine("reader: {0}", line);
                    string[] f = line.Trim().Split(' ');
                    string answer;
                    lock (clients)
                    {
                        if (f[0] == "START" || f[0] == "STOP")
                        {
                            me.Reading = f[0] == "START";
                            continue;
                        }
                        me.Llrp = true;
                        answer = Request(f);
                    }
                    lock (me.Out)
                        me.Out.WriteLine(answer);
                }
            }
            finally
            {
                lock (clients)
                    clients.Remove(me);
            }
        }

        /// <summary>Carries out an LLRP request and returns the answer line.</summary>
        static string Request(string[] f)
        {
            string id = f.Length > 1 ? f[1] : "0";
            uint spec = f.Length > 2 ? uint.Parse(f[2]) : 0;
            rospecs.TryGetValue(spec, out ROSpec r);
            string error(string text) => "RESPONSE " + id + " 101 " + text;   // refused: M_FieldError in the response's status
            switch (f[0])
            {
                case "ADD_ROSPEC":
                    if (spec == 0 || r != null)
                        return error("ROSpecID " + spec + " is 0 or already added");
                    if (f[3] != "Disabled")
                        return error("a ROSpec is added Disabled");
                    rospecs[spec] = new ROSpec { StopAfterMs = uint.Parse(f[4]), Antennas = new HashSet<string>(f[5].Split(',')) };
                    break;
                case "DELETE_ROSPEC":
                    if (spec == 0)
                        rospecs.Clear();
                    else if (!rospecs.Remove(spec))
                        return error("no ROSpec " + spec);
                    break;
                case "ENABLE_ROSPEC":
                    if (r == null)
                        return error("no ROSpec " + spec);
                    if (r.State == "Disabled")
                        r.State = "Inactive";
                    break;
                case "DISABLE_ROSPEC":
                    if (r == null)
                        return error("no ROSpec " + spec);
                    r.State = "Disabled";
                    break;
                case "START_ROSPEC":
                    if (r == null)
                        return error("no ROSpec " + spec);
                    if (r.State == "Disabled")
                        return error("ROSpec " + spec + " is disabled");
                    r.State = "Active";
                    r.ActiveUntil = DateTime.UtcNow.AddMilliseconds(r.StopAfterMs);
                    break;
                case "GET_ROSPECS":
                case "SET_READER_CONFIG":
                    break;
                default:
                    return "ERROR " + id + " 109 unsupported message " + f[0];   // M_UnsupportedMessage
            }
            return "RESPONSE " + id + " 0";
        }

        /// <summary>The telnet command line.</summary>
        static void Telnet(TcpClient tcp)
        {
            NetworkStream s = tcp.GetStream();
            void write(string text) { byte[] b = Encoding.ASCII.GetBytes(text); s.Write(b, 0, b.Length); }
            s.Write(new byte[] { 255, 251, 3, 255, 253, 3 }, 0, 6);   // IAC WILL SGA, IAC DO SGA
            write("login: ");
            ReadLine(s);
            write("password: ");
            ReadLine(s);
            write("\r\n" + name + " command line\r\n> ");
            for (string line; (line = ReadLine(s)) != null; )
            {
                line = line.Trim();
                if (line == "show system summary")
                    write(string.Format("Status='0,Success'\r\nsysDesc='RFID reader stand-in'\r\nsysName='{0}'\r\nsysLocation='127.0.0.1'\r\nsysTime='{1:HH:mm:ss}'\r\n",
                        name, DateTime.UtcNow + clockOffset));
                else if (line.StartsWith("config system time ") && DateTime.TryParseExact(line.Substring(19), "HH:mm:ss", null, System.Globalization.DateTimeStyles.AssumeUniversal | System.Globalization.DateTimeStyles.AdjustToUniversal, out DateTime t))
                {
                    clockOffset = t - DateTime.UtcNow;
                    write("Status='0,Success'\r\n");
                }
                else if (line.Length > 0)
                    write("Status='1,Unknown-Command'\r\n");
                Console.WriteLine("reader: telnet {0}", line);
                write("> ");
            }
        }

        /// <summary>A line from the telnet client, its option negotiation left out; null at the end.</summary>
        static string ReadLine(NetworkStream s)
        {
            var line = new StringBuilder();
            for (int b; (b = s.ReadByte()) >= 0; )
            {
                if (b == 255)
                {
                    if (s.ReadByte() >= 251) s.ReadByte();   // IAC verb option
                }
                else if (b == '\n')
                    return line.ToString().TrimEnd('\r');
                else if (b != 0)
                    line.Append((char)b);
            }
            return line.Length > 0 ? line.ToString() : null;
        }
    }
}
