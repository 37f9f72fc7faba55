using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    /// <summary>
    /// Vendor extension record that carries one GGA sentence string followed by any number of
    /// nested extension records. It always uses the TLV header form on the wire.
    /// </summary>
    public class  PARAM_ImpinjGGASentence : PARAM_Custom
    {
		private short GGASentence_len;
		
        /// <summary>IV_Uint32 of the parameter</summary>
        public uint VENDOR_ID
        {
            get
            {
                return this.VendorIdentifier;
            }
        }
        /// <summary>constant ParameterSubtype of the parameter</summary>
        public uint SUB_TYPE
        {
            get
            {
                return this.ParameterSubtype;
            }
        }
        /// <summary>Field GGASentence</summary>
        public String GGASentence = String.Empty;
        /// <summary>Array of parameter/choice or EnterpriseParameter/Custom parameter that may be used with ImpinjGGASentence</summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();
        /// <summary>
        /// Class constructor
        /// </summary>
        public PARAM_ImpinjGGASentence()
        {
            // Vendor identifier and subtype are fixed here. FromBitArray checks them against the
            // incoming record, so they decide which bytes this class claims.
            this.VendorIdentifier = 25882;
            this.ParameterSubtype = 61;
        }
        /// <summary>
        /// Adds a custom parameter (readonly list)
        ///   @return true if parameter added, false if parameter invalid
        /// </summary>
        /// <param name="param">parameter to add (must be in Custom[] list)</param>
        public Boolean AddCustomParameter(ICustom_Parameter param)
        {
            // Accepts records marked as allowed inside this one. It also accepts the plain
            // PARAM_Custom type, matched exactly, so a subclass of PARAM_Custom without the marker
            // interface is rejected.
            if (param is IImpinjGGASentence_Custom_Param)
            {
                this.Custom.Add(param);
                return true;
            }
            else if (param.GetType() == typeof(PARAM_Custom))
            {
                this.Custom.Add(param);
                return true;
            }

            // Callers use false to stop decoding: FromBitArray rewinds the cursor and leaves the
            // rejected record for the enclosing parser.
            return false;
        }
        /// <summary>
        /// Encode the fields and parameters into an AutoGrowingBitArray
        /// </summary>
        /// <param name=" bArr">bit array to grow</param>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            // Start of this record. The length field is patched later at currentPos+16, after the
            // 6 reserved bits and 10 type bits.
            Int32 currentPos = bArr.Length;
            // tvCoding, Reserved, type and length set to 0 by default here
            
            if (this.tvCoding)
            {
                // TV in encode, set bit 0 and add 7 bit type 
                int oldLen = bArr.Length;
                bArr.Length += 1;
                bArr[oldLen] = true; 
                Util.AppendIntToBitArray((UInt32)typeID, 7, bArr);
                
            }
            else // tel encode, no values for Reserved field and length field at init (=0)
            {
               // 6 bit reserved
               // 10 bit type 
               // 16 bit length
               bArr.Length += 6; 
               Util.AppendIntToBitArray((UInt32)typeID, 10, bArr);
               // Leaves 16 zero bits as a length placeholder. It can only be filled once the
               // string and nested records have been appended.
               bArr.Length += 16;
            }
            // uint vendor_id
            Util.AppendIntToBitArray(VendorIdentifier, 32, bArr);
            // uint param_subtype
            Util.AppendIntToBitArray(ParameterSubtype, 32, bArr);
            if (this.GGASentence != null)
            {
                try
                {
                    // A 16-bit count of the string's characters goes before the string data. The
                    // decoder reads this count first to know how much string follows.
                    Util.AppendIntToBitArray((UInt32)this.GGASentence.Length, 16, bArr);
                    Util.AppendObjToBitArray(this.GGASentence, this.GGASentence_len, bArr);
                }
                catch
                {
                }
            }
	
                        // encode the parameter array "Custom" into the output. 

			        if (this.Custom != null)
			        {
                        Int32 arrLen = this.Custom.Length;
			            for(Int32 i = 0; i < arrLen; i++)
                        {

				            ((IParameter)this.Custom[i]).AppendToBitArray(bArr);
			            }
			        }
		
            if (this.tvCoding == false){
                
				// The length is in bytes and covers the whole record, header included. Example:
				// header 4 + vendor 4 + subtype 4 + count 2 = 14 bytes before any string data.
				// This assumes the total bit count is a multiple of 8.
				BitArray padLen = Util.ConvertIntToBitArray((uint)(bArr.Length-currentPos)/8 , 16);
                for (int i = 0; i < padLen.Length ;i++)
				    bArr[currentPos+16+i] = padLen[i];

            }
        }
        /// <summary>
        /// Encode the fields and parameters into a bit_array
        /// </summary>
        /// <param name="bit_array">output bit_array</param>
        /// <param name="cursor">cursor indicating the bit to write to</param>   
        public override void ToBitArray(ref Boolean[] bit_array,ref Int32 cursor)
        {
            // Remembers the header position so the byte length can be written back at hdrcursor+16
            // after the body is encoded.
            Int32 hdrcursor = cursor;
            // tvCoding, Reserved, type and length set to 0 by default here
            
            if (this.tvCoding)
            {
                // TV in encode, set bit 0 and add 7 bit type 
                bit_array[cursor] = true; 
                cursor++;
                BitArray tempbits = Util.ConvertIntToBitArray((UInt32)typeID, 7);
		        tempbits.CopyTo(bit_array, cursor);
                cursor += 7;
                
            }
            else // tel encode, no values for Reserved field and length field at init (=0)
            {
               // 6 bit reserved
               // 10 bit type 
               // 16 bit length
               cursor += 6; 
               BitArray tempbits = Util.ConvertIntToBitArray((UInt32)typeID, 10);
               tempbits.CopyTo(bit_array, cursor);
               cursor += 10;
               // Skips the 16-bit length field. It stays zero until the end of this method.
               cursor += 16;
            }
            // uint vendor_id
            Util.ConvertIntToBitArray(VendorIdentifier, 32).CopyTo(bit_array, cursor);
            cursor += 32;
            // uint param_subtype
            Util.ConvertIntToBitArray(ParameterSubtype, 32).CopyTo(bit_array, cursor);
            cursor += 32;
            if (this.GGASentence != null)
            {
                try
                {
                    BitArray tempbits = Util.ConvertIntToBitArray((UInt32)this.GGASentence.Length, 16);
                    tempbits.CopyTo(bit_array, cursor);
                    cursor += 16;
                    tempbits = Util.ConvertObjToBitArray(this.GGASentence, this.GGASentence_len);
                    tempbits.CopyTo(bit_array, cursor);
                    cursor += tempbits.Length;
                }
                catch
                {
                }
            }
	
                        // encode the parameter array "Custom" into the output. 

			        if (this.Custom != null)
			        {
                        Int32 arrLen = this.Custom.Length;
			            for(Int32 i = 0; i < arrLen; i++)
                        {

				            ((IParameter)this.Custom[i]).ToBitArray(ref bit_array, ref cursor);
			            }
			        }
		
            if (this.tvCoding == false){
                // Same byte length as in AppendToBitArray: the bits consumed since hdrcursor,
                // divided by 8.
                Util.ConvertIntToBitArray((UInt32)((cursor - hdrcursor)/8), 16).CopyTo(bit_array, hdrcursor+16);		
            }
        }
        /// <summary>
        /// Decode/Convert a bitarray to an instance of the class.
        /// </summary>
        /// <param name=""> bit_array</param>
        /// <param name=""> cursor</param>
        /// <param name=""> length</param>
        /// <returns>An object of type ImpinjGGASentence if success, null if error</returns>
        public static PARAM_ImpinjGGASentence FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            
            // Returns null without moving the cursor when no bits are left.
            if (cursor >= length)
                return null;
            int ccLen; 
            int startpos = cursor;
            ArrayList ccArray = new ArrayList();
            Object temp = null;
            PARAM_ImpinjGGASentence impinjggasentence = new PARAM_ImpinjGGASentence();
            impinjggasentence.tvCoding = bit_array[cursor];
            // The TV form is never accepted for this record, so the caller can try another
            // decoder.
            if (impinjggasentence.tvCoding)
                return null;
            // Skips the TV flag bit already read, plus the rest of the 6 reserved bits, to reach
            // the 10-bit type.
            cursor += 6;
            if ((int)Util.CalculateVal(ref bit_array, ref cursor, 10) !=impinjggasentence.TypeID)
            {
                // On a type mismatch, the cursor goes back to the record start so another decoder
                // can read the same bits.
                cursor = startpos;
                return null;
            }

impinjggasentence.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
          
            // The end bit of this record comes from the byte length. Example: length 20 at
            // startpos 0 gives cc_end_pos 160. Nested records are read only up to here.
            int cc_end_pos = startpos + impinjggasentence.length*8;

            UInt32 vendor_id = (UInt32)Util.CalculateVal(ref bit_array, ref cursor, 32);
		
            UInt32 param_subtype = (UInt32)Util.CalculateVal(ref bit_array, ref cursor, 32);
		
            
		    if ((impinjggasentence.VendorIdentifier != vendor_id)||(impinjggasentence.ParameterSubtype != param_subtype))
            {
                // A record with the same type but a different vendor or subtype belongs to another
                // extension class. Rewinding lets that class decode it.
                cursor = startpos; 
                return null;
            }
            // Once the header matches, running past the buffer or past the declared length is an
            // error, not a null result.
            if ( (cursor > length)||(cursor > cc_end_pos) )
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
                        // GGASentence: array

			ccLen = Util.DetermineFieldLength(ref bit_array, ref cursor);
            
			    
			// ccLen is the count read just before this. The string conversion uses it to take that
			// many characters.
			Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref temp, typeof(String), ccLen);
            impinjggasentence.GGASentence = (String) temp; 
			
            // Every bit left before cc_end_pos is treated as a nested extension record.
            while (cursor < cc_end_pos)
            {
                int cc_start = cursor;
                ICustom_Parameter custom_parameter = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                if (custom_parameter != null)
                {
                    // If a nested record runs past this record's end or is not allowed here, the
                    // cursor rewinds to that record's start and decoding stops, leaving it for the
                    // enclosing parser.
                    if ((cursor > cc_end_pos)||!impinjggasentence.AddCustomParameter(custom_parameter))                    
                    {
                        cursor = cc_start;
                        break;
                    }                                                           
                }
                else break;
            }

            return impinjggasentence;
        }
        /// <summary>
        /// Convert class instance to XML representation
        /// </summary>
        /// <returns>string containg XML representation of the class</returns>
        public override string ToString() 
        {
            int loopCount,
                loopIdx;

            // The XML form declares the Impinj namespace and schema location on this element.
            // Nested records are appended indented inside it.
            string s = "<Impinj:ImpinjGGASentence";
            s += "\r\n";
            s += string.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
            s += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            s += string.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd") + "\r\n>";
            s += "\r\n";
            if (this.GGASentence != null)
            {
                // Writes the string using the utf8v text form. FromXmlNode parses it back with the
                // same format name.
                s += "  <Impinj:GGASentence>"+Util.ConvertArrayTypeToString(this.GGASentence, "utf8v", "")+"</Impinj:GGASentence>";
                s += "\r\n";
            }
            /* custom params*/
            if (this.Custom != null)
            {
                loopCount = this.Custom.Length;
                for (loopIdx = 0; loopIdx < loopCount; loopIdx++)
                    s += Util.Indent(this.Custom[loopIdx].ToString());
            }
            s += "</Impinj:ImpinjGGASentence>";
            s += "\r\n";
            return s;
        }
        /// <summary>
        /// Decode a XML node to an instance of the class.
        /// </summary>
        /// <param name=""> node</param>
        /// <returns>An object of type PARAM_ImpinjGGASentence if success, null if error</returns>
        public static PARAM_ImpinjGGASentence FromXmlNode(XmlNode node)
        {
            ArrayList decoded_nodes = new ArrayList();
            string operand_param;
            // default namespaces
            XmlNamespaceManager nsmgr = new XmlNamespaceManager(node.OwnerDocument.NameTable);
            // The empty prefix and "llrp" both map to the core namespace. This lets custom
            // children with or without a prefix be found.
            nsmgr.AddNamespace("",    "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            nsmgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
            PARAM_ImpinjGGASentence impinjggasentence= new PARAM_ImpinjGGASentence();

            // Field GGASentence
            operand_param = XmlUtil.GetNodeValue(node, "GGASentence");
            // The utf8v format here must match the one ToString writes, so the text survives a
            // round trip.
            impinjggasentence.GGASentence =  (String) Util.ParseArrayTypeFromString(operand_param, "utf8v", "");

            // read and add custom parameters             
            string[] elementsToIgnore = new string[]{};
            ArrayList customNodes = XmlUtil.GetXmlNodeCustomChildren(node, elementsToIgnore, nsmgr);
            if (customNodes != null)
            {
                for (int i = 0; i < customNodes.Count; i++)
                {
                    // decoded_nodes keeps a node from being decoded and added twice.
                    if (!decoded_nodes.Contains(customNodes[i]))
                    {
                        ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customNodes[i]);
                        if (custom_param != null)
                        {
                            // Children that AddCustomParameter rejects are skipped without raising
                            // an error.
                            if (impinjggasentence.AddCustomParameter(custom_param))
                            {
                                decoded_nodes.Add(customNodes[i]);
                            }
                        }
                    }
                }
            }          
            return impinjggasentence;
        }
    }
}
