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
/// Transition report data parameter</summary>
public class PARAM_ImpinjTransitionSingleReportData : PARAM_Custom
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
  ///  PARAM_ImpinjTransitionSingleReportData
  /// </summary>
  public UInt64 LastSeenTimestampUTC;

  ///<summary>length of the LastSeenTimestampUTC in Bit</summary>
  private short LastSeenTimestampUTC_len;


  /// <summary>
  ///  PARAM_ImpinjTransitionSingleReportData
  /// </summary>
  public Byte SectorID;

  ///<summary>length of the SectorID in Bit</summary>
  private short SectorID_len;


  /// <summary>
  ///  PARAM_ImpinjTransitionSingleReportData
  /// </summary>
  public ENUM_ImpinjTransitionSingleReportType Type;

  ///<summary>length of the Type in Bit</summary>
  private short Type_len = 8;




  /// <summary>
  ///  PARAM_ImpinjTransitionSingleReportData
  /// </summary>
  public PARAM_ImpinjTransitionSingleConfidence ImpinjTransitionSingleConfidence;


  /// <summary>
  /// list of parameters
  /// </summary>
  public readonly CustomParameterArrayList Custom =
    new CustomParameterArrayList();


  /// <summary>
  /// Constructor to build parameter from scratch
  /// </summary>
  public PARAM_ImpinjTransitionSingleReportData()
   {
    VendorIdentifier = 25882;
    ParameterSubtype = 1560;
  }

  /// <summary>
  /// AddCustom_param to custom param array list
  /// </summary>
  ///
  /// <param name="param"> param </param> 
  /// <returns> returns bool</returns>
  public bool AddCustomParameter(ICustom_Parameter param)
  {

    // Same acceptance rule as the confidence parameter: marker-interface parameters or a plain
    // PARAM_Custom only.
    IImpinjTransitionSingleReportData_Custom_Param semanticParam =
      param as IImpinjTransitionSingleReportData_Custom_Param;
    if (semanticParam != null)
    {
      Custom.Add(param);
      return true;
    }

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

        // TLV header: 6 flag/reserved bits, 10-bit type, then 16 length bits filled in at the end.
        bArr.Length = bArr.Length + 6;//skip tve + reserved
        //parameter ID
        Util.AppendIntToBitArray(((UInt32) this.TypeID), 10, bArr);
        //length
        bArr.Length = bArr.Length + 16;//defer length field, will update later
      }


    Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);

    Util.AppendIntToBitArray(
             this.ParameterSubtype, 32, bArr);



    // LastSeenTimestampUTC_len and SectorID_len are never assigned and stay zero, while Type_len
    // is 8. The wire layout depends on how Util treats a zero length, and failures are swallowed.
    try
        {
         Util.AppendObjToBitArray(
                     this.LastSeenTimestampUTC,
                     this.LastSeenTimestampUTC_len, bArr);
        }
    catch
        {
        }



    try
        {
         Util.AppendObjToBitArray(
                     this.SectorID,
                     this.SectorID_len, bArr);
        }
    catch
        {
        }


        try
        {
          // Type is written in 8 bits, which matches the 8-bit read in FromBitArray.
          Util.AppendObjToBitArray(
                  this.Type, this.Type_len, bArr);
        }
        catch
        {
        }





    // The confidence block is optional. When it is null nothing is written, and the decoder gets
    // null back from the nested FromBitArray.
    if(this.ImpinjTransitionSingleConfidence != null)
    {
      ((PARAM_ImpinjTransitionSingleConfidence) ImpinjTransitionSingleConfidence).AppendToBitArray(bArr);
    }




    // Custom parameters follow the confidence block, the same order the decoder expects.
    if (this.Custom != null)
      {

	for ( int i= 0; i < this.Custom.Length; i++)
	  {
	     ((IParameter) ( this.Custom[i])).AppendToBitArray(bArr);
	  }
      }






      if (tvCoding == false)
      {
         // This byte count includes the header and any nested confidence and custom parameters.
         // Example: a 12-byte header, 8 + 1 + 1 bytes of fields and a 24-byte confidence block
         // give 46.
         UInt32 byteCount = ( uint)(bArr.Length - cbit) / 8;
         BitArray lengthBits = Util.ConvertIntToBitArray(
                      (byteCount), 16);
         for(int j = 0; j < lengthBits.Length; j++)
        {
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

    // The start position is kept so the length field can be patched after the variable-length
    // children are written.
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
        BitArray bitArray_LastSeenTimestampUTC =
        Util.ConvertObjToBitArray(this.LastSeenTimestampUTC, this.LastSeenTimestampUTC_len);
        bitArray_LastSeenTimestampUTC.CopyTo(bit_array, cursor);//cursor has been updated
        cursor = cursor + bitArray_LastSeenTimestampUTC.Length;
      }
    catch
      {
      }



    try
      {
        BitArray bitArray_SectorID =
        Util.ConvertObjToBitArray(this.SectorID, this.SectorID_len);
        bitArray_SectorID.CopyTo(bit_array, cursor);//cursor has been updated
        cursor = cursor + bitArray_SectorID.Length;
      }
    catch
      {
      }


    try
      {
        BitArray fieldBits = Util.ConvertObjToBitArray(
                          this.Type, this.Type_len);
        fieldBits.CopyTo(bit_array,
            cursor);
       cursor = cursor + fieldBits.Length;
      }
    catch
      {
      }




    // The child writes its own header and length at the current cursor, so it must come before the
    // custom parameters.
    if(this.ImpinjTransitionSingleConfidence != null)
    {
        ((PARAM_ImpinjTransitionSingleConfidence) ImpinjTransitionSingleConfidence).ToBitArray(ref bit_array, ref cursor);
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
       UInt32 byteCount = (uint) (cursor - cbit) / 8;
       BitArray lengthBits = Util.ConvertIntToBitArray(
                    (byteCount), 16);
       // The length sits 16 bits into the parameter, right after the flag/reserved bits and the
       // type.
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
  /// <returns> PARAM_ImpinjTransitionSingleReportData </returns>
  public static
    PARAM_ImpinjTransitionSingleReportData FromBitArray(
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
    PARAM_ImpinjTransitionSingleReportData t_PARAM_ImpinjTransitionSingleReportData =
      new PARAM_ImpinjTransitionSingleReportData();

    int typeId = 0;

    // A TV-encoded parameter cannot be this TLV type, so null is returned without moving the
    // cursor.
    t_PARAM_ImpinjTransitionSingleReportData.tvCoding = bit_array[cursor];

    if (t_PARAM_ImpinjTransitionSingleReportData.tvCoding) {
      return null;
    }

    cursor = cursor + 6; // skip 6 reserved bits

    typeId = (int) Util.CalculateVal(
                     ref bit_array, ref cursor, 10);
        if (typeId != t_PARAM_ImpinjTransitionSingleReportData.TypeID)
        {
            // The cursor is restored so a different parameter decoder can read from the same
            // position.
            cursor = bitCount;
            return null;
        }

    t_PARAM_ImpinjTransitionSingleReportData.length = (UInt16)
      Util.DetermineFieldLength(ref bit_array, ref cursor);
    // End bit of this parameter, computed from its declared byte length and measured from its
    // first header bit.
    int cbyte_end = (int)(bitCount +
                (t_PARAM_ImpinjTransitionSingleReportData.length * 8));
    ///lets get our fields...

    {
	UInt32 mkVendorIdentifier = (UInt32)
	  Util.CalculateVal(ref bit_array, ref cursor, 32);
	UInt32 mkParameterSubtype = (UInt32)
	  Util.CalculateVal(ref bit_array, ref cursor, 32);

        if (t_PARAM_ImpinjTransitionSingleReportData.VendorIdentifier
                            != mkVendorIdentifier ||
            t_PARAM_ImpinjTransitionSingleReportData.ParameterSubtype
                            != mkParameterSubtype)
        {
            cursor = bitCount;
            return null;
        }
    }

    // The input must hold at least as many bits as have been consumed, and the read must not pass
    // this parameter's declared end.
    if (cursor > length || cursor > cbyte_end)
    {
        throw new Exception("Input data is not a complete LLRP message");
    }


    ///////////////////////////////////
    // LastSeenTimestampUTC
    // UInt64
    // 64
    ///////////////////////////////////
    len = 64;
    Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref decodedObj,
                                     typeof(UInt64), len);
    t_PARAM_ImpinjTransitionSingleReportData.LastSeenTimestampUTC =
                          (UInt64) decodedObj;


    if (cursor > length || cursor > cbyte_end)
    {
        throw new Exception("Input data is not a complete LLRP message");
    }


    ///////////////////////////////////
    // SectorID
    // Byte
    // 8
    ///////////////////////////////////
    len = 8;
    Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref decodedObj,
                                     typeof(Byte), len);
    t_PARAM_ImpinjTransitionSingleReportData.SectorID =
                          (Byte) decodedObj;


    if (cursor > length || cursor > cbyte_end)
    {
        throw new Exception("Input data is not a complete LLRP message");
    }


    ///////////////////////////////////
    // Type
    // ENUM_ImpinjTransitionSingleReportType
    // 8
    ///////////////////////////////////
    len = 8;
    // The enum is read as an 8-bit unsigned value and cast without a range check, so undefined
    // values pass through.
    Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref decodedObj,
                                     typeof(UInt32), len);
    t_PARAM_ImpinjTransitionSingleReportData.Type =
                 (ENUM_ImpinjTransitionSingleReportType)(UInt32) decodedObj;

    ///////////////////////////////////
    // ImpinjTransitionSingleConfidence
    // PARAM_ImpinjTransitionSingleConfidence
    ///////////////////////////////////
		t_PARAM_ImpinjTransitionSingleReportData.ImpinjTransitionSingleConfidence = PARAM_ImpinjTransitionSingleConfidence.FromBitArray(
					 ref bit_array, ref cursor,
					 length);

    // custom Parameter list
    while (cursor < cbyte_end)
    {
      // A parameter that is not accepted is rewound so the enclosing parameter can decode it.
      int curpos = cursor;
      ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeCustomParameter(
                 ref bit_array, ref cursor, length);
      if (custom_param == null || cursor > cbyte_end ||
	  !t_PARAM_ImpinjTransitionSingleReportData.AddCustomParameter(custom_param))
	{
	  // returh to the position prior to unsuccessful decoding
	  cursor = curpos;
	  break;
	}
     }

    return t_PARAM_ImpinjTransitionSingleReportData;
  }

  /// <summary>
  /// Display all fields in string format
  /// </summary>
  ///
  /// <returns> string with all fields in this instance returned </returns>
  public override string ToString()
  {
    string strOut1 = "<Impinj:" + "ImpinjTransitionSingleReportData";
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

    /// LastSeenTimestampUTC
    /// 
    strOut1 = strOut1 + "  <Impinj:LastSeenTimestampUTC>" +
             Util.ConvertValueTypeToString(
              this.LastSeenTimestampUTC, "u64", "") +
             "</Impinj:LastSeenTimestampUTC>";
    strOut1 = strOut1 + "\r\n";

    /// SectorID
    /// 
    strOut1 = strOut1 + "  <Impinj:SectorID>" +
             Util.ConvertValueTypeToString(
              this.SectorID, "u8", "") +
             "</Impinj:SectorID>";
    strOut1 = strOut1 + "\r\n";

    strOut1 = strOut1 + "  <Impinj:" + "Type>" +
                Type.ToString() + "</Impinj:" +
                              "Type>";
    strOut1 = strOut1 + "\r\n";




    if(ImpinjTransitionSingleConfidence != null)
    {
      strOut1 = strOut1 + Util.Indent(ImpinjTransitionSingleConfidence.ToString());
    }



    if (this.Custom != null)
      {
        for (int i = 0; i < this.Custom.Length; i++)
        {
           strOut1 = strOut1
                    + Util.Indent(this.Custom[i].ToString());
        }
      }
    strOut1 = strOut1 + "</Impinj:"+ "ImpinjTransitionSingleReportData>";

    return strOut1 + "\r\n";

  }


  /// <summary>
  /// Constructs a LLRP parameter from the xml node
  /// </summary>
  /// <param name="node">The node to construct the object from</param>
  /// <returns>The newly constructed LLRP parameter</returns>

  public static PARAM_ImpinjTransitionSingleReportData FromXmlNode(XmlNode node)
  {
    string field;
    XmlNamespaceManager ns = new XmlNamespaceManager(node.OwnerDocument.NameTable);
    ns.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
    ns.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
    ns.AddNamespace("Impinj", "http://developer.vendor.example/ltk/schema/encoding/xml/1.20");

	// we use this ArrayList to keep track of fields decoded
	ArrayList tlvErrorList = new ArrayList();

    // create the new PARAM_ImpinjTransitionSingleReportData
    PARAM_ImpinjTransitionSingleReportData t_PARAM_ImpinjTransitionSingleReportData =
      new PARAM_ImpinjTransitionSingleReportData();


    ///////////////////////////////////
    //LastSeenTimestampUTC
    //UInt64
    ///////////////////////////////////
    field = XmlUtil.GetNodeValue(node, 
                                 "LastSeenTimestampUTC");
    t_PARAM_ImpinjTransitionSingleReportData.LastSeenTimestampUTC =
   (UInt64)
    Util.ParseValueTypeFromString(field, "u64", "");


    ///////////////////////////////////
    //SectorID
    //Byte
    ///////////////////////////////////
    field = XmlUtil.GetNodeValue(node, 
                                 "SectorID");
    t_PARAM_ImpinjTransitionSingleReportData.SectorID =
   (Byte)
    Util.ParseValueTypeFromString(field, "u8", "");


    ///////////////////////////////////
    //Type
    //ENUM_ImpinjTransitionSingleReportType
    ///////////////////////////////////
    field = XmlUtil.GetNodeValue(node, 
                                 "Type");
    // Enum.Parse needs the enum member name, which ToString writes. A missing or unknown name
    // throws, since no default is applied.
    t_PARAM_ImpinjTransitionSingleReportData.Type =
      (ENUM_ImpinjTransitionSingleReportType)
          Enum.Parse(typeof(ENUM_ImpinjTransitionSingleReportType),
                     field);

    XmlNodeList paramNodes;

    ///////////////////////////////////
    //ImpinjTransitionSingleConfidence
    //PARAM_ImpinjTransitionSingleConfidence
    ///////////////////////////////////
    paramNodes = XmlUtil.GetXmlNodes(node, "ImpinjTransitionSingleConfidence", ns);
    // Only the first matching child element is used; any further ones are ignored.
    if (paramNodes.Count != 0)
    {
    t_PARAM_ImpinjTransitionSingleReportData.ImpinjTransitionSingleConfidence =
      PARAM_ImpinjTransitionSingleConfidence.FromXmlNode(paramNodes[0]);
    }

    // ImpinjTransitionSingleConfidence is listed as known so it is not decoded a second time as a
    // custom parameter.
    string[] knownParamArray = { "ImpinjTransitionSingleConfidence" };
    ArrayList customParamXmlNodes = XmlUtil.GetXmlNodeCustomChildren(node,
      knownParamArray, ns);
    if (customParamXmlNodes != null)
    {
      for (int i = 0; i < customParamXmlNodes.Count; i++)
      {
          // Only accepted nodes are recorded, so each child element is handed to
          // AddCustomParameter at most once.
          if (!tlvErrorList.Contains(customParamXmlNodes[i]))
          {
           ICustom_Parameter custom_param = CustomParamDecodeFactory.
                     DecodeXmlNodeToCustomParameter
                          ((XmlNode) customParamXmlNodes[i]);

           if (custom_param != null &&

              t_PARAM_ImpinjTransitionSingleReportData.AddCustomParameter(custom_param)) {
               tlvErrorList.Add(customParamXmlNodes[i]);
           }
         }
      }
    }


    return t_PARAM_ImpinjTransitionSingleReportData;
  }

}
}
