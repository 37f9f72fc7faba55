/*
 * Holds one EPC bit vector and any extension parameters, and converts them between the LLRP binary
 * form and XML text. AppendToBitArray writes a header with a blank length field, then the vendor
 * and subtype words, the EPC's bit count and bits, and each custom parameter, and finally fills in
 * the byte length. FromBitArray reads in the same order. When the type, vendor or subtype does not
 * match, it rewinds the cursor and returns null so the caller can try another decoder. ToString
 * and FromXmlNode handle the XML form of the same fields.
 */
using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
  /// <summary>
  /// An alternate EPC written by an encode-data operation.
  /// </summary>
  public class PARAM_ImpinjEncodeDataAlternateEPC : PARAM_Custom
  {
    /// <summary>
    /// Bit vector whose Count is written ahead of its bits on the wire and shown as the Count
    /// attribute in XML.
    /// </summary>
    public LLRPBitArray EPC = new LLRPBitArray();
    private Int16 EPC_len;

    public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

    /// <summary>
    /// Read-only views of the two identifiers the constructor sets.
    /// </summary>
    public uint VENDOR_ID { get { return this.VendorIdentifier; } }

    public uint SUB_TYPE { get { return this.ParameterSubtype; } }

    public PARAM_ImpinjEncodeDataAlternateEPC()
    {
      // FromBitArray compares the decoded vendor and subtype words against these two values, so
      // changing them changes which binary parameters this class accepts.
      this.VendorIdentifier = 25882;
      this.ParameterSubtype = 1510;
    }

    public bool AddCustomParameter(ICustom_Parameter param)
    {
      // Accepts a parameter that implements this container's marker interface, or one whose
      // runtime type is exactly PARAM_Custom. Any other subclass of PARAM_Custom is refused, and
      // false comes back without adding it.
      if (param is IImpinjEncodeDataAlternateEPC_Custom_Param)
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
      int idxStart = bArr.Length;
      // In TV form only a set bit and a 7-bit type are written, with no length field. Otherwise
      // the header is 6 reserved bits, the 10-bit type and 16 blank bits that are filled in at the
      // end.
      if (tvCoding)
      {
        int idxLen = bArr.Length; bArr.Length += 1;
        bArr[idxLen] = true; Util.AppendIntToBitArray((uint)this.typeID, 7, bArr);
      }
      else
      {
        bArr.Length += 6;
        Util.AppendIntToBitArray((uint)this.typeID, 10, bArr);
        bArr.Length += 16;
      }
      Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
      Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);

      if (this.EPC != null)
      {
        // The count goes first so the decoder knows how many EPC bits follow. When EPC is null,
        // neither the count nor the bits are written.
        Util.AppendIntToBitArray((uint)this.EPC.Count, 16, bArr);
        Util.AppendObjToBitArray((object)this.EPC, this.EPC_len, bArr);
      }

      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for (int nIndex = 0; nIndex < N; nIndex++)
          ((IParameter)this.Custom[nIndex]).AppendToBitArray(bArr);
      }

      // Length is the byte count of everything from idxStart, header included, written over the
      // blank bits at idxStart+16. For example, 208 bits written gives 26.
      if (!tvCoding)
      {
        uint paramLen = (uint)(bArr.Length - idxStart) / 8;
        BitArray lenBitArr = Util.ConvertIntToBitArray(paramLen, 16);
        for (int index = 0; index < lenBitArr.Length; index++)
          bArr[idxStart + 16 + index] = lenBitArr[index];
      }
    }

    public static new PARAM_ImpinjEncodeDataAlternateEPC FromBitArray(ref BitArray bit_array, ref int cursor, int length)
    {
      // Returns null with the cursor unmoved when no bits remain.
      if (cursor >= length)
        return null;
      int old_cursor = cursor;
      object obj = null;
      PARAM_ImpinjEncodeDataAlternateEPC param_inst = new PARAM_ImpinjEncodeDataAlternateEPC();

      param_inst.tvCoding = bit_array[cursor];
      // A TV-coded parameter is never this class; the cursor has not moved yet, so nothing needs
      // rewinding.
      if (param_inst.tvCoding)
        return null;

      // Skips the 6 reserved bits that come before the 10-bit type.
      cursor += 6;
      int typeField = (int)Util.CalculateVal(ref bit_array, ref cursor, 10);
      if (typeField != param_inst.TypeID)
      {
        // Rewinds so the caller can hand the same bits to another decoder.
        cursor = old_cursor;
        return null;
      }
      param_inst.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
      // param_end counts bits from the start of the header, so a length of 26 puts it 208 bits
      // past old_cursor.
      int param_end = old_cursor + (param_inst.length * 8);

      uint vendor_id = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      uint sub_type = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      // The type alone does not select this class; the vendor and subtype words must also equal
      // the constructor's values.
      if (param_inst.VendorIdentifier != vendor_id || param_inst.ParameterSubtype != sub_type)
      {
        cursor = old_cursor;
        return null;
      }

      if (cursor > length || cursor > param_end)
        throw new Exception("Input data is not a complete LLRP message");
      // C# evaluates arguments left to right and cursor is passed by reference, so
      // DetermineFieldLength reads the count before ConvertBitArrayToObj reads that many EPC bits.
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(LLRPBitArray), Util.DetermineFieldLength(ref bit_array, ref cursor));
      param_inst.EPC = (LLRPBitArray)obj;

      // Remaining bits up to param_end are tried as custom parameters. If a result is null,
      // overruns param_end or is refused by AddCustomParameter, the cursor goes back to where that
      // attempt began and decoding stops.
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
      string result = "<Impinj:ImpinjEncodeDataAlternateEPC";
      result += "\r\n";
      result += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
      result += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
      result += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20/impinj.xsd") + "\r\n>";
      result += "\r\n";
      // The EPC's count goes in the Count attribute and its bits are written as hex text.
      result += "  <Impinj:EPC Count=\"" + EPC.Count + "\">" + Util.ConvertArrayTypeToString(this.EPC, "u1v", "Hex") + "</Impinj:EPC>";
      result += "\r\n";
      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for (int nIndex = 0; nIndex < N; nIndex++)
          result += Util.Indent(((IParameter)this.Custom[nIndex]).ToString());
      }
      result += "</Impinj:ImpinjEncodeDataAlternateEPC>";
      result += "\r\n";
      return result;
    }

    public static new PARAM_ImpinjEncodeDataAlternateEPC FromXmlNode(XmlNode node)
    {
      string nodeValue;
      // Maps both the default prefix and "llrp" to the core namespace, and a third prefix to the
      // extension namespace, for the custom-child lookup below.
      XmlNamespaceManager nsmgr = new XmlNamespaceManager(node.OwnerDocument.NameTable);
      nsmgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");

      PARAM_ImpinjEncodeDataAlternateEPC good = new PARAM_ImpinjEncodeDataAlternateEPC();

      nodeValue = XmlUtil.GetNodeValue(node, "EPC");
      good.EPC = (LLRPBitArray)Util.ParseArrayTypeFromString(nodeValue, "u1v", "Hex");
      nodeValue = XmlUtil.GetNodeAttribute(node, "EPC", "Count");
      // A non-empty Count attribute replaces the count set by parsing the hex. Convert.ToInt32
      // throws FormatException on non-numeric text.
      if (nodeValue != String.Empty)
        good.EPC.Count = Convert.ToInt32(nodeValue);

      string[] subParamNames = new string[] { "EPC" };
      // The fixed field name is passed in with the namespace manager, and each node returned is
      // decoded as a custom parameter.
      ArrayList customNodes = XmlUtil.GetXmlNodeCustomChildren(node, subParamNames, nsmgr);
      for (int nIndex = 0; nIndex < customNodes.Count; nIndex++)
      {
        ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customNodes[nIndex]);
        if (custom_param != null)
          good.AddCustomParameter(custom_param);
      }
      return good;
    }
  } // end of PARAM_ImpinjEncodeDataAlternateEPC
}
