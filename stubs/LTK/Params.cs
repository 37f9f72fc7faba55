// Stand-in for the LLRP Toolkit core assembly (see DataType.cs): the standard LLRP parameters
// that its callers name, with their LLRP type numbers, fields and XML forms.
using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1
{
    /// <summary>
    /// Only three of LLRP's status codes are named here, with their LLRP values. Any other code the
    /// reader sends is cast to an unnamed value.
    /// </summary>
    public enum ENUM_StatusCode
    {
        M_Success = 0,
        M_FieldError = 101,
        M_UnsupportedMessage = 109,
    }

    public class PARAM_LLRPStatus : Parameter
    {
        public ENUM_StatusCode StatusCode;
        public string ErrorDescription = string.Empty;

        public PARAM_LLRPStatus() { typeID = 287; }

        /// <summary>
        /// Only StatusCode and ErrorDescription are written. LLRP's optional FieldError and
        /// ParameterError sub-parameters are not, and FromBitArray skips them by moving the cursor
        /// to the parameter's end.
        /// </summary>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            int start = BeginTlv(bArr, typeID);
            Util.AppendObjToBitArray(StatusCode, 16, bArr);
            Util.AppendIntToBitArray((uint)ErrorDescription.Length, 16, bArr);
            Util.AppendObjToBitArray(ErrorDescription, 0, bArr);
            EndTlv(bArr, start);
        }

        public static PARAM_LLRPStatus FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            int end = ReadTlv(ref bit_array, ref cursor, length, 287);
            if (end < 0)
                return null;
            var p = new PARAM_LLRPStatus();
            object v = null;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref v, typeof(ENUM_StatusCode), 16);
            p.StatusCode = (ENUM_StatusCode)v;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref v, typeof(string), Util.DetermineFieldLength(ref bit_array, ref cursor));
            p.ErrorDescription = (string)v;
            cursor = end;
            return p;
        }

        public override string ToString() =>
            "<LLRPStatus>\r\n  <StatusCode>" + StatusCode + "</StatusCode>\r\n  <ErrorDescription>" + ErrorDescription + "</ErrorDescription>\r\n</LLRPStatus>\r\n";

        public static PARAM_LLRPStatus FromXmlNode(XmlNode node) => new PARAM_LLRPStatus
        {
            StatusCode = (ENUM_StatusCode)Enum.Parse(typeof(ENUM_StatusCode), XmlUtil.GetNodeValue(node, "StatusCode")),
            ErrorDescription = XmlUtil.GetNodeValue(node, "ErrorDescription"),
        };
    }

    public class PARAM_EPCData : Parameter
    {
        public LLRPBitArray EPC = new LLRPBitArray();

        public PARAM_EPCData() { typeID = 241; }

        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            int start = BeginTlv(bArr, typeID);
            Util.AppendIntToBitArray((uint)EPC.Count, 16, bArr);
            Util.AppendObjToBitArray(EPC, 0, bArr);
            EndTlv(bArr, start);
        }

        public static PARAM_EPCData FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            int end = ReadTlv(ref bit_array, ref cursor, length, 241);
            if (end < 0)
                return null;
            object v = null;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref v, typeof(LLRPBitArray), Util.DetermineFieldLength(ref bit_array, ref cursor));
            cursor = end;
            return new PARAM_EPCData { EPC = (LLRPBitArray)v };
        }

        public override string ToString() => "<EPCData>\r\n  <EPC>" + EPC.ToHexString() + "</EPC>\r\n</EPCData>\r\n";

        public static PARAM_EPCData FromXmlNode(XmlNode node) => new PARAM_EPCData { EPC = LLRPBitArray.FromHexString(XmlUtil.GetNodeValue(node, "EPC")) };
    }

    public class PARAM_C1G2TagInventoryMask : Parameter
    {
        public TwoBits MB = new TwoBits(0);
        public ushort Pointer;
        public LLRPBitArray TagMask = new LLRPBitArray();

        public PARAM_C1G2TagInventoryMask() { typeID = 332; }

        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            int start = BeginTlv(bArr, typeID);
            Util.AppendObjToBitArray(MB, 2, bArr);
            bArr.Length += 6;
            Util.AppendIntToBitArray(Pointer, 16, bArr);
            Util.AppendIntToBitArray((uint)TagMask.Count, 16, bArr);
            Util.AppendObjToBitArray(TagMask, 0, bArr);
            EndTlv(bArr, start);
        }

        public static PARAM_C1G2TagInventoryMask FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            int end = ReadTlv(ref bit_array, ref cursor, length, 332);
            if (end < 0)
                return null;
            var p = new PARAM_C1G2TagInventoryMask();
            object v = null;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref v, typeof(TwoBits), 2);
            p.MB = (TwoBits)v;
            cursor += 6;
            p.Pointer = (ushort)Util.CalculateVal(ref bit_array, ref cursor, 16);
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref v, typeof(LLRPBitArray), Util.DetermineFieldLength(ref bit_array, ref cursor));
            p.TagMask = (LLRPBitArray)v;
            cursor = end;
            return p;
        }

        public override string ToString() =>
            "<C1G2TagInventoryMask>\r\n  <MB>" + MB + "</MB>\r\n  <Pointer>" + Pointer + "</Pointer>\r\n  <TagMask>" + TagMask.ToHexString() + "</TagMask>\r\n</C1G2TagInventoryMask>\r\n";

        public static PARAM_C1G2TagInventoryMask FromXmlNode(XmlNode node) => new PARAM_C1G2TagInventoryMask
        {
            MB = TwoBits.FromString(XmlUtil.GetNodeValue(node, "MB")),
            Pointer = (ushort)Util.ParseValueTypeFromString(XmlUtil.GetNodeValue(node, "Pointer"), "u16", ""),
            TagMask = LLRPBitArray.FromHexString(XmlUtil.GetNodeValue(node, "TagMask")),
        };
    }

    public class PARAM_C1G2Filter : Parameter
    {
        public PARAM_C1G2TagInventoryMask C1G2TagInventoryMask;

        public PARAM_C1G2Filter() { typeID = 331; }

        /// <summary>
        /// Only the mask is written. The state-aware and state-unaware filter action sub-parameters
        /// that LLRP allows here have no fields in this stub, and FromBitArray skips anything after
        /// the mask.
        /// </summary>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            int start = BeginTlv(bArr, typeID);
            bArr.Length += 8;   // T (truncate action, left unspecified) and reserved bits
            C1G2TagInventoryMask?.AppendToBitArray(bArr);
            EndTlv(bArr, start);
        }

        public static PARAM_C1G2Filter FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            int end = ReadTlv(ref bit_array, ref cursor, length, 331);
            if (end < 0)
                return null;
            var p = new PARAM_C1G2Filter();
            // The T bits are read past and discarded, so a filter's truncate setting is lost on a
            // round trip, unlike the toolkit's parameter, which keeps it.
            cursor += 8;
            p.C1G2TagInventoryMask = PARAM_C1G2TagInventoryMask.FromBitArray(ref bit_array, ref cursor, end);
            cursor = end;
            return p;
        }

        public override string ToString() =>
            "<C1G2Filter>\r\n" + (C1G2TagInventoryMask == null ? "" : Util.Indent(C1G2TagInventoryMask.ToString())) + "</C1G2Filter>\r\n";

        public static PARAM_C1G2Filter FromXmlNode(XmlNode node)
        {
            var p = new PARAM_C1G2Filter();
            XmlNodeList mask = XmlUtil.GetXmlNodes(node, "C1G2TagInventoryMask", null);
            if (mask.Count > 0)
                p.C1G2TagInventoryMask = PARAM_C1G2TagInventoryMask.FromXmlNode(mask[0]);
            return p;
        }
    }
}
