using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
  /// <summary>
  /// PARAM_ImpinjTransitionSingleConfig 
  /// ImpinjTransitionSingleConfig is a custom LLRP parameter
  /// that configures the Tag Age Interval and the Update Interval.
  /// </summary>
  /// 
  [Serializable()]
  public class PARAM_ImpinjTransitionSingleConfig : PARAM_Custom, IGET_READER_CONFIG_RESPONSE_Custom_Param, ISET_READER_CONFIG_Custom_Param 
  {


    /// <summary>
    /// Tag Age Interval, in seconds.
    /// </summary>
    public ushort TagAgeIntervalSeconds;
    private Int16 TagAgeIntervalSeconds_len;

    /// <summary>
    /// Update Interval, in seconds.
    /// </summary>
    public ushort UpdateIntervalSeconds;
    private Int16 UpdateIntervalSeconds_len;


    /// <summary>Returns the Impinj Vendor ID.</summary>
    public uint VENDOR_ID { get { return this.VendorIdentifier; } }

    /// <summary>Returns Impinj custom parameter sub-type.</summary>
    public uint SUB_TYPE { get { return this.ParameterSubtype; } }

    public PARAM_ImpinjTransitionSingleConfig()
    {
      // The decoder compares these values against the input, so they identify this parameter on
      // the wire.
      this.VendorIdentifier = 0x0000651a;
      this.ParameterSubtype = 0x00000614;
    }

    /// <summary>
    /// List of Custom Impinj Parameters
    /// </summary>
    public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();     // 0-n


    /// <summary>
    /// A parameter is accepted if it implements the config's custom interface or is exactly
    /// PARAM_Custom. Any other type returns false.
    /// </summary>
    public bool AddCustomParameter(ICustom_Parameter param)
    {
      if (param as IImpinjTransitionSingleConfig_Custom_Param != null)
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

      int idxStart = bArr.Length;                           // Organize any forward length fields in the 
      if (tvCoding)
      {                                                // header by appending zeros and preserving locations              
        int idxLen = bArr.Length; bArr.Length += 1;
        bArr[idxLen] = true; Util.AppendIntToBitArray((uint)this.typeID, 7, bArr);
      }
      else
      {
        // The 6 leading bits and the 10-bit type come first. The next 16 zero bits hold the
        // length, which is overwritten at the end.
        bArr.Length += 6;
        Util.AppendIntToBitArray((uint)this.typeID, 10, bArr);
        bArr.Length += 16;                                  // add space for parameter type and length                    
      }
      Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
      Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);


      try
      {
        // The field is written with its length setting. Any exception is swallowed, and nothing is
        // written for this field.
        Util.AppendObjToBitArray((object)this.TagAgeIntervalSeconds, this.TagAgeIntervalSeconds_len, bArr);   // encode the specified TV type
      }
      catch { }; /* not meant to be encoded */ 
      
      try
      {
        Util.AppendObjToBitArray((object)this.UpdateIntervalSeconds, this.UpdateIntervalSeconds_len, bArr);   // encode the specified TV type
      }
      catch { }; /* not meant to be encoded */ 


      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for(int nIndex = 0; nIndex < N; nIndex++)
        {
          ((IParameter)this.Custom[nIndex]).AppendToBitArray(bArr);
        }
      }

      
      if (!tvCoding)
      {
        // The length includes the two interval fields and any custom children. For example, with
        // no children it is 96 plus 32 bits, which is 16 bytes.
        uint paramLen = (uint)(bArr.Length - idxStart) / 8;        // len = bytes
        BitArray lenBitArr = Util.ConvertIntToBitArray(paramLen, 16);
        for (int index = 0; index < lenBitArr.Length; index++)          // Overwrite the length 
          bArr[idxStart + 16 + index] = lenBitArr[index];               // in the bitarray we already wrote 
      }
    }



    public override void ToBitArray(ref Boolean[] bit_array, ref int cursor)
    {
      int old_cursor = cursor;
      BitArray temp; 

      if (tvCoding)
      {                                // format type and header together
        bit_array[cursor] = true;
        cursor += 1;
        temp = Util.ConvertIntToBitArray((uint)this.typeID, 7); 
        temp.CopyTo(bit_array, cursor);
        cursor += 7;                                        // Needed to do manually for Var-Len Array Issue
      }
      else
      {
        cursor += 6;
        temp = Util.ConvertIntToBitArray((uint)this.typeID, 10);
        temp.CopyTo(bit_array, cursor);
        cursor += 10;
        cursor += 16;                                       // add space for parameter type and length 
      }
      temp = Util.ConvertIntToBitArray(this.VendorIdentifier, 32); 
      temp.CopyTo(bit_array, cursor);
      cursor += 32;
      temp = Util.ConvertIntToBitArray(this.ParameterSubtype, 32); 
      temp.CopyTo(bit_array, cursor);
      cursor += 32;

      try
      {
        // The cursor moves forward only by the number of bits actually produced.
        BitArray tempBits = Util.ConvertObjToBitArray((object)this.TagAgeIntervalSeconds, this.TagAgeIntervalSeconds_len);    // encode the specified TV type
        tempBits.CopyTo(bit_array, cursor);
        cursor += tempBits.Length;
      }
      catch { }; /* not meant to be encoded */ 
      
      try
      {
        BitArray tempBits = Util.ConvertObjToBitArray((object)this.UpdateIntervalSeconds, this.UpdateIntervalSeconds_len);    // encode the specified TV type
        tempBits.CopyTo(bit_array, cursor);
        cursor += tempBits.Length;
      }
      catch { }; /* not meant to be encoded */ 


      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for(int nIndex = 0; nIndex < N; nIndex++)
        {
          ((IParameter)this.Custom[nIndex]).ToBitArray(ref bit_array, ref cursor);
        }
      }
      
      if (!tvCoding)
      {
        // The total bit span is divided by 8, and the result is written into the slot 16 bits
        // after the start of the parameter.
        uint paramLen = (uint)(cursor - old_cursor) / 8;              // Write later when length is known
        temp = Util.ConvertIntToBitArray(paramLen, 16); 
        temp.CopyTo(bit_array, old_cursor + 16);                      // 0 based index + 16 bits for Param type
      }
    }


    public static new PARAM_ImpinjTransitionSingleConfig FromBitArray(ref BitArray bit_array, ref int cursor, int length)
    {
      // The decoder follows the same TLV rules as the TSISpec decoder. When a check fails before
      // the fields are read, it rewinds and returns null.
      if (cursor >= length)                              // Recursive types like SubParameters return null
        return null;
		int len = 0; int byteCount = 0;
      int old_cursor = cursor;                                      // Localize the value of the type field
      ArrayList errors = new ArrayList();
	  object obj = null;
      ////////////////////
      // Setup instance //
      ////////////////////
      PARAM_ImpinjTransitionSingleConfig param_inst = new PARAM_ImpinjTransitionSingleConfig();
      int typeField = 0;

      param_inst.tvCoding = bit_array[cursor];
      if (param_inst.tvCoding)                                    // Not valid, TLV only
        return null;

      cursor += 6;
      typeField = (int)Util.CalculateVal(ref bit_array, ref cursor, 10);
      if (typeField != param_inst.TypeID)
      {
        cursor = old_cursor;
        return null;
      }
  
      // Decode Length                                              ;
      param_inst.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);     // extract the field length
      // For example, a length of 16 bytes covers 12 header bytes plus two 2-byte fields, which
      // places param_end 128 bits past old_cursor.
      int param_end = old_cursor + (param_inst.length * 8);          // localize the expected end of this parameter


      
      ////////////////////
      // Decode Members //
      ////////////////////

      uint vendor_id = ((uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
      if (param_inst.VendorIdentifier != vendor_id)
      {
        cursor = old_cursor;
        return null;
      }


      uint sub_type = ((uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
      if (param_inst.ParameterSubtype != sub_type)
      {
        cursor = old_cursor;
        return null;
      }
      
      // Create new TV type instances
      {
        // Each field needs the cursor to still be inside both the whole buffer and this parameter.
        // Otherwise the input is treated as truncated and an exception is thrown instead of
        // returning null.
        if (cursor <= length && cursor <= param_end)   // Make sure we didn't exit early
        {
          // Each field is a fixed 16-bit unsigned value, 2 bytes, read in declaration order: first
          // the tag age, then the update interval.
          byteCount = 16/8;
          len = (int)(byteCount*8);
          Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt16), len);
          param_inst.TagAgeIntervalSeconds = (UInt16)obj;
        }
        else
          throw new Exception("Input data is not a complete LLRP message");
      }
      {
        if (cursor <= length && cursor <= param_end)   // Make sure we didn't exit early
        {
          byteCount = 16/8;
          len = (int)(byteCount*8);
          Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt16), len);
          param_inst.UpdateIntervalSeconds = (UInt16)obj;
        }
        else
          throw new Exception("Input data is not a complete LLRP message");
      }

      // Bytes left after the two fields are read as custom parameters. A missing, overrunning or
      // rejected one rewinds and stops the loop.
      while (cursor < param_end)
      {
        int old_cursor2 = cursor;
        ICustom_Parameter decoded_custom = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
        if (decoded_custom != null && cursor <= param_end)
        {
          if (!param_inst.AddCustomParameter(decoded_custom) ) { cursor = old_cursor2;  break;  } // out of while loop
        }
        else { cursor = old_cursor2; break; }
      }
      return param_inst;
    }


    /////////////////////////
    // Serialization //
    /////////////////////////

    /// <returns>String of this object</returns>
    public override string ToString()
    {
      string result = "<Impinj:ImpinjTransitionSingleConfig";
      result += "\r\n";
      result += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
      result += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
      result += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20/impinj.xsd"  ) + "\r\n>";
      result += "\r\n";
      // Both fields are always written, even when they are zero, because the binary form always
      // carries them too.
      result += "  <Impinj:TagAgeIntervalSeconds>" + Util.ConvertValueTypeToString((object)this.TagAgeIntervalSeconds, "u16", "") + "</Impinj:TagAgeIntervalSeconds>";
      result += "\r\n";
      result += "  <Impinj:UpdateIntervalSeconds>" + Util.ConvertValueTypeToString((object)this.UpdateIntervalSeconds, "u16", "") + "</Impinj:UpdateIntervalSeconds>";
      result += "\r\n";
      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for(int nIndex = 0; nIndex < N; nIndex++)
        {
          result += Util.Indent(((IParameter)this.Custom[nIndex]).ToString());
        }
      }
      result += "</Impinj:ImpinjTransitionSingleConfig>";
      result += "\r\n";
      return result;
    }

    /// <param name="node">An XmlNode object.</param>
    /// <returns>An instance of {PARAM_ImpinjTransitionSingleConfig} object populated from the XmlNode object.</returns>
    public static new PARAM_ImpinjTransitionSingleConfig FromXmlNode(XmlNode node)
    {
      ArrayList decoded_nodes = new ArrayList(); // used to store successfully decoded subparameters and fields
      string nodeValue;

      XmlNamespaceManager nsmgr = new XmlNamespaceManager(node.OwnerDocument.NameTable);
      nsmgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");


      PARAM_ImpinjTransitionSingleConfig good = new PARAM_ImpinjTransitionSingleConfig();

      // Both values are parsed as unsigned 16-bit numbers, so they must fall between 0 and 65535
      // seconds.
      nodeValue = XmlUtil.GetNodeValue(node, "TagAgeIntervalSeconds");
      good.TagAgeIntervalSeconds = (UInt16)Util.ParseValueTypeFromString(nodeValue, "u16", "");

      nodeValue = XmlUtil.GetNodeValue(node, "UpdateIntervalSeconds");
      good.UpdateIntervalSeconds = (UInt16)Util.ParseValueTypeFromString(nodeValue, "u16", "");

      // This parameter has no named sub-parameters, so every child that is not a field is offered
      // to the custom decoder.
      string[] subParamNames = new string[] { };
      ArrayList customNodes = XmlUtil.GetXmlNodeCustomChildren(node, subParamNames, nsmgr);
      if(customNodes != null)
      {
        for (int nIndex = 0; nIndex < customNodes.Count; nIndex++)
        {
          if(!decoded_nodes.Contains(customNodes[nIndex]) )
          {
            ICustom_Parameter custom_param  = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customNodes[nIndex]);
            if(custom_param != null  &&  good.AddCustomParameter(custom_param))
            {
              decoded_nodes.Add(customNodes[nIndex]);             
            }
          }
        }
      }

      return good;
    }
  } // end of PARAM_ImpinjTransitionSingleConfig
}
