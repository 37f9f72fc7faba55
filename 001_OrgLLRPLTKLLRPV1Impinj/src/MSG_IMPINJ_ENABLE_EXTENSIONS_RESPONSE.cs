/*
 * Represents a vendor custom LLRP message that carries an LLRPStatus and optional custom
 * parameters, and converts it both ways between the binary wire form and LLRP XML. ToBitArray
 * writes the common header, vendor identifier and subtype, then the status and each custom
 * parameter, and afterwards patches the byte length into the header. FromBitArray reads the same
 * layout back from a shared cursor. ToString and FromString do the same for XML, and both decode
 * paths send extension parameters through AddCustomParameter, which decides what the Custom list
 * may hold.
 */
using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1.DataType;
using Org.LLRP.LTK.LLRPV1;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::custom_message_source()
/// </summary>
public class MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE : MSG_CUSTOM_MESSAGE
{

    /// <summary>
    /// Read-only views of the vendor identifier and message subtype that the constructor assigns.
    /// </summary>
    public uint VENDOR_ID { get { return VendorIdentifier; }}
    public byte SUB_TYPE{ get { return MessageSubtype; }}

    // Mandatory Parameter LLRPStatus
    public PARAM_LLRPStatus LLRPStatus;
    // Optional Parameter Extension Point
    public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

    /// <summary>
    /// Every instance, including the ones both decoders create, starts with the vendor identifier
    /// and subtype 22 already set, so ToBitArray can write them without further setup.
    /// </summary>
    public MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE()
    {
        VendorIdentifier = 0x0000651A; // Impinj
        MessageSubtype = 22;
    }

    /// <summary>
    /// Accepts a parameter only if it implements this message's custom-parameter interface or its
    /// runtime type is exactly PARAM_Custom, so a subclass fails the equality test. Otherwise it
    /// returns false and leaves Custom unchanged. A null argument fails the is test and then throws
    /// at GetType.
    /// </summary>
    public bool AddCustomParameter(ICustom_Parameter param)
    {
        if( param is IIMPINJ_ENABLE_EXTENSIONS_RESPONSE_Custom_Param)
        {
            Custom.Add(param);
            return true;
        }
        if(param.GetType() == typeof(PARAM_Custom))
        {
            Custom.Add(param);
            return true;
        }
        return false;
    }

    #region Encoder
    /// <summary>
    /// Encode Message to binary bit array for transmit over the wire
    /// gen_code_source::custom_message_source()
    /// </summary>
    /// <returns></returns>
    public override bool[] ToBitArray()
    {
        // The header is 3 reserved bits, 3 version bits and 10 type bits, then a 32-bit length and
        // a 32-bit ID, so the length field starts at bit 16.
        int paramCount = 0;

        //Create a new array to encode the parameters
        AutoGrowingBitArray bit_array = new AutoGrowingBitArray(10000);

        //Header
        Util.AppendIntToBitArray(0, (byte)3, bit_array);                   //reserved
        Util.AppendIntToBitArray(version, (byte)3, bit_array);             //version
        Util.AppendIntToBitArray(msgType, (byte)10, bit_array);            //msgType
        // The current msgLen only reserves these 32 bits; the real byte count overwrites them once
        // the body is complete.
        Util.AppendIntToBitArray(msgLen, (byte)32, bit_array);             //msgLength
        Util.AppendIntToBitArray(msgID, (byte)32, bit_array);              //msgID

        // The 32-bit vendor identifier and 8-bit subtype follow the 80-bit header, so a message
        // with no parameters is 120 bits.
        Util.AppendIntToBitArray(VendorIdentifier, 32, bit_array);
        Util.AppendIntToBitArray((uint)MessageSubtype, 8, bit_array);
        // Mandatory Parameter LLRPStatus
        if(LLRPStatus != null)
        {
            // Skipped when LLRPStatus is null, in which case the output carries no status after
            // the subtype.
            LLRPStatus.AppendToBitArray(bit_array);
        }

        // Optional Parameter Extension Point
        if( Custom != null)
        {
            // Custom is readonly and created with the instance, so this branch is always taken;
            // parameters are appended in list order and each writes its own bits.
            paramCount = Custom.Length;
            for (int i = 0; i < paramCount; i++)
            {
                Custom[i].AppendToBitArray(bit_array);
            }
        }
        //adjust msgLen
        int temp_msgLen = bit_array.Length / 8;

        // The byte count is the bit length divided by 8 with integer division. For example, a
        // message with no status and no custom parameters is 120 bits, which gives msgLen 15,
        // copied over bits 16 to 47 of the result.
        bool[] retVal = new bool[bit_array.Length];
        bit_array.CopyTo(retVal, 0);

        //After message completion write out msgLen to the msgLen location in the header
        //cannot calc length in array because could be beyond 32bits.
        Util.ConvertIntToBitArray((uint)temp_msgLen, 32).CopyTo(retVal, 16);


        return retVal;
    }
    #endregion
    #region Decoder
    /// <summary>
    /// gen_code_source::custom_message_source()
    /// </summary>
    /// <param name="bit_array"></param>
    /// <param name="cursor"></param>
    /// <param name="length"></param>
    /// <returns></returns>
    public static MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE FromBitArray(ref BitArray bit_array, ref int cursor, int length)
    {
        // Returns null without moving the cursor when the cursor is already past length.
        if (cursor > length )
        {
            return null;
        }

        //if more than just a header and we do have something to read
        MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE  m = new MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE ();

        // Header
        //skip reserved and version
        cursor += 6;
        // After skipping the 6 reserved and version bits, the 10-bit type is compared with this
        // class's msgType. On a mismatch the cursor moves back 16 bits (6 + 10) to where it
        // started, so another decoder can try the same bits.
        if((int)Util.CalculateVal(ref bit_array, ref cursor, 10) != m.msgType)
        {
            //wrong message
            cursor -= 16;
            return null;
        }

        // Length, ID, vendor identifier and subtype are read as 32, 32, 32 and 8 bits, the same
        // order and widths ToBitArray writes. PARAM_LLRPStatus then continues from the same
        // cursor.
        m.msgLen = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
        m.msgID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
        m.VendorID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
        m.SubType = (byte)Util.CalculateVal(ref bit_array, ref cursor, 8);
        // Mandatory Parameter LLRPStatus
        m.LLRPStatus = PARAM_LLRPStatus.FromBitArray(ref bit_array, ref cursor, length);


        // Optional Parameter Extension Point
        //    PARAM_custom_parameter_extension_point
        int tempCursor;
        // Extension parameters are decoded one at a time until the factory returns null or
        // AddCustomParameter rejects one. tempCursor holds the position before each attempt.
        bool paramParsed;
        do
        {
            tempCursor = cursor;
            paramParsed = false;
            ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
            if( custom_param != null)
            {
                if (m.AddCustomParameter(custom_param))
                {
                    paramParsed = true;
                }
            }
        }while( paramParsed );

        // Restoring tempCursor undoes the last, failed or rejected attempt, so the cursor ends
        // right after the final accepted parameter and those bits remain for the caller.
        cursor = tempCursor;

        return m;

    }
    #endregion
    #region XmlEncoder
    /// <summary>
    /// Builds the LLRP XML form by string concatenation. The root element carries the Impinj
    /// prefix, the default LLRP core namespace, schema locations, Version and MessageID, and each
    /// child parameter's own XML is indented inside it.
    /// </summary>
    public override string ToString()
    {
        string strOut = "";
        int paramCount = 0;
        //header
        strOut += "<Impinj:" + "IMPINJ_ENABLE_EXTENSIONS_RESPONSE" ;
        strOut += string.Format(" xmlns=\"{0}\"\n", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0" );
        strOut += " xmlns:Impinj=\"http://developer.impinj.com/ltk/schema/encoding/xml/1.50\"\n";
        strOut += " xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
        strOut += string.Format(" xsi:schemaLocation=\"{0} {1} {2} {3}\"\n",
            "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0","http://www.llrp.org/ltk/schema/core/encoding/xml/1.0/llrp.xsd",
            "http://developer.impinj.com/ltk/schema/encoding/xml/1.50","http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd");
        strOut += " Version=\"" + version.ToString() + "\" MessageID=\"" + MSG_ID.ToString() + "\">\r\n" ;
        // Mandatory Parameter LLRPStatus
        if(LLRPStatus != null)
        {
            // Omitted when LLRPStatus is null, so the XML then holds only custom children.
            strOut += Util.Indent(LLRPStatus.ToString());
        }
        // Optional Parameter Extension Point
        if( Custom != null)
        {
            paramCount = Custom.Length;
            for (int i = 0; i <paramCount; i++)
            {
                strOut += Util.Indent(Custom[i].ToString());
            }
        }
        strOut += "</Impinj:" + "IMPINJ_ENABLE_EXTENSIONS_RESPONSE" + ">";
        return strOut;
    }
    #endregion
    #region XmlDecoder
    /// <summary>
    /// gen_code_source::custom_message_source()
    /// </summary>
    /// <param name="str"></param>
    /// <returns></returns>
    public static MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE FromString(string str)
    {
        // LoadXml throws on malformed input, and with a null XmlResolver no external resources are
        // resolved while loading.
        XmlDocument doc = new XmlDocument();
        doc.XmlResolver = null;
        doc.LoadXml(str);          //XmlDocument
        XmlNode xmlMessageParameters = doc.DocumentElement;         //XmlNode
        XmlNamespaceManager namespaceManager = new XmlNamespaceManager(xmlMessageParameters.OwnerDocument.NameTable);  //Declare NameSpace
        // set default namespace
        namespaceManager.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
        // The empty, llrp and Impinj prefixes map the namespaces that ToString writes; this
        // manager is passed to the node lookups below.
        namespaceManager.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
        namespaceManager.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");

        MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE m = new MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE();                        //Create gen_code_source::custom_message_source()

        // Message ID: attribute, Type: UnsignedInt
        try
        {
            // A missing or non-numeric MessageID is caught and ignored, which leaves MSG_ID at its
            // default; the Version attribute is not read.
            m.MSG_ID = Convert.ToUInt32(XmlUtil.GetNodeAttrValue(xmlMessageParameters, "MessageID"));
        } catch(Exception ) {};

        // Mandatory Parameter LLRPStatus
        XmlNodeList LLRPStatusNodeList = XmlUtil.GetXmlNodes(xmlMessageParameters, "LLRPStatus", namespaceManager);
        // Only the first LLRPStatus element is used, and with none, LLRPStatus stays null.
        if (LLRPStatusNodeList.Count != 0)
        {
            m.LLRPStatus = PARAM_LLRPStatus.FromXmlNode(LLRPStatusNodeList[0]);
        }

        // Optional Parameter Extension Point
        string[] masked_params = { "LLRPStatus" };
        // LLRPStatus is masked so it is not treated again as a custom child. Each remaining node
        // the factory decodes goes through AddCustomParameter, and a rejected one is dropped
        // without error.
        ArrayList custom_param_list = XmlUtil.GetXmlNodeCustomChildren(xmlMessageParameters, masked_params, namespaceManager);
        if (custom_param_list != null)
        {
            for(int i=0;i<custom_param_list.Count; i++)
            {
                ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((System.Xml.XmlNode)custom_param_list[i]);
                if( custom_param != null)
                {
                    m.AddCustomParameter(custom_param);
                }
            }
        }

        return m;
    }
    #endregion
    #region CustomMessageCode

    /// <summary>
    /// gen_code_source::custom_message_code()
    /// </summary>
    /// <returns></returns>
    [Obsolete("Custom messages are derived from MSG_CUSTOM_MESSAGE")]
    public MSG_CUSTOM_MESSAGE ToCustomMessage(){ return this;}

    /// <summary>
    /// gen_code_source::custom_message_code()
    /// </summary>
    /// <param name="msg"></param>
    /// <returns></returns>
    [Obsolete("Custom messages are derived from MSG_CUSTOM_MESSAGE")]
    public static MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE FromCustomMessage( MSG_CUSTOM_MESSAGE msg)
    {
        // Returns null when msg is some other message type, since as does not throw.
        return (msg as MSG_IMPINJ_ENABLE_EXTENSIONS_RESPONSE);
    }

    #endregion // CustomMessages

}
}
