// Stand-in for the reader SDK (namespace Impinj.OctaneSdk), which no registry serves: only the
// members that 003 ImpinjListener calls. ImpinjReader talks to the reader stand-in (stubs/Reader)
// on TCP port 5084 with a small line protocol: it sends "START" and "STOP", the reader sends one
// line "REPORT EPC antenna microseconds-since-the-Unix-epoch" for each read while reading is on.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Threading;

namespace Impinj.OctaneSdk
{
    public class OctaneSdkException : Exception
    {
        public OctaneSdkException(string message, Exception inner = null) : base(message, inner) { }
    }

    public delegate void TagsReportedHandler(ImpinjReader sender, TagReport report);

    public class ReportConfig
    {
        public bool IncludeAntennaPortNumber;
        public bool IncludeLastSeenTime;
    }

    public class Settings
    {
        public ReportConfig Report = new ReportConfig();
    }

    public class TagData
    {
        private readonly string hex;
        public TagData(string hex) { this.hex = hex.ToUpperInvariant(); }
        public string ToHexString() => hex;
    }

    public class ImpinjTimestamp
    {
        public ulong Utc { get; set; }
    }

    public class Tag
    {
        public TagData Epc { get; set; }
        public ImpinjTimestamp LastSeenTime { get; set; }
        public bool IsAntennaPortNumberPresent { get; set; }
        public ushort AntennaPortNumber { get; set; }
    }

    public class TagReport
    {
        public List<Tag> Tags { get; } = new List<Tag>();
    }

    public class ImpinjReader
    {
        private const int Port = 5084;
        private TcpClient client;
        private StreamWriter writer;
        private Settings settings = new Settings();

        public event TagsReportedHandler TagsReported;

        public bool IsConnected => client != null && client.Connected;

        public void Connect(string address)
        {
            Disconnect();
            try
            {
                client = new TcpClient(address, Port);
            }
            catch (SocketException e)
            {
                client = null;
                throw new OctaneSdkException("Could not connect to the reader at " + address + ": " + e.Message, e);
            }
            writer = new StreamWriter(client.GetStream()) { AutoFlush = true, NewLine = "\n" };
            var reader = new StreamReader(client.GetStream());
            new Thread(() => Receive(reader)) { IsBackground = true }.Start();
        }

        public Settings QueryDefaultSettings() => new Settings();

        /// <summary>
        /// This only stores the settings to shape later reports and sends nothing to the reader,
        /// while the real SDK configures the reader with them.
        /// </summary>
        public void ApplySettings(Settings settings) => this.settings = settings;

        public void Start() => Send("START");

        public void Stop() => Send("STOP");

        public void Disconnect()
        {
            client?.Close();
            client = null;
        }

        private void Send(string command)
        {
            if (!IsConnected)
                throw new OctaneSdkException("The reader is not connected.");
            writer.WriteLine(command);
        }

        private void Receive(StreamReader reader)
        {
            try
            {
                for (string line; (line = reader.ReadLine()) != null; )
                {
                    string[] f = line.Split(' ').Skip(1).ToArray();
                    var report = new TagReport();
                    report.Tags.Add(new Tag
                    {
                        Epc = new TagData(f[0]),
                        IsAntennaPortNumberPresent = settings.Report.IncludeAntennaPortNumber,
                        AntennaPortNumber = ushort.Parse(f[1], CultureInfo.InvariantCulture),
                        LastSeenTime = settings.Report.IncludeLastSeenTime
                            ? new ImpinjTimestamp { Utc = ulong.Parse(f[2], CultureInfo.InvariantCulture) } : null
                    });
                    TagsReported?.Invoke(this, report);
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
        }
    }
}
