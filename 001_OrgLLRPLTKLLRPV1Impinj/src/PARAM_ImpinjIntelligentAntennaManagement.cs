/*
 * Holds a vendor-specific LLRP custom parameter that carries a one-bit antenna mode and any nested
 * custom parameters, and converts it to and from LLRP binary and XML text. AppendToBitArray
 * (growing bit array) and ToBitArray (caller-sized bool array) write the same layout: header,
 * vendor identifier and subtype, the mode bit, seven pad bits, then each child. For the TLV form
 * they then back-patch the byte length. FromBitArray reads that layout back, using the identifier
 * and subtype set in the constructor as the signature to match. ToString and FromXmlNode handle
 * the XML side, and both decoders add children only through AddCustomParameter.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;

using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    /// <summary>
    /// Impinj Proprietary Constructs
    ///  </summary>
    public class PARAM_ImpinjIntelligentAntennaManagement : PARAM_Custom , IC1G2InventoryCommand_Custom_Param
      , ICustom_Parameter
    {
        /// <summary>
        /// Antenna mode, encoded as a single bit. The binary decoder reads one bit and casts it to
        /// this enum, so only enum values 0 and 1 can come back from binary, while XML goes by
        /// member name.
        /// </summary>
        public ENUM_ImpinjIntelligentAntennaMode   ManagementEnabled;
        /// <summary>
        /// Bit width passed to both encoders for the mode; it must stay 1 so the written width
        /// matches the one bit FromBitArray reads, and so the 7-bit pad still completes one byte.
        /// </summary>
        private short ManagementEnabled_len = 1;
        /// <summary>
        /// Width of the reserved pad after the mode bit; 1 + 7 = 8 keeps the fixed part
        /// byte-aligned.
        /// </summary>
        private const ushort param_reserved_len3 = 7;
        public uint VENDOR_ID
        {
          get{ return this.VendorIdentifier; }
        }
        public uint SUB_TYPE
        {
          get{ return this.ParameterSubtype; }
        }
        /// <summary>
        /// Nested custom parameters, filled through AddCustomParameter and emitted in list order
        /// after the fixed fields by both encoders and by ToString.
        /// </summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();


        /// <summary>
        /// Sets the vendor identifier and subtype. FromBitArray compares the decoded header against
        /// a fresh instance's values, so changing these changes which input the decoder accepts.
        /// </summary>
        public PARAM_ImpinjIntelligentAntennaManagement()
        {
            this.VendorIdentifier = 25882;
            this.ParameterSubtype = 1554;
        }

        /// <summary>
        /// Accepts a child whose type implements the marker interface, or whose runtime type is
        /// exactly PARAM_Custom; a PARAM_Custom subclass without the interface is rejected. It
        /// returns false so the decoders can stop or skip, and it does no duplicate check.
        /// </summary>
        public bool AddCustomParameter( ICustom_Parameter param)
        {
            if (param is IImpinjIntelligentAntennaManagement_Custom_Param)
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

        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
			// Bit position where this parameter starts; the 16-bit length slot sits 16 bits past
			// it, after 6 reserved bits and the 10-bit type.
			int indexOfLengthField = bArr.Length;
			
			// TV form: one set flag bit and a 7-bit type with no length field, which is why the
			// back-patch at the end is skipped.
			if (this.tvCoding == true)
            {   
				int cursor = bArr.Length;
				bArr.Length += 1;
				bArr[cursor] = true;
				Util.AppendIntToBitArray( (uint) this.typeID, 7, bArr);
            }
            else
            {
				// TLV form: grow past 6 reserved bits, write the 10-bit type, then reserve 16 bits
				// for a length that is filled in after the children are written.
				bArr.Length += 6;
				Util.AppendIntToBitArray( (uint) this.typeID, 10, bArr);
				bArr.Length += 16;
            }
            Util.AppendIntToBitArray( this.VendorIdentifier, 32, bArr);
            Util.AppendIntToBitArray( this.ParameterSubtype, 32, bArr);
            if(ManagementEnabled != null) 
            {
               try
               {
                  Util.AppendObjToBitArray(ManagementEnabled, this.ManagementEnabled_len ,bArr);
               }
               catch (Exception)
               {
               }
               finally
               {

               } 
             }
             

             // Seven reserved bits after the one-bit mode, so the fixed part ends on a byte
             // boundary before any child.
             bArr.Length += 7;
             if(Custom != null)
             {
				int len = Custom.Length;
				for(int i = 0; i < len; i++) 
				{
				   // Each child appends its complete encoding, including its own header, so this
				   // parameter's length covers them.
				   Custom[i].AppendToBitArray(bArr);
				}

             }
             if(!this.tvCoding)
			{
				// Byte length from this parameter's start to the current end. With no children,
				// the header is 6+10+16+32+32 = 96 bits, plus 1 mode bit and 7 pad bits = 104
				// bits, so 13 is written.
				BitArray lengthBits = Util.ConvertIntToBitArray((uint)(bArr.Length - indexOfLengthField) / 8, 16);
				for (int i = 0; i < lengthBits.Length; i++)
				{
					// Copies the length bits into the slot reserved at start + 16.
					bArr[indexOfLengthField + 16 + i] = lengthBits[i];
				}
			}
		}
		/// <summary>
		/// Writes the same layout as AppendToBitArray into a caller-allocated bool array and leaves
		/// cursor just past the parameter. The array must already be large enough, because
		/// BitArray.CopyTo throws when the destination is too short. Skipped reserved bits keep
		/// whatever the array held.
		/// </summary>
		public override void ToBitArray( ref bool[] bit_array , ref int cursor)
        {
            int indexOfLengthField = cursor;
            if (this.tvCoding == true)
            {   
				bit_array[cursor] = true;
				cursor++;
				Util.ConvertIntToBitArray((uint) this.typeID , 7).CopyTo(bit_array, cursor);
				cursor += 7;
            }
            else
            {
				cursor += 6;
				Util.ConvertIntToBitArray((uint) this.typeID , 10).CopyTo(bit_array, cursor);
				cursor += 10;
				// Leaves the 16-bit length slot for the back-patch at the end.
				cursor += 16;
            }
            Util.ConvertIntToBitArray( this.VendorIdentifier, 32).CopyTo(bit_array, cursor);
            cursor += 32;
            Util.ConvertIntToBitArray( this.ParameterSubtype, 32).CopyTo(bit_array, cursor);
            cursor += 32;
            if(ManagementEnabled != null) 
            {
               try
               {
                  BitArray ManagementEnabledBitArray = Util.ConvertObjToBitArray(ManagementEnabled, this.ManagementEnabled_len);
                  ManagementEnabledBitArray.CopyTo(bit_array, cursor);
                  cursor += ManagementEnabledBitArray.Length;
               }
               catch(Exception)
               {
               }
               finally
               {

               }
            }  
			// Skips the 7 pad bits after the mode bit, mirroring AppendToBitArray.
			cursor += 7;
			if (Custom != null)
			{
				int len = Custom.Length;
				for(int i = 0; i < len; i++) 
				{
				   Custom[i].ToBitArray(ref bit_array, ref cursor);
				}

             }
             if(!this.tvCoding)
			{
				// Back-patches the byte length at start + 16; a bit distance that is not a
				// multiple of 8 would be truncated by the division.
				Util.ConvertIntToBitArray((uint)(cursor - indexOfLengthField) / 8, 16).CopyTo(bit_array, indexOfLengthField + 16);
			}
		}
        /// <summary>
        /// Takes an array of bits, expects the cursor to be at the start of the PARAM_ImpinjIntelligentAntennaManagement, and decodes it.
        /// </summary>
        /// <param name="bit_array">The bit_array to process</param>
        /// <param name="cursor">Marks the location of the cursor in the array, at the start of the PARAM_ImpinjIntelligentAntennaManagement as input, returns moved along at the end of the PARAM_ImpinjIntelligentAntennaManagement</param>
        /// <param name="length">How many bits to use to decode.</param>
        /// <returns>The parameter as a PARAM_ImpinjIntelligentAntennaManagement if it exists, otherwise null.</returns>
        public static PARAM_ImpinjIntelligentAntennaManagement FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            // No input left: returns null without moving the cursor.
            if(cursor >= length) 
            {   
                return null;
            }
            int len;
            int origcursor = cursor;
            ArrayList innerList = new ArrayList();
            // Receives each decoded field value from ConvertBitArrayToObj before it is cast to the
            // field's type.
            Object bitArrayValue = new Object();
            PARAM_ImpinjIntelligentAntennaManagement result = new PARAM_ImpinjIntelligentAntennaManagement();
            // The first bit flags TV form. This parameter is only decoded in TLV form, so a set
            // flag returns null.
            result.tvCoding = bit_array[cursor];
            if(result.tvCoding == true)
            {  
               return null;
            }
            // Skips the flag bit and 5 reserved bits to reach the 10-bit type.
            cursor += 6;
            if(result.TypeID != ((uint)Util.CalculateVal(ref bit_array, ref cursor, 10)))
            {
                // Type mismatch: rewinds to the start so the caller can try another decoder on the
                // same bits.
                cursor = origcursor;
                return null;
            }
            result.length = (ushort) Util.DetermineFieldLength(ref bit_array, ref cursor);
            // End of this parameter in bits; a declared length of 13 bytes starting at bit 200
            // gives a stopIndex of 304.
            int stopIndex = origcursor + result.length * 8;

            uint tempVendorIdentifier = ((uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
            uint tempParameterSubtype = ((uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
            if(result.VendorIdentifier != tempVendorIdentifier || result.ParameterSubtype != tempParameterSubtype)
            {
               // A different vendor or subtype means some other custom parameter, so it rewinds
               // and returns null.
               cursor = origcursor;
               return null;
            }


            // Throws when the header has already run past the available bits or past the declared
            // length, meaning the input is truncated.
            if(cursor > length || cursor > stopIndex) 
            {
               throw new System.Exception("Input data is not a complete LLRP message");
            }
            else
            {
              len = 1;
              Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref bitArrayValue, typeof(uint), len);
              result.ManagementEnabled = (ENUM_ImpinjIntelligentAntennaMode)(uint)bitArrayValue;
            }
            // Skips the 7 pad bits that follow the mode bit.
            cursor += 7;
            // Any bits left before stopIndex are nested custom parameters.
            while(cursor < stopIndex)
            {
                int innerCursor = cursor;
                ICustom_Parameter tempResult = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                // Stops on a child that fails to decode, overruns stopIndex or is rejected by
                // AddCustomParameter. Rewinding leaves the cursor at that child's start, so its
                // bits stay unconsumed and a rejected child is not kept.
                if(tempResult == null || cursor > stopIndex || result.AddCustomParameter(tempResult) == false) 
                {
                    cursor = innerCursor;
                    break;
                }
            }
            // The cursor ends at stopIndex when every child was consumed, otherwise at the child
            // that stopped the loop.
            return result;
        }


        /// <summary>
        /// This function returns a ASCII encoded XML schema description and well formatted string of the PARAM_ImpinjIntelligentAntennaManagement class.
        /// </summary>
        public override string ToString()
        {
            // Builds the XML text by concatenation: opening tag with namespace attributes, the
            // mode element, each child's text indented, then the closing tag.
            string result = "<Impinj:ImpinjIntelligentAntennaManagement";

            result +=  "\r\n";
            result += "    " + "xmlns" + ":" + "Impinj" + "=" + "\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" + "\"\n";
            result += "    " + "xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            result += "    " + "xsi:schemaLocation=\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" + " " + "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd" + "\"" + "\r\n>";
            result += "\r\n" ;

           if(ManagementEnabled != null) 
           {
              // The enum's ToString gives the member name, which FromXmlNode parses back with
              // Enum.Parse.
              result += "  " + "<Impinj:" + "ManagementEnabled" + ">" +
                 ManagementEnabled.ToString() +
                "</Impinj:" + "ManagementEnabled" + ">";
           }
           else
           {
           }
           result += "\r\n";
           if(Custom != null)
           {
              int len = Custom.Length;
              for(int i = 0; i < len; i++) 
              {
                 result += Util.Indent(Custom[i].ToString());
              }
           }
            result += "</Impinj:ImpinjIntelligentAntennaManagement>";
            result += "\r\n";
            return result;
        }
        #region XMLSerialization

        /// <summary>
        /// Takes an XML node, interprets it as a PARAM_ImpinjIntelligentAntennaManagement, and sets the fields of the PARAM_ImpinjIntelligentAntennaManagement accordingly.
        /// </summary>
        /// <param name="node">The XML node that we're getting the PARAM_ImpinjIntelligentAntennaManagement specified from.</param>
      public static PARAM_ImpinjIntelligentAntennaManagement FromXmlNode(XmlNode node)
      {
         // Child nodes already added as custom parameters, so a node listed twice is added only
         // once.
         ArrayList uniqueNodesVisited = new ArrayList();
         string nodeValue;

         // Needs the node's owner document; passing an XmlDocument itself fails because its
         // OwnerDocument is null.
         XmlNamespaceManager xmlnsManager = new XmlNamespaceManager(node.OwnerDocument.NameTable);
         // The default and llrp prefixes both map to the core namespace and the vendor prefix maps
         // to the vendor schema, for the child lookup below.
         xmlnsManager.AddNamespace( "", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
         xmlnsManager.AddNamespace( "llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
         xmlnsManager.AddNamespace( "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
         PARAM_ImpinjIntelligentAntennaManagement result = new PARAM_ImpinjIntelligentAntennaManagement();

            nodeValue = XmlUtil.GetNodeValue(node , "ManagementEnabled");
            // Enum.Parse matches member names case-sensitively and throws on text that names no
            // member, which aborts the whole parse.
            result.ManagementEnabled = (ENUM_ImpinjIntelligentAntennaMode)Enum.Parse(typeof(ENUM_ImpinjIntelligentAntennaMode), nodeValue);
            // No core child element names are expected, so an empty list is passed.
            string[] llrpchildren = {};
            ArrayList nodeList = XmlUtil.GetXmlNodeCustomChildren(node, llrpchildren, xmlnsManager);

            // if there were custom parameters then try to decode them and if found
            // add them to the array list of custom parameters
            if(nodeList != null)
            {
                for(int i = 0; i < nodeList.Count; i++) 
                {
                    if(uniqueNodesVisited.Contains(nodeList[i]) != true) 
                    {
                        ICustom_Parameter customDecoded = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)nodeList[i]);
                        if(customDecoded != null) 
                        {
                            // Children that fail to decode or are rejected are dropped silently
                            // and are not marked as visited.
                            if(result.AddCustomParameter(customDecoded) == true) 
                            {
                                uniqueNodesVisited.Add(nodeList[i]);
                            }
                        }
                    }
                }
            }
            return result;
      }
        #endregion // End XMLSerialization
    }
}
