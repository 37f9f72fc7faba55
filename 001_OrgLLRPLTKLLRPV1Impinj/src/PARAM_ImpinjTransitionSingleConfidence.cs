using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;
namespace Org.LLRP.LTK.LLRPV1.Impinj
{
using System;
using System.Collections;
using System.Xml;


/// <summary>
/// Transition confidence parameter</summary>
public class PARAM_ImpinjTransitionSingleConfidence : PARAM_Custom
{
  /// <summary>
  /// The vendor defined value, which is 25882 for Impinj
  /// </summary>
  public UInt32 VENDOR_ID
  {
    get
    {
       return this.VendorIdentifier;
    }

  }

  /// <summary>
  ///  Even though this being a fixed value, we are providing it as an external
  ///  variable to avoid assumptions and hence hard-coding.
  /// </summary>
  public UInt32 SUB_TYPE
  {
    get
    {
       return this.ParameterSubtype;
    }

  }


  /// <summary>
  ///  PARAM_ImpinjTransitionSingleConfidence
  /// </summary>
  public UInt16 ReadCount;

  ///<summary>length of the ReadCount in Bit</summary>
  private short ReadCount_len;


  /// <summary>
  ///  PARAM_ImpinjTransitionSingleConfidence
  /// </summary>
  public UInt32Array ConfidenceData
   = new UInt32Array();


  ///<summary>length of the ConfidenceData in Bit</summary>
  private short ConfidenceData_len;


  /// <summary>
  /// list of parameters
  /// </summary>
  public readonly CustomParameterArrayList Custom =
    new CustomParameterArrayList();


  /// <summary>
  /// Constructor to build parameter from scratch
  /// </summary>
  public PARAM_ImpinjTransitionSingleConfidence()
   {
    VendorIdentifier = 25882;
    ParameterSubtype = 1559;
  }

  /// <summary>
  /// AddCustom_param to custom param array list
  /// </summary>
  ///
  /// <param name="param"> param </param> 
  /// <returns> returns bool</returns>
  public bool AddCustomParameter(ICustom_Parameter param)
  {

    // Only parameters declared as allowed inside this one, or a plain PARAM_Custom of no known
    // subtype, are kept; any other custom parameter is refused with false so the decoder can
    // rewind and stop.
    IImpinjTransitionSingleConfidence_Custom_Param semanticParam =
      param as IImpinjTransitionSingleConfidence_Custom_Param;
    if (semanticParam != null)
    {
      Custom.Add(param);
      return true;
    }

    // The exact type is compared rather than using "is", so a subclass of PARAM_Custom that lacks
    // the marker interface is refused here.
    if (param.GetType().Equals(typeof(PARAM_Custom)))
    {
      Custom.Add(param);
      return true;
    }
    return false;

  }


  /// <summary>
  /// encode to Bit stream
  /// </summary>
  ///
  /// <param name="bArr"> input bit array </param> 
  /// <returns> void</returns>
  public override void AppendToBitArray(AutoGrowingBitArray bArr)
  {

    int cbit = bArr.Length;
    if (tvCoding)
      {
        // TV, mask MSBit, message scheme defined in 16.2.1.1
        int cbit1 = bArr.Length;
        bArr.Length = bArr.Length + 1;
        bArr[cbit1] = true;
        //parameter ID
        Util.AppendIntToBitArray(((UInt32) this.TypeID), 7, bArr);
      }
    else
      {

        // TLV header: 6 bits of TV flag plus reserved, 10-bit type, then 16 length bits left as
        // zeros until the body is written.
        bArr.Length = bArr.Length + 6;//skip tve + reserved
        //parameter ID
        Util.AppendIntToBitArray(((UInt32) this.TypeID), 10, bArr);
        //length
        bArr.Length = bArr.Length + 16;//defer length field, will update later
      }


    // Vendor ID and subtype always follow the header; FromBitArray matches both before it reads
    // any field.
    Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);

    Util.AppendIntToBitArray(
             this.ParameterSubtype, 32, bArr);



    // ReadCount_len is never assigned, so it is zero here; what gets written depends on how
    // Util.AppendObjToBitArray handles a zero length, and any exception is swallowed.
    try
        {
         Util.AppendObjToBitArray(
                     this.ReadCount,
                     this.ReadCount_len, bArr);
        }
    catch
        {
        }



    // The 16-bit element count goes first because the decoder reads it through
    // DetermineFieldLength to learn how many 32-bit values follow. Example: 3 values give a count
    // of 3 and 96 data bits.
    if(this.ConfidenceData != null)
    {
      // encode Count first
      try{
        Util.AppendIntToBitArray(
                  (UInt32)this.ConfidenceData.Count, 16, bArr);
        Util.AppendObjToBitArray(
                    this.ConfidenceData,
                    this.ConfidenceData_len, bArr);
      }
      catch
      {
      }
    }





    // Nested custom parameters come after the fixed fields, matching the decode order where they
    // are read until the declared length runs out.
    if (this.Custom != null)
      {

	for ( int i= 0; i < this.Custom.Length; i++)
	  {
	     ((IParameter) ( this.Custom[i])).AppendToBitArray(bArr);
	  }
      }






      if (tvCoding == false)
      {
         // The length covers the whole parameter, header included, in bytes. Example: 12-byte
         // header plus 2 + 2 + 8 bytes of fields with two values gives 24.
         UInt32 byteCount = ( uint)(bArr.Length - cbit) / 8;
         BitArray lengthBits = Util.ConvertIntToBitArray(
                      (byteCount), 16);
         for(int j = 0; j < lengthBits.Length; j++)
        {
          // The length field starts 16 bits in, after the 6 flag/reserved bits and the 10-bit
          // type.
          bArr[cbit + 16 + j] = lengthBits[j];
        }

      }
  }


  /// <summary>
  /// encode to Bit stream
  /// </summary>
  ///
  /// <param name="bit_array"> input bit array </param> 
  /// <param name="cursor"> current position </param> 
  /// <returns> void</returns>
  public  override void ToBitArray(ref bool[] bit_array, ref int cursor)
  {

    // The start position is kept so the deferred length can be written once the nested parameters
    // have moved the cursor.
    int cbit = cursor;
    if (tvCoding == true)
    {

      // TV, mask MSBit, message scheme defined in 16.2.1.1
      bit_array[cursor] = true;
      cursor = cursor + 1;

      //parameter ID
      BitArray b = Util.ConvertIntToBitArray(
                  ((UInt32) this.TypeID), 7);
      b.CopyTo(bit_array, cursor);
      cursor = cursor + 7;
    }
    else
    {

      // The array is not grown here, so bit_array must already be big enough for the whole
      // parameter.
      cursor = cursor + 6;//skip tve + reserved

      //parameter ID
      BitArray b = Util.ConvertIntToBitArray(
                  ((UInt32) this.TypeID), 10);
      b.CopyTo(bit_array, cursor);
      cursor = cursor + 10;

      //defer length field, will update later
      cursor = cursor + 16;
    }


    BitArray bitArray_VendorIdentifier =
      Util.ConvertIntToBitArray(this.VendorIdentifier, 32);
    bitArray_VendorIdentifier.CopyTo(bit_array, cursor);
    cursor = cursor + 32;


    BitArray bitArray_ParameterSubtype =
      Util.ConvertIntToBitArray(this.ParameterSubtype, 32);
    bitArray_ParameterSubtype.CopyTo(bit_array, cursor);
    cursor = cursor + 32;



    try
      {
        BitArray bitArray_ReadCount =
        Util.ConvertObjToBitArray(this.ReadCount, this.ReadCount_len);
        bitArray_ReadCount.CopyTo(bit_array, cursor);//cursor has been updated
        cursor = cursor + bitArray_ReadCount.Length;
      }
    catch
      {
      }




    if(this.ConfidenceData != null)
    {
      // encode Count first
      try{
        BitArray numBitArray = Util.ConvertIntToBitArray(
                   (UInt32)this.ConfidenceData.Count, 16);
        numBitArray.CopyTo(bit_array, cursor);
        cursor = cursor + 16;
        BitArray bitArray_ConfidenceData =
          Util.ConvertObjToBitArray(this.ConfidenceData,
                                    this.ConfidenceData_len);
        bitArray_ConfidenceData.CopyTo(bit_array, cursor);//cursor has been updated
        cursor = cursor + bitArray_ConfidenceData.Length;
      }
        catch
        {
        }
    }

    if (this.Custom != null)
    {
      for ( int i= 0; i < this.Custom.Length ; i++)
      {
	 ((IParameter) (this.Custom[i])).ToBitArray( ref bit_array, ref cursor);
      }
    }




    if (tvCoding == false)
    {
       // The same byte-length rule as AppendToBitArray: bits from the start of this parameter,
       // divided by 8.
       UInt32 byteCount = (uint) (cursor - cbit) / 8;
       BitArray lengthBits = Util.ConvertIntToBitArray(
                    (byteCount), 16);
       lengthBits.CopyTo(bit_array, cbit + 16);//byteCount in len field starting at bit 16

    }
  }


  /// <summary>
  /// decode from Bit stream
  /// </summary>
  ///
  /// <param name="bit_array"> input bit array </param> 
  /// <param name="cursor"> current position </param> 
  /// <param name="length"> Length of byte sequence </param> 
  /// <returns> PARAM_ImpinjTransitionSingleConfidence </returns>
  public static
    PARAM_ImpinjTransitionSingleConfidence FromBitArray(
       ref BitArray bit_array, ref int cursor, int length)
  {

	// check if cursor point to a parameter with insufficient bits for the header
	if (cursor >= length)
	  return null;

    object decodedObj = null;
    int len = 0;
    int bitCount = cursor;
    ArrayList tlvErrorList = new ArrayList();
    // slice the bits belong to a field
    PARAM_ImpinjTransitionSingleConfidence t_PARAM_ImpinjTransitionSingleConfidence =
      new PARAM_ImpinjTransitionSingleConfidence();

    int typeId = 0;

    // The first bit marks TV encoding; this parameter only exists as TLV, so a TV parameter is not
    // this one.
    t_PARAM_ImpinjTransitionSingleConfidence.tvCoding = bit_array[cursor];

    if (t_PARAM_ImpinjTransitionSingleConfidence.tvCoding) {
      return null;
    }

    cursor = cursor + 6; // skip 6 reserved bits

    typeId = (int) Util.CalculateVal(
                     ref bit_array, ref cursor, 10);
        if (typeId != t_PARAM_ImpinjTransitionSingleConfidence.TypeID)
        {
            // On a type, vendor or subtype mismatch the cursor goes back to where it started, so
            // the caller can try another decoder on the same bits.
            cursor = bitCount;
            return null;
        }

    t_PARAM_ImpinjTransitionSingleConfidence.length = (UInt16)
      Util.DetermineFieldLength(ref bit_array, ref cursor);
    // cbyte_end is the bit position where this parameter ends. Example: starting at bit 100 with a
    // length of 24 gives 100 + 192 = 292.
    int cbyte_end = (int)(bitCount +
                (t_PARAM_ImpinjTransitionSingleConfidence.length * 8));
    ///lets get our fields...

    {
	UInt32 mkVendorIdentifier = (UInt32)
	  Util.CalculateVal(ref bit_array, ref cursor, 32);
	UInt32 mkParameterSubtype = (UInt32)
	  Util.CalculateVal(ref bit_array, ref cursor, 32);

        if (t_PARAM_ImpinjTransitionSingleConfidence.VendorIdentifier
                            != mkVendorIdentifier ||
            t_PARAM_ImpinjTransitionSingleConfidence.ParameterSubtype
                            != mkParameterSubtype)
        {
            cursor = bitCount;
            return null;
        }
    }

    // Reading must stay inside both the buffer and this parameter's own declared length.
    if (cursor > length || cursor > cbyte_end)
    {
        throw new Exception("Input data is not a complete LLRP message");
    }


    ///////////////////////////////////
    // ReadCount
    // UInt16
    // 16
    ///////////////////////////////////
    len = 16;
    Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref decodedObj,
                                     typeof(UInt16), len);
    t_PARAM_ImpinjTransitionSingleConfidence.ReadCount =
                          (UInt16) decodedObj;


    if (cursor > length || cursor > cbyte_end)
    {
        throw new Exception("Input data is not a complete LLRP message");
    }


    ///////////////////////////////////
    // ConfidenceData
    // UInt32Array
    // TYPE_VAR_ARRAY_UINT32
    ///////////////////////////////////
    len = Util.DetermineFieldLength(ref bit_array, ref cursor);
    // DetermineFieldLength reads the 16-bit element count; the array is then decoded with that
    // many 32-bit values.
    Util.ConvertBitArrayToObj(ref bit_array, ref cursor,
                              ref decodedObj,
            typeof(UInt32Array), len);
    t_PARAM_ImpinjTransitionSingleConfidence.ConfidenceData =
      (UInt32Array) decodedObj;


    // custom Parameter list
    while (cursor < cbyte_end)
    {
      // If a nested parameter is not accepted, the cursor is restored so the bytes are left for
      // the enclosing parameter.
      int curpos = cursor;
      ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeCustomParameter(
                 ref bit_array, ref cursor, length);
      // A decode that runs past cbyte_end, or a null result, ends it the same way.
      if (custom_param == null || cursor > cbyte_end ||
	  !t_PARAM_ImpinjTransitionSingleConfidence.AddCustomParameter(custom_param))
	{
	  // returh to the position prior to unsuccessful decoding
	  cursor = curpos;
	  break;
	}
     }

    return t_PARAM_ImpinjTransitionSingleConfidence;
  }

  /// <summary>
  /// Display all fields in string format
  /// </summary>
  ///
  /// <returns> string with all fields in this instance returned </returns>
  public override string ToString()
  {
    string strOut1 = "<Impinj:" + "ImpinjTransitionSingleConfidence";
    strOut1 = strOut1 + "\r\n";
    strOut1 = strOut1 +
             string.Format("    xmlns:{0}=\"{1}\"\n",
                           "Impinj",
                           "http://developer.vendor.example/ltk/schema/encoding/xml/1.20");
    strOut1 = strOut1 + "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
    strOut1 = strOut1 +
              string.Format("    xsi:schemaLocation=\"{0} {1}\"",
                            "http://developer.vendor.example/ltk/schema/encoding/xml/1.20",
                            "http://developer.vendor.example/ltk/schema/encoding/xml/1.20/vendor.xsd") +
              "\r\n>";

    strOut1 = strOut1 + "\r\n";

    /// ReadCount
    /// 
    strOut1 = strOut1 + "  <Impinj:ReadCount>" +
             Util.ConvertValueTypeToString(
              this.ReadCount, "u16", "") +
             "</Impinj:ReadCount>";
    strOut1 = strOut1 + "\r\n";

    /// ConfidenceData
    /// 
    if (this.ConfidenceData != null)
    {
    strOut1 = strOut1 + "  <Impinj:ConfidenceData>" +
             Util.ConvertArrayTypeToString(
              this.ConfidenceData, "u32v", "") +
             "</Impinj:ConfidenceData>";
    strOut1 = strOut1 + "\r\n";
    }






    if (this.Custom != null)
      {
        for (int i = 0; i < this.Custom.Length; i++)
        {
           strOut1 = strOut1
                    + Util.Indent(this.Custom[i].ToString());
        }
      }
    strOut1 = strOut1 + "</Impinj:"+ "ImpinjTransitionSingleConfidence>";

    return strOut1 + "\r\n";

  }


  /// <summary>
  /// Constructs a LLRP parameter from the xml node
  /// </summary>
  /// <param name="node">The node to construct the object from</param>
  /// <returns>The newly constructed LLRP parameter</returns>

  public static PARAM_ImpinjTransitionSingleConfidence FromXmlNode(XmlNode node)
  {
    string field;
    // Elements are looked up across the core LLRP namespace and the Impinj namespace, so either
    // prefix is accepted.
    XmlNamespaceManager ns = new XmlNamespaceManager(node.OwnerDocument.NameTable);
    ns.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
    ns.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
    ns.AddNamespace("Impinj", "http://developer.vendor.example/ltk/schema/encoding/xml/1.20");

	// we use this ArrayList to keep track of fields decoded
	ArrayList tlvErrorList = new ArrayList();

    // create the new PARAM_ImpinjTransitionSingleConfidence
    PARAM_ImpinjTransitionSingleConfidence t_PARAM_ImpinjTransitionSingleConfidence =
      new PARAM_ImpinjTransitionSingleConfidence();


    ///////////////////////////////////
    //ReadCount
    //UInt16
    ///////////////////////////////////
    field = XmlUtil.GetNodeValue(node, 
                                 "ReadCount");
    t_PARAM_ImpinjTransitionSingleConfidence.ReadCount =
   (UInt16)
    Util.ParseValueTypeFromString(field, "u16", "");


    ///////////////////////////////////
    //ConfidenceData
    //UInt32Array
    //TYPE_VAR_ARRAY_UINT32
    ///////////////////////////////////
    field = XmlUtil.GetNodeValue(node, 
                                 "ConfidenceData");
    // The whole ConfidenceData array is read from one text value in the "u32v" format.
    t_PARAM_ImpinjTransitionSingleConfidence.ConfidenceData =
    (UInt32Array)
    Util.ParseArrayTypeFromString(field,
    "u32v", "");

    // With no known child parameters, every child element is offered to the custom decoder.
    string[] knownParamArray = { };
    ArrayList customParamXmlNodes = XmlUtil.GetXmlNodeCustomChildren(node,
      knownParamArray, ns);
    if (customParamXmlNodes != null)
    {
      for (int i = 0; i < customParamXmlNodes.Count; i++)
      {
          // tlvErrorList only collects nodes that were accepted, so each XML node is added at most
          // once.
          if (!tlvErrorList.Contains(customParamXmlNodes[i]))
          {
           ICustom_Parameter custom_param = CustomParamDecodeFactory.
                     DecodeXmlNodeToCustomParameter
                          ((XmlNode) customParamXmlNodes[i]);

           if (custom_param != null &&

              t_PARAM_ImpinjTransitionSingleConfidence.AddCustomParameter(custom_param)) {
               tlvErrorList.Add(customParamXmlNodes[i]);
           }
         }
      }
    }


    return t_PARAM_ImpinjTransitionSingleConfidence;
  }

}
}
