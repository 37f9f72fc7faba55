/*
 * Models one custom LLRP message that holds an optional LLRPStatus parameter followed by any
 * number of accepted custom parameters, and converts it to and from a bit array and an XML string.
 * The constructor fixes the vendor identifier and subtype, and ToBitArray writes them right after
 * the standard header. Both decoders build a fresh message, fill LLRPStatus first, then pull
 * custom parameters through CustomParamDecodeFactory and keep only those that AddCustomParameter
 * accepts. ToBitArray writes the current msgLen first, then overwrites it with the real byte count
 * once everything is appended.
 */
using System.Xml;
using System;
using System.Collections;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    /// <summary>
    /// Impinj_MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE
    /// </summary>
    public class MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE : MSG_CUSTOM_MESSAGE
    {

        #region Fields/Constructors
        /// <summary>
        /// May stay null, in which case both encoders simply leave it out; when present it always
        /// precedes the custom parameters.
        /// </summary>
        public PARAM_LLRPStatus LLRPStatus;
        /// <summary>
        /// Readonly only fixes the list object; its contents grow through AddCustomParameter, and
        /// encoders emit them in insertion order.
        /// </summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

        public UInt32 VENDOR_ID
        {
        	get { return VendorIdentifier; }
        }

        public byte SUB_TYPE
        {
        	get { return MessageSubtype; }
        }

        public MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE()
        	: base()
        {
        	// ToBitArray emits these codes and VENDOR_ID and SUB_TYPE report them; FromBitArray
        	// reads the decoded values into other members without comparing them to these.
        	VendorIdentifier = 25882;
            MessageSubtype   = 157;
        }

        #endregion

        #region Custom Parameter Methods

        /// <summary>
        /// Accepts marker-interface parameters, or objects whose exact runtime type is PARAM_Custom
        /// (a subclass of PARAM_Custom fails the type-equality test); anything else returns false
        /// and is not stored.
        /// </summary>
        public bool AddCustomParameter(ICustom_Parameter param)
        {
            if (param is IIMPINJ_ADD_ENCODE_DATA_RESPONSE_Custom_Param)
            {
                Custom.Add(param);
                return true;
            }
            else if (param.GetType() == typeof(PARAM_Custom))
            {
                Custom.Add(param);
                return true;
            }
            else
                return false;
        }

        #endregion

        #region binary encoding/decoding functions

        public override bool[] ToBitArray()
        {
            int custom_list_len = 0;

            AutoGrowingBitArray bit_array = new AutoGrowingBitArray(10000);

            // append header
            Util.AppendIntToBitArray( 0, 3, bit_array);				// 3 reserved bits
            Util.AppendIntToBitArray( (uint)this.version, 3, bit_array);
            Util.AppendIntToBitArray( (uint)this.msgType, 10, bit_array);
            // The length written here is provisional; bits 16 to 47 are overwritten after encoding
            // finishes.
            Util.AppendIntToBitArray( this.msgLen, 32, bit_array);
            Util.AppendIntToBitArray( this.msgID, 32, bit_array);

            // Vendor and subtype come right after the 80-bit header (3+3+10+32+32).
            Util.AppendIntToBitArray( VendorIdentifier, 32, bit_array);
            Util.AppendIntToBitArray( (uint)MessageSubtype, 8, bit_array);
            if (null != LLRPStatus)
            {
                LLRPStatus.AppendToBitArray(bit_array);
            }
            if (null != Custom)
            {
                custom_list_len = Custom.Length;
                for (int nI = 0; nI < custom_list_len; nI++)
                {
                    Custom[nI].AppendToBitArray(bit_array);
                }
            }

            // and finally, set the length field:
            uint n_bytes = (uint)bit_array.Length/8;
            bool[] ret_array = new bool[bit_array.Length];
            bit_array.CopyTo(ret_array, 0);
            // With no status and no custom parameters, the message is 120 bits, so 15 is converted
            // to 32 bits and copied over the length field at bit 16.
            BitArray b = Util.ConvertIntToBitArray(n_bytes, 32);
            b.CopyTo(ret_array, 16);
            
            return ret_array;
        }

        public static MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE FromBitArray(ref System.Collections.BitArray bit_array, ref int cursor, int length)
        {
            MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE ret = new MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE();
            int result = 0;

            // message size bigger than bits
            if (cursor > length)
                return null;
            
            // skip reserved bits and version
            cursor += 6;
            // The 6 skipped bits are the reserved and version fields, and the next 10 bits are the
            // message type.
            result = (int)Util.CalculateVal(ref bit_array, ref cursor, 10);
            if (result != ret.msgType)
            {
            	// Rewinds the 6 skipped and 10 read bits so the cursor is back at the message
            	// start for another decoder to try.
            	cursor -= 16;
                return null;
            }
            else
            {
            	// read bits
            	ret.msgLen = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            	ret.msgID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);

                // These values are taken as read, with no check against the constructor's codes.
                ret.VendorID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
                ret.SubType = (byte)Util.CalculateVal(ref bit_array, ref cursor, 8);
                // Read immediately after the subtype, mirroring the order ToBitArray uses.
                ret.LLRPStatus = PARAM_LLRPStatus.FromBitArray(ref bit_array, ref cursor, length);

            	// decode optional parameters
            	while (true)
            	{
            	    // Keeps decoding until the factory returns null or returns a parameter this
            	    // message rejects.
            	    int oldCursor = cursor;
            	    bool paramFail = false;

                    ICustom_Parameter p;
                    p = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                    if (p != null)
                    {
                        if (ret.AddCustomParameter(p))
                        {
                            // Despite its name, true here means the parameter was accepted, which
                            // keeps the loop going.
                            paramFail = true;
                        }
                    }
                    
            	    if (paramFail == false)
            	    {
            	        // Restores the cursor to before the failed or rejected parameter so its
            	        // bits stay unread for the caller.
            	        cursor = oldCursor;	        
            	        break;
            	    }
            	} // end while
            }

            return ret;
        }
        #endregion

        #region XML encoding/decoding functions

        public override string ToString()
        {
            int nI = 0, len=0;
            string strRet = "<Impinj:IMPINJ_ADD_ENCODE_DATA_RESPONSE";
            // Builds the XML by string concatenation and puts only the Version and MessageID
            // attributes on the root element.
            strRet += string.Format(" xmlns=\"{0}\"\n", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
strRet += " xmlns:Impinj=\"http://developer.vendor.example/ltk/schema/encoding/xml/1.18\"\n";
strRet +=" xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
strRet +=string.Format(" xsi:schemaLocation=\"{0} {1} {2} {3}\"\n",
"http://www.llrp.org/ltk/schema/core/encoding/xml/1.0", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0/llrp.xsd", "http://developer.vendor.example/ltk/schema/encoding/xml/1.18", "http://developer.vendor.example/ltk/schema/encoding/xml/1.18/vendor.xsd");
            strRet += " Version=\"" + this.version.ToString() + "\"" + " MessageID=\"" + this.MSG_ID.ToString() + "\">\r\n";
            if (null != this.LLRPStatus) 
            {
                 strRet += Util.Indent(this.LLRPStatus.ToString());
            }
            if (null != this.Custom) 
            {
                len = this.Custom.Length;
                for(nI=0; nI < len; nI++)
			    {
                     strRet += Util.Indent(this.Custom[nI].ToString());
			    }
            }
            strRet += "</Impinj:IMPINJ_ADD_ENCODE_DATA_RESPONSE>";
            return strRet;
        }

        public static MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE FromString(string str)
        {
            MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE ret = new MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE();
            XmlDocument doc = new XmlDocument();
            // With no resolver, LoadXml does not fetch external DTDs or entities that the input
            // references.
            doc.XmlResolver = null;
            
				doc.LoadXml(str);
						XmlNode msgnode = doc.DocumentElement;
						XmlNamespaceManager manager = new XmlNamespaceManager(msgnode.OwnerDocument.NameTable);
// The default prefix and llrp both map to the core namespace, so lookups succeed whichever form
// the input uses.
manager.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
manager.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
manager.AddNamespace("Impinj", "http://developer.vendor.example/ltk/schema/encoding/xml/1.18");

					// A missing or non-numeric MessageID is ignored, leaving MSG_ID at the value
					// the constructor gave it.
					try
					{
						ret.MSG_ID = System.Convert.ToUInt32(XmlUtil.GetNodeAttrValue(msgnode, "MessageID"));
					}
					catch
					{
						
					}
            XmlNodeList xml_nodes;
            xml_nodes = XmlUtil.GetXmlNodes(msgnode, "LLRPStatus", manager);
            if (xml_nodes.Count != 0)
            {
               // Only the first LLRPStatus element is used; any others are ignored.
               ret.LLRPStatus = PARAM_LLRPStatus.FromXmlNode(xml_nodes[0]);
            }
            // Children with these names are excluded from the custom-parameter scan so LLRPStatus
            // is not decoded twice.
            string[] names = { "LLRPStatus" };
            ArrayList custom_nodes = XmlUtil.GetXmlNodeCustomChildren(msgnode, names, manager);
            if (custom_nodes != null)
            {
            	for(int nI =0; nI < custom_nodes.Count; nI ++)
            	{
                ICustom_Parameter p = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)custom_nodes[nI]);
                if (p != null)
                {
                    // The return value is ignored: a rejected parameter is dropped here, whereas
                    // the binary decoder stops at it.
                    ret.AddCustomParameter(p);
                }
            	}
            }
            return ret;
        }

        #endregion

        #region Obsolete conversion functions
        [Obsolete("Custom messages are derived from MSG_CUSTOM_MESSAGE")]
        public MSG_CUSTOM_MESSAGE ToCustomMessage()
        {
            // No conversion takes place; the same object is returned as its base type.
            return this;
        }
        [Obsolete("Custom messages are derived from MSG_CUSTOM_MESSAGE")]
        public static MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE FromCustomMessage(MSG_CUSTOM_MESSAGE msg)
        {
            // The as-cast yields null when msg is not this message type.
            return msg as MSG_IMPINJ_ADD_ENCODE_DATA_RESPONSE;
        }
        #endregion
    }
}
