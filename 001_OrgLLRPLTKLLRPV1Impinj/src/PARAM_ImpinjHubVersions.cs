/*
 * Encodes and decodes an LLRP vendor custom parameter that has no fields of its own, only a list
 * of nested custom parameters, in both the binary bit layout and XML. AddCustomParameter is the
 * single way into the Custom list, and both decoders use it. FromBitArray and FromXmlNode each
 * start from a fresh instance whose constructor has already set the vendor and subtype numbers,
 * then fill Custom. AppendToBitArray writes the header with a blank length, appends the children,
 * and only then patches in the length, because the children must be encoded before the length is
 * known.
 */
using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
  /// <summary>
  /// Versions of the antenna hubs, nested in PARAM_ImpinjDetailedVersion; each hub's version comes as a nested custom parameter.
  /// </summary>
  public class PARAM_ImpinjHubVersions : PARAM_Custom
  {

    /// <summary>
    /// Nested parameters, kept in wire and XML order; being readonly, the list reference cannot be
    /// replaced, only filled.
    /// </summary>
    public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

    public uint VENDOR_ID { get { return this.VendorIdentifier; } }

    public uint SUB_TYPE { get { return this.ParameterSubtype; } }

    public PARAM_ImpinjHubVersions()
    {
      // FromBitArray compares incoming vendor and subtype numbers against these constructor
      // values, so changing them changes which input this class accepts.
      this.VendorIdentifier = 25882;
      this.ParameterSubtype = 30;
    }

    /// <summary>
    /// Accepts a child that implements this parameter's marker interface, or whose runtime type is
    /// exactly PARAM_Custom; other PARAM_Custom subclasses are refused, and a false return makes
    /// FromBitArray end its child loop.
    /// </summary>
    public bool AddCustomParameter(ICustom_Parameter param)
    {
      if (param is IImpinjHubVersions_Custom_Param)
      {
        this.Custom.Add(param);
        return true;
      }
      if (param.GetType() == typeof(PARAM_Custom))
      {
        this.Custom.Add(param);
        return true;
      }
      return false;
    }

    public override void AppendToBitArray(AutoGrowingBitArray bArr)
    {
      // Start bit of this parameter, kept to compute its length and to find the length slot
      // afterwards.
      int idxStart = bArr.Length;
      if (tvCoding)
      {
        int idxLen = bArr.Length; bArr.Length += 1;
        bArr[idxLen] = true; Util.AppendIntToBitArray((uint)this.typeID, 7, bArr);
      }
      else
      {
        // TLV header: 6 zero reserved bits, the 10-bit type, then 16 blank bits for the length
        // patched in at the end.
        bArr.Length += 6;
        Util.AppendIntToBitArray((uint)this.typeID, 10, bArr);
        bArr.Length += 16;
      }
      Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
      Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);


      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for (int nIndex = 0; nIndex < N; nIndex++)
          ((IParameter)this.Custom[nIndex]).AppendToBitArray(bArr);
      }

      if (!tvCoding)
      {
        // Byte length of everything written since idxStart; with no children that is 6+10+16+32+32
        // = 96 bits, so 12.
        uint paramLen = (uint)(bArr.Length - idxStart) / 8;
        BitArray lenBitArr = Util.ConvertIntToBitArray(paramLen, 16);
        // Overwrites the blank slot at bits 16 to 31 after idxStart, just past the reserved bits
        // and the type.
        for (int index = 0; index < lenBitArr.Length; index++)
          bArr[idxStart + 16 + index] = lenBitArr[index];
      }
    }

    public static new PARAM_ImpinjHubVersions FromBitArray(ref BitArray bit_array, ref int cursor, int length)
    {
      if (cursor >= length)
        return null;
      int old_cursor = cursor;
      object obj = null;
      PARAM_ImpinjHubVersions param_inst = new PARAM_ImpinjHubVersions();

      // A set first bit marks TV encoding, which this parameter is not decoded from, so null is
      // returned.
      param_inst.tvCoding = bit_array[cursor];
      if (param_inst.tvCoding)
        return null;

      cursor += 6;
      int typeField = (int)Util.CalculateVal(ref bit_array, ref cursor, 10);
      if (typeField != param_inst.TypeID)
      {
        cursor = old_cursor;
        return null;
      }
      param_inst.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
      // End bit of this parameter; for example, a length of 12 bytes starting at bit 0 gives
      // param_end 96.
      int param_end = old_cursor + (param_inst.length * 8);

      uint vendor_id = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      uint sub_type = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      // A TLV with the right type but another vendor or subtype is a different custom parameter,
      // so the cursor is rewound for the caller to try another decoder.
      if (param_inst.VendorIdentifier != vendor_id || param_inst.ParameterSubtype != sub_type)
      {
        cursor = old_cursor;
        return null;
      }


      // Children are read until param_end; a child that fails to decode, runs past param_end or is
      // refused by AddCustomParameter is left unread by rewinding to its start.
      while (cursor < param_end)
      {
        int old_cursor2 = cursor;
        ICustom_Parameter decoded_custom = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
        if (decoded_custom == null || cursor > param_end || !param_inst.AddCustomParameter(decoded_custom))
        {
          cursor = old_cursor2;
          break;
        }
      }
      return param_inst;
    }

    public override string ToString()
    {
      string result = "<Impinj:ImpinjHubVersions";
      result += "\r\n";
      result += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
      result += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
      result += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20/impinj.xsd") + "\r\n>";
      result += "\r\n";
      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for (int nIndex = 0; nIndex < N; nIndex++)
          result += Util.Indent(((IParameter)this.Custom[nIndex]).ToString());
      }
      result += "</Impinj:ImpinjHubVersions>";
      result += "\r\n";
      return result;
    }

    public static new PARAM_ImpinjHubVersions FromXmlNode(XmlNode node)
    {
      string nodeValue;
      XmlNamespaceManager nsmgr = new XmlNamespaceManager(node.OwnerDocument.NameTable);
      nsmgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");

      PARAM_ImpinjHubVersions good = new PARAM_ImpinjHubVersions();


      // There are no fields here, so no element names are passed when the custom children are
      // collected.
      string[] subParamNames = new string[] {  };
      ArrayList customNodes = XmlUtil.GetXmlNodeCustomChildren(node, subParamNames, nsmgr);
      for (int nIndex = 0; nIndex < customNodes.Count; nIndex++)
      {
        ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customNodes[nIndex]);
        // Nodes the factory cannot decode are skipped, and the result of AddCustomParameter is not
        // checked, so refused children are dropped.
        if (custom_param != null)
          good.AddCustomParameter(custom_param);
      }
      return good;
    }
  } // end of PARAM_ImpinjHubVersions
}
