// Stand-in for the LLRP Toolkit core assembly (see DataType.cs): the standard LLRP messages,
// parameters and enums that 002 names, with the fields it sets and reads.
using System;
using System.Globalization;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1
{
    /// <summary>
    /// Only two of the five LLRP connection attempt statuses are defined, with the toolkit's
    /// values.
    /// </summary>
    public enum ENUM_ConnectionAttemptStatusType { Success = 0, Failed_Reason_Other_Than_A_Connection_Already_Exists = 3 }

    public enum ENUM_NotificationEventType
    {
        GPI_Event = 1, ROSpec_Event = 2, Reader_Exception_Event = 4, RFSurvey_Event = 5, AISpec_Event = 6, Antenna_Event = 8,
    }

    /// <summary>
    /// Only Disabled is defined; LLRP's Inactive and Active states have no members here.
    /// </summary>
    public enum ENUM_ROSpecState { Disabled = 0 }
    public enum ENUM_ROSpecStartTriggerType { GPI = 3 }
    public enum ENUM_ROSpecStopTriggerType { Duration = 1, GPI_With_Timeout = 2 }
    public enum ENUM_ROReportTriggerType { Upon_N_Tags_Or_End_Of_ROSpec = 2 }
    public enum ENUM_AISpecStopTriggerType { Null = 0 }
    public enum ENUM_AirProtocols { EPCGlobalClass1Gen2 = 1 }

    public class PARAM_EventNotificationState { public ENUM_NotificationEventType EventType; public bool NotificationState; }
    public class PARAM_ReaderEventNotificationSpec { public PARAM_EventNotificationState[] EventNotificationState; }
    public class PARAM_GPOWriteData { public ushort GPOPortNumber; public bool GPOData; }
    public class PARAM_GPITriggerValue { public ushort GPIPortNum; public bool GPIEvent; public uint Timeout; }
    public class PARAM_ROSpecStartTrigger { public ENUM_ROSpecStartTriggerType ROSpecStartTriggerType; public PARAM_GPITriggerValue GPITriggerValue; }
    public class PARAM_ROSpecStopTrigger { public ENUM_ROSpecStopTriggerType ROSpecStopTriggerType; public uint DurationTriggerValue; public PARAM_GPITriggerValue GPITriggerValue; }
    public class PARAM_ROBoundarySpec { public PARAM_ROSpecStartTrigger ROSpecStartTrigger; public PARAM_ROSpecStopTrigger ROSpecStopTrigger; }

    public class PARAM_TagReportContentSelector
    {
        public bool EnableROSpecID, EnableSpecIndex, EnableInventoryParameterSpecID, EnableAntennaID, EnableChannelIndex,
            EnablePeakRSSI, EnableFirstSeenTimestamp, EnableLastSeenTimestamp, EnableTagSeenCount, EnableAccessSpecID;
    }

    public class PARAM_ROReportSpec { public ENUM_ROReportTriggerType ROReportTrigger; public ushort N; public PARAM_TagReportContentSelector TagReportContentSelector; }
    public class PARAM_RFTransmitter { public ushort HopTableID; public ushort ChannelIndex; public ushort TransmitPower; }
    public class PARAM_AntennaConfiguration { public ushort AntennaID; public PARAM_RFTransmitter RFTransmitter; }
    public class PARAM_InventoryParameterSpec { public ushort InventoryParameterSpecID; public ENUM_AirProtocols ProtocolID; public PARAM_AntennaConfiguration[] AntennaConfiguration; }
    public class PARAM_AISpecStopTrigger { public ENUM_AISpecStopTriggerType AISpecStopTriggerType; }
    public class PARAM_AISpec { public UInt16Array AntennaIDs = new UInt16Array(); public PARAM_AISpecStopTrigger AISpecStopTrigger; public PARAM_InventoryParameterSpec[] InventoryParameterSpec; }
    public class PARAM_C1G2RFControl { public ushort ModeIndex; public ushort Tari; }
    public class PARAM_C1G2InventoryCommand { public PARAM_C1G2Filter[] C1G2Filter; public PARAM_C1G2RFControl C1G2RFControl; }

    /// <summary>The spec parameters of a ROSpec (AISpec and others).</summary>
    public class UNION_SpecParameter : ParamArrayList { }

    public class PARAM_ROSpec
    {
        public uint ROSpecID;
        public byte Priority;
        public ENUM_ROSpecState CurrentState;
        public PARAM_ROBoundarySpec ROBoundarySpec;
        public UNION_SpecParameter SpecParameter = new UNION_SpecParameter();
        public PARAM_ROReportSpec ROReportSpec;
    }

    public class PARAM_EPC_96 { public LLRPBitArray EPC = new LLRPBitArray(); }
    public class PARAM_AntennaID { public ushort AntennaID; }

    public class PARAM_FirstSeenTimestampUTC
    {
        public ulong Microseconds;

        public override string ToString() =>
            "<FirstSeenTimestampUTC>\r\n  <Microseconds>" +
            new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddTicks((long)Microseconds * 10).ToString("yyyy-MM-dd'T'HH:mm:ss.ffffff'Z'", CultureInfo.InvariantCulture) +
            "</Microseconds>\r\n</FirstSeenTimestampUTC>\r\n";
    }

    public class PARAM_TagReportData
    {
        /// <summary>PARAM_EPC_96 or PARAM_EPCData.</summary>
        public ParamArrayList EPCParameter = new ParamArrayList();
        public PARAM_AntennaID AntennaID;
        public PARAM_FirstSeenTimestampUTC FirstSeenTimestampUTC;
    }

    /// <summary>A request to the reader, and what the reader answered.</summary>
    public abstract class LLRPMessage
    {
        public uint MSG_ID;
        public PARAM_LLRPStatus LLRPStatus;
    }

    public class MSG_ADD_ROSPEC : LLRPMessage { public PARAM_ROSpec ROSpec; }
    public class MSG_ADD_ROSPEC_RESPONSE : LLRPMessage { }
    public class MSG_DELETE_ROSPEC : LLRPMessage { public uint ROSpecID; }
    public class MSG_DELETE_ROSPEC_RESPONSE : LLRPMessage { }
    public class MSG_ENABLE_ROSPEC : LLRPMessage { public uint ROSpecID; }
    public class MSG_ENABLE_ROSPEC_RESPONSE : LLRPMessage { }
    public class MSG_DISABLE_ROSPEC : LLRPMessage { public uint ROSpecID; }
    public class MSG_DISABLE_ROSPEC_RESPONSE : LLRPMessage { }
    public class MSG_START_ROSPEC : LLRPMessage { public uint ROSpecID; }
    public class MSG_START_ROSPEC_RESPONSE : LLRPMessage { }
    public class MSG_GET_ROSPECS : LLRPMessage { }
    /// <summary>
    /// This response carries no ROSpec list, unlike the toolkit's response, which returns the
    /// reader's ROSpecs.
    /// </summary>
    public class MSG_GET_ROSPECS_RESPONSE : LLRPMessage { }
    public class MSG_SET_READER_CONFIG : LLRPMessage { public PARAM_ReaderEventNotificationSpec ReaderEventNotificationSpec; public PARAM_GPOWriteData[] GPOWriteData; }
    public class MSG_SET_READER_CONFIG_RESPONSE : LLRPMessage { }
    public class MSG_GET_READER_CONFIG : LLRPMessage { }
    public class MSG_RO_ACCESS_REPORT : LLRPMessage { public PARAM_TagReportData[] TagReportData; }

    /// <summary>The reader's answer to a request it refused.</summary>
    public class MSG_ERROR_MESSAGE : LLRPMessage
    {
        public override string ToString() => "<ERROR_MESSAGE MessageID=\"" + MSG_ID + "\">\r\n" + Util.Indent(LLRPStatus?.ToString()) + "</ERROR_MESSAGE>";
    }
}
