/*
 * Defines two vendor custom parameters that can be carried in a C1G2 inventory command, and one
 * vendor custom message that carries custom parameters. Each type can encode itself to LLRP binary
 * bits, decode itself from bits, and write or parse XML. Both parameter classes use the same
 * layout: a TLV header, a 32-bit vendor identifier, a 32-bit subtype, one 8-bit mode, then zero or
 * more nested custom parameters. The 16-bit length is patched in after the body is written.
 * Decoding moves a shared cursor through a BitArray and puts it back whenever the bits belong to
 * something else, so the caller can try another decoder. Nested parameters are resolved through
 * CustomParamDecodeFactory, which the message constructor loads with this assembly.
 */
namespace Org.LLRP.LTK.LLRPV1.Impinj
{
  using System;
  using Org.LLRP.LTK.LLRPV1;
  using Org.LLRP.LTK.LLRPV1.DataType;

  /// <summary>
  /// Custom parameter holding one 8-bit verification mode plus optional nested customs. It can be
  /// attached to a C1G2 inventory command through the marker interface it implements.
  /// </summary>
  public class PARAM_ImpinjTagFilterVerificationConfiguration : PARAM_Custom, IC1G2InventoryCommand_Custom_Param
  {
    /// <summary>
    /// Read-only views of the identifiers the constructor fixes. Decoding compares incoming values
    /// against these same fields.
    /// </summary>
    public uint VENDOR_ID { get { return VendorIdentifier; } }
    public uint SUB_TYPE { get { return ParameterSubtype; } }

    /// <summary>
    /// Written using the 8 bits given by TagFilterVerificationMode_len, and decoded from exactly 8
    /// bits as an unsigned value cast to the enum.
    /// </summary>
    public ENUM_ImpinjTagFilterVerificationMode TagFilterVerificationMode;

    /// 8 bits - 8 bits 
    private short TagFilterVerificationMode_len = 8;

    /// <summary>
    /// Nested custom parameters in insertion order. The encoders emit them after the mode, and
    /// AddCustomParameter decides which ones get in.
    /// </summary>
    public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

    /// <summary>
    /// Fixes the vendor identifier and subtype. FromBitArray builds a fresh instance just so it can
    /// compare incoming header values against these.
    /// </summary>
    public PARAM_ImpinjTagFilterVerificationConfiguration()
    {
      VendorIdentifier = 25882;
      ParameterSubtype = 1586;
    }

    /// <summary>
    /// Accepts a parameter that implements this class's marker interface, or one whose runtime type
    /// is exactly PARAM_Custom. A subclass of PARAM_Custom without the marker is refused. Returning
    /// false lets the decoders stop and rewind.
    /// </summary>
    public bool AddCustomParameter(ICustom_Parameter param)
    {
      if ((param is IImpinjTagFilterVerificationConfiguration_Custom_Param))
      {
        Custom.Add(param);
        return true;
      }
      if (param.GetType() == typeof(PARAM_Custom))
      {
        Custom.Add(param);
        return true;
      }
      return false;
    }

    /// <summary>
    /// Appends the encoded parameter to a growing bit array. In TLV form the header is 6 reserved
    /// bits, a 10-bit type and a 16-bit length slot. That slot starts 16 bits after b4length and is
    /// filled only once the whole body has been appended.
    /// </summary>
    public override void AppendToBitArray(AutoGrowingBitArray bArr)
    {
      int b4length = bArr.Length;

      // TV form: a set marker bit, then a 7-bit type, with no length field.
      if (tvCoding) {
        int posTV = bArr.Length;
        bArr.Length += 1;
        bArr[posTV] = true;
        Util.AppendIntToBitArray(typeID, 7, bArr);
      }
      else
      {
        // Growing Length leaves the 6 reserved bits as zeros, and after the type it leaves the 16
        // length bits as zeros until the end of this method.
        bArr.Length += 6;
        Util.AppendIntToBitArray(typeID, 10, bArr);
        bArr.Length += 16;
      }

      Util.AppendIntToBitArray(VendorIdentifier, 32, bArr);
      Util.AppendIntToBitArray(ParameterSubtype, 32, bArr);

      if (TagFilterVerificationMode != null)
      {
        try
        {
          Util.AppendObjToBitArray(TagFilterVerificationMode, TagFilterVerificationMode_len, bArr);
        }
        catch (Exception)
        {
        }
      }

      // Each nested parameter appends itself in list order, so its bytes count toward this
      // parameter's length.
      if (Custom != null)
      {
        int length = Custom.Length;
        for (int i = 0; i < length; i++)
        {
          ((IParameter)Custom[i]).AppendToBitArray(bArr);
        }
      }

      // Add length for TLV parameters
      if (!tvCoding) {
        // Worked example: with no nested customs the size is 32 header bits + 32 + 32 + 8 = 104
        // bits. So 13 is written into the 16 bits at b4length + 16. The integer division assumes
        // the total is a whole number of bytes.
        System.Collections.BitArray lenBit = Util.ConvertIntToBitArray((uint)(bArr.Length - b4length) / 8, 16);
        for (int i = 0; i < lenBit.Length; i++)  {
          bArr[b4length + 16 + i] = lenBit[i];
        }
      }
    }

    /// <summary>
    /// Same layout as AppendToBitArray, but written into a preallocated bool array at cursor. The
    /// caller must size bit_array large enough, because nothing here grows it.
    /// </summary>
    public override void ToBitArray(ref bool[] bit_array, ref int cursor)
    {
      int b4cursor = cursor;

      if (tvCoding)
      {
        bit_array[cursor] = true; cursor += 1;
        // TV header: a set bit followed by the 7-bit type, and no length field.
        Util.ConvertIntToBitArray(typeID, 7).CopyTo(bit_array, cursor); cursor += 7;
      }
      else
      {
        // Skips the 6 reserved bits, then leaves a 16-bit gap after the type for the length
        // patched at the end.
        cursor += 6;
        Util.ConvertIntToBitArray(typeID, 10).CopyTo(bit_array, cursor); cursor += 10;
        cursor += 16;
      }

      Util.ConvertIntToBitArray(VendorIdentifier, 32).CopyTo(bit_array, cursor); cursor += 32;
      Util.ConvertIntToBitArray(ParameterSubtype, 32).CopyTo(bit_array, cursor); cursor += 32;

      if (TagFilterVerificationMode != null)
      {
        try
        {
          System.Collections.BitArray tempBitArray = Util.ConvertObjToBitArray(TagFilterVerificationMode, TagFilterVerificationMode_len);
          tempBitArray.CopyTo(bit_array, cursor); cursor += tempBitArray.Length;
        }
        catch (Exception)
        {
        }
      }

      if (Custom != null)
      {
        int length = Custom.Length;
        for (int i = 0; i < length; i++) 
        {
          ((IParameter)Custom[i]).ToBitArray(ref bit_array, ref cursor);
        }
      }

      // Add length for TLV parameters
      if (!tvCoding) {
        // The length covers everything from b4cursor, header included, counted in bytes.
        Util.ConvertIntToBitArray((uint)(cursor - b4cursor) / 8, 16).CopyTo(bit_array, b4cursor + 16);
      }
    }

    /// <summary>
    /// Decodes one TLV instance starting at cursor, within the first length bits. It returns null
    /// with cursor back at its start when the bits are TV-coded or carry another type, vendor
    /// identifier or subtype, so a caller can try other decoders. It throws when the fixed fields
    /// run past the data.
    /// </summary>
    public static PARAM_ImpinjTagFilterVerificationConfiguration FromBitArray(ref System.Collections.BitArray bit_array, ref int cursor, int length)
    {
      if (cursor >= length)
      {
        return null;
      }
      short fieldLength = 0;
      int bitpos = cursor;
      object resolvedval = null;
      PARAM_ImpinjTagFilterVerificationConfiguration param = new PARAM_ImpinjTagFilterVerificationConfiguration();
      // The first bit marks TV coding. This parameter is decoded only in TLV form, and the cursor
      // has not moved yet at this point.
      param.tvCoding = bit_array[cursor];
      if (param.tvCoding)
      {
        return null;
      }
      // Skips the 6 reserved bits; the 10-bit type follows.
      cursor += 6;
      if ((uint)Util.CalculateVal(ref bit_array, ref cursor, 10) != param.TypeID)
      {
        cursor = bitpos;
        return null;
      }
      // The length field counts bytes from the parameter's first bit, so paramEnd is in bits. For
      // example, a length of 13 starting at bit 100 gives paramEnd 204.
      param.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
      int paramEnd = bitpos + param.length * 8;
      uint vendorId = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      uint subtype = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      if ((param.VendorIdentifier != vendorId) || (param.ParameterSubtype != subtype))
      {
        cursor = bitpos;
        return null;
      }
      // Checked after the fixed fields, so a truncated buffer raises an error instead of returning
      // a partial object.
      if ((cursor > length) || (cursor > paramEnd))
      {
        throw new System.Exception("Input data is not a complete LLRP message");
      }
      fieldLength = 8;
      // Reads the mode as an 8-bit unsigned value and casts it. A value with no named enum member
      // is kept as a plain number.
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref resolvedval, typeof(uint), (int)fieldLength);
      param.TagFilterVerificationMode = (ENUM_ImpinjTagFilterVerificationMode)((uint)resolvedval);
      while (cursor < paramEnd)
      {
        int oldCursor = cursor;
        ICustom_Parameter param2 = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
        // Bits that are no custom parameter, one that overruns paramEnd, or one this type will not
        // accept end the loop with the cursor restored, so those bits stay for the caller.
        if (((param2 == null) || (cursor > paramEnd)) || !param.AddCustomParameter(param2))
        {
          cursor = oldCursor;
          break;
        }
      }

      // The cursor now sits at paramEnd, or at the first bits that could not be taken as a nested
      // custom.
      return param;
    }

    /// <summary>
    /// Renders the parameter as an XML fragment. The namespace declarations go on its own element,
    /// the mode is written as its enum name, and each nested custom is indented by Util.Indent.
    /// </summary>
    public override string ToString()
    {
      string xml = "<Impinj:ImpinjTagFilterVerificationConfiguration";
      xml += "\r\n";
      xml += string.Format("    xmlns:{0}=\"{1}\"\n", new object[] { "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" });
      xml += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
      xml = xml + "    " + string.Format("xsi:schemaLocation=\"{0} {1}\"", new object[] { "http://developer.impinj.com/ltk/schema/encoding/xml/1.50", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd" }) + "\r\n>";
      xml += "\r\n";

      if (TagFilterVerificationMode != null)
      {
        xml = xml + "  <Impinj:TagFilterVerificationMode>" + TagFilterVerificationMode.ToString() + "</Impinj:TagFilterVerificationMode>";
      }
      xml += "\r\n";

      if (Custom != null)
      {
        int length = Custom.Length;
        for (int i = 0; i < length; i++)
        {
          xml += Util.Indent(Custom[i].ToString());
        }
      }

      xml += "</Impinj:ImpinjTagFilterVerificationConfiguration>";
      xml += "\r\n";
      return xml;
    }

    /// <summary>
    /// Builds an instance from an XML element. The mode child is required: Enum.Parse throws when
    /// its text names no member of the enum.
    /// </summary>
    public static PARAM_ImpinjTagFilterVerificationConfiguration FromXmlNode(System.Xml.XmlNode node)
    {
      System.Collections.ArrayList custom = new System.Collections.ArrayList();

      // The empty prefix and llrp both map to the core LLRP namespace. The vendor prefix lets the
      // custom-children lookup resolve vendor elements.
      System.Xml.XmlNamespaceManager nsmgr = new System.Xml.XmlNamespaceManager(node.OwnerDocument.NameTable);
      nsmgr.AddNamespace("",     @"http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("llrp", @"http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("Impinj", @"http://developer.impinj.com/ltk/schema/encoding/xml/1.50");

      PARAM_ImpinjTagFilterVerificationConfiguration param = new PARAM_ImpinjTagFilterVerificationConfiguration();
      {
        string strVal = XmlUtil.GetNodeValue(node, "TagFilterVerificationMode");
        param.TagFilterVerificationMode = (ENUM_ImpinjTagFilterVerificationMode) System.Enum.Parse(typeof(ENUM_ImpinjTagFilterVerificationMode), strVal);
      }

      System.Collections.ArrayList CustomList = XmlUtil.GetXmlNodeCustomChildren(node, new string[0], nsmgr);
      if (CustomList != null) 
      {
        for (int i = 0; i < CustomList.Count; i++)
        {
          // The custom list records nodes already accepted, so a node that appears twice in
          // CustomList is added once. Rejected nodes are not recorded and are dropped.
          if (!custom.Contains(CustomList[i]))
          {
            ICustom_Parameter param2 = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((System.Xml.XmlNode) CustomList[i]);
            if ((param2 != null) && param.AddCustomParameter(param2))
            {
              custom.Add(CustomList[i]);
            }
          }
        }
      }

      return param;
    }
  }

  /// <summary>
  /// Same encoding, decoding and XML handling as the class above. It differs only in the subtype,
  /// the enum carried as its 8-bit mode, and the marker interface that AddCustomParameter accepts.
  /// </summary>
  public class PARAM_ImpinjEnableTagPopulationEstimationAlgorithm : PARAM_Custom, IC1G2InventoryCommand_Custom_Param
  {
    public uint VENDOR_ID { get { return VendorIdentifier; } }
    public uint SUB_TYPE { get { return ParameterSubtype; } }

    public ENUM_ImpinjTagPopulationEstimationMode TagPopulationEstimationMode;

    /// 8 bits - 8 bits 
    private short TagPopulationEstimationMode_len = 8;

    public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

    /// <summary>
    /// The subtype differs from the class above by one, and that comparison is how FromBitArray
    /// tells the two apart under the same vendor identifier.
    /// </summary>
    public PARAM_ImpinjEnableTagPopulationEstimationAlgorithm()
    {
      VendorIdentifier = 25882;
      ParameterSubtype = 1587;
    }

    /// <summary>
    /// Same acceptance rule as the class above, checked against this class's own marker interface.
    /// </summary>
    public bool AddCustomParameter(ICustom_Parameter param)
    {
      if ((param is IImpinjEnableTagPopulationEstimationAlgorithm_Custom_Param))
      {
        Custom.Add(param);
        return true;
      }
      if (param.GetType() == typeof(PARAM_Custom))
      {
        Custom.Add(param);
        return true;
      }
      return false;
    }

    /// <summary>
    /// TLV header with a 16-bit length gap, patched from the final size, exactly as in the class
    /// above.
    /// </summary>
    public override void AppendToBitArray(AutoGrowingBitArray bArr)
    {
      int b4length = bArr.Length;

      if (tvCoding) {
        int posTV = bArr.Length;
        bArr.Length += 1;
        bArr[posTV] = true;
        Util.AppendIntToBitArray(typeID, 7, bArr);
      }
      else
      {
        bArr.Length += 6;
        Util.AppendIntToBitArray(typeID, 10, bArr);
        bArr.Length += 16;
      }

      Util.AppendIntToBitArray(VendorIdentifier, 32, bArr);
      Util.AppendIntToBitArray(ParameterSubtype, 32, bArr);

      if (TagPopulationEstimationMode != null)
      {
        try
        {
          Util.AppendObjToBitArray(TagPopulationEstimationMode, TagPopulationEstimationMode_len, bArr);
        }
        catch (Exception)
        {
        }
      }

      if (Custom != null)
      {
        int length = Custom.Length;
        for (int i = 0; i < length; i++)
        {
          ((IParameter)Custom[i]).AppendToBitArray(bArr);
        }
      }

      // Add length for TLV parameters
      if (!tvCoding) {
        // Length in bytes from b4length, header included, written into bits b4length+16 through
        // b4length+31.
        System.Collections.BitArray lenBit = Util.ConvertIntToBitArray((uint)(bArr.Length - b4length) / 8, 16);
        for (int i = 0; i < lenBit.Length; i++)  {
          bArr[b4length + 16 + i] = lenBit[i];
        }
      }
    }

    /// <summary>
    /// Writes into a caller-sized bool array; cursor ends just past the last nested custom.
    /// </summary>
    public override void ToBitArray(ref bool[] bit_array, ref int cursor)
    {
      int b4cursor = cursor;

      if (tvCoding)
      {
        bit_array[cursor] = true; cursor += 1;
        Util.ConvertIntToBitArray(typeID, 7).CopyTo(bit_array, cursor); cursor += 7;
      }
      else
      {
        cursor += 6;
        Util.ConvertIntToBitArray(typeID, 10).CopyTo(bit_array, cursor); cursor += 10;
        cursor += 16;
      }

      Util.ConvertIntToBitArray(VendorIdentifier, 32).CopyTo(bit_array, cursor); cursor += 32;
      Util.ConvertIntToBitArray(ParameterSubtype, 32).CopyTo(bit_array, cursor); cursor += 32;

      if (TagPopulationEstimationMode != null)
      {
        try
        {
          System.Collections.BitArray tempBitArray = Util.ConvertObjToBitArray(TagPopulationEstimationMode, TagPopulationEstimationMode_len);
          tempBitArray.CopyTo(bit_array, cursor); cursor += tempBitArray.Length;
        }
        catch (Exception)
        {
        }
      }

      if (Custom != null)
      {
        int length = Custom.Length;
        for (int i = 0; i < length; i++) 
        {
          ((IParameter)Custom[i]).ToBitArray(ref bit_array, ref cursor);
        }
      }

      // Add length for TLV parameters
      if (!tvCoding) {
        Util.ConvertIntToBitArray((uint)(cursor - b4cursor) / 8, 16).CopyTo(bit_array, b4cursor + 16);
      }
    }

    /// <summary>
    /// Returns null with cursor unchanged for TV coding, or for a different type, vendor identifier
    /// or subtype. Throws when the fixed fields overrun length or the declared parameter length.
    /// </summary>
    public static PARAM_ImpinjEnableTagPopulationEstimationAlgorithm FromBitArray(ref System.Collections.BitArray bit_array, ref int cursor, int length)
    {
      if (cursor >= length)
      {
        return null;
      }
      short fieldLength = 0;
      int bitpos = cursor;
      object resolvedval = null;
      PARAM_ImpinjEnableTagPopulationEstimationAlgorithm param = new PARAM_ImpinjEnableTagPopulationEstimationAlgorithm();
      param.tvCoding = bit_array[cursor];
      if (param.tvCoding)
      {
        return null;
      }
      cursor += 6;
      if ((uint)Util.CalculateVal(ref bit_array, ref cursor, 10) != param.TypeID)
      {
        cursor = bitpos;
        return null;
      }
      // paramEnd is in bits from the parameter's first bit, because the length field counts bytes
      // including the header.
      param.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
      int paramEnd = bitpos + param.length * 8;
      uint vendorId = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      uint subtype = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      if ((param.VendorIdentifier != vendorId) || (param.ParameterSubtype != subtype))
      {
        cursor = bitpos;
        return null;
      }
      if ((cursor > length) || (cursor > paramEnd))
      {
        throw new System.Exception("Input data is not a complete LLRP message");
      }
      fieldLength = 8;
      // The mode is read as an 8-bit unsigned value and cast without a range check.
      Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref resolvedval, typeof(uint), (int)fieldLength);
      param.TagPopulationEstimationMode = (ENUM_ImpinjTagPopulationEstimationMode)((uint)resolvedval);
      // Nested customs are read up to paramEnd, and the first one missing or rejected has its
      // cursor restored.
      while (cursor < paramEnd)
      {
        int oldCursor = cursor;
        ICustom_Parameter param2 = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
        if (((param2 == null) || (cursor > paramEnd)) || !param.AddCustomParameter(param2))
        {
          cursor = oldCursor;
          break;
        }
      }

      return param;
    }

    /// <summary>
    /// Same XML shape as the class above, with this class's element and mode names.
    /// </summary>
    public override string ToString()
    {
      string xml = "<Impinj:ImpinjEnableTagPopulationEstimationAlgorithm";
      xml += "\r\n";
      xml += string.Format("    xmlns:{0}=\"{1}\"\n", new object[] { "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" });
      xml += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
      xml = xml + "    " + string.Format("xsi:schemaLocation=\"{0} {1}\"", new object[] { "http://developer.impinj.com/ltk/schema/encoding/xml/1.50", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd" }) + "\r\n>";
      xml += "\r\n";

      if (TagPopulationEstimationMode != null)
      {
        xml = xml + "  <Impinj:TagPopulationEstimationMode>" + TagPopulationEstimationMode.ToString() + "</Impinj:TagPopulationEstimationMode>";
      }
      xml += "\r\n";

      if (Custom != null)
      {
        int length = Custom.Length;
        for (int i = 0; i < length; i++)
        {
          xml += Util.Indent(Custom[i].ToString());
        }
      }

      xml += "</Impinj:ImpinjEnableTagPopulationEstimationAlgorithm>";
      xml += "\r\n";
      return xml;
    }

    /// <summary>
    /// Requires a TagPopulationEstimationMode child whose text Enum.Parse can map; otherwise it
    /// throws.
    /// </summary>
    public static PARAM_ImpinjEnableTagPopulationEstimationAlgorithm FromXmlNode(System.Xml.XmlNode node)
    {
      System.Collections.ArrayList custom = new System.Collections.ArrayList();

      System.Xml.XmlNamespaceManager nsmgr = new System.Xml.XmlNamespaceManager(node.OwnerDocument.NameTable);
      nsmgr.AddNamespace("",     @"http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("llrp", @"http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("Impinj", @"http://developer.impinj.com/ltk/schema/encoding/xml/1.50");

      PARAM_ImpinjEnableTagPopulationEstimationAlgorithm param = new PARAM_ImpinjEnableTagPopulationEstimationAlgorithm();
      {
        string strVal = XmlUtil.GetNodeValue(node, "TagPopulationEstimationMode");
        param.TagPopulationEstimationMode = (ENUM_ImpinjTagPopulationEstimationMode) System.Enum.Parse(typeof(ENUM_ImpinjTagPopulationEstimationMode), strVal);
      }

      System.Collections.ArrayList CustomList = XmlUtil.GetXmlNodeCustomChildren(node, new string[0], nsmgr);
      if (CustomList != null) 
      {
        for (int i = 0; i < CustomList.Count; i++)
        {
          // Prevents adding the same node twice; rejected nodes are skipped without error.
          if (!custom.Contains(CustomList[i]))
          {
            ICustom_Parameter param2 = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((System.Xml.XmlNode) CustomList[i]);
            if ((param2 != null) && param.AddCustomParameter(param2))
            {
              custom.Add(CustomList[i]);
            }
          }
        }
      }

      return param;
    }
  }

  /// <summary>
  /// Vendor custom message. After the vendor identifier and 8-bit subtype, its body is 32 reserved
  /// bits followed by the custom parameters that AddCustomParameter accepts.
  /// </summary>
  public class MSG_IMPINJ_ENABLE_EXTENSIONS : MSG_CUSTOM_MESSAGE
  {
    /// <summary>
    /// Width of the reserved field after the subtype. Encoding leaves it zero and decoding skips
    /// it.
    /// </summary>
    private const ushort param_reserved_len2 = 32;

    public uint VENDOR_ID { get { return VendorIdentifier; } }
    public byte SUB_TYPE { get { return MessageSubtype; } }

    public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

    /// <summary>
    /// Each construction registers the executing assembly with both decode factories, which makes
    /// vendor custom messages and parameters decodable. FromBitArray relies on this because it
    /// constructs the message before decoding any parameter.
    /// </summary>
    public MSG_IMPINJ_ENABLE_EXTENSIONS()
    {
      VendorIdentifier = 25882;
      MessageSubtype = 21;

      System.Reflection.Assembly LLRP_Impinj = System.Reflection.Assembly.GetExecutingAssembly();
      CustomMsgDecodeFactory.LoadVendorExtensionAssembly(LLRP_Impinj);
      CustomParamDecodeFactory.LoadVendorExtensionAssembly(LLRP_Impinj);
    }

    /// <summary>
    /// Same rule as the parameter classes: the marker interface, or exactly PARAM_Custom.
    /// </summary>
    public bool AddCustomParameter(ICustom_Parameter param)
    {
      if ((param is IIMPINJ_ENABLE_EXTENSIONS_Custom_Param))
      {
        Custom.Add(param);
        return true;
      }
      if (param.GetType() == typeof(PARAM_Custom))
      {
        Custom.Add(param);
        return true;
      }
      return false;
    }

    /// <summary>
    /// Convert this message to an array of bits
    /// </summary>
    /// <returns>an array of bits representing this message</returns>
    public override bool[] ToBitArray()
    {
      int msgLength;
      // Starts with room for 10000 bits; the array grows when the parameters need more.
      AutoGrowingBitArray bArr = new AutoGrowingBitArray(10000);

      // Header: 3 reserved zero bits, a 3-bit version, a 10-bit type, a 32-bit length and a 32-bit
      // ID.
      Util.AppendIntToBitArray(0, 3, bArr);
      Util.AppendIntToBitArray(version, 3, bArr);
      Util.AppendIntToBitArray(msgType, 10, bArr);
      // msgLen is only a placeholder here; it is overwritten at bit 16 once the total size is
      // known.
      Util.AppendIntToBitArray(msgLen, 32, bArr);
      Util.AppendIntToBitArray(msgID, 32, bArr);
      Util.AppendIntToBitArray(VendorIdentifier, 32, bArr);
      Util.AppendIntToBitArray(MessageSubtype, 8, bArr);
      // Adds 32 zero bits for the reserved field.
      bArr.Length += param_reserved_len2;

      if (Custom != null)
      {
        int length = Custom.Length;
        for (int i = 0; i < length; i++)
        {
          ((IParameter)Custom[i]).AppendToBitArray(bArr);
        }
      }

      bool[] ba = new bool[bArr.Length]; // now have a bit array of all msgs
      // Worked example: with no parameters the message is 16 + 32 + 32 + 32 + 8 + 32 = 152 bits,
      // so 19 bytes goes into the length.
      msgLength = bArr.Length / 8;

      bArr.CopyTo(ba, 0);
      System.Collections.BitArray bitArray = Util.ConvertIntToBitArray((uint)msgLength, 32);
      // The length field starts at bit 16, right after the reserved, version and type bits.
      bitArray.CopyTo(ba, 16);

      return ba;
    }

    /// <summary>
    /// Decode a message from a BitArray pointer that was received from the reader
    /// </summary>
    /// <param name="bit_array">the BitArray array</param>
    /// <param name="cursor">the current index in the array</param>
    /// <param name="length">length of the array</param>
    /// <returns>the decoded MSG_IMPINJ_ENABLE_EXTENSIONS</returns>
    public static MSG_IMPINJ_ENABLE_EXTENSIONS FromBitArray(ref System.Collections.BitArray bit_array, ref int cursor, int length)
    {
      // Expects cursor at the first bit of the message header.
      if (cursor > length)
      {
        return null;
      }
      MSG_IMPINJ_ENABLE_EXTENSIONS msg = new MSG_IMPINJ_ENABLE_EXTENSIONS();
      // Skips the 3 reserved bits and 3 version bits without reading the version.
      cursor += 6;
      if ((uint)Util.CalculateVal(ref bit_array, ref cursor, 10) != msg.msgType)
      {
        // Moves back the 16 bits just consumed (6 skipped, 10 read), so cursor returns to the
        // header start.
        cursor -= 0x10;
        return null;
      }
      msg.msgLen = (uint)Util.CalculateVal(ref bit_array, ref cursor, 0x20);
      msg.msgID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 0x20);

      // The vendor identifier and subtype are stored as read; they are not compared with the
      // values the constructor set.
      msg.VendorID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
      msg.SubType = (byte)Util.CalculateVal(ref bit_array, ref cursor, 8);
      // Skips the 32 reserved bits.
      cursor += 32;

      int oldCursor;
      bool tryAgain;

      // Keeps decoding parameters until one is missing or refused.
      do
      {
        oldCursor = cursor;
        tryAgain = false;
        ICustom_Parameter param = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
        if ((param != null) && msg.AddCustomParameter(param))
        {
          tryAgain = true;
        }
      }
      while (tryAgain);

      // Rewinds past the attempt that failed, so cursor ends just after the last accepted
      // parameter.
      cursor = oldCursor;

      return msg;
    }

    /// <summary>
    /// Renders the message element with the core and vendor namespaces and the Version and
    /// MessageID attributes, followed by each custom parameter, indented.
    /// </summary>
    public override string ToString()
    {
      string xml = "<Impinj:IMPINJ_ENABLE_EXTENSIONS";
      xml += string.Format(" xmlns=\"{0}\"\n", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      xml += " xmlns:Impinj=\"http://developer.impinj.com/ltk/schema/encoding/xml/1.50\"\n";
      xml += " xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
      xml += string.Format(" xsi:schemaLocation=\"{0} {1} {2} {3}\"\n", new object[] { "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0/llrp.xsd", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd" });
      xml = xml + " Version=\"" + version.ToString() + "\" MessageID=\"" + base.MSG_ID.ToString() + "\">\r\n";

      if (Custom != null)
      {
        int length = Custom.Length;
        for (int i = 0; i < length; i++)
        {
          xml += Util.Indent(Custom[i].ToString()); 
        }
      }

      xml += "</Impinj:IMPINJ_ENABLE_EXTENSIONS>";
      return xml;
    }

    /// <summary>
    /// Parses a message from XML text. Only MessageID and the custom children are read.
    /// </summary>
    public static MSG_IMPINJ_ENABLE_EXTENSIONS FromString(string str)
    {
      System.Xml.XmlDocument xmlMsg = new System.Xml.XmlDocument();
      // With a null resolver, loading the text resolves no external resources such as a DTD.
      xmlMsg.XmlResolver = null;
      xmlMsg.LoadXml(str);

      System.Xml.XmlNode node = xmlMsg.DocumentElement;

      System.Xml.XmlNamespaceManager nsmgr = new System.Xml.XmlNamespaceManager(node.OwnerDocument.NameTable);
      nsmgr.AddNamespace("",     @"http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("llrp", @"http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("Impinj", @"http://developer.impinj.com/ltk/schema/encoding/xml/1.50");

      MSG_IMPINJ_ENABLE_EXTENSIONS msgObj = new MSG_IMPINJ_ENABLE_EXTENSIONS();
      // A missing or non-numeric MessageID is ignored and leaves the constructor's default in
      // place.
      try 
      {
        msgObj.MSG_ID = System.Convert.ToUInt32(XmlUtil.GetNodeAttrValue(node, "MessageID"));
      }
      catch 
      {
      }

      System.Collections.ArrayList CustomList = XmlUtil.GetXmlNodeCustomChildren(node, new string[0], nsmgr);
      if (CustomList != null) 
      {
        for (int i = 0; i < CustomList.Count; i++)
        {
          ICustom_Parameter param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((System.Xml.XmlNode) CustomList[i]);
          if (param != null)
          {
            // Refused parameters are dropped, because the return value is not checked.
            msgObj.AddCustomParameter(param);
          }
        }
      }

      return msgObj;
    }

    /// <summary>
    /// Kept for callers that converted explicitly; the message already is a MSG_CUSTOM_MESSAGE.
    /// </summary>
    [Obsolete("Custom messages are derived from MSG_CUSTOM_MESSAGE")]
    public MSG_CUSTOM_MESSAGE ToCustomMessage()
    {
      return this;
    }

    [Obsolete("Custom messages are derived from MSG_CUSTOM_MESSAGE")]
    public static MSG_IMPINJ_ENABLE_EXTENSIONS FromCustomMessage(MSG_CUSTOM_MESSAGE msg)
    {
      // Returns null when msg is some other custom message.
      return msg as MSG_IMPINJ_ENABLE_EXTENSIONS;
    }
  }
}
