/*
 * Represents an LLRP vendor custom parameter holding a Gen2v2TagsOnly flag, an EPC length, a
 * pointer, a variable-length tag mask and any nested custom parameters, and converts it between
 * objects, LLRP binary bit streams and XML text. AppendToBitArray and ToBitArray write, in order,
 * the header, vendor identifier and subtype, the flag plus seven padding bits, the 8-bit EPC
 * length, the 16-bit pointer, a 16-bit mask bit count followed by the mask bits, then the nested
 * parameters, and they patch the byte length in last. FromBitArray reads the same sequence back
 * after checking the identity fields. ToString and FromXmlNode round-trip the fields through XML,
 * writing the mask as hex with a Count attribute. AddCustomParameter decides which nested
 * parameters both decoders keep.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;
using System.Collections;
using System.Collections.Generic;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{

    /// <summary>
    /// PARAM_ImpinjTruncatedReplyConfiguration class
    /// </summary>
    [Serializable()]
    public class PARAM_ImpinjTruncatedReplyConfiguration : PARAM_Custom, IC1G2InventoryCommand_Custom_Param, ICustom_Parameter
    {
        public bool Gen2v2TagsOnly;
        short Gen2v2TagsOnly_len;

        /// <summary>
        /// Width of the padding that follows Gen2v2TagsOnly in the binary layout.
        /// </summary>
        private const UInt16 param_reserved_len3 = 7;
        /// <summary>
        /// EPCLength travels as an 8-bit unsigned value and appears as u8 in XML; Pointer is a
        /// 16-bit unsigned value.
        /// </summary>
        public byte EPCLength;
        short EPCLength_len;

        public UInt16 Pointer;
        short Pointer_len;

        /// <summary>
        /// Variable-length bit field, created empty so the encoders and ToString always have an
        /// object to read; FromBitArray and FromXmlNode replace it with the decoded mask.
        /// </summary>
        public LLRPBitArray TagMask = new LLRPBitArray();
        short TagMask_len;

        /// <summary>
        /// Exposes the vendor identifier the constructor sets; the decoder compares input against
        /// that same underlying field.
        /// </summary>
        public UInt32 VENDOR_ID
        {
            get { return VendorIdentifier; }
        }

        public UInt32 SUB_TYPE
        {
            get { return ParameterSubtype; }
        }

        /// <summary>
        /// Nested custom parameters in encoding order, filled only through AddCustomParameter.
        /// </summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();
        /// <summary>
        /// Sets the vendor identifier and subtype that identify this parameter; FromBitArray relies
        /// on a new instance already holding them.
        /// </summary>
        public PARAM_ImpinjTruncatedReplyConfiguration()
        {


            VendorIdentifier = 25882;
            ParameterSubtype = 1583;
        }
     
        /// <summary>
        /// Returns true and stores the parameter when it implements the truncated-reply
        /// custom-parameter interface or its runtime type is exactly PARAM_Custom; anything else,
        /// including derived types without the interface, returns false and is not stored. Both
        /// decoders treat false as the end of this parameter's nested content.
        /// </summary>
        public bool AddCustomParameter(ICustom_Parameter param)
        {

            if ((param as IImpinjTruncatedReplyConfiguration_Custom_Param) != null)
            {
                Custom.Add(param);
                return true;
            }
            else if (param.GetType() == typeof(PARAM_Custom))
            {
                Custom.Add(param);
                return true;
            }
            else return false;    
        }

        /// <summary>
        /// Appends this parameter's encoding to bArr; the length is only known after every field
        /// and nested parameter is appended, so it is written into the header at the end.
        /// </summary>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            int origlen = bArr.Length;
            // TV form writes a set flag bit and a 7-bit type and has no length slot, so the patch
            // at the end is skipped.
            if (tvCoding == true)
            {
                int wp = bArr.Length;
                bArr.Length += 1;
                bArr[wp] = true; 
                Util.AppendIntToBitArray((UInt32) typeID, 7, bArr);
            }
            else
            {
                // TLV form writes six reserved bits and a 10-bit type, then leaves 16 bits for the
                // length.
                bArr.Length += 6;
                Util.AppendIntToBitArray((UInt32) typeID, 10, bArr);
                bArr.Length += 16;
            }
            Util.AppendIntToBitArray( VendorIdentifier,32, bArr);Util.AppendIntToBitArray( ParameterSubtype,32, bArr);
			
			object Gen2v2TagsOnly_ = Gen2v2TagsOnly;
		try {Util.AppendObjToBitArray(Gen2v2TagsOnly_, Gen2v2TagsOnly_len, bArr);} catch { }
			
				
			// Seven reserved bits pad the flag, so EPCLength starts on a byte boundary.
			bArr.Length += 7;			
			
			object EPCLength_ = EPCLength;
		try {Util.AppendObjToBitArray(EPCLength_, EPCLength_len, bArr);} catch { }
			
			object Pointer_ = Pointer;
		try {Util.AppendObjToBitArray(Pointer_, Pointer_len, bArr);} catch { }
			
			// The mask is written as a 16-bit bit count followed by the mask bits; FromBitArray
			// reads the count back with DetermineFieldLength before taking the bits. A null mask
			// writes neither.
			if (TagMask != null) {
                try {                    
                    Util.AppendIntToBitArray((UInt32)TagMask.Count, 16, bArr);
                    Util.AppendObjToBitArray(TagMask, TagMask_len, bArr);
                } catch { }
            }
            
			 // Nested parameters are appended after the mask and count toward this parameter's
			 // length.
			 if (Custom != null){
                int numParams = Custom.Length;
                for (int k = 0; k < numParams; k++)
                {
                    Custom[k].AppendToBitArray(bArr);
                }
            }
            // Byte length measured from origlen, header included, using integer division; if 156
            // bits were written, the slot gets 19 and the last four bits are not counted.
            if (tvCoding == false)
            {
                System.Collections.BitArray len = Util.ConvertIntToBitArray((UInt32) (bArr.Length - origlen)/8, 16);
                for (int j = 0; j < len.Length; j++)
                {
                    // Copies the length bits into the slot that starts 16 bits into this
                    // parameter, after the reserved bits and the type.
                    bArr[origlen + 16 + j] = len[j];
                }
            }
            return;
        }

        /// <summary>
        /// Writes the same layout as AppendToBitArray into a preallocated bool array starting at
        /// cursor and moves cursor past it; the array must already have room, since CopyTo throws
        /// when it does not.
        /// </summary>
        public override void ToBitArray(ref bool[] bit_array, ref int cursor)
        {
            int orgCursor = cursor;
            if (tvCoding == true)
            {
                bit_array[cursor] = true; cursor++;
                Util.ConvertIntToBitArray((UInt32) typeID, 7).CopyTo(bit_array, cursor);
                cursor += 7;
            }
            else
            {
                cursor += 6;
                Util.ConvertIntToBitArray((UInt32) typeID, 10).CopyTo(bit_array, cursor);
                cursor += 10;
                // Leaves the length slot unwritten until the total size is known.
                cursor += 16;
            }
            Util.ConvertIntToBitArray( VendorIdentifier,32).CopyTo(bit_array, cursor);cursor += 32;Util.ConvertIntToBitArray( ParameterSubtype,32).CopyTo(bit_array, cursor);cursor += 32;
			
			object Gen2v2TagsOnly_ = Gen2v2TagsOnly;
		try {System.Collections.BitArray bits = Util.ConvertObjToBitArray(Gen2v2TagsOnly_, Gen2v2TagsOnly_len); bits.CopyTo(bit_array, cursor); cursor += bits.Length;} catch { }
			
				
			// The padding bits are skipped, not overwritten.
			cursor += 7;			
			
			object EPCLength_ = EPCLength;
		try {System.Collections.BitArray bits = Util.ConvertObjToBitArray(EPCLength_, EPCLength_len); bits.CopyTo(bit_array, cursor); cursor += bits.Length;} catch { }
			
			object Pointer_ = Pointer;
		try {System.Collections.BitArray bits = Util.ConvertObjToBitArray(Pointer_, Pointer_len); bits.CopyTo(bit_array, cursor); cursor += bits.Length;} catch { }
			
			if (TagMask != null) {
                try {                    
                    // The mask count precedes the mask bits, and cursor advances by the number of
                    // bits the converter actually produced.
                    Util.ConvertIntToBitArray((UInt32)TagMask.Count, 16).CopyTo(bit_array, cursor);
                    cursor += 16;
                    System.Collections.BitArray bits = Util.ConvertObjToBitArray(TagMask, TagMask_len);
                    bits.CopyTo(bit_array, cursor);
                    cursor += bits.Length;
                } catch { }
            }
            
			 if (Custom != null) {
                int numParams = Custom.Length;
                for (int k = 0; k < numParams; k++)
                {
                    Custom[k].ToBitArray(ref bit_array, ref cursor);
                }
            }
            if (tvCoding == false)
            {
                // The byte count from orgCursor to cursor is written into the slot at orgCursor +
                // 16.
                Util.ConvertIntToBitArray((UInt32) (cursor - orgCursor)/8, 16).CopyTo(bit_array, orgCursor + 16);
            }
            return;
        }


        /// <summary>
        /// Decodes one parameter at cursor, with length as the count of valid input bits. A
        /// TV-coded parameter, a different type, or a different vendor or subtype yields null so
        /// the caller can try another decoder, and cursor is rewound where bits were consumed. A
        /// message cut short inside the fields throws instead.
        /// </summary>
        public static PARAM_ImpinjTruncatedReplyConfiguration FromBitArray(ref System.Collections.BitArray bit_array, ref int cursor, int length)
        {
            if (cursor >= length)
            {
                return null;
            }
            int numBytes;
            int orgCursor = cursor;
            System.Collections.ArrayList paramList = new System.Collections.ArrayList();
            
            Object val = null;
            PARAM_ImpinjTruncatedReplyConfiguration decodedObject = new PARAM_ImpinjTruncatedReplyConfiguration();
            // The first bit marks TV coding; nothing has been consumed yet, so returning null
            // needs no rewind.
            decodedObject.tvCoding = bit_array[cursor];
            if (decodedObject.tvCoding == true)
            {
                //this is a TV coded parameter so this is not the parameter we are decoding
                return null;
            }
            cursor += 6; // 6 reserved bits        
            if ((int) Util.CalculateVal(ref bit_array, ref cursor, 10) != decodedObject.TypeID)
            {
                //this is a binary decoding mismatch
                cursor = orgCursor;
                return null;
            }
            decodedObject.length = (UInt16) Util.DetermineFieldLength(ref bit_array, ref cursor);
            // End of this parameter in bits; for example, a length field of 19 bytes makes endPos
            // 152 bits after orgCursor.
            int endPos = (orgCursor + (decodedObject.length * 8));
            UInt32 VendorIdentifier_ = (UInt32) Util.CalculateVal(ref bit_array, ref cursor, 32);
            UInt32 ParameterSubtype_ = (UInt32) Util.CalculateVal(ref bit_array, ref cursor, 32);
            // Vendor and subtype are checked together; if either differs, the bits belong to
            // another custom parameter and cursor goes back to orgCursor.
            if (decodedObject.VendorIdentifier != VendorIdentifier_ || 
                decodedObject.ParameterSubtype != ParameterSubtype_)
            {
                cursor = orgCursor;
                return null;
            }
            // Each field is preceded by a check that cursor is still inside both the input and
            // this parameter, and failing it throws.
            if (cursor > bit_array.Length || cursor > endPos)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
            numBytes = 1;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(bool), numBytes);
            decodedObject.Gen2v2TagsOnly = (bool) val;
						
			// Skips the reserved bits after the flag.
			cursor += 7;			
			
			if (cursor > bit_array.Length || cursor > endPos)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
			numBytes = 8;
Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(byte), numBytes);
            decodedObject.EPCLength = (byte) val;

			if (cursor > bit_array.Length || cursor > endPos)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
			numBytes = 16;
Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(UInt16), numBytes);
            decodedObject.Pointer = (UInt16) val;

			
			// Only the start of the mask is checked against endPos; the count returned by
			// DetermineFieldLength is passed to the converter as the size of the mask.
			if (cursor > bit_array.Length || cursor > endPos) {
                throw new Exception("Input data is not a complete LLRP message");
                
		    }
            numBytes = Util.DetermineFieldLength(ref bit_array, ref cursor);
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(LLRPBitArray), numBytes);
            decodedObject.TagMask = (LLRPBitArray) val;
			// Remaining bits up to endPos are tried as nested custom parameters. The loop stops
			// and rewinds to the failing one when decoding returns null, overruns endPos, or is
			// refused by AddCustomParameter, so the caller sees cursor at the first unaccepted
			// bit.
			while (cursor < endPos)
            {
                int tempCursor = cursor;
                ICustom_Parameter p = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                if ((p != null) && (cursor <= endPos))
                {
                    if (decodedObject.AddCustomParameter(p) == false)
                    {
                        cursor = tempCursor;
                        break;
                    }
                }
                else
                {
                    cursor = tempCursor;
                    break;
                }
            }
            return decodedObject;
        }

        /// <summary>
        /// Writes the parameter as an XML element with namespace declarations and one child per
        /// field; nested parameters are indented inside, and FromXmlNode reads the same names back.
        /// </summary>
        public override string ToString()
        {
            string tpString = "<Impinj:ImpinjTruncatedReplyConfiguration";          
            tpString += "\r\n";
            tpString += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.rfid-vendor.example/ltk/schema/encoding/xml/1.50");
            tpString += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";                     
            tpString += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.rfid-vendor.example/ltk/schema/encoding/xml/1.50", "http://developer.rfid-vendor.example/ltk/schema/encoding/xml/1.50/impinj.xsd") + "\r\n>";
            tpString += "\r\n";
			
			object Gen2v2TagsOnly_ = Gen2v2TagsOnly;
		tpString += "  <Impinj:Gen2v2TagsOnly>" + Util.ConvertValueTypeToString(Gen2v2TagsOnly_, "u1", "") + "</Impinj:Gen2v2TagsOnly>";tpString += "\r\n";
			
			object EPCLength_ = EPCLength;
		tpString += "  <Impinj:EPCLength>" + Util.ConvertValueTypeToString(EPCLength_, "u8", "") + "</Impinj:EPCLength>";tpString += "\r\n";
			
			object Pointer_ = Pointer;
		tpString += "  <Impinj:Pointer>" + Util.ConvertValueTypeToString(Pointer_, "u16", "") + "</Impinj:Pointer>";tpString += "\r\n";
			// The mask is written as hex text with its bit count in a Count attribute so
			// FromXmlNode can restore the count; a null mask is left out entirely.
			if (TagMask != null) {
                tpString += "  <Impinj:TagMask Count=\"" + TagMask.Count.ToString() + "\">";
				tpString += Util.ConvertArrayTypeToString(TagMask, "u1v", "Hex") + "</Impinj:TagMask>";
                tpString += "\r\n";
            }
            if (Custom != null) {
                int numParams = Custom.Length;
                for (int i = 0; i < numParams; i++)
                {
                    tpString += Util.Indent(Custom[i].ToString());
                }
            }
			tpString += "</Impinj:ImpinjTruncatedReplyConfiguration>";
            tpString += "\r\n";
            return tpString;
        }


        /// <summary>
        /// Builds a parameter from an XML element, parsing each named child with the same type
        /// codes that ToString writes, then decoding custom children.
        /// </summary>
        public static PARAM_ImpinjTruncatedReplyConfiguration FromXmlNode(XmlNode node)
        {
			System.Collections.ArrayList customPList = new System.Collections.ArrayList();
            string strVal, attrVal;

            // Registers the LLRP core namespace under the empty and llrp prefixes and the vendor
            // schema under its prefix for the custom-children lookup.
            XmlNamespaceManager nsmgr = new System.Xml.XmlNamespaceManager(node.OwnerDocument.NameTable);
                    nsmgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
                    nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
                    nsmgr.AddNamespace("Impinj", "http://developer.rfid-vendor.example/ltk/schema/encoding/xml/1.50");

            PARAM_ImpinjTruncatedReplyConfiguration temp = new PARAM_ImpinjTruncatedReplyConfiguration();
            strVal = XmlUtil.GetNodeValue(node, "Gen2v2TagsOnly");
            // value type is a built-in type
			temp.Gen2v2TagsOnly = (bool) Util.ParseValueTypeFromString(strVal, "u1", "");
			
            strVal = XmlUtil.GetNodeValue(node, "EPCLength");
            // value type is a built-in type
			temp.EPCLength = (byte) Util.ParseValueTypeFromString(strVal, "u8", "");
			
            strVal = XmlUtil.GetNodeValue(node, "Pointer");
            // value type is a built-in type
			temp.Pointer = (UInt16) Util.ParseValueTypeFromString(strVal, "u16", "");
			// The mask text is parsed as hex into a bit array.
			strVal = XmlUtil.GetNodeValue(node, "TagMask");
            // value type is an array type
            temp.TagMask = (LLRPBitArray) Util.ParseArrayTypeFromString(strVal, "u1v", "Hex");
			// When a Count attribute on the TagMask child is non-empty, its value replaces the
			// count of the parsed mask; Convert.ToInt32 throws FormatException on non-numeric
			// text. An empty result keeps the parsed count.
			attrVal = XmlUtil.GetNodeAttribute(node, "TagMask", "Count");
            if (attrVal != string.Empty) {
                temp.TagMask.Count = Convert.ToInt32(attrVal);
            }
			string[] paramTags = {};
			// Custom children are decoded one by one and kept only when AddCustomParameter accepts
			// them.
			ArrayList customParamsList = XmlUtil.GetXmlNodeCustomChildren(node, paramTags, nsmgr);
			if (customParamsList != null)
			{
				for (int i = 0; i < customParamsList.Count; i++)
				{
					// Nodes already accepted are recorded in customPList, so a node appearing
					// twice in the list is added once; refused or undecodable nodes are not
					// recorded.
					if (!customPList.Contains(customParamsList[i]))
					{
						ICustom_Parameter p = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customParamsList[i]);
						if (p != null)
						{
							if (temp.AddCustomParameter(p))
							{
								customPList.Add(customParamsList[i]);
							}
						}
					}
                }
            } 
            return temp;
        }


    }

}
