// Stand-in for the LLRP Toolkit core assembly (see DataType.cs): LLRPClient, the connection to a
// reader. It talks to the reader stand-in (stubs/Reader) on TCP port 5084 with a line protocol:
//   request   NAME msgID args        (ADD_ROSPEC msgID rospecID state stopTimeoutMs antennas power,
//                                      DELETE/ENABLE/DISABLE/START_ROSPEC msgID rospecID,
//                                      GET_ROSPECS msgID, SET_READER_CONFIG msgID)
//   answer    RESPONSE msgID statusCode [description]  or  ERROR msgID statusCode description
//   report    REPORT epcHex antenna firstSeenMicrosecondsSinceTheUnixEpoch
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Threading;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1
{
    public delegate void delegateRoAccessReport(MSG_RO_ACCESS_REPORT msg);

    public class LLRPClient
    {
        private const int Port = 5084;
        private TcpClient client;
        private StreamWriter writer;
        private int lastID;
        private readonly Dictionary<uint, string[]> answers = new Dictionary<uint, string[]>();

        /// <summary>Raised on the connection's own thread for each tag report.</summary>
        public event delegateRoAccessReport OnRoAccessReportReceived;

        /// <summary>Connects to the reader, waiting at most timeout ms.</summary>
        public bool Open(string host, int timeout, out ENUM_ConnectionAttemptStatusType status)
        {
            status = ENUM_ConnectionAttemptStatusType.Failed_Reason_Other_Than_A_Connection_Already_Exists;
            var c = new TcpClient();
            try
            {
                if (!c.ConnectAsync(host, Port).Wait(timeout))
                    return false;
            }
            catch (AggregateException)
            {
                return false;
            }
            client = c;
            writer = new StreamWriter(c.GetStream()) { AutoFlush = true, NewLine = "\n" };
            var reader = new StreamReader(c.GetStream());
            new Thread(() => Receive(reader)) { IsBackground = true }.Start();
            status = ENUM_ConnectionAttemptStatusType.Success;
            return true;
        }

        private void Receive(StreamReader reader)
        {
            try
            {
                for (string line; (line = reader.ReadLine()) != null; )
                {
                    string[] f = line.Split(' ');
                    if (f[0] == "REPORT")
                        OnRoAccessReportReceived?.Invoke(Report(f[1], ushort.Parse(f[2]), ulong.Parse(f[3])));
                    else
                        lock (answers)
                        {
                            answers[uint.Parse(f[1])] = f;
                            Monitor.PulseAll(answers);
                        }
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
        }

        private static MSG_RO_ACCESS_REPORT Report(string epc, ushort antenna, ulong microseconds)
        {
            var data = new PARAM_TagReportData
            {
                AntennaID = new PARAM_AntennaID { AntennaID = antenna },
                FirstSeenTimestampUTC = new PARAM_FirstSeenTimestampUTC { Microseconds = microseconds },
            };
            LLRPBitArray bits = LLRPBitArray.FromHexString(epc);
            data.EPCParameter.Add(bits.Count == 96 ? (object)new PARAM_EPC_96 { EPC = bits } : new PARAM_EPCData { EPC = bits });
            return new MSG_RO_ACCESS_REPORT { TagReportData = new[] { data } };
        }

        /// <summary>Sends a request and waits for its answer: the response (its LLRPStatus says whether
        /// the reader carried it out), or null with msg_err set when the reader answers an error
        /// message, or null when it does not answer within timeout ms.</summary>
        private T Transact<T>(string request, out MSG_ERROR_MESSAGE msg_err, int timeout) where T : LLRPMessage, new()
        {
            msg_err = null;
            if (client == null)
                throw new InvalidOperationException("The reader is not connected.");
            uint id = (uint)Interlocked.Increment(ref lastID);
            string[] parts = request.Split(new[] { ' ' }, 2);
            // Each request goes out as one text line with the message id put after its name, not
            // as the binary LLRP frame the toolkit's client writes.
            writer.WriteLine(parts[0] + " " + id + (parts.Length > 1 ? " " + parts[1] : ""));
            string[] f;
            DateTime end = DateTime.UtcNow.AddMilliseconds(timeout);
            lock (answers)
            {
                while (!answers.TryGetValue(id, out f))
                {
                    TimeSpan left = end - DateTime.UtcNow;
                    if (left <= TimeSpan.Zero || !Monitor.Wait(answers, left))
                        return null;
                }
                answers.Remove(id);
            }
            var status = new PARAM_LLRPStatus { StatusCode = (ENUM_StatusCode)int.Parse(f[2]) };
            if (status.StatusCode != ENUM_StatusCode.M_Success)
                status.ErrorDescription = string.Join(" ", f.Skip(3));
            if (f[0] == "ERROR")
            {
                msg_err = new MSG_ERROR_MESSAGE { MSG_ID = id, LLRPStatus = status };
                return null;
            }
            return new T { MSG_ID = id, LLRPStatus = status };
        }

        public MSG_ADD_ROSPEC_RESPONSE ADD_ROSPEC(MSG_ADD_ROSPEC msg, out MSG_ERROR_MESSAGE msg_err, int time_out)
        {
            // Only the ROSpec's id, state, stop duration, antenna ids and first transmit power
            // reach the reader. The toolkit sends the whole ROSpec, but here priority, start
            // trigger, report spec and inventory commands are dropped.
            PARAM_ROSpec r = msg.ROSpec;
            PARAM_ROSpecStopTrigger stop = r.ROBoundarySpec?.ROSpecStopTrigger;
            uint stopAfter = stop == null ? 0
                : stop.ROSpecStopTriggerType == ENUM_ROSpecStopTriggerType.Duration ? stop.DurationTriggerValue
                : stop.ROSpecStopTriggerType == ENUM_ROSpecStopTriggerType.GPI_With_Timeout ? stop.GPITriggerValue?.Timeout ?? 0 : 0;
            var antennas = r.SpecParameter.OfType<PARAM_AISpec>().SelectMany(a => a.AntennaIDs).ToList();
            PARAM_RFTransmitter transmitter = r.SpecParameter.OfType<PARAM_AISpec>().SelectMany(a => a.InventoryParameterSpec ?? new PARAM_InventoryParameterSpec[0])
                .SelectMany(i => i.AntennaConfiguration ?? new PARAM_AntennaConfiguration[0]).Select(c => c.RFTransmitter).FirstOrDefault(t => t != null);
            return Transact<MSG_ADD_ROSPEC_RESPONSE>(string.Format(CultureInfo.InvariantCulture, "ADD_ROSPEC {0} {1} {2} {3} {4}",
                r.ROSpecID, r.CurrentState, stopAfter, antennas.Count == 0 ? "-" : string.Join(",", antennas), transmitter?.TransmitPower ?? 0), out msg_err, time_out);
        }

        public MSG_DELETE_ROSPEC_RESPONSE DELETE_ROSPEC(MSG_DELETE_ROSPEC msg, out MSG_ERROR_MESSAGE msg_err, int time_out) =>
            Transact<MSG_DELETE_ROSPEC_RESPONSE>("DELETE_ROSPEC " + msg.ROSpecID, out msg_err, time_out);

        public MSG_ENABLE_ROSPEC_RESPONSE ENABLE_ROSPEC(MSG_ENABLE_ROSPEC msg, out MSG_ERROR_MESSAGE msg_err, int time_out) =>
            Transact<MSG_ENABLE_ROSPEC_RESPONSE>("ENABLE_ROSPEC " + msg.ROSpecID, out msg_err, time_out);

        public MSG_DISABLE_ROSPEC_RESPONSE DISABLE_ROSPEC(MSG_DISABLE_ROSPEC msg, out MSG_ERROR_MESSAGE msg_err, int time_out) =>
            Transact<MSG_DISABLE_ROSPEC_RESPONSE>("DISABLE_ROSPEC " + msg.ROSpecID, out msg_err, time_out);

        public MSG_START_ROSPEC_RESPONSE START_ROSPEC(MSG_START_ROSPEC msg, out MSG_ERROR_MESSAGE msg_err, int time_out) =>
            Transact<MSG_START_ROSPEC_RESPONSE>("START_ROSPEC " + msg.ROSpecID, out msg_err, time_out);

        public MSG_GET_ROSPECS_RESPONSE GET_ROSPECS(MSG_GET_ROSPECS msg, out MSG_ERROR_MESSAGE msg_err, int time_out) =>
            Transact<MSG_GET_ROSPECS_RESPONSE>("GET_ROSPECS", out msg_err, time_out);

        /// <summary>
        /// The message's contents are ignored here: its event notification states and GPO writes
        /// never reach the reader, though the toolkit would send them.
        /// </summary>
        public MSG_SET_READER_CONFIG_RESPONSE SET_READER_CONFIG(MSG_SET_READER_CONFIG msg, out MSG_ERROR_MESSAGE msg_err, int time_out) =>
            Transact<MSG_SET_READER_CONFIG_RESPONSE>("SET_READER_CONFIG", out msg_err, time_out);
    }
}
