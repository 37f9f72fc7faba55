// Stand-in for an RFID reader (a device): a plain program listening on 127.0.0.1.
//   mono Reader.exe TAGS-FILE [--port 5084]
// TAGS-FILE holds one read a line: the EPC in hex and the antenna number. While reading is on, the
// reader sends each read once, one every 200 ms, with the current time. Clients of the reader
// port: stubs/OctaneSdk (line protocol: it sends START / STOP, the reader sends
// "EPC antenna microseconds-since-the-Unix-epoch").
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace ReaderStandIn
{
    public static class Reader
    {
        static readonly List<string[]> reads = new List<string[]>();
        static int next;    // the next read to send: each is sent once

        public static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: Reader.exe TAGS-FILE [--port 5084]");
                return 2;
            }
            foreach (string line in File.ReadAllLines(args[0]))
            {
                string[] f = line.Split(new[] { ' ', '\t', ';', ',' }, StringSplitOptions.RemoveEmptyEntries);
                if (f.Length >= 2)
                    reads.Add(f);
            }
            int port = Option(args, "--port", 5084);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("reader: {0} reads, port {1}", reads.Count, port);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        static int Option(string[] args, string name, int value)
        {
            int i = Array.IndexOf(args, name);
            return i >= 0 && i + 1 < args.Length ? int.Parse(args[i + 1]) : value;
        }

        /// <summary>The next read, or null when all have been sent.</summary>
        public static string[] NextRead()
        {
            lock (reads)
                return next < reads.Count ? reads[next++] : null;
        }

        public static ulong Microseconds() => (ulong)(DateTime.UtcNow - new DateTime(1970, 1, 1)).Ticks / 10;

        static void Serve(TcpClient client)
        {
            using (client)
            {
                var stream = client.GetStream();
                var input = new StreamReader(stream);
                var output = new StreamWriter(stream) { AutoFlush = true, NewLine = "\n" };
                bool reading = false;
                Console.WriteLine("reader: client connected");
                new Thread(() =>
                {
                    try
                    {
                        while (client.Connected)
                        {
                            Thread.Sleep(200);
                            string[] read;
                            if (!reading || (read = NextRead()) == null)
                                continue;
                            lock (output)
                                output.WriteLine("{0} {1} {2}", read[0], read[1], Microseconds());
                            Console.WriteLine("reader: sent {0} antenna {1}", read[0], read[1]);
                        }
                    }
                    catch (IOException) { }
                }) { IsBackground = true }.Start();
                try
                {
                    for (string line; (line = input.ReadLine()) != null; )
                    {
                        reading = line.Trim() == "START" || (reading && line.Trim() != "STOP");
                        Console.WriteLine("reader: {0}", line.Trim());
                    }
                }
                catch (IOException) { }
                Console.WriteLine("reader: client gone");
            }
        }
    }
}
