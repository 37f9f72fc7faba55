// Stand-in for the LLRP Toolkit core assembly (namespaces Org.LLRP.LTK.LLRPV1 and
// Org.LLRP.LTK.LLRPV1.DataType), which no registry serves. Written from the callers in 001 and
// 002, with only the members they use. Bits are most significant first, as LLRP puts them on the
// wire. This file: the bit and array types and the encoding helpers.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Xml;

namespace Org.LLRP.LTK.LLRPV1.DataType
{
    /// <summary>A bit array whose Length may be set past its end; new bits are false.</summary>
    public class AutoGrowingBitArray
    {
        private bool[] bits;
        private int length;

        public AutoGrowingBitArray(int capacity = 64) { bits = new bool[Math.Max(capacity, 8)]; }

        public int Length
        {
            get { return length; }
            set
            {
                if (value > bits.Length)
                    Array.Resize(ref bits, Math.Max(value, bits.Length * 2));
                for (int i = value; i < length; i++)
                    bits[i] = false;
                length = value;
            }
        }

        public bool this[int i]
        {
            get { return bits[i]; }
            set { if (i >= length) Length = i + 1; bits[i] = value; }
        }

        public void CopyTo(bool[] array, int index) { Array.Copy(bits, 0, array, index, length); }
    }

    /// <summary>An LLRP u1v field: a list of bits; setting Count cuts it or pads it with 0 bits.</summary>
    public class LLRPBitArray : IEnumerable<bool>
    {
        private readonly List<bool> bits = new List<bool>();

        public int Count
        {
            get { return bits.Count; }
            set { if (value < bits.Count) bits.RemoveRange(value, bits.Count - value); else bits.AddRange(new bool[value - bits.Count]); }
        }

        public bool this[int i] { get { return bits[i]; } set { bits[i] = value; } }

        public void Add(bool bit) => bits.Add(bit);

        public IEnumerator<bool> GetEnumerator() => bits.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => bits.GetEnumerator();

        public static LLRPBitArray FromHexString(string hex)
        {
            var a = new LLRPBitArray();
            foreach (char c in (hex ?? "").Where(Uri.IsHexDigit))
            {
                int v = Convert.ToInt32(c.ToString(), 16);
                for (int b = 3; b >= 0; b--)
                    a.Add((v >> b & 1) == 1);
            }
            return a;
        }

        public string ToHexString()
        {
            var s = new StringBuilder();
            for (int i = 0; i < Count; i += 4)
            {
                int v = 0;
                for (int b = 0; b < 4; b++)
                    v = v << 1 | (i + b < Count && this[i + b] ? 1 : 0);
                s.Append(v.ToString("X"));
            }
            return s.ToString();
        }

        public override string ToString() => ToHexString();
    }

    public class UInt16Array : List<ushort> { }

    public class UInt32Array : List<uint> { }

    /// <summary>An LLRP u2 field.</summary>
    public class TwoBits
    {
        private readonly ushort value;
        public TwoBits(ushort value) { this.value = (ushort)(value & 3); }
        public ushort ToInt() => value;
        public static TwoBits FromString(string str) => new TwoBits(ushort.Parse(str.Trim(), CultureInfo.InvariantCulture));
        public override string ToString() => value.ToString(CultureInfo.InvariantCulture);
    }

    public interface IParameter
    {
        void AppendToBitArray(AutoGrowingBitArray bArr);
        void ToBitArray(ref bool[] bit_array, ref int cursor);
    }

    /// <summary>A custom (vendor) parameter.</summary>
    public interface ICustom_Parameter : IParameter { }

    /// <summary>A list of parameters of the kinds a union allows.</summary>
    public class ParamArrayList : ArrayList { }

    public class CustomParameterArrayList : List<ICustom_Parameter>
    {
        public int Length => Count;
    }

    /// <summary>Bit-level encoding helpers. A scalar takes the bit count given, or its own width when 0;
    /// a string or array takes the element count (its 16-bit count is written by the caller).</summary>
    public static class Util
    {
        public static BitArray ConvertIntToBitArray(uint val, int bits) => ConvertLongToBitArray(val, bits);

        static BitArray ConvertLongToBitArray(ulong val, int bits)
        {
            var b = new BitArray(bits);
            for (int i = 0; i < bits; i++)
                b[i] = (val >> (bits - 1 - i) & 1) == 1;
            return b;
        }

        public static void AppendIntToBitArray(uint val, int bits, AutoGrowingBitArray bArr) => Append(ConvertIntToBitArray(val, bits), bArr);

        static void Append(BitArray b, AutoGrowingBitArray bArr)
        {
            int at = bArr.Length;
            bArr.Length += b.Length;
            for (int i = 0; i < b.Length; i++)
                bArr[at + i] = b[i];
        }

        /// <summary>Reads an unsigned value of the given number of bits and moves the cursor past it.</summary>
        public static ulong CalculateVal(ref BitArray bit_array, ref int cursor, int bits)
        {
            if (cursor + bits > bit_array.Length)
                throw new Exception("Input data is not a complete LLRP message");
            ulong v = 0;
            for (int i = 0; i < bits; i++)
                v = v << 1 | (bit_array[cursor++] ? 1UL : 0UL);
            return v;
        }

        /// <summary>Reads a 16-bit length or count.</summary>
        public static int DetermineFieldLength(ref BitArray bit_array, ref int cursor) => (int)CalculateVal(ref bit_array, ref cursor, 16);

        static int Width(Type t)
        {
            if (t.IsEnum) t = Enum.GetUnderlyingType(t);
            switch (Type.GetTypeCode(t))
            {
                case TypeCode.Boolean: return 1;
                case TypeCode.Byte: case TypeCode.SByte: return 8;
                case TypeCode.UInt16: case TypeCode.Int16: return 16;
                case TypeCode.UInt32: case TypeCode.Int32: return 32;
                case TypeCode.UInt64: case TypeCode.Int64: return 64;
            }
            if (t == typeof(TwoBits)) return 2;
            throw new ArgumentException("not a scalar type: " + t);
        }

        public static BitArray ConvertObjToBitArray(object obj, int len)
        {
            var bits = new List<bool>();
            void Add(ulong v, int n) { for (int i = n - 1; i >= 0; i--) bits.Add((v >> i & 1) == 1); }
            switch (obj)
            {
                case string s:
                    foreach (char c in s) Add((byte)c, 8);    // one byte a character, as its count says
                    break;
                case LLRPBitArray a:
                    bits.AddRange(a);
                    while (bits.Count % 8 != 0) bits.Add(false);
                    break;
                case UInt16Array a:
                    foreach (ushort v in a) Add(v, 16);
                    break;
                case UInt32Array a:
                    foreach (uint v in a) Add(v, 32);
                    break;
                case byte[] a:
                    foreach (byte v in a) Add(v, 8);
                    break;
                case TwoBits t:
                    Add(t.ToInt(), 2);
                    break;
                case bool b:
                    Add(b ? 1UL : 0UL, len > 0 ? len : 1);
                    break;
                case null:
                    throw new ArgumentNullException(nameof(obj));
                default:
                    Add(Convert.ToUInt64(obj is Enum ? Convert.ToInt64(obj) : obj), len > 0 ? len : Width(obj.GetType()));
                    break;
            }
            return new BitArray(bits.ToArray());
        }

        public static void AppendObjToBitArray(object obj, int len, AutoGrowingBitArray bArr) => Append(ConvertObjToBitArray(obj, len), bArr);

        /// <summary>Decodes a field of the given type; len is the bit count of a scalar (0: its own width)
        /// or the element count of a string or array.</summary>
        public static void ConvertBitArrayToObj(ref BitArray bit_array, ref int cursor, ref object obj, Type type, int len)
        {
            if (type == typeof(string))
            {
                var b = new char[len];
                for (int i = 0; i < len; i++) b[i] = (char)CalculateVal(ref bit_array, ref cursor, 8);
                obj = new string(b);
            }
            else if (type == typeof(LLRPBitArray))
            {
                var a = new LLRPBitArray();
                for (int i = 0; i < len; i++) a.Add(CalculateVal(ref bit_array, ref cursor, 1) == 1);
                cursor += (8 - len % 8) % 8;
                obj = a;
            }
            else if (type == typeof(UInt16Array))
            {
                var a = new UInt16Array();
                for (int i = 0; i < len; i++) a.Add((ushort)CalculateVal(ref bit_array, ref cursor, 16));
                obj = a;
            }
            else if (type == typeof(UInt32Array))
            {
                var a = new UInt32Array();
                for (int i = 0; i < len; i++) a.Add((uint)CalculateVal(ref bit_array, ref cursor, 32));
                obj = a;
            }
            else if (type == typeof(byte[]))
            {
                var a = new byte[len];
                for (int i = 0; i < len; i++) a[i] = (byte)CalculateVal(ref bit_array, ref cursor, 8);
                obj = a;
            }
            else if (type == typeof(TwoBits))
                obj = new TwoBits((ushort)CalculateVal(ref bit_array, ref cursor, 2));
            else
            {
                ulong v = CalculateVal(ref bit_array, ref cursor, len > 0 ? len : Width(type));
                obj = type == typeof(bool) ? v != 0 : type.IsEnum ? Enum.ToObject(type, v) : Convert.ChangeType(v, type, CultureInfo.InvariantCulture);
            }
        }

        static readonly Dictionary<string, Type> valueTypes = new Dictionary<string, Type>
        {
            ["u1"] = typeof(bool), ["u8"] = typeof(byte), ["s8"] = typeof(sbyte), ["u16"] = typeof(ushort), ["s16"] = typeof(short),
            ["u32"] = typeof(uint), ["s32"] = typeof(int), ["u64"] = typeof(ulong), ["s64"] = typeof(long),
        };

        public static string ConvertValueTypeToString(object v, string type, string format)
        {
            if (v is bool b) return b ? "true" : "false";
            if (v is TwoBits) return v.ToString();
            return format == "Hex" ? Convert.ToUInt64(v).ToString("X") : Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        public static object ParseValueTypeFromString(string str, string type, string format)
        {
            str = (str ?? "").Trim();
            if (type == "u1") return str == "1" || str.Equals("true", StringComparison.OrdinalIgnoreCase);
            if (type == "u2") return TwoBits.FromString(str);
            ulong v = format == "Hex" ? ulong.Parse(str, NumberStyles.HexNumber, CultureInfo.InvariantCulture) : ulong.Parse(str, CultureInfo.InvariantCulture);
            return Convert.ChangeType(v, valueTypes[type], CultureInfo.InvariantCulture);
        }

        public static string ConvertArrayTypeToString(object v, string type, string format)
        {
            switch (v)
            {
                case string s: return s;
                case LLRPBitArray a: return a.ToHexString();
                case byte[] a: return string.Concat(a.Select(x => x.ToString("X2")));
                case IEnumerable e:
                    return string.Join(" ", e.Cast<object>().Select(x => format == "Hex" ? Convert.ToUInt64(x).ToString("X4") : Convert.ToString(x, CultureInfo.InvariantCulture)));
            }
            return "";
        }

        public static object ParseArrayTypeFromString(string str, string type, string format)
        {
            str = str ?? "";
            string[] items = str.Split(new[] { ' ', '\t', '\r', '\n', ',' }, StringSplitOptions.RemoveEmptyEntries);
            NumberStyles style = format == "Hex" ? NumberStyles.HexNumber : NumberStyles.Integer;
            switch (type)
            {
                case "utf8v": return str;
                case "u1v": return LLRPBitArray.FromHexString(str);
                case "u8v": case "bytesToEnd":
                    return Enumerable.Range(0, str.Trim().Length / 2).Select(i => byte.Parse(str.Trim().Substring(2 * i, 2), NumberStyles.HexNumber)).ToArray();
                case "u16v":
                    var a16 = new UInt16Array();
                    a16.AddRange(items.Select(x => ushort.Parse(x, style, CultureInfo.InvariantCulture)));
                    return a16;
                case "u32v":
                    var a32 = new UInt32Array();
                    a32.AddRange(items.Select(x => uint.Parse(x, style, CultureInfo.InvariantCulture)));
                    return a32;
            }
            throw new ArgumentException("unknown array type " + type);
        }

        /// <summary>Indents every line of an XML text by two spaces.</summary>
        public static string Indent(string str)
        {
            var lines = (str ?? "").Split('\n');
            for (int i = 0; i < lines.Length; i++)
                if (lines[i].Trim().Length > 0)
                    lines[i] = "  " + lines[i];
            string s = string.Join("\n", lines);
            return s.EndsWith("\n") ? s : s + "\r\n";
        }

        public static string PrintVariables(string[] names) => string.Join(", ", names);
    }

    /// <summary>XML helpers; elements are found by local name, whatever their namespace.</summary>
    public static class XmlUtil
    {
        static IEnumerable<XmlNode> Children(XmlNode node, string name) =>
            node.ChildNodes.Cast<XmlNode>().Where(n => n.NodeType == XmlNodeType.Element && n.LocalName == name);

        public static string GetNodeValue(XmlNode node, string name) => Children(node, name).FirstOrDefault()?.InnerText ?? string.Empty;

        public static string GetNodeAttrValue(XmlNode node, string attr) => node.Attributes?[attr]?.Value ?? string.Empty;

        public static string GetNodeAttribute(XmlNode node, string name, string attr)
        {
            XmlNode child = Children(node, name).FirstOrDefault();
            return child == null ? string.Empty : GetNodeAttrValue(child, attr);
        }

        class NodeList : XmlNodeList
        {
            readonly List<XmlNode> nodes;
            public NodeList(IEnumerable<XmlNode> nodes) { this.nodes = nodes.ToList(); }
            public override int Count => nodes.Count;
            public override XmlNode Item(int index) => index < nodes.Count ? nodes[index] : null;
            public override IEnumerator GetEnumerator() => nodes.GetEnumerator();
        }

        public static XmlNodeList GetXmlNodes(XmlNode node, string name, XmlNamespaceManager nsmgr) => new NodeList(Children(node, name));

        /// <summary>The child elements not named in the list: the custom parameters and unknown fields.</summary>
        public static ArrayList GetXmlNodeCustomChildren(XmlNode node, string[] names, XmlNamespaceManager nsmgr) =>
            new ArrayList(node.ChildNodes.Cast<XmlNode>().Where(n => n.NodeType == XmlNodeType.Element && !names.Contains(n.LocalName)).ToList());
    }
}
