/*
 * Round-trip tests that reach every Impinj parameter and message type through reflection, so each
 * new class is covered without a test of its own. Fill gives each public field a value other than
 * its default. Encode, Decode and the XML entry points then carry the object out and back, and the
 * result must print the same as the original. The last two tests cover CustomParamDecodeFactory,
 * which picks the typed class from vendor and subtype. They also check that a decoder handed a
 * foreign parameter leaves the cursor where it was, and that truncated input raises an error
 * instead of looping.
 */
using System;
using System.Collections;
using System.Linq;
using System.Reflection;
using System.Xml;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;
using Org.LLRP.LTK.LLRPV1.Impinj;
using Xunit;

namespace CSharpTests
{
    public class ImpinjExtensionTests
    {
        /// <summary>
        /// Anchor for every reflective lookup below: the type names in the theories, the
        /// Type.GetType calls and the filter that limits Fill to fields declared here.
        /// </summary>
        static readonly Assembly Impinj = typeof(MSG_IMPINJ_ENABLE_EXTENSIONS).Assembly;

        /// <summary>
        /// Writes into an AutoGrowingBitArray, then copies exactly a.Length bools into a plain
        /// BitArray, so that bits.Length is the encoded size in bits that the length checks below
        /// compare against.
        /// </summary>
        static BitArray Encode(PARAM_Custom p)
        {
            var a = new AutoGrowingBitArray();
            p.AppendToBitArray(a);
            var bits = new bool[a.Length];
            a.CopyTo(bits, 0);
            return new BitArray(bits);
        }

        /// <summary>
        /// Calls the type's own static FromBitArray through reflection. Invoke writes a ref
        /// argument back into the args array, so args[1] holds the advanced cursor after the call.
        /// </summary>
        static object Decode(Type t, BitArray bits, ref int cursor)
        {
            object[] args = { bits, cursor, bits.Length };
            object r = t.GetMethod("FromBitArray", BindingFlags.Public | BindingFlags.Static | BindingFlags.DeclaredOnly).Invoke(null, args);
            cursor = (int)args[1];
            return r;
        }

        /// <summary>Sets every public field to a value other than its default, nested parameters included.</summary>
        static object Fill(object o, int depth = 0)
        {
            // Readonly fields and fields declared outside the Impinj assembly are left as
            // constructed.
            foreach (FieldInfo f in o.GetType().GetFields(BindingFlags.Public | BindingFlags.Instance).Where(f => !f.IsInitOnly && f.DeclaringType.Assembly == Impinj))
            {
                Type t = f.FieldType;
                // Integers get fixed patterns and enums their last declared value. Nested
                // parameters and arrays are filled recursively up to depth 2; deeper ones stay
                // null.
                object v =
                    t == typeof(bool) ? true :
                    t == typeof(byte) ? (byte)0xA5 :
                    t == typeof(ushort) ? (ushort)0xBEEF :
                    t == typeof(uint) ? 0xDEADBEEFu :
                    t == typeof(ulong) ? 0x0123456789ABCDEFUL :
                    t == typeof(string) ? "Tag ÄÖ 7" :
                    t.IsEnum ? Enum.GetValues(t).Cast<object>().Last() :
                    t == typeof(LLRPBitArray) ? Bits("3008C0FFEE", 38) :
                    t == typeof(UInt16Array) ? (UInt16Array)Util.ParseArrayTypeFromString("1 65535 4660", "u16v", "") :
                    t == typeof(UInt32Array) ? (object)new UInt32Array { 7, 0xFFFFFFFF } :
                    t == typeof(TwoBits) ? new TwoBits(3) :
                    t.IsArray && depth < 2 ? MakeArray(t.GetElementType(), depth) :
                    typeof(Parameter).IsAssignableFrom(t) && depth < 2 ? Fill(Activator.CreateInstance(t), depth + 1) : null;
                // null means no rule matched or the depth limit was reached, and the field keeps
                // its default.
                if (v != null)
                    f.SetValue(o, v);
            }
            return o;
        }

        /// <summary>Bits whose count is not a multiple of four, as a hex text alone cannot tell.</summary>
        static LLRPBitArray Bits(string hex, int count) { LLRPBitArray b = LLRPBitArray.FromHexString(hex); b.Count = count; return b; }

        /// <summary>
        /// Always two elements, so list encodings are exercised with more than one entry; each
        /// element is filled one level deeper.
        /// </summary>
        static Array MakeArray(Type element, int depth)
        {
            Array a = Array.CreateInstance(element, 2);
            for (int i = 0; i < 2; i++)
                a.SetValue(Fill(Activator.CreateInstance(element), depth + 1), i);
            return a;
        }

        /// <summary>
        /// Returns the root element, which is the node FromXmlNode and the factory expect.
        /// </summary>
        static XmlNode Xml(string s) { var d = new XmlDocument(); d.LoadXml(s); return d.DocumentElement; }

        /// <summary>
        /// Yields names, not Types, one theory case per PARAM_ class. The test casts each one to
        /// PARAM_Custom, so any PARAM_ type not deriving from it fails there.
        /// </summary>
        public static TheoryData<string> Parameters() { var d = new TheoryData<string>(); foreach (var t in Impinj.GetTypes().Where(t => t.Name.StartsWith("PARAM_"))) d.Add(t.Name); return d; }

        [Theory]
        [MemberData(nameof(Parameters))]
        public void EveryParameterRoundTripsThroughBinaryAndXml(string name)
        {
            Type t = Impinj.GetType("Org.LLRP.LTK.LLRPV1.Impinj." + name);
            var p = (PARAM_Custom)Fill(Activator.CreateInstance(t));
            BitArray bits = Encode(p);
            // The first 32 bits hold type and length, so the 32-bit vendor field starts at bit 32.
            int cursor = 32;
            Assert.Equal(25882UL, Util.CalculateVal(ref bits, ref cursor, 32));   // Impinj's vendor id on the wire
            cursor = 0;
            object back = null;
            // Decoding runs on a task with a 5 s limit, so a decoder that loops forever fails this
            // case instead of hanging the run.
            Assert.True(System.Threading.Tasks.Task.Run(() => back = Decode(t, bits, ref cursor)).Wait(5000), "decoding never ends");
            // The decoder must consume exactly the encoded bits, neither stopping early nor
            // reading past them.
            Assert.Equal(bits.Length, cursor);
            Assert.Equal(p.ToString(), back.ToString());
            // four zero bytes inside the declared length are no custom parameter: decoding stops before them
            var padded = new BitArray(bits.Length + 32);
            for (int i = 0; i < bits.Length; i++) padded[i] = bits[i];
            // Rewrites the 16-bit length field at bits 16–31, most significant bit first, to cover
            // the padding. A 96-bit parameter becomes 128 bits, and 16 bytes is written as
            // 0000000000010000.
            for (int i = 0; i < 16; i++) padded[16 + i] = (padded.Length / 8 >> (15 - i) & 1) == 1;
            cursor = 0;
            Assert.True(System.Threading.Tasks.Task.Run(() => Decode(t, padded, ref cursor)).Wait(5000), "decoding never ends");
            Assert.Equal(bits.Length, cursor);
            // Parses the XML that ToString produced, then checks both the printed form and that
            // re-encoding gives the identical bit sequence.
            object fromXml = t.GetMethod("FromXmlNode", BindingFlags.Public | BindingFlags.Static | BindingFlags.DeclaredOnly).Invoke(null, new object[] { Xml(p.ToString()) });
            Assert.Equal(p.ToString(), fromXml.ToString());
            Assert.Equal(bits.Cast<bool>(), Encode((PARAM_Custom)fromXml).Cast<bool>());   // bit counts too
        }
    
        public static TheoryData<string> Messages() { var d = new TheoryData<string>(); foreach (var t in Impinj.GetTypes().Where(t => t.Name.StartsWith("MSG_"))) d.Add(t.Name); return d; }

        [Theory]
        [MemberData(nameof(Messages))]
        public void EveryMessageRoundTripsWithItsLengthField(string name)
        {
            Type t = Impinj.GetType("Org.LLRP.LTK.LLRPV1.Impinj." + name);
            // Fill covers the message's own fields, and MSG_ID and the extra custom parameter are
            // set afterwards.
            var m = (MSG_CUSTOM_MESSAGE)Fill(Activator.CreateInstance(t));
            m.MSG_ID = 70000;   // above 16 bits
            ((IList)t.GetField("Custom").GetValue(m)).Add(new PARAM_Custom { VendorIdentifier = 25882, ParameterSubtype = 9999, Data = new byte[] { 1, 2, 3 } });
            // Header layout checked here: bits 0–15 come before a 32-bit byte length at bit 16.
            // The 32-bit message ID follows, so the body's vendor field starts at 16 + 32 + 32 =
            // 80.
            var bits = new BitArray(m.ToBitArray());
            int cursor = 16;
            Assert.Equal((ulong)bits.Length / 8, Util.CalculateVal(ref bits, ref cursor, 32));
            cursor = 80;
            Assert.Equal(25882UL, Util.CalculateVal(ref bits, ref cursor, 32));
            cursor = 0;
            object back = Decode(t, bits, ref cursor);
            Assert.Equal(bits.Length, cursor);
            Assert.Equal(m.ToString(), back.ToString());
            // The unknown subtype must survive as a plain custom parameter with its raw bytes.
            Assert.Contains("<Data>010203</Data>", back.ToString());
            // Messages use FromString on the XML text, not FromXmlNode as parameters do.
            object fromXml = t.GetMethod("FromString").Invoke(null, new object[] { m.ToString() });
            Assert.Equal(m.ToString(), fromXml.ToString());
        }

        [Fact]
        public void EnablingExtensionsLetsTheFactoryFindImpinjParametersByVendorAndSubtype()
        {
            // msg is not used again; only its construction happens before the factory calls below.
            var msg = new MSG_IMPINJ_ENABLE_EXTENSIONS();
            var inner = new PARAM_ImpinjEncodeDataKillPassword { KillPassword = 0xCAFE };
            var unknown = new PARAM_Custom { VendorIdentifier = 25882, ParameterSubtype = 1, Data = new byte[] { 0xAB } };
            var outer = new PARAM_ImpinjEncodeData { ImpinjEncodeDataKillPassword = inner };
            // Subtype 1 under the Impinj vendor id is the entry that stays untyped after decoding.
            Assert.True(outer.AddCustomParameter(unknown));
            BitArray bits = Encode(outer);

            int cursor = 0;
            // The factory is called with the plain bits and the full length, not with a type, and
            // must choose the class itself.
            ICustom_Parameter found = CustomParamDecodeFactory.DecodeCustomParameter(ref bits, ref cursor, bits.Length);
            var back = Assert.IsType<PARAM_ImpinjEncodeData>(found);
            Assert.Equal(0xCAFEu, back.ImpinjEncodeDataKillPassword.KillPassword);
            // an Impinj subtype no class has stays a plain custom parameter
            Assert.Equal(typeof(PARAM_Custom), back.Custom[0].GetType());
            Assert.Equal(1u, ((PARAM_Custom)back.Custom[0]).ParameterSubtype);

            // The XML path of the factory must choose the same class from the element.
            XmlNode node = Xml(outer.ToString());
            Assert.IsType<PARAM_ImpinjEncodeData>(CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter(node));
        }

        [Fact]
        public void AnotherParameterRewindsTheCursorAndTruncatedInputThrows()
        {
            // cursor starts at 0 and every check below expects it back at 0, so the later calls
            // reuse it without resetting.
            BitArray bits = Encode(new PARAM_ImpinjEncodeDataKillPassword { KillPassword = 5 });
            int cursor = 0;
            // another subtype of the same vendor: not taken, the cursor is back at the start
            Assert.Null(PARAM_ImpinjEncodeDataUserMemory.FromBitArray(ref bits, ref cursor, bits.Length));
            Assert.Equal(0, cursor);
            // another vendor
            var other = new PARAM_ImpinjEncodeDataKillPassword { VendorIdentifier = 1 };
            // Only the vendor id differs from the KillPassword encoding, so the type's own decoder
            // must still refuse it.
            BitArray otherBits = Encode(other);
            Assert.Null(PARAM_ImpinjEncodeDataKillPassword.FromBitArray(ref otherBits, ref cursor, otherBits.Length));
            Assert.Equal(0, cursor);
            // Dropping the last 16 bits leaves the declared length longer than the data.
            var cut = new BitArray(bits.Length - 16);
            for (int i = 0; i < cut.Length; i++) cut[i] = bits[i];
            Assert.ThrowsAny<Exception>(() => PARAM_ImpinjEncodeDataKillPassword.FromBitArray(ref cut, ref cursor, cut.Length));

            // the data ends inside a trailing custom parameter: an error, not a decoder that never returns
            var outer = (PARAM_ImpinjDetailedVersion)Fill(new PARAM_ImpinjDetailedVersion());   // its records present, the custom one comes next
            // A custom parameter with no data is 96 bits (header, vendor, subtype), so removing
            // the last 32 bits cuts it after its vendor field.
            outer.AddCustomParameter(new PARAM_Custom { VendorIdentifier = 25882, ParameterSubtype = 1, Data = new byte[0] });
            BitArray whole = Encode(outer);
            var inside = new BitArray(whole.Length - 32);
            for (int i = 0; i < inside.Length; i++) inside[i] = whole[i];
            cursor = 0;
            // A faulted task makes Wait throw AggregateException. A decoder still running after 5
            // s makes Wait return false instead, and Assert.Throws then fails.
            var decoding = System.Threading.Tasks.Task.Run(() => PARAM_ImpinjDetailedVersion.FromBitArray(ref inside, ref cursor, inside.Length));
            Assert.Contains("not a complete LLRP message", Assert.Throws<AggregateException>(() => decoding.Wait(5000)).InnerException.Message);
        }
    }
}
