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
    /// Return the contents of all of the current encode data caches.
    /// </summary>
    public class MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE : MSG_CUSTOM_MESSAGE
    {
        ///<summary>Get the VendorID of the message </summary>
        public uint VENDOR_ID
        {
          // Read-only view of the vendor identifier set in the constructor; decoding does not
          // assign this property.
          get{ return this.VendorIdentifier;}
        }

        ///<summary>Get the Subtype of the message </summary>
        public byte SUB_TYPE
        {
          // Read-only view of the message subtype; the constructor fixes it at 155 for this
          // message.
          get{ return this.MessageSubtype;}
        }

        /// <summary>
        /// The status of the request.
        /// </summary>
        public PARAM_LLRPStatus LLRPStatus;

        /// <summary>
        /// Null when no cache parameters are present. Decoding never leaves an empty array here: it
        /// either allocates one entry per parsed cache or leaves the field null.
        /// </summary>
        public PARAM_ImpinjEncodeDataCache[] ImpinjEncodeDataCache;

      /// <summary>
      /// Container for 0 to N custom parameters.
      /// </summary>
      public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

        /// <summary>
        /// MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE constructor
        /// </summary>
        public MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE()
        {
            // Together with the subtype below, this vendor identifier sets the type of this custom
            // message. Both values are written into every encoded frame.
            this.VendorIdentifier = 0x0000651A;
            this.MessageSubtype = 155;
        }

        /// <summary>
        /// Adds a custom parameter to the end of the Custom parameter container.
        /// </summary>
        /// <param name="param">The custom parameter to add.</param>
        /// <returns>True if the parameter and was successfully added; otherwise, false.</returns>
        public bool AddCustomParameter(ICustom_Parameter param)
        {
          // Only parameters that implement this message's custom-parameter interface, or whose
          // runtime type is exactly PARAM_Custom, are accepted. A subclass of PARAM_Custom without
          // the interface is rejected.
          if (param is IIMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE_Custom_Param)
          {
            Custom.Add (param);
            return true;
          }
          else if (param.GetType() == typeof(PARAM_Custom))
          {
            Custom.Add (param);
            return true;
          }

          // A false result tells the binary decoder to rewind past the parameter and stop reading
          // custom parameters.
          return false;
        }
      
      
        /// <summary>
        /// Encode to a list of bits
        /// </summary>
        /// <returns>bit[] representing the encoded binary</returns>
        public override bool[] ToBitArray()
        {
            int allocatedLen = 0;

            // The initial capacity is only a starting size; the array grows as parameters are
            // appended.
            AutoGrowingBitArray bitArray = new AutoGrowingBitArray(10000);

            // append Version & Msg Type
            Util.AppendIntToBitArray(0, 3, bitArray);
            // The three zero bits before this and the 3-bit version plus the 10-bit type fill the
            // first 16 bits. That is why the length field is later patched at bit offset 16.
            Util.AppendIntToBitArray((uint)version, 3, bitArray);
            Util.AppendIntToBitArray((uint)this.msgType, 10, bitArray);

            // msg length and message ID
            Util.AppendIntToBitArray(this.msgLen, 32, bitArray);

            // message ID
            Util.AppendIntToBitArray(this.msgID, 32, bitArray);

            // The vendor identifier and subtype follow the 32-bit message ID. This gives a fixed
            // header of 16+32+32+32+8 = 120 bits, or 15 bytes.
            Util.AppendIntToBitArray(this.VendorIdentifier, 32, bitArray);

            Util.AppendIntToBitArray(this.MessageSubtype, 8, bitArray);

            // Parameters are written as status first, then caches, then custom parameters.
            // FromBitArray reads them in that same order, so the two methods must change together.
            if ( LLRPStatus != null)
                LLRPStatus.AppendToBitArray(bitArray);

            if (ImpinjEncodeDataCache != null)
            {
                allocatedLen = ImpinjEncodeDataCache.Length;

                for(int i=0; i<allocatedLen; i++)
                {
                    ImpinjEncodeDataCache[i].AppendToBitArray(bitArray);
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
          
          // This is the total frame length in bytes. A response with no parameters gives 120/8 =
          // 15.
          UInt32 theLen = (uint)bitArray.Length/8u;
            bool[] bits = new bool[bitArray.Length];
            bitArray.CopyTo(bits, 0);

            BitArray LenBitArray = Util.ConvertIntToBitArray(theLen, 32);
            // Overwrites the msgLen value written above with the real length, so any earlier
            // msgLen is ignored on encode.
            LenBitArray.CopyTo(bits, 16);

            return bits;
        }
        ///<summary>
        /// Creates a MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE object from a bit array of data sent over the network
        /// This function receives an LLRP message over the network, parses parameters out of it, 
        /// and returns a complete LLRP message object with the parameters filled
        ///</summary>
        ///<param name="bit_array"> This is the message we want to decode. It may have more than one message </param>
        ///<param name="cursor"> This is the position in the bit_array to start decoding </param>
        ///<param name="length"> This is how much we may decode. It starts at cursor and is less than the end of bit_array</param>
        ///<returns> MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE </returns>
        public static MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {

            // A cursor already past the allowed length means there is nothing left to decode, so
            // null is returned without moving the cursor.
            if (cursor > length)
            {
                return null;
            }

            // The cursor is expected to point at the first bit of the frame, the three reserved
            // bits.
            MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE = new MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE();
            uint U;

            // forward past the version field
            cursor = cursor + 6;

            // check the data type of this message
            U = (uint)Util.CalculateVal(ref bit_array, ref cursor, 10);

            // On a type mismatch the cursor is rewound by the 6+10 bits just consumed. This lets
            // the caller try another decoder from the same position.
            if (U != msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.msgType)
            {
                cursor = cursor - 16;
                return null;
            }


            msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.msgLen = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.msgID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            // These overwrite the constructor's vendor identifier and subtype with whatever the
            // frame carries; they are not checked against the expected values.
            msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.VendorID = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.SubType = (byte)Util.CalculateVal(ref bit_array, ref cursor, 8);

            // The status parameter comes first; any null it returns is stored as is.
            msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.LLRPStatus = PARAM_LLRPStatus.FromBitArray(ref bit_array, ref cursor, length);
            ArrayList ImpinjEncodeDataCache_ArrayList = new ArrayList();

            PARAM_ImpinjEncodeDataCache ImpinjEncodeDataCache;
            ImpinjEncodeDataCache = PARAM_ImpinjEncodeDataCache.FromBitArray(ref bit_array, ref cursor, length);
            // Caches are read greedily until the first parameter that does not decode as a cache.
            // Zero caches leaves the array null.
            while (ImpinjEncodeDataCache != null)
            {
                ImpinjEncodeDataCache_ArrayList.Add(ImpinjEncodeDataCache);
                ImpinjEncodeDataCache = PARAM_ImpinjEncodeDataCache.FromBitArray(ref bit_array, ref cursor, length);
            }

            if (ImpinjEncodeDataCache_ArrayList.Count > 0)
            {
                msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.ImpinjEncodeDataCache = new PARAM_ImpinjEncodeDataCache[ImpinjEncodeDataCache_ArrayList.Count];
                for (int i = 0; i < ImpinjEncodeDataCache_ArrayList.Count; i++)
                {
                    msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.ImpinjEncodeDataCache[i] = (PARAM_ImpinjEncodeDataCache)ImpinjEncodeDataCache_ArrayList[i];
                }
            }

            // Custom parameters are read until one fails to decode or is refused by
            // AddCustomParameter. The cursor is then restored so the unread bits stay unconsumed.
            while (true)
            {
                int start_pos = cursor;
                bool parsedCustomParam = false;

                ICustom_Parameter iP;
                iP = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                if (iP != null)
                {
                    if (msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.AddCustomParameter(iP) == true)
                        parsedCustomParam = true;
                }

                if (!parsedCustomParam)
                {
                    cursor = start_pos;
                    break;
                }
            }

            return msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE;
        }

        /// <summary>
        /// Returns an XML string that represents the current object.
        /// </summary>
        /// <returns>An XML string that represents the current object.</returns>
        public override String ToString()
        {
            int allocatedLen = 0;

            // The XML output uses the core LLRP namespace as the default namespace and the vendor
            // prefix for this element.
            String theString = "<Impinj:IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE";
            
            // append the namespace information
            theString += String.Format(" xmlns=\"{0}\"\n", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            theString += " xmlns:Impinj=\"http://developer.impinj.com/ltk/schema/encoding/xml/1.18\"\n";
            theString += " xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            theString += String.Format(" xsi:schemaLocation=\"{0} {1} {2} {3}\"\n", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0/llrp.xsd", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18/impinj.xsd");
            
            // The root element is closed here. Child parameters follow in the same order as the
            // binary encoding.
            theString += " Version=\"" + version.ToString() + "\" MessageID=\"" + MSG_ID + "\">\r\n";

            if ( LLRPStatus != null)
                theString += Util.Indent(LLRPStatus.ToString());

            
            if (ImpinjEncodeDataCache != null)
            {
                allocatedLen = ImpinjEncodeDataCache.Length;

                for(int i=0; i<allocatedLen; i++)
                {
                    theString += Util.Indent(ImpinjEncodeDataCache[i].ToString());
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
          
            theString += "</Impinj:IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE>";

            return theString;
        }
        
        /// <summary>
        /// Creates a MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE object from a xml string of data 
        /// </summary>
        /// <param name="str"> XML string containing the data to be parsed into an object </param>
        /// <returns>MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE object or null if the parsing has failed</returns>
        public static MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE FromString(String str)
        {
            XmlDocument doc = new XmlDocument();
            // With no resolver set, LoadXml does not fetch external DTDs or entities.
            doc.XmlResolver = null;
            doc.LoadXml(str);

            XmlNode nodeRoot = doc.DocumentElement;

            XmlNamespaceManager xmlnsMgr = new XmlNamespaceManager(nodeRoot.OwnerDocument.NameTable);
            // The core namespace is registered both as the default and under the "llrp" prefix, so
            // lookups work in either form.
            xmlnsMgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlnsMgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlnsMgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");

            MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE = new MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE();
            try
            {
                // A missing or out-of-range MessageID is swallowed, leaving the default ID.
                msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.MSG_ID = Convert.ToUInt32(XmlUtil.GetNodeAttrValue(nodeRoot, "MessageID"));
            }
            catch
            {
            }

            XmlNodeList nodes;

            nodes = XmlUtil.GetXmlNodes(nodeRoot, "LLRPStatus", xmlnsMgr);
            if (nodes.Count != 0)
            {
                // Only the first LLRPStatus element is used; any extras are ignored.
                msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.LLRPStatus = PARAM_LLRPStatus.FromXmlNode(nodes[0]);
            }



            nodes = XmlUtil.GetXmlNodes(nodeRoot, "ImpinjEncodeDataCache", xmlnsMgr);
            if (nodes.Count != 0)
            {
                msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.ImpinjEncodeDataCache = new PARAM_ImpinjEncodeDataCache[nodes.Count];

                for (int i = 0; i < nodes.Count; i++)
                {
                    msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.ImpinjEncodeDataCache[i] = PARAM_ImpinjEncodeDataCache.FromXmlNode(nodes[i]);
                }
            }

            // Every child not named here is treated as a candidate custom parameter. A new
            // standard child must be added to this list, or it will also be passed to the custom
            // decoder.
            string[] paramNames = { "LLRPStatus", "ImpinjEncodeDataCache" };

            ArrayList customParameterNodes = XmlUtil.GetXmlNodeCustomChildren(nodeRoot, paramNames, xmlnsMgr);
            if (customParameterNodes != null)
            {
                for (int i = 0; i < customParameterNodes.Count; i++)
                {
                    ICustom_Parameter iP = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customParameterNodes[i]);
                    if (iP != null)
                    {
                        // The return value is ignored, so a refused custom parameter is silently
                        // dropped from the XML result.
                        msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE.AddCustomParameter(iP);
                    }
                }
            }

            return msg_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE;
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
          // The class already derives from MSG_CUSTOM_MESSAGE, so no conversion is needed.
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
        public static new MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE FromCustomMessage(MSG_CUSTOM_MESSAGE msg)
        {
          // Returns null when the message is not this type, rather than throwing.
          return msg as MSG_IMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE;
        }
    }
}
