/*
 * Models a vendor custom LLRP parameter that holds three optional typed sub-parameters plus any
 * number of further custom parameters, and converts it between objects, binary LLRP encoding and
 * XML text. Both binary encoders write a header, then the vendor identifier and subtype, then each
 * non-null sub-parameter in a fixed order, then the custom list. In TLV form they patch the 16-bit
 * byte length in afterwards, once the body size is known. FromBitArray reverses this: it rewinds
 * and returns null on a type, vendor or subtype mismatch, reads the three sub-parameters in the
 * same order, and takes the remaining bytes as custom parameters. FromXmlNode takes the first
 * matching child for each sub-parameter and sends other children through the same
 * AddCustomParameter filter.
 */
using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
  /// <summary>
  /// PARAM_ImpinjTSISpec 
  /// </summary>
  /// 
  [Serializable()]
  public class PARAM_ImpinjTSISpec : PARAM_Custom, ISpecParameter_Custom_Param {

   
    /// <summary>
    /// Null means absent: every encoder and ToString skip a null sub-parameter, and FromBitArray
    /// stores whatever the sub-parameter's own decoder returns.
    /// </summary>
    public PARAM_ImpinjTransitionSingleConfig ImpinjTransitionSingleConfig;
    public PARAM_ImpinjC1G2TransitionSingleConfig ImpinjC1G2TransitionSingleConfig;
    public PARAM_ImpinjTransitionSingleReporting ImpinjTransitionSingleReporting;
 

    /// <summary>Returns the Impinj Vendor ID.</summary>
    public uint VENDOR_ID { get { return this.VendorIdentifier; } }

    /// <summary>Returns Impinj custom parameter sub-type.</summary>
    public uint SUB_TYPE { get { return this.ParameterSubtype; } }

    /// <summary>
    /// FromBitArray compares the decoded identifier and subtype against a fresh instance built
    /// here, so these two values decide which binary input is accepted.
    /// </summary>
    public PARAM_ImpinjTSISpec()
    {
      this.VendorIdentifier = 0x0000651a;
      this.ParameterSubtype = 0x00000613;
    }

    /// <summary>
    /// List of Custom Impinj Parameters
    /// </summary>
    public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();     // 0-n


    /// <summary>
    /// Returns false without adding anything when the parameter is refused, and the binary decoder
    /// relies on that to rewind and stop. A null argument is not caught here: the cast yields null
    /// and GetType then throws.
    /// </summary>
    public bool AddCustomParameter(ICustom_Parameter param)
    {
      if (param as IImpinjTSISpec_Custom_Param != null)
      {
        this.Custom.Add(param);
        return true;
      }
      // Exact type comparison, so a subclass of PARAM_Custom that lacks this parameter's interface
      // is refused.
      if (param.GetType() == typeof(PARAM_Custom))
      {
        this.Custom.Add(param);
        return true;
      }
      return false;
    }

    public override void AppendToBitArray(AutoGrowingBitArray bArr)
    {

      // idxStart marks where the header begins so the length field can be overwritten at idxStart
      // + 16 once the whole body has been appended.
      int idxStart = bArr.Length;                           // Organize any forward length fields in the 
      if (tvCoding)
      {                                                // header by appending zeros and preserving locations              
        // TV form is one marker bit set to true followed by a 7-bit type, with no length field.
        int idxLen = bArr.Length; bArr.Length += 1;
        bArr[idxLen] = true; Util.AppendIntToBitArray((uint)this.typeID, 7, bArr);
      }
      else
      {
        // TLV form is 6 reserved zero bits, a 10-bit type and 16 zero bits held for the length, 32
        // bits in all.
        bArr.Length += 6;
        Util.AppendIntToBitArray((uint)this.typeID, 10, bArr);
        bArr.Length += 16;                                  // add space for parameter type and length                    
      }
      Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
      Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);


      if (this.ImpinjTransitionSingleConfig != null)
      { 
        ((Parameter)this.ImpinjTransitionSingleConfig).AppendToBitArray(bArr);
      }

      if (this.ImpinjC1G2TransitionSingleConfig != null)
      { 
        ((Parameter)this.ImpinjC1G2TransitionSingleConfig).AppendToBitArray(bArr);
      }

      if (this.ImpinjTransitionSingleReporting != null)
      { 
        ((Parameter)this.ImpinjTransitionSingleReporting).AppendToBitArray(bArr);
      }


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
        // Length counts the header and body in bytes. With no sub-parameters and an empty custom
        // list it is 32 + 32 + 32 = 96 bits, which gives 12. Integer division drops any partial
        // byte.
        uint paramLen = (uint)(bArr.Length - idxStart) / 8;        // len = bytes
        BitArray lenBitArr = Util.ConvertIntToBitArray(paramLen, 16);
        for (int index = 0; index < lenBitArr.Length; index++)          // Overwrite the length 
          bArr[idxStart + 16 + index] = lenBitArr[index];               // in the bitarray we already wrote 
      }
    }



    /// <summary>
    /// Same layout as AppendToBitArray, but written into a preallocated array that the caller must
    /// size. On return the cursor sits just past this parameter.
    /// </summary>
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

      if (this.ImpinjTransitionSingleConfig!= null)
      { 
        ((Parameter)this.ImpinjTransitionSingleConfig).ToBitArray(ref bit_array, ref cursor);
      }
      
      if (this.ImpinjC1G2TransitionSingleConfig!= null)
      { 
        ((Parameter)this.ImpinjC1G2TransitionSingleConfig).ToBitArray(ref bit_array, ref cursor);
      }
      
      if (this.ImpinjTransitionSingleReporting!= null)
      { 
        ((Parameter)this.ImpinjTransitionSingleReporting).ToBitArray(ref bit_array, ref cursor);
      }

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
        // This must run last: the 16 length bits sit at old_cursor + 16, which was skipped earlier
        // while the size was still unknown.
        uint paramLen = (uint)(cursor - old_cursor) / 8;              // Write later when length is known
        temp = Util.ConvertIntToBitArray(paramLen, 16); 
        temp.CopyTo(bit_array, old_cursor + 16);                      // 0 based index + 16 bits for Param type
      }
    }


    /// <summary>
    /// length is the bit limit of the whole buffer, not of this parameter; the end of this
    /// parameter comes from its own length field.
    /// </summary>
    public static new PARAM_ImpinjTSISpec FromBitArray(ref BitArray bit_array, ref int cursor, int length)
    {
      // Running out of input is not an error here; the caller gets null and moves on.
      if (cursor >= length)                              // Recursive types like SubParameters return null
        return null;
      int old_cursor = cursor;                                      // Localize the value of the type field
      ArrayList errors = new ArrayList();
      ////////////////////
      // Setup instance //
      ////////////////////
      PARAM_ImpinjTSISpec param_inst = new PARAM_ImpinjTSISpec();
      int typeField = 0;

      // The first bit tells TV from TLV; this parameter is accepted only in TLV form. At this
      // point the cursor has not moved yet.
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
      // param_end is in bits from the parameter start. A length field of 12 puts it 96 bits past
      // old_cursor.
      int param_end = old_cursor + (param_inst.length * 8);          // localize the expected end of this parameter


      
      ////////////////////
      // Decode Members //
      ////////////////////

      uint vendor_id = ((uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
      // On a vendor or subtype mismatch the cursor goes back to the parameter start, so the caller
      // can try another decoder on the same bits.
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
      
      // Create new non-TLV&TV instances
      {
        // The three sub-parameters are tried in this fixed order, each bounded by the buffer limit
        // rather than param_end. Each one's result is stored as returned.
        PARAM_ImpinjTransitionSingleConfig decoded_ImpinjTransitionSingleConfig = PARAM_ImpinjTransitionSingleConfig.FromBitArray(ref bit_array, ref cursor, length);
        param_inst.ImpinjTransitionSingleConfig = decoded_ImpinjTransitionSingleConfig;
        PARAM_ImpinjC1G2TransitionSingleConfig decoded_ImpinjC1G2TransitionSingleConfig = PARAM_ImpinjC1G2TransitionSingleConfig.FromBitArray(ref bit_array, ref cursor, length);
        param_inst.ImpinjC1G2TransitionSingleConfig = decoded_ImpinjC1G2TransitionSingleConfig;
        PARAM_ImpinjTransitionSingleReporting decoded_ImpinjTransitionSingleReporting = PARAM_ImpinjTransitionSingleReporting.FromBitArray(ref bit_array, ref cursor, length);
        param_inst.ImpinjTransitionSingleReporting = decoded_ImpinjTransitionSingleReporting;
      }

      // Trailing bytes up to param_end are read as custom parameters. If one is missing, overruns or
      // is not accepted, the cursor goes back to its start and decoding stops, leaving it for the
      // enclosing parameter.
      while (cursor < param_end)
      {
        int old_cursor2 = cursor;
        ICustom_Parameter decoded_custom = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
        // A custom parameter that decodes but ends past param_end is treated as not belonging to
        // this parameter.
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
      // Emits XML-like text with the vendor and schema-instance namespace declarations, then the
      // children indented through Util.Indent in the same order the encoders use.
      string result = "<Impinj:ImpinjTSISpec";
      result += "\r\n";
      result += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
      result += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
      result += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20/impinj.xsd"  ) + "\r\n>";
      result += "\r\n";
      if (this.ImpinjTransitionSingleConfig != null)
      {
        result += Util.Indent(((Parameter)this.ImpinjTransitionSingleConfig).ToString());
      }
      if (this.ImpinjC1G2TransitionSingleConfig != null)
      {
        result += Util.Indent(((Parameter)this.ImpinjC1G2TransitionSingleConfig).ToString());
      }
      if (this.ImpinjTransitionSingleReporting != null)
      {
        result += Util.Indent(((Parameter)this.ImpinjTransitionSingleReporting).ToString());
      }
      if (this.Custom != null)
      {
        int N = this.Custom.Length;
        for(int nIndex = 0; nIndex < N; nIndex++)
        {
          result += Util.Indent(((IParameter)this.Custom[nIndex]).ToString());
        }
      }
      result += "</Impinj:ImpinjTSISpec>";
      result += "\r\n";
      return result;
    }

    /// <param name="node">An XmlNode object.</param>
    /// <returns>An instance of {PARAM_ImpinjTSISpec} object populated from the XmlNode object.</returns>
    public static new PARAM_ImpinjTSISpec FromXmlNode(XmlNode node)
    {
      // Starts empty and grows only inside the custom loop below, so within one call it stops the
      // same node from being added twice.
      ArrayList decoded_nodes = new ArrayList(); // used to store successfully decoded subparameters and fields

      // Binds the default and llrp prefixes to the core namespace and Impinj to the vendor
      // namespace, so the lookups below can match prefixed child names.
      XmlNamespaceManager nsmgr = new XmlNamespaceManager(node.OwnerDocument.NameTable);
      nsmgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
      nsmgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");



      PARAM_ImpinjTSISpec good = new PARAM_ImpinjTSISpec();
      {
        {
          XmlNodeList nodes = XmlUtil.GetXmlNodes(node, "ImpinjTransitionSingleConfig", nsmgr);

          // Only the first matching child is decoded; any further matches are not read here.
          if (nodes.Count != 0)
          {
            good.ImpinjTransitionSingleConfig = PARAM_ImpinjTransitionSingleConfig.FromXmlNode(nodes[0]);
          }
        }
      }
      {
        {
          XmlNodeList nodes = XmlUtil.GetXmlNodes(node, "ImpinjC1G2TransitionSingleConfig", nsmgr);

          if (nodes.Count != 0)
          {
            good.ImpinjC1G2TransitionSingleConfig = PARAM_ImpinjC1G2TransitionSingleConfig.FromXmlNode(nodes[0]);
          }
        }
      }
      {
        {
          XmlNodeList nodes = XmlUtil.GetXmlNodes(node, "ImpinjTransitionSingleReporting", nsmgr);

          if (nodes.Count != 0)
          {
            good.ImpinjTransitionSingleReporting = PARAM_ImpinjTransitionSingleReporting.FromXmlNode(nodes[0]);
          }
        }
      }
      // The names of the children already handled above are passed along with the node when
      // collecting the remaining custom children.
      string[] subParamNames = { "ImpinjTransitionSingleConfig", "ImpinjC1G2TransitionSingleConfig", "ImpinjTransitionSingleReporting", };
      ArrayList customNodes = XmlUtil.GetXmlNodeCustomChildren(node, subParamNames, nsmgr);
      if(customNodes != null)
      {
        for (int nIndex = 0; nIndex < customNodes.Count; nIndex++)
        {
          if(!decoded_nodes.Contains(customNodes[nIndex]) )
          {
            ICustom_Parameter custom_param  = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customNodes[nIndex]);
            // A child that fails to decode or is refused by AddCustomParameter is skipped and the
            // loop goes on, unlike the binary decoder, which stops at the first refusal.
            if(custom_param != null  &&  good.AddCustomParameter(custom_param))
            {
              decoded_nodes.Add(customNodes[nIndex]);             
            }
          }
        }
      }

      // Sub-parameters with no matching XML child stay null, so they are left out when this object
      // is encoded again.
      return good;
    }
  } // end of PARAM_ImpinjTSISpec
}
