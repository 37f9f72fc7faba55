/*
 * Holds a vendor-specific LLRP custom parameter that reports two 16-bit tag population limits,
 * plus any nested custom parameters, and converts it to and from LLRP binary and XML text. The two
 * limits always travel in the same order, high sensitivity then high performance, in both
 * encoders, in FromBitArray, in ToString and in FromXmlNode. The encoders write header, vendor
 * identifier and subtype, the two limits and the children, and then back-patch the byte length for
 * the TLV form. FromBitArray matches type, vendor identifier and subtype first, checks for
 * truncation before each limit, and then reads children up to the declared end.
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
    public class PARAM_ImpinjxArrayDirectionCapabilities : PARAM_Custom
    {
        /// <summary>
        /// First of the two 16-bit limits, encoded and decoded before
        /// SystemTagPopulationLimitHighPerformance.
        /// </summary>
        public ushort    SystemTagPopulationLimitHighSensitivity;
        private short   SystemTagPopulationLimitHighSensitivity_len;
        /// <summary>
        /// Second 16-bit limit, which follows the first in every encoding; swapping their order in
        /// one method but not the others would exchange the values.
        /// </summary>
        public ushort    SystemTagPopulationLimitHighPerformance;
        private short   SystemTagPopulationLimitHighPerformance_len;
        public uint VENDOR_ID
        {
          get{ return this.VendorIdentifier; }
        }
        public uint SUB_TYPE
        {
          get{ return this.ParameterSubtype; }
        }
        /// <summary>
        /// Nested custom parameters, added through AddCustomParameter and emitted after both limits
        /// in list order.
        /// </summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();


        /// <summary>
        /// Sets the vendor identifier and subtype that FromBitArray compares against the decoded
        /// header.
        /// </summary>
        public PARAM_ImpinjxArrayDirectionCapabilities()
        {
            this.VendorIdentifier = 25882;
            this.ParameterSubtype = 1575;
        }

        /// <summary>
        /// Accepts children implementing the marker interface, or of runtime type exactly
        /// PARAM_Custom, and returns false for anything else so the decoders can skip or stop.
        /// </summary>
        public bool AddCustomParameter( ICustom_Parameter param)
        {
            if (param is IImpinjxArrayDirectionCapabilities_Custom_Param)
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
			// Start bit of this parameter, kept for the length back-patch at start + 16.
			int indexOfLengthField = bArr.Length;
			
			// TV form has only a flag bit and a 7-bit type, with no length field to patch later.
			if (this.tvCoding == true)
            {   
				int cursor = bArr.Length;
				bArr.Length += 1;
				bArr[cursor] = true;
				Util.AppendIntToBitArray( (uint) this.typeID, 7, bArr);
            }
            else
            {
				// TLV form: skip 6 reserved bits, write the 10-bit type, and hold 16 bits for the
				// length computed at the end.
				bArr.Length += 6;
				Util.AppendIntToBitArray( (uint) this.typeID, 10, bArr);
				bArr.Length += 16;
            }
            Util.AppendIntToBitArray( this.VendorIdentifier, 32, bArr);
            Util.AppendIntToBitArray( this.ParameterSubtype, 32, bArr);
            // Writes the high-sensitivity limit first, matching the decode order.
            if(SystemTagPopulationLimitHighSensitivity != null) 
            {
               try
               {
                  Util.AppendObjToBitArray(SystemTagPopulationLimitHighSensitivity, this.SystemTagPopulationLimitHighSensitivity_len ,bArr);
               }
               catch (Exception)
               {
               }
               finally
               {

               } 
             }
            // Writes the high-performance limit second; no pad is needed, as both limits are whole
            // bytes.
            if(SystemTagPopulationLimitHighPerformance != null) 
            {
               try
               {
                  Util.AppendObjToBitArray(SystemTagPopulationLimitHighPerformance, this.SystemTagPopulationLimitHighPerformance_len ,bArr);
               }
               catch (Exception)
               {
               }
               finally
               {

               } 
             }
             if(Custom != null)
             {
				int len = Custom.Length;
				for(int i = 0; i < len; i++) 
				{
				   // Each child writes its full encoding after the limits, so the outer length
				   // includes it.
				   Custom[i].AppendToBitArray(bArr);
				}

             }
             if(!this.tvCoding)
			{
				// Byte length from start to the current end; a bit count that is not a multiple of
				// 8 would be truncated by the division.
				BitArray lengthBits = Util.ConvertIntToBitArray((uint)(bArr.Length - indexOfLengthField) / 8, 16);
				for (int i = 0; i < lengthBits.Length; i++)
				{
					bArr[indexOfLengthField + 16 + i] = lengthBits[i];
				}
			}
		}
		/// <summary>
		/// Same layout as AppendToBitArray written into a caller-allocated bool array, with cursor
		/// advanced past it. The array must already be large enough for BitArray.CopyTo, and
		/// skipped reserved bits keep their prior values.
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
				// Leaves the 16-bit length slot for the back-patch.
				cursor += 16;
            }
            Util.ConvertIntToBitArray( this.VendorIdentifier, 32).CopyTo(bit_array, cursor);
            cursor += 32;
            Util.ConvertIntToBitArray( this.ParameterSubtype, 32).CopyTo(bit_array, cursor);
            cursor += 32;
            if(SystemTagPopulationLimitHighSensitivity != null) 
            {
               try
               {
                  BitArray SystemTagPopulationLimitHighSensitivityBitArray = Util.ConvertObjToBitArray(SystemTagPopulationLimitHighSensitivity, this.SystemTagPopulationLimitHighSensitivity_len);
                  SystemTagPopulationLimitHighSensitivityBitArray.CopyTo(bit_array, cursor);
                  cursor += SystemTagPopulationLimitHighSensitivityBitArray.Length;
               }
               catch(Exception)
               {
               }
               finally
               {

               }
            }  
            // Second limit follows the first directly, with no padding between them.
            if(SystemTagPopulationLimitHighPerformance != null) 
            {
               try
               {
                  BitArray SystemTagPopulationLimitHighPerformanceBitArray = Util.ConvertObjToBitArray(SystemTagPopulationLimitHighPerformance, this.SystemTagPopulationLimitHighPerformance_len);
                  SystemTagPopulationLimitHighPerformanceBitArray.CopyTo(bit_array, cursor);
                  cursor += SystemTagPopulationLimitHighPerformanceBitArray.Length;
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
				// Back-patches the byte length at start + 16.
				Util.ConvertIntToBitArray((uint)(cursor - indexOfLengthField) / 8, 16).CopyTo(bit_array, indexOfLengthField + 16);
			}
		}
        /// <summary>
        /// Takes an array of bits, expects the cursor to be at the start of the PARAM_ImpinjxArrayDirectionCapabilities, and decodes it.
        /// </summary>
        /// <param name="bit_array">The bit_array to process</param>
        /// <param name="cursor">Marks the location of the cursor in the array, at the start of the PARAM_ImpinjxArrayDirectionCapabilities as input, returns moved along at the end of the PARAM_ImpinjxArrayDirectionCapabilities</param>
        /// <param name="length">How many bits to use to decode.</param>
        /// <returns>The parameter as a PARAM_ImpinjxArrayDirectionCapabilities if it exists, otherwise null.</returns>
        public static PARAM_ImpinjxArrayDirectionCapabilities FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            // Returns null without moving the cursor when the input is exhausted.
            if(cursor >= length) 
            {   
                return null;
            }
            int len;
            int origcursor = cursor;
            ArrayList innerList = new ArrayList();
            Object bitArrayValue = new Object();
            PARAM_ImpinjxArrayDirectionCapabilities result = new PARAM_ImpinjxArrayDirectionCapabilities();
            // A set first bit marks TV form, which this parameter does not decode.
            result.tvCoding = bit_array[cursor];
            if(result.tvCoding == true)
            {  
               return null;
            }
            // Skips the TV flag and 5 reserved bits before reading the 10-bit type.
            cursor += 6;
            if(result.TypeID != ((uint)Util.CalculateVal(ref bit_array, ref cursor, 10)))
            {
                // Type mismatch: rewinds so another decoder can try the same position.
                cursor = origcursor;
                return null;
            }
            result.length = (ushort) Util.DetermineFieldLength(ref bit_array, ref cursor);
            // A declared length of 16 bytes gives stopIndex = start + 128 bits, which is 96 header
            // bits plus two 16-bit limits, with no children.
            int stopIndex = origcursor + result.length * 8;

            uint tempVendorIdentifier = ((uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
            uint tempParameterSubtype = ((uint)Util.CalculateVal(ref bit_array, ref cursor, 32));
            if(result.VendorIdentifier != tempVendorIdentifier || result.ParameterSubtype != tempParameterSubtype)
            {
               // Vendor identifier or subtype differs: rewinds and returns null.
               cursor = origcursor;
               return null;
            }


            // Throws when the header alone already passes the input or the declared end.
            if(cursor > length || cursor > stopIndex) 
            {
               throw new System.Exception("Input data is not a complete LLRP message");
            }
            else
            {
              len = 16;
              Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref bitArrayValue, typeof(ushort), len);
              // First 16 bits after the header become the high-sensitivity limit.
              result.SystemTagPopulationLimitHighSensitivity = (ushort)bitArrayValue;
            }

            // Checked again before the second limit. With a declared length of 13 bytes (stopIndex
            // = start + 104), the cursor is at start + 112 after the first limit, so this throws.
            if(cursor > length || cursor > stopIndex) 
            {
               throw new System.Exception("Input data is not a complete LLRP message");
            }
            else
            {
              len = 16;
              Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref bitArrayValue, typeof(ushort), len);
              // Next 16 bits become the high-performance limit.
              result.SystemTagPopulationLimitHighPerformance = (ushort)bitArrayValue;
            }
            // Bits left before stopIndex are decoded as nested custom parameters.
            while(cursor < stopIndex)
            {
                int innerCursor = cursor;
                ICustom_Parameter tempResult = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                // Stops on a failed, overrunning or rejected child and rewinds the cursor to that
                // child's start, leaving its bits unread.
                if(tempResult == null || cursor > stopIndex || result.AddCustomParameter(tempResult) == false) 
                {
                    cursor = innerCursor;
                    break;
                }
            }
            // The cursor is at stopIndex if every child was consumed, otherwise at the child that
            // stopped the loop.
            return result;
        }


        /// <summary>
        /// This function returns a ASCII encoded XML schema description and well formatted string of the PARAM_ImpinjxArrayDirectionCapabilities class.
        /// </summary>
        public override string ToString()
        {
            // Builds the XML text: opening tag with namespace attributes, each limit as an element
            // in u16 text form, indented children, then the closing tag.
            string result = "<Impinj:ImpinjxArrayDirectionCapabilities";

            result +=  "\r\n";
            result += "    " + "xmlns" + ":" + "Impinj" + "=" + "\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" + "\"\n";
            result += "    " + "xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            result += "    " + "xsi:schemaLocation=\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" + " " + "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd" + "\"" + "\r\n>";
            result += "\r\n" ;

           // High-sensitivity element first, in the same order FromXmlNode reads the limits.
           if(SystemTagPopulationLimitHighSensitivity != null) 
           {
              result += "  " + "<Impinj:" + "SystemTagPopulationLimitHighSensitivity" + ">" +
                 Util.ConvertValueTypeToString(SystemTagPopulationLimitHighSensitivity, "u16", "") +
                "</Impinj:" + "SystemTagPopulationLimitHighSensitivity" + ">";
           }
           else
           {
           }
           result += "\r\n";
           if(SystemTagPopulationLimitHighPerformance != null) 
           {
              result += "  " + "<Impinj:" + "SystemTagPopulationLimitHighPerformance" + ">" +
                 Util.ConvertValueTypeToString(SystemTagPopulationLimitHighPerformance, "u16", "") +
                "</Impinj:" + "SystemTagPopulationLimitHighPerformance" + ">";
           }
           else
           {
           }
           result += "\r\n";
           // Each child's own text is indented beneath the two limit elements.
           if(Custom != null)
           {
              int len = Custom.Length;
              for(int i = 0; i < len; i++) 
              {
                 result += Util.Indent(Custom[i].ToString());
              }
           }
            result += "</Impinj:ImpinjxArrayDirectionCapabilities>";
            result += "\r\n";
            return result;
        }
        #region XMLSerialization

        /// <summary>
        /// Takes an XML node, interprets it as a PARAM_ImpinjxArrayDirectionCapabilities, and sets the fields of the PARAM_ImpinjxArrayDirectionCapabilities accordingly.
        /// </summary>
        /// <param name="node">The XML node that we're getting the PARAM_ImpinjxArrayDirectionCapabilities specified from.</param>
      public static PARAM_ImpinjxArrayDirectionCapabilities FromXmlNode(XmlNode node)
      {
         // Records child nodes already added, so one listed twice is added once.
         ArrayList uniqueNodesVisited = new ArrayList();
         string nodeValue;

         // Needs a node with an owner document; an XmlDocument passed directly has none.
         XmlNamespaceManager xmlnsManager = new XmlNamespaceManager(node.OwnerDocument.NameTable);
         xmlnsManager.AddNamespace( "", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
         xmlnsManager.AddNamespace( "llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
         xmlnsManager.AddNamespace( "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
         PARAM_ImpinjxArrayDirectionCapabilities result = new PARAM_ImpinjxArrayDirectionCapabilities();

            // Each limit is read from its own named child element, so element order in the XML
            // does not matter here.
            nodeValue = XmlUtil.GetNodeValue(node , "SystemTagPopulationLimitHighSensitivity");
            result.SystemTagPopulationLimitHighSensitivity = (ushort)Util.ParseValueTypeFromString(nodeValue, "u16", "");

            nodeValue = XmlUtil.GetNodeValue(node , "SystemTagPopulationLimitHighPerformance");
            // Parsed from the same u16 text form ToString writes, then cast to ushort.
            result.SystemTagPopulationLimitHighPerformance = (ushort)Util.ParseValueTypeFromString(nodeValue, "u16", "");
            // No core child element names apply, so the list is empty.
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
                            // Only accepted children are marked visited; undecodable or rejected
                            // nodes are skipped silently.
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
