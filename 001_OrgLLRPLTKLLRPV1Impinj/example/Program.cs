// Example: an Impinj parameter and an Impinj message to LLRP binary and back, and their XML.
using System;
using System.Collections;
using System.Linq;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;
using Org.LLRP.LTK.LLRPV1.Impinj;

static class Example
{
    /// <summary>
    /// Packs each run of 8 bools into a byte, with the first bool as the most significant bit, and
    /// prints it as two uppercase hex digits. Leftover bits past a multiple of 8 are dropped. For
    /// example, true,true,false,false,false,false,false,false gives "C0".
    /// </summary>
    static string Hex(bool[] bits) =>
        string.Concat(Enumerable.Range(0, bits.Length / 8).Select(i => Enumerable.Range(0, 8).Aggregate(0, (v, b) => v << 1 | (bits[8 * i + b] ? 1 : 0)).ToString("X2")));

    static void Main()
    {
        // registers this extension with the toolkit's decode factories
        var enable = new MSG_IMPINJ_ENABLE_EXTENSIONS { MSG_ID = 1 };

        var linkMonitor = new PARAM_ImpinjLinkMonitorConfiguration { LinkMonitorMode = ENUM_ImpinjLinkMonitorMode.Enabled, LinkDownThreshold = 5 };
        var bArr = new AutoGrowingBitArray();
        linkMonitor.AppendToBitArray(bArr);
        var bits = new bool[bArr.Length];
        bArr.CopyTo(bits, 0);
        Console.WriteLine("parameter, encoded: " + Hex(bits));
        // BitArray built from a bool[] keeps the same order, so the decoder reads the bits in the
        // order they were written.
        var ba = new BitArray(bits);
        int cursor = 0;
        ICustom_Parameter decoded = CustomParamDecodeFactory.DecodeCustomParameter(ref ba, ref cursor, ba.Length);
        Console.WriteLine("parameter, decoded as " + decoded.GetType().Name + ":");
        Console.WriteLine(decoded);

        var save = new MSG_IMPINJ_SAVE_SETTINGS { MSG_ID = 2, SaveConfiguration = true };
        // A plain PARAM_Custom is the kind that AddCustomParameter methods accept for vendor
        // parameters they do not recognise.
        save.AddCustomParameter(new PARAM_Custom { VendorIdentifier = 25882, ParameterSubtype = 9999, Data = new byte[] { 0xC0, 0xDE } });
        bool[] msgBits = save.ToBitArray();
        Console.WriteLine("message, encoded: " + Hex(msgBits));
        var mba = new BitArray(msgBits);
        // Reset because the message is decoded from a new array that starts at bit 0.
        cursor = 0;
        Console.WriteLine("message, decoded:");
        Console.WriteLine(MSG_IMPINJ_SAVE_SETTINGS.FromBitArray(ref mba, ref cursor, mba.Length));
    }
}
