// Stand-in for the LLRP Toolkit core assembly (see DataType.cs): messages, parameters, the custom
// (vendor) extension points and the decode factories that find a vendor extension's classes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Xml;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1
{
    public class InvalidFieldValueException : Exception
    {
        public InvalidFieldValueException() { }
        public InvalidFieldValueException(string message) : base(message) { }
    }

    public abstract class Message
    {
        public byte version = 1;
        public ushort msgType;
        public uint msgLen;
        public uint msgID;

        public uint MSG_ID { get { return msgID; } set { msgID = value; } }

        public abstract bool[] ToBitArray();
    }

    public abstract class MSG_CUSTOM_MESSAGE : Message
    {
        public uint VendorIdentifier;
        public byte MessageSubtype;

        protected MSG_CUSTOM_MESSAGE() { msgType = 1023; }

        public uint VendorID { get { return VendorIdentifier; } set { VendorIdentifier = value; } }
        public byte SubType { get { return MessageSubtype; } set { MessageSubtype = value; } }
    }

    public abstract class Parameter : IParameter
    {
        public bool tvCoding;
        public ushort typeID;
        public ushort length;

        public ushort TypeID => typeID;

        public abstract void AppendToBitArray(AutoGrowingBitArray bArr);

        public virtual void ToBitArray(ref bool[] bit_array, ref int cursor)
        {
            var a = new AutoGrowingBitArray();
            AppendToBitArray(a);
            if (bit_array.Length < cursor + a.Length)
                Array.Resize(ref bit_array, cursor + a.Length);
            a.CopyTo(bit_array, cursor);
            cursor += a.Length;
        }

        /// <summary>Writes a TLV header (6 reserved bits, 10-bit type, 16-bit length left 0); returns its start.</summary>
        protected static int BeginTlv(AutoGrowingBitArray bArr, ushort type)
        {
            int start = bArr.Length;
            bArr.Length += 6;
            Util.AppendIntToBitArray(type, 10, bArr);
            bArr.Length += 16;
            return start;
        }

        /// <summary>Fills in the byte length of the TLV parameter that began at start.</summary>
        protected static void EndTlv(AutoGrowingBitArray bArr, int start)
        {
            BitArray len = Util.ConvertIntToBitArray((uint)((bArr.Length - start) / 8), 16);
            for (int i = 0; i < 16; i++)
                bArr[start + 16 + i] = len[i];
        }

        /// <summary>Reads a TLV header of the given type: the end of the parameter in bits, or -1 (cursor
        /// back where it was) when another parameter stands there.</summary>
        protected static int ReadTlv(ref BitArray bit_array, ref int cursor, int length, ushort type)
        {
            int start = cursor;
            if (cursor >= length || bit_array[cursor])
                return -1;
            cursor += 6;
            if (Util.CalculateVal(ref bit_array, ref cursor, 10) != type)
            {
                cursor = start;
                return -1;
            }
            int end = start + 8 * Util.DetermineFieldLength(ref bit_array, ref cursor);
            if (end > length)
                throw new Exception("Input data is not a complete LLRP message");
            return end;
        }
    }

    /// <summary>A custom parameter; decoded as this class when no loaded extension knows its vendor and subtype.</summary>
    public class PARAM_Custom : Parameter, ICustom_Parameter
    {
        public uint VendorIdentifier;
        public uint ParameterSubtype;
        public byte[] Data = new byte[0];

        public PARAM_Custom() { typeID = 1023; }

        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            int start = BeginTlv(bArr, typeID);
            Util.AppendIntToBitArray(VendorIdentifier, 32, bArr);
            Util.AppendIntToBitArray(ParameterSubtype, 32, bArr);
            Util.AppendObjToBitArray(Data, 0, bArr);
            EndTlv(bArr, start);
        }

        public static PARAM_Custom FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            int end = ReadTlv(ref bit_array, ref cursor, length, 1023);
            if (end < 0)
                return null;
            var p = new PARAM_Custom();
            p.length = (ushort)((end - cursor + 32) / 8);
            p.VendorIdentifier = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            p.ParameterSubtype = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            object data = null;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref data, typeof(byte[]), (end - cursor) / 8);
            p.Data = (byte[])data;
            return p;
        }

        public override string ToString() =>
            "<Custom>\r\n  <VendorIdentifier>" + VendorIdentifier + "</VendorIdentifier>\r\n  <ParameterSubtype>" + ParameterSubtype +
            "</ParameterSubtype>\r\n  <Data>" + Util.ConvertArrayTypeToString(Data, "bytesToEnd", "Hex") + "</Data>\r\n</Custom>\r\n";

        public static PARAM_Custom FromXmlNode(XmlNode node) => new PARAM_Custom
        {
            VendorIdentifier = (uint)Util.ParseValueTypeFromString(XmlUtil.GetNodeValue(node, "VendorIdentifier"), "u32", ""),
            ParameterSubtype = (uint)Util.ParseValueTypeFromString(XmlUtil.GetNodeValue(node, "ParameterSubtype"), "u32", ""),
            Data = (byte[])Util.ParseArrayTypeFromString(XmlUtil.GetNodeValue(node, "Data"), "bytesToEnd", "Hex"),
        };
    }

    // Where a vendor's custom parameter may stand in the core's messages and parameters.
    public interface ISET_READER_CONFIG_Custom_Param : ICustom_Parameter { }
    public interface IGET_READER_CONFIG_RESPONSE_Custom_Param : ICustom_Parameter { }
    public interface IGET_READER_CAPABILITIES_RESPONSE_Custom_Param : ICustom_Parameter { }
    public interface IC1G2InventoryCommand_Custom_Param : ICustom_Parameter { }
    public interface ISpecParameter_Custom_Param : ICustom_Parameter { }
    public interface IReaderEventNotificationData_Custom_Param : ICustom_Parameter { }
    public interface IAccessCommandOpSpec_Custom_Param : ICustom_Parameter { }
    public interface IAccessCommandOpSpecResult_Custom_Param : ICustom_Parameter { }

    /// <summary>Finds the custom parameter classes of loaded vendor extension assemblies.</summary>
    public static class CustomParamDecodeFactory
    {
        static readonly Dictionary<Tuple<uint, uint>, Type> byId = new Dictionary<Tuple<uint, uint>, Type>();
        static readonly Dictionary<string, Type> byName = new Dictionary<string, Type>();

        public static void LoadVendorExtensionAssembly(Assembly assembly)
        {
            lock (byId)
                foreach (Type t in assembly.GetTypes().Where(t => typeof(PARAM_Custom).IsAssignableFrom(t) && !t.IsAbstract && t.GetConstructor(Type.EmptyTypes) != null))
                {
                    var p = (PARAM_Custom)Activator.CreateInstance(t);
                    byId[Tuple.Create(p.VendorIdentifier, p.ParameterSubtype)] = t;
                    byName[t.Name.Substring(t.Name.IndexOf('_') + 1)] = t;
                }
        }

        /// <summary>Decodes the custom parameter at the cursor, or returns null with the cursor unmoved
        /// when a custom parameter does not stand there; throws when the data ends inside one.</summary>
        public static ICustom_Parameter DecodeCustomParameter(ref BitArray bit_array, ref int cursor, int length)
        {
            int start = cursor;
            if (cursor >= length || bit_array[cursor])
                return null;
            if (cursor + 32 > length)
                throw new Exception("Input data is not a complete LLRP message");
            cursor += 6;
            bool custom = Util.CalculateVal(ref bit_array, ref cursor, 10) == 1023;
            int end = start + 8 * (int)Util.CalculateVal(ref bit_array, ref cursor, 16);
            if (!custom)
            {
                cursor = start;
                return null;
            }
            if (end > length || end < start + 96)
                throw new Exception("Input data is not a complete LLRP message");
            var id = Tuple.Create((uint)Util.CalculateVal(ref bit_array, ref cursor, 32), (uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
            cursor = start;
            Type t;
            lock (byId)
                byId.TryGetValue(id, out t);
            if (t == null)
                return PARAM_Custom.FromBitArray(ref bit_array, ref cursor, length);
            object[] args = { bit_array, cursor, length };
            var p = (ICustom_Parameter)t.GetMethod("FromBitArray", BindingFlags.Public | BindingFlags.Static | BindingFlags.DeclaredOnly).Invoke(null, args);
            cursor = (int)args[1];
            return p;
        }

        /// <summary>Decodes a custom parameter from its XML element (by name), or null for another element.</summary>
        public static ICustom_Parameter DecodeXmlNodeToCustomParameter(XmlNode node)
        {
            if (node.LocalName == "Custom")
                return PARAM_Custom.FromXmlNode(node);
            Type t;
            lock (byId)
                byName.TryGetValue(node.LocalName, out t);
            return (ICustom_Parameter)t?.GetMethod("FromXmlNode", BindingFlags.Public | BindingFlags.Static | BindingFlags.DeclaredOnly).Invoke(null, new object[] { node });
        }
    }

    /// <summary>Where the toolkit learns of a vendor extension's custom messages; each message class
    /// decodes itself, so the stand-in keeps nothing.</summary>
    public static class CustomMsgDecodeFactory
    {
        public static void LoadVendorExtensionAssembly(Assembly assembly) { }
    }
}
