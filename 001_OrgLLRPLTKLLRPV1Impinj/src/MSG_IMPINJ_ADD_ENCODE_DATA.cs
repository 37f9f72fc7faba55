using System;
using System.Xml;
using System.Xml.XPath;
using System.Collections;
using System.Collections.Generic;
using Org.LLRP.LTK.LLRPV1.DataType;
using Org.LLRP.LTK.LLRPV1;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    /// <summary>
    /// Send the tags to be encoded. This may be to the specified data cache, or if the ID is not included, to the data queue directly
    /// </summary>
    public class MSG_IMPINJ_ADD_ENCODE_DATA : MSG_CUSTOM_MESSAGE
    {
        ///<summary>Get the VendorID of the message </summary>
        public uint VENDOR_ID
        {
          // Read-only view of the vendor identifier set in the constructor.
          get{ return this.VendorIdentifier;}
        }

        ///<summary>Get the Subtype of the message </summary>
        public byte SUB_TYPE
        {
          // Read-only view of the message subtype; the constructor fixes it at 156 for this
          // message.
          get{ return this.MessageSubtype;}
        }
      /// <summary>
      /// The summary says the cache ID may be left out to send data straight to the queue. The
      /// field defaults to 0 and is always read as 32 bits when decoding.
      /// </summary>
      public UInt32 EncodeDataCacheID = 0;
      private Int16 EncodeDataCacheID_len = 0;

        public PARAM_ImpinjEncodeData[] ImpinjEncodeData;

      /// <summary>
      /// Container for 0 to N custom parameters.
      /// </summary>
      public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

        /// <summary>
        /// MSG_IMPINJ_ADD_ENCODE_DATA constructor
        /// </summary>
        public MSG_IMPINJ_ADD_ENCODE_DATA()
        {
            // The vendor identifier and subtype 156 together set the type of this custom message.
            this.VendorIdentifier = 0x0000651A;
            this.MessageSubtype = 156;
        }

        /// <summary>
        /// Adds a custom parameter to the end of the Custom parameter container.
        /// </summary>
        /// <param name="param">The custom parameter to add.</param>
        /// <returns>True if the parameter and was successfully added; otherwise, false.</returns>
        public bool AddCustomParameter(ICustom_Parameter param)
        {
          // Same acceptance rule as the response message, using this message's own interface:
          // exact PARAM_Custom or the interface only.
          if (param is IIMPINJ_ADD_ENCODE_DATA_Custom_Param)
          {
            Custom.Add (param);
            return true;
          }
          else if (param.GetType() == typeof(PARAM_Custom))
          {
            Custom.Add (param);
            return true;
          }

          return false;
        }
      
      
        /// <summary>
        /// Encode to a list of bits
        /// </summary>
        /// <returns>bit[] representing the encoded binary</returns>
        public override bool[] ToBitArray()
        {
            int allocatedLen = 0;

            // The initial capacity is only a starting size; the array grows as fields are
            // appended.
            AutoGrowingBitArray bitArray = new AutoGrowingBitArray(10000);

            // append Version & Msg Type
            Util.AppendIntToBitArray(0, 3, bitArray);
            // The reserved, version and type fields fill 16 bits, so the length patch below lands
            // at bit offset 16.
            Util.AppendIntToBitArray((uint)version, 3, bitArray);
            Util.AppendIntToBitArray((uint)this.msgType, 10, bitArray);

            // msg length and message ID
            Util.AppendIntToBitArray(this.msgLen, 32, bitArray);

            // message ID
            Util.AppendIntToBitArray(this.msgID, 32, bitArray);

            // The 120-bit fixed header ends with the 8-bit subtype. The cache ID field follows
            // directly after it.
            Util.AppendIntToBitArray(this.VendorIdentifier, 32, bitArray);

            Util.AppendIntToBitArray(this.MessageSubtype, 8, bitArray);

   // Any exception while appending the cache ID is swallowed, and encoding continues with the data
   // parameters.
   try{ Util.AppendObjToBitArray(this.EncodeDataCacheID, this.EncodeDataCacheID_len, bitArray); }
   catch{}

            // Encode data parameters are written before custom parameters, matching the decode
            // order.
            if (ImpinjEncodeData != null)
            {
                allocatedLen = ImpinjEncodeData.Length;

                for(int i=0; i<allocatedLen; i++)
                {
                    ImpinjEncodeData[i].AppendToBitArray(bitArray);
                }

            }

          if (Custom != null)
          {
            allocatedLen = Custom.Length;
            
            for(int i = 0; i < allocatedLen; i++)
            {
              Custom[i].AppendToBitArray(bitArray);
            }
          }
          
          // This is the frame length in bytes. Header of 15 bytes plus a 4-byte cache ID gives 19
          // before any parameters.
          UInt32 theLen = (uint)bitArray.Length/8u;
            bool[] bits = new bool[bitArray.Length];
            bitArray.CopyTo(bits, 0);

            BitArray LenBitArray = Util.ConvertIntToBitArray(theLen, 32);
            // Replaces the msgLen written earlier with the computed length.
            LenBitArray.CopyTo(bits, 16);

            return bits;
        }
        ///<summary>
        /// Creates a MSG_IMPINJ_ADD_ENCODE_DATA object from a bit array of data sent over the network
        /// This function receives an LLRP message over the network, parses parameters out of it, 
        /// and returns a complete LLRP message object with the parameters filled
        ///</summary>
        ///<param name="bit_array"> This is the message we want to decode. It may have more than one message </param>
        ///<param name="cursor"> This is the position in the bit_array to start decoding </param>
        ///<param name="length"> This is how much we may decode. It starts at cursor and is less than the end of bit_array</param>
        ///<returns> MSG_IMPINJ_ADD_ENCODE_DATA </returns>
        public static MSG_IMPINJ_ADD_ENCODE_DATA FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {

            // A cursor past the allowed length returns null with the cursor unchanged.
            if (cursor > length)
            {
                return null;
            }

            MSG_IMPINJ_ADD_ENCODE_DATA msg_IMPINJ_ADD_ENCODE_DATA = new MSG_IMPINJ_ADD_ENCODE_DATA();
            uint U;

            // forward past the version field
            cursor = cursor + 6;

            // check the data type of this message
            U = (uint)Util.CalculateVal(ref bit_array, ref cursor, 10);

            if (U != msg_IMPINJ_ADD_ENCODE_DATA.msgType)
            {
                // Rewinds the 16 bits read so another decoder can retry from the frame start.
                cursor = cursor - 16;
                return null;
            }


            msg_IMPINJ_ADD_ENCODE_DATA.msgLen = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            msg_IMPINJ_ADD_ENCODE_DATA.msgID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            // The decoded vendor identifier and subtype replace the constructor's values
            // unchecked.
            msg_IMPINJ_ADD_ENCODE_DATA.VendorID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            msg_IMPINJ_ADD_ENCODE_DATA.SubType = (byte)Util.CalculateVal(ref bit_array, ref cursor, 8);

            // Unlike the type mismatch above, running past the length after the header throws
            // instead of returning null.
            if (cursor > length)
                throw new Exception("Input data is not a complete LLRP message");

            // The cache ID is always consumed as a 32-bit unsigned value, whether or not it is
            // meaningful.
            int EncodeDataCacheID_len = 32;
            object o_EncodeDataCacheID = null;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref o_EncodeDataCacheID, typeof(UInt32), EncodeDataCacheID_len);
            msg_IMPINJ_ADD_ENCODE_DATA.EncodeDataCacheID = (UInt32)o_EncodeDataCacheID;



            ArrayList ImpinjEncodeData_ArrayList = new ArrayList();

            PARAM_ImpinjEncodeData ImpinjEncodeData;
            ImpinjEncodeData = PARAM_ImpinjEncodeData.FromBitArray(ref bit_array, ref cursor, length);
            // Encode data entries are read until the first failed decode. An empty list leaves the
            // array null.
            while (ImpinjEncodeData != null)
            {
                ImpinjEncodeData_ArrayList.Add(ImpinjEncodeData);
                ImpinjEncodeData = PARAM_ImpinjEncodeData.FromBitArray(ref bit_array, ref cursor, length);
            }

            if (ImpinjEncodeData_ArrayList.Count > 0)
            {
                msg_IMPINJ_ADD_ENCODE_DATA.ImpinjEncodeData = new PARAM_ImpinjEncodeData[ImpinjEncodeData_ArrayList.Count];
                for (int i = 0; i < ImpinjEncodeData_ArrayList.Count; i++)
                {
                    msg_IMPINJ_ADD_ENCODE_DATA.ImpinjEncodeData[i] = (PARAM_ImpinjEncodeData)ImpinjEncodeData_ArrayList[i];
                }
            }

            // Custom parameters are read until decode fails or AddCustomParameter refuses one. The
            // cursor then goes back to where that attempt began.
            while (true)
            {
                int start_pos = cursor;
                bool parsedCustomParam = false;

                ICustom_Parameter iP;
                iP = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                if (iP != null)
                {
                    if (msg_IMPINJ_ADD_ENCODE_DATA.AddCustomParameter(iP) == true)
                        parsedCustomParam = true;
                }

                if (!parsedCustomParam)
                {
                    cursor = start_pos;
                    break;
                }
            }

            return msg_IMPINJ_ADD_ENCODE_DATA;
        }

        /// <summary>
        /// Returns an XML string that represents the current object.
        /// </summary>
        /// <returns>An XML string that represents the current object.</returns>
        public override String ToString()
        {
            int allocatedLen = 0;

            String theString = "<Impinj:IMPINJ_ADD_ENCODE_DATA";
            
            // append the namespace information
            theString += String.Format(" xmlns=\"{0}\"\n", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            theString += " xmlns:Impinj=\"http://developer.impinj.com/ltk/schema/encoding/xml/1.18\"\n";
            theString += " xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            theString += String.Format(" xsi:schemaLocation=\"{0} {1} {2} {3}\"\n", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0/llrp.xsd", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18/impinj.xsd");
            
            theString += " Version=\"" + version.ToString() + "\" MessageID=\"" + MSG_ID + "\">\r\n";


   // Any conversion failure is swallowed, and the cache ID element is then omitted from the XML.
   try
   {
            theString += "  <Impinj:EncodeDataCacheID>" + Util.ConvertValueTypeToString(EncodeDataCacheID, "u32", "") + "</Impinj:EncodeDataCacheID>";
            theString += "\r\n";
   } catch{}
            
            if (ImpinjEncodeData != null)
            {
                allocatedLen = ImpinjEncodeData.Length;

                for(int i=0; i<allocatedLen; i++)
                {
                    theString += Util.Indent(ImpinjEncodeData[i].ToString());
                }

            }


          if (Custom != null)
          {
            allocatedLen = Custom.Length;
            
            for(int i = 0; i < allocatedLen; i++)
            {
              theString += Util.Indent(Custom[i].ToString());
            }
          }
          
            theString += "</Impinj:IMPINJ_ADD_ENCODE_DATA>";

            return theString;
        }
        
        /// <summary>
        /// Creates a MSG_IMPINJ_ADD_ENCODE_DATA object from a xml string of data 
        /// </summary>
        /// <param name="str"> XML string containing the data to be parsed into an object </param>
        /// <returns>MSG_IMPINJ_ADD_ENCODE_DATA object or null if the parsing has failed</returns>
        public static MSG_IMPINJ_ADD_ENCODE_DATA FromString(String str)
        {
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.LoadXml(str);

            XmlNode nodeRoot = doc.DocumentElement;

            XmlNamespaceManager xmlnsMgr = new XmlNamespaceManager(nodeRoot.OwnerDocument.NameTable);
            xmlnsMgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlnsMgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlnsMgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");

            MSG_IMPINJ_ADD_ENCODE_DATA msg_IMPINJ_ADD_ENCODE_DATA = new MSG_IMPINJ_ADD_ENCODE_DATA();
            try
            {
                // A missing or invalid MessageID is ignored, leaving the default ID.
                msg_IMPINJ_ADD_ENCODE_DATA.MSG_ID = Convert.ToUInt32(XmlUtil.GetNodeAttrValue(nodeRoot, "MessageID"));
            }
            catch
            {
            }

            XmlNodeList nodes;


            string theValue;

            theValue = XmlUtil.GetNodeValue(nodeRoot, "EncodeDataCacheID");
            // The cache ID is read from the first matching child element's text as a u32 value.
            msg_IMPINJ_ADD_ENCODE_DATA.EncodeDataCacheID = (UInt32)Util.ParseValueTypeFromString(theValue, "u32", "");

            nodes = XmlUtil.GetXmlNodes(nodeRoot, "ImpinjEncodeData", xmlnsMgr);
            if (nodes.Count != 0)
            {
                msg_IMPINJ_ADD_ENCODE_DATA.ImpinjEncodeData = new PARAM_ImpinjEncodeData[nodes.Count];

                for (int i = 0; i < nodes.Count; i++)
                {
                    msg_IMPINJ_ADD_ENCODE_DATA.ImpinjEncodeData[i] = PARAM_ImpinjEncodeData.FromXmlNode(nodes[i]);
                }
            }

            // The cache ID is not listed here; only children not named in this list reach the
            // custom parameter decoder.
            string[] paramNames = { "ImpinjEncodeData" };

            ArrayList customParameterNodes = XmlUtil.GetXmlNodeCustomChildren(nodeRoot, paramNames, xmlnsMgr);
            if (customParameterNodes != null)
            {
                for (int i = 0; i < customParameterNodes.Count; i++)
                {
                    ICustom_Parameter iP = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customParameterNodes[i]);
                    if (iP != null)
                    {
                        // A refused custom parameter is dropped without error.
                        msg_IMPINJ_ADD_ENCODE_DATA.AddCustomParameter(iP);
                    }
                }
            }

            return msg_IMPINJ_ADD_ENCODE_DATA;
        }

        //------------------------------------------------------------------------
        // ToCustomMessage()
        //------------------------------------------------------------------------
        /// <summary>
        /// Returns this class as a MSG_CUSTOM_MESSAGE.
        /// </summary>
        /// <remarks>
        /// Obsolete. 
        /// 
        /// Custom messages are derived from the MSG_CUSTOM_MESSAGE class.
        /// There is no longer any need to call this method to transform the class.
        /// </remarks>
        [System.Obsolete("Custom messages are derived from MSG_CUSTOM_MESSAGE")]
        public new MSG_CUSTOM_MESSAGE ToCustomMessage()
        {
          // The class already is a MSG_CUSTOM_MESSAGE, so this returns the same instance.
          return this;
        }

        //------------------------------------------------------------------------
        // FromCustomMessage()
        //------------------------------------------------------------------------
        /// <summary>
        /// Returns an instance of this class derived from a MSG_CUSTOM_MESSAGE.
        /// </summary>
        /// <remarks>
        /// Obsolete. 
        /// 
        /// Custom messages are derived from the MSG_CUSTOM_MESSAGE class.
        /// There is no longer any need to call this method to transform the class.
        /// </remarks>
        [System.Obsolete("Custom messages are derived from MSG_CUSTOM_MESSAGE")]
        public static new MSG_IMPINJ_ADD_ENCODE_DATA FromCustomMessage(MSG_CUSTOM_MESSAGE msg)
        {
          // Returns null when the given message is not this type.
          return msg as MSG_IMPINJ_ADD_ENCODE_DATA;
        }
    }
}
