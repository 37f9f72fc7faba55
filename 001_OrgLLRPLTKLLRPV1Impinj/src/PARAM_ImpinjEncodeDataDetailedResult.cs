/*
 * Holds seven per-operation results of an encode, each an 8-bit enum, plus any extension
 * parameters, and converts them between LLRP binary and XML text. AppendToBitArray writes a header
 * with a blank length field, the vendor and subtype words, the seven results in declaration order
 * and the custom parameters, then fills in the byte length. FromBitArray reads the same order,
 * rewinds and returns null on a type, vendor or subtype mismatch, and throws when the cursor
 * passes the buffer or the declared end. ToString and FromXmlNode use the same seven element
 * names.
 */
using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
  /// <summary>
  /// The result of each operation of an encode, nested in PARAM_ImpinjEncodeDataResult.
  /// </summary>
  public class PARAM_ImpinjEncodeDataDetailedResult : PARAM_Custom
  {
    /// <summary>
    /// On the wire and in XML the seven results appear in this declaration order: PC bits, access
    /// password, kill password, user memory, alternate EPC, QT config, lock config.
    /// </summary>
    public ENUM_ImpinjEncodeDataResultType PCBitsResult;
    /// <summary>
    /// Each 8 set here is the width given to AppendObjToBitArray and matches the 8 bits
    /// FromBitArray reads for that result.
    /// </summary>
    private Int16 PCBitsResult_len = 8;
    public ENUM_ImpinjEncodeDataResultType AccessPasswordResult;
    private Int16 AccessPasswordResult_len = 8;
    public ENUM_ImpinjEncodeDataResultType KillPasswordResult;
    private Int16 KillPasswordResult_len = 8;
    public ENUM_ImpinjEncodeDataResultType UserMemoryResult;
    private Int16 UserMemoryResult_len = 8;
    public ENUM_ImpinjEncodeDataResultType AlternateEPCResult;
    private Int16 AlternateEPCResult_len = 8;
    public ENUM_ImpinjEncodeDataResultType QTConfigResult;
    private Int16 QTConfigResult_len = 8;
    public ENUM_ImpinjEncodeDataResultType LockConfigResult;
    private Int16 LockConfigResult_len = 8;

    public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

    /// <summary>
    /// Read-only views of the two identifiers the constructor sets.
    /// </summary>
    public uint VENDOR_ID { get { return this.VendorIdentifier; } }

    public uint SUB_TYPE { get { return this.ParameterSubtype; } }

    public PARAM_ImpinjEncodeDataDetailedResult()
    {
      // FromBitArray accepts a parameter only if its decoded vendor and subtype words equal these
      // values.
      this.VendorIdentifier = 25882;
      this.ParameterSubtype = 1519;
    }

    public bool AddCustomParameter(ICustom_Parameter param)
    {
      // Accepts a parameter that implements this container's marker interface, or one whose
      // runtime type is exactly PARAM_Custom. Any other subclass is refused and false is returned.
      if (param is IImpinjEncodeDataDetailedResult_Custom_Param)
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
      // In TV form only a set bit and a 7-bit type are written, with no length. Otherwise 6
      // reserved bits, the 10-bit type and 16 blank length bits are written.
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

      // Each result's append is wrapped so an exception from it is caught and ignored. That result
      // is left out, the rest are still written, and the filled-in length counts only the bits
      // actually written.
      try
      {
        Util.AppendObjToBitArray((object)this.PCBitsResult, this.PCBitsResult_len, bArr);
      }
      catch { };
      try
      {
        Util.AppendObjToBitArray((object)this.AccessPasswordResult, this.AccessPasswordResult_len, bArr);
      }
      catch { };
      try
      {
        Util.AppendObjToBitArray((object)this.KillPasswordResult, this.KillPasswordResult_len, bArr);
      }
      catch { };
      try
      {
        Util.AppendObjToBitArray((object)this.UserMemoryResult, this.UserMemoryResult_len, bArr);
      }
      catch { };
      try
      {
        Util.AppendObjToBitArray((object)this.AlternateEPCResult, this.AlternateEPCResult_len, bArr);
      }
      catch { };
      try
      {
        Util.AppendObjToBitArray((object)this.QTConfigResult, this.QTConfigResult_len, bArr);
      }
      catch { };
      try
      {
        Util.AppendObjToBitArray((object)this.LockConfigResult, this.LockConfigResult_len, bArr);
      }
      catch { };

      // Custom parameters come after all seven results, in list order, and each writes its own
      // header.
      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for (int nIndex = 0; nIndex < N; nIndex++)
          ((IParameter)this.Custom[nIndex]).AppendToBitArray(bArr);
      }

      // With no custom parameters: 32 header bits + 64 identifier bits + 7 × 8 result bits = 152
      // bits, so 19 goes into the 16 bits at idxStart+16.
      if (!tvCoding)
      {
        uint paramLen = (uint)(bArr.Length - idxStart) / 8;
        BitArray lenBitArr = Util.ConvertIntToBitArray(paramLen, 16);
        for (int index = 0; index < lenBitArr.Length; index++)
          bArr[idxStart + 16 + index] = lenBitArr[index];
      }
    }

    public static new PARAM_ImpinjEncodeDataDetailedResult FromBitArray(ref BitArray bit_array, ref int cursor, int length)
    {
      // Returns null with the cursor unmoved when no bits remain.
      if (cursor >= length)
        return null;
      int old_cursor = cursor;
      object obj = null;
      PARAM_ImpinjEncodeDataDetailedResult param_inst = new PARAM_ImpinjEncodeDataDetailedResult();

      param_inst.tvCoding = bit_array[cursor];
      // A TV-coded parameter is never this class; the cursor has not moved yet.
      if (param_inst.tvCoding)
        return null;

      // Skips the 6 reserved bits before the 10-bit type.
      cursor += 6;
      int typeField = (int)Util.CalculateVal(ref bit_array, ref cursor, 10);
      if (typeField != param_inst.TypeID)
      {
        // Rewinds so the same bits can go to another decoder.
        cursor = old_cursor;
        return null;
      }
      param_inst.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
      // param_end is in bits from the header start. A length of 19 puts it 152 bits on, right
      // after LockConfigResult when no custom parameters follow.
      int param_end = old_cursor + (param_inst.length * 8);

      uint vendor_id = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      uint sub_type = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      // The type alone does not select this class; the vendor and subtype words must also match
      // the constructor's values.
      if (param_inst.VendorIdentifier != vendor_id || param_inst.ParameterSubtype != sub_type)
      {
        cursor = old_cursor;
        return null;
      }

      // Before each result, a cursor already past the buffer length or param_end raises an
      // exception reporting an incomplete message.
      if (cursor > length || cursor > param_end)
        throw new Exception("Input data is not a complete LLRP message");
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt32), 8);
      // Each result is read as an 8-bit unsigned value and cast to the enum. A value with no named
      // member is still stored, and ToString prints it as a number.
      param_inst.PCBitsResult = (ENUM_ImpinjEncodeDataResultType)(UInt32)obj;
      if (cursor > length || cursor > param_end)
        throw new Exception("Input data is not a complete LLRP message");
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt32), 8);
      // Second result, 8 bits further on.
      param_inst.AccessPasswordResult = (ENUM_ImpinjEncodeDataResultType)(UInt32)obj;
      if (cursor > length || cursor > param_end)
        throw new Exception("Input data is not a complete LLRP message");
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt32), 8);
      // Third result; the cursor is now 24 bits past the subtype word.
      param_inst.KillPasswordResult = (ENUM_ImpinjEncodeDataResultType)(UInt32)obj;
      if (cursor > length || cursor > param_end)
        throw new Exception("Input data is not a complete LLRP message");
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt32), 8);
      // Fourth result.
      param_inst.UserMemoryResult = (ENUM_ImpinjEncodeDataResultType)(UInt32)obj;
      if (cursor > length || cursor > param_end)
        throw new Exception("Input data is not a complete LLRP message");
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt32), 8);
      // Fifth result.
      param_inst.AlternateEPCResult = (ENUM_ImpinjEncodeDataResultType)(UInt32)obj;
      if (cursor > length || cursor > param_end)
        throw new Exception("Input data is not a complete LLRP message");
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt32), 8);
      // Sixth result.
      param_inst.QTConfigResult = (ENUM_ImpinjEncodeDataResultType)(UInt32)obj;
      if (cursor > length || cursor > param_end)
        throw new Exception("Input data is not a complete LLRP message");
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt32), 8);
      // Seventh and last result; the seven reads together advance the cursor by 56 bits.
      param_inst.LockConfigResult = (ENUM_ImpinjEncodeDataResultType)(UInt32)obj;

      // Remaining bits up to param_end are tried as custom parameters. On a null result, an
      // overrun past param_end or a refusal by AddCustomParameter, the cursor goes back to where
      // that attempt began and the loop stops.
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
      string result = "<Impinj:ImpinjEncodeDataDetailedResult";
      result += "\r\n";
      result += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
      result += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
      result += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20/impinj.xsd") + "\r\n>";
      result += "\r\n";
      // Each result is written by its enum member name, in the same order used on the wire.
      result += "  <Impinj:PCBitsResult>" + this.PCBitsResult.ToString() + "</Impinj:PCBitsResult>";
      result += "\r\n";
      result += "  <Impinj:AccessPasswordResult>" + this.AccessPasswordResult.ToString() + "</Impinj:AccessPasswordResult>";
      result += "\r\n";
      result += "  <Impinj:KillPasswordResult>" + this.KillPasswordResult.ToString() + "</Impinj:KillPasswordResult>";
      result += "\r\n";
      result += "  <Impinj:UserMemoryResult>" + this.UserMemoryResult.ToString() + "</Impinj:UserMemoryResult>";
      result += "\r\n";
      result += "  <Impinj:AlternateEPCResult>" + this.AlternateEPCResult.ToString() + "</Impinj:AlternateEPCResult>";
      result += "\r\n";
      result += "  <Impinj:QTConfigResult>" + this.QTConfigResult.ToString() + "</Impinj:QTConfigResult>";
      result += "\r\n";
      result += "  <Impinj:LockConfigResult>" + this.LockConfigResult.ToString() + "</Impinj:LockConfigResult>";
      result += "\r\n";
      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for (int nIndex = 0; nIndex < N; nIndex++)
          result += Util.Indent(((IParameter)this.Custom[nIndex]).ToString());
      }
      result += "</Impinj:ImpinjEncodeDataDetailedResult>";
      result += "\r\n";
      return result;
    }

    public static new PARAM_ImpinjEncodeDataDetailedResult FromXmlNode(XmlNode node)
    {
      string nodeValue;
      // Maps the default prefix and "llrp" to the core namespace and a third prefix to the
      // extension namespace.
      XmlNamespaceManager nsmgr = new XmlNamespaceManager(node.OwnerDocument.NameTable);
      nsmgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");

      PARAM_ImpinjEncodeDataDetailedResult good = new PARAM_ImpinjEncodeDataDetailedResult();

      nodeValue = XmlUtil.GetNodeValue(node, "PCBitsResult");
      // Enum.Parse accepts a member name or a numeric string, and throws ArgumentException when
      // the text matches neither. The other six results are parsed the same way.
      good.PCBitsResult = (ENUM_ImpinjEncodeDataResultType)Enum.Parse(typeof(ENUM_ImpinjEncodeDataResultType), nodeValue);
      nodeValue = XmlUtil.GetNodeValue(node, "AccessPasswordResult");
      good.AccessPasswordResult = (ENUM_ImpinjEncodeDataResultType)Enum.Parse(typeof(ENUM_ImpinjEncodeDataResultType), nodeValue);
      nodeValue = XmlUtil.GetNodeValue(node, "KillPasswordResult");
      good.KillPasswordResult = (ENUM_ImpinjEncodeDataResultType)Enum.Parse(typeof(ENUM_ImpinjEncodeDataResultType), nodeValue);
      nodeValue = XmlUtil.GetNodeValue(node, "UserMemoryResult");
      good.UserMemoryResult = (ENUM_ImpinjEncodeDataResultType)Enum.Parse(typeof(ENUM_ImpinjEncodeDataResultType), nodeValue);
      nodeValue = XmlUtil.GetNodeValue(node, "AlternateEPCResult");
      good.AlternateEPCResult = (ENUM_ImpinjEncodeDataResultType)Enum.Parse(typeof(ENUM_ImpinjEncodeDataResultType), nodeValue);
      nodeValue = XmlUtil.GetNodeValue(node, "QTConfigResult");
      good.QTConfigResult = (ENUM_ImpinjEncodeDataResultType)Enum.Parse(typeof(ENUM_ImpinjEncodeDataResultType), nodeValue);
      nodeValue = XmlUtil.GetNodeValue(node, "LockConfigResult");
      good.LockConfigResult = (ENUM_ImpinjEncodeDataResultType)Enum.Parse(typeof(ENUM_ImpinjEncodeDataResultType), nodeValue);

      // The seven fixed names are passed in with the namespace manager, and each node returned is
      // decoded as a custom parameter.
      string[] subParamNames = new string[] { "PCBitsResult", "AccessPasswordResult", "KillPasswordResult", "UserMemoryResult", "AlternateEPCResult", "QTConfigResult", "LockConfigResult" };
      ArrayList customNodes = XmlUtil.GetXmlNodeCustomChildren(node, subParamNames, nsmgr);
      for (int nIndex = 0; nIndex < customNodes.Count; nIndex++)
      {
        ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customNodes[nIndex]);
        if (custom_param != null)
          good.AddCustomParameter(custom_param);
      }
      return good;
    }
  } // end of PARAM_ImpinjEncodeDataDetailedResult
}
