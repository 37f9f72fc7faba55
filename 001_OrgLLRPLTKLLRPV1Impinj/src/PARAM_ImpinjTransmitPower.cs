/*
 * Holds a vendor-specific LLRP custom parameter that carries a 16-bit transmit power and any
 * nested custom parameters, and converts it to and from LLRP binary and XML text. AppendToBitArray
 * and ToBitArray write the header, vendor identifier and subtype, the power value and then each
 * child. In TLV form they back-patch the byte length afterwards. FromBitArray checks type, vendor
 * identifier and subtype before reading 16 bits of power, then loops over children up to the
 * declared end. ToString writes the power in u16 text form, which FromXmlNode parses back.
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
    public class PARAM_ImpinjTransmitPower : PARAM_Custom
    {
        /// <summary>
        /// Transmit power as an unsigned 16-bit value. FromBitArray reads exactly 16 bits for it,
        /// and XML uses the u16 text form.
        /// </summary>
        public ushort    TransmitPower;
        private short   TransmitPower_len;
        public uint VENDOR_ID
        {
          get{ return this.VendorIdentifier; }
        }
        public uint SUB_TYPE
        {
          get{ return this.ParameterSubtype; }
        }
        /// <summary>
        /// Nested custom parameters, added through AddCustomParameter and emitted in list order
        /// after the power field.
        /// </summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();


        /// <summary>
        /// Sets the vendor identifier and subtype that FromBitArray requires the decoded header to
        /// match.
        /// </summary>
        public PARAM_ImpinjTransmitPower()
        {
            this.VendorIdentifier = 25882;
            this.ParameterSubtype = 1561;
        }

        /// <summary>
        /// Accepts children implementing the marker interface or whose runtime type is exactly
        /// PARAM_Custom. Everything else returns false, which the binary decoder treats as the end
        /// of its children.
        /// </summary>
        public bool AddCustomParameter( ICustom_Parameter param)
        {
            if (param is IImpinjTransmitPower_Custom_Param)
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
			// Start bit of this parameter; the length slot is back-patched 16 bits later.
			int indexOfLengthField = bArr.Length;
			
			// TV form writes a set flag bit and a 7-bit type with no length slot, so no back-patch
			// follows.
			if (this.tvCoding == true)
            {   
				int cursor = bArr.Length;
				bArr.Length += 1;
				bArr[cursor] = true;
				Util.AppendIntToBitArray( (uint) this.typeID, 7, bArr);
            }
            else
            {
				// TLV form: skip 6 reserved bits, write the 10-bit type, and reserve 16 bits for
				// the length written at the end.
				bArr.Length += 6;
				Util.AppendIntToBitArray( (uint) this.typeID, 10, bArr);
				bArr.Length += 16;
            }
            Util.AppendIntToBitArray( this.VendorIdentifier, 32, bArr);
            Util.AppendIntToBitArray( this.ParameterSubtype, 32, bArr);
            if(TransmitPower != null) 
            {
               try
               {
                  Util.AppendObjToBitArray(TransmitPower, this.TransmitPower_len ,bArr);
               }
               catch (Exception)
               {
               }
               finally
               {

               } 
             }
             // No pad follows the power field, unlike the one-bit mode parameters, since a 16-bit
             // value is already whole bytes.
             if(Custom != null)
             {
				int len = Custom.Length;
				for(int i = 0; i < len; i++) 
				{
				   Custom[i].AppendToBitArray(bArr);
				}

             }
             if(!this.tvCoding)
			{
				// Byte length from this parameter's start to the current end, children included; a
				// bit count that is not a multiple of 8 is truncated.
				BitArray lengthBits = Util.ConvertIntToBitArray((uint)(bArr.Length - indexOfLengthField) / 8, 16);
				for (int i = 0; i < lengthBits.Length; i++)
				{
					bArr[indexOfLengthField + 16 + i] = lengthBits[i];
				}
			}
		}
		/// <summary>
		/// Same layout as AppendToBitArray, written into a caller-allocated bool array with cursor
		/// advanced past it. BitArray.CopyTo throws if the array is too short, and skipped reserved
		/// bits are left as they were.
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
				// Leaves room for the 16-bit length written at the end.
				cursor += 16;
            }
            Util.ConvertIntToBitArray( this.VendorIdentifier, 32).CopyTo(bit_array, cursor);
            cursor += 32;
            Util.ConvertIntToBitArray( this.ParameterSubtype, 32).CopyTo(bit_array, cursor);
            cursor += 32;
            if(TransmitPower != null) 
            {
               try
               {
                  BitArray TransmitPowerBitArray = Util.ConvertObjToBitArray(TransmitPower, this.TransmitPower_len);
                  TransmitPowerBitArray.CopyTo(bit_array, cursor);
                  cursor += TransmitPowerBitArray.Length;
               }
               catch(Exception)
               {
               }
               finally
               {

               }
            }  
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
				// Back-patches the byte length at start + 16, after the 6 reserved bits and 10-bit
				// type.
				Util.ConvertIntToBitArray((uint)(cursor - indexOfLengthField) / 8, 16).CopyTo(bit_array, indexOfLengthField + 16);
			}
		}
        /// <summary>
        /// Takes an array of bits, expects the cursor to be at the start of the PARAM_ImpinjTransmitPower, and decodes it.
        /// </summary>
        /// <param name="bit_array">The bit_array to process</param>
        /// <param name="cursor">Marks the location of the cursor in the array, at the start of the PARAM_ImpinjTransmitPower as input, returns moved along at the end of the PARAM_ImpinjTransmitPower</param>
        /// <param name="length">How many bits to use to decode.</param>
        /// <returns>The parameter as a PARAM_ImpinjTransmitPower if it exists, otherwise null.</returns>
        public static PARAM_ImpinjTransmitPower FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            // Nothing left to read: returns null with the cursor unmoved.
            if(cursor >= length) 
            {   
                return null;
            }
            int len;
            int origcursor = cursor;
            ArrayList innerList = new ArrayList();
            Object bitArrayValue = new Object();
            PARAM_ImpinjTransmitPower result = new PARAM_ImpinjTransmitPower();
            // A set first bit means TV form, which this parameter does not decode.
            result.tvCoding = bit_array[cursor];
            if(result.tvCoding == true)
            {  
               return null;
            }
            // Skips the TV flag and 5 reserved bits to reach the type.
            cursor += 6;
            if(result.TypeID != ((uint)Util.CalculateVal(ref bit_array, ref cursor, 10)))
            {
                // Wrong type: restores the cursor so the caller can try another decoder here.
                cursor = origcursor;
                return null;
            }
            result.length = (ushort) Util.DetermineFieldLength(ref bit_array, ref cursor);
            // A declared length of 14 bytes at bit 0 gives stopIndex 112, which is 96 header bits
            // plus the 16-bit power, leaving no room for children.
            int stopIndex = origcursor + result.length * 8;

            uint tempVendorIdentifier = ((uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
            uint tempParameterSubtype = ((uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
            if(result.VendorIdentifier != tempVendorIdentifier || result.ParameterSubtype != tempParameterSubtype)
            {
               // Another vendor's or subtype's parameter: rewinds and returns null.
               cursor = origcursor;
               return null;
            }


            // Throws if the header already overran the input or the declared length.
            if(cursor > length || cursor > stopIndex) 
            {
               throw new System.Exception("Input data is not a complete LLRP message");
            }
            else
            {
              // Reads the power as 16 bits into a ushort.
              len = 16;
              Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref bitArrayValue, typeof(ushort), len);
              result.TransmitPower = (ushort)bitArrayValue;
            }
            // Decodes children until stopIndex.
            while(cursor < stopIndex)
            {
                int innerCursor = cursor;
                ICustom_Parameter tempResult = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                // A child that fails, overruns stopIndex or is rejected stops the loop with the
                // cursor rewound to that child's start.
                if(tempResult == null || cursor > stopIndex || result.AddCustomParameter(tempResult) == false) 
                {
                    cursor = innerCursor;
                    break;
                }
            }
            // Returns with the cursor at stopIndex when all children were consumed.
            return result;
        }


        /// <summary>
        /// This function returns a ASCII encoded XML schema description and well formatted string of the PARAM_ImpinjTransmitPower class.
        /// </summary>
        public override string ToString()
        {
            // Builds the XML text: opening tag with namespace attributes, the power element,
            // indented children, then the closing tag.
            string result = "<Impinj:ImpinjTransmitPower";

            result +=  "\r\n";
            result += "    " + "xmlns" + ":" + "Impinj" + "=" + "\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" + "\"\n";
            result += "    " + "xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            result += "    " + "xsi:schemaLocation=\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" + " " + "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd" + "\"" + "\r\n>";
            result += "\r\n" ;

           if(TransmitPower != null) 
           {
              // Written in u16 text form, the same format FromXmlNode parses.
              result += "  " + "<Impinj:" + "TransmitPower" + ">" +
                 Util.ConvertValueTypeToString(TransmitPower, "u16", "") +
                "</Impinj:" + "TransmitPower" + ">";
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
            result += "</Impinj:ImpinjTransmitPower>";
            result += "\r\n";
            return result;
        }
        #region XMLSerialization

        /// <summary>
        /// Takes an XML node, interprets it as a PARAM_ImpinjTransmitPower, and sets the fields of the PARAM_ImpinjTransmitPower accordingly.
        /// </summary>
        /// <param name="node">The XML node that we're getting the PARAM_ImpinjTransmitPower specified from.</param>
      public static PARAM_ImpinjTransmitPower FromXmlNode(XmlNode node)
      {
         // Tracks child nodes already added, so a repeated node is not added twice.
         ArrayList uniqueNodesVisited = new ArrayList();
         string nodeValue;

         // Requires a node with an owner document; an XmlDocument passed directly has a null
         // OwnerDocument.
         XmlNamespaceManager xmlnsManager = new XmlNamespaceManager(node.OwnerDocument.NameTable);
         xmlnsManager.AddNamespace( "", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
         xmlnsManager.AddNamespace( "llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
         // Prefix mappings used when collecting the vendor-namespace children below.
         xmlnsManager.AddNamespace( "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
         PARAM_ImpinjTransmitPower result = new PARAM_ImpinjTransmitPower();

            nodeValue = XmlUtil.GetNodeValue(node , "TransmitPower");
            // Parsed with the same u16 format ToString writes, then cast back to ushort.
            result.TransmitPower = (ushort)Util.ParseValueTypeFromString(nodeValue, "u16", "");
            // Empty list: no core child element names apply to this parameter.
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
                            // Only accepted children are recorded; rejected or undecodable nodes
                            // are skipped without error.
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
