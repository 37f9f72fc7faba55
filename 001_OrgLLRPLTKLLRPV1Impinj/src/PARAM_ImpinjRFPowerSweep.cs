/*
 * Represents an LLRP vendor custom parameter that carries a power-sweep flag, a minimum power
 * level, a step size and any nested custom parameters, and converts it between objects, LLRP
 * binary bit streams and XML text. AppendToBitArray and ToBitArray write the same layout in the
 * same order: header, vendor identifier and subtype, the flag plus seven padding bits, the two
 * 16-bit values, then the nested parameters, and they patch the byte length in last. FromBitArray
 * reads that layout back and checks each identity field before trusting the rest, while ToString
 * and FromXmlNode handle the matching XML round trip. Both decoders pass nested parameters through
 * AddCustomParameter, which decides what this parameter may contain.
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
    /// PARAM_ImpinjRFPowerSweep class
    /// </summary>
    [Serializable()]
    public class PARAM_ImpinjRFPowerSweep : PARAM_Custom, IC1G2InventoryCommand_Custom_Param, ICustom_Parameter
    {
        public bool EnableRFPowerSweep;
        short EnableRFPowerSweep_len;

        /// <summary>
        /// Matches the seven reserved bits that follow EnableRFPowerSweep in the binary layout.
        /// </summary>
        private const UInt16 param_reserved_len3 = 7;
        /// <summary>
        /// MinimumPowerLevel and PowerLevelStepSize each travel as 16-bit unsigned values and
        /// appear as u16 in XML.
        /// </summary>
        public UInt16 MinimumPowerLevel;
        short MinimumPowerLevel_len;

        public UInt16 PowerLevelStepSize;
        short PowerLevelStepSize_len;

        /// <summary>
        /// Exposes the vendor identifier set in the constructor; FromBitArray compares decoded
        /// input against that same field.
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
        /// Nested custom parameters, kept in the order they are encoded; AddCustomParameter is the
        /// only method here that adds to it.
        /// </summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();
        /// <summary>
        /// Sets the vendor identifier and subtype, so a freshly built decoding target already holds
        /// the values FromBitArray compares the input against.
        /// </summary>
        public PARAM_ImpinjRFPowerSweep()
        {


            VendorIdentifier = 25882;
            ParameterSubtype = 1582;
        }
     
        /// <summary>
        /// Accepts a nested parameter only if it implements the power-sweep custom-parameter
        /// interface or is exactly a plain PARAM_Custom; because GetType is compared for equality,
        /// subclasses of PARAM_Custom without the interface are refused. A false result makes
        /// FromBitArray rewind and stop, and makes FromXmlNode skip the node.
        /// </summary>
        public bool AddCustomParameter(ICustom_Parameter param)
        {

            if ((param as IImpinjRFPowerSweep_Custom_Param) != null)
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
        /// Appends the encoding at the current end of bArr; the length field is written last
        /// because its value depends on everything appended after the header.
        /// </summary>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            // Start of this parameter, used both to measure the byte length and to find the 16-bit
            // length slot.
            int origlen = bArr.Length;
            // TV form is one set flag bit followed by a 7-bit type; no length slot is reserved or
            // patched in this branch.
            if (tvCoding == true)
            {
                int wp = bArr.Length;
                bArr.Length += 1;
                bArr[wp] = true; 
                Util.AppendIntToBitArray((UInt32) typeID, 7, bArr);
            }
            else
            {
                // TLV form is six reserved zero bits and a 10-bit type, followed by a 16-bit gap
                // that the length fills at the end.
                bArr.Length += 6;
                Util.AppendIntToBitArray((UInt32) typeID, 10, bArr);
                bArr.Length += 16;
            }
            // Vendor identifier and subtype, 32 bits each, come right after the header so decoders
            // can match them before reading any field.
            Util.AppendIntToBitArray( VendorIdentifier,32, bArr);Util.AppendIntToBitArray( ParameterSubtype,32, bArr);
			
			object EnableRFPowerSweep_ = EnableRFPowerSweep;
		try {Util.AppendObjToBitArray(EnableRFPowerSweep_, EnableRFPowerSweep_len, bArr);} catch { }
			
				
			// Seven reserved bits after the one-bit flag bring the header, identifiers and flag to
			// 104 bits, so the 16-bit fields start on a byte boundary.
			bArr.Length += 7;			
			
			object MinimumPowerLevel_ = MinimumPowerLevel;
		try {Util.AppendObjToBitArray(MinimumPowerLevel_, MinimumPowerLevel_len, bArr);} catch { }
			
			object PowerLevelStepSize_ = PowerLevelStepSize;
		try {Util.AppendObjToBitArray(PowerLevelStepSize_, PowerLevelStepSize_len, bArr);} catch { }
			
			
 // Nested parameters follow the fixed fields and count toward this parameter's length.
 if (Custom != null){
                int numParams = Custom.Length;
                for (int k = 0; k < numParams; k++)
                {
                    Custom[k].AppendToBitArray(bArr);
                }
            }
            // The length counts whole bytes from origlen, header included; for example, 136 bits
            // written stores 17 in the slot.
            if (tvCoding == false)
            {
                System.Collections.BitArray len = Util.ConvertIntToBitArray((UInt32) (bArr.Length - origlen)/8, 16);
                for (int j = 0; j < len.Length; j++)
                {
                    // The slot begins 16 bits after origlen, right after the reserved bits and the
                    // type.
                    bArr[origlen + 16 + j] = len[j];
                }
            }
            return;
        }

        /// <summary>
        /// Same layout as AppendToBitArray, but it writes into a bool array the caller has already
        /// sized and advances cursor; CopyTo does not grow the array, so too short an array throws.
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
                // Skips the length slot, which is filled once the cursor shows how many bits were
                // written.
                cursor += 16;
            }
            Util.ConvertIntToBitArray( VendorIdentifier,32).CopyTo(bit_array, cursor);cursor += 32;Util.ConvertIntToBitArray( ParameterSubtype,32).CopyTo(bit_array, cursor);cursor += 32;
			
			object EnableRFPowerSweep_ = EnableRFPowerSweep;
		try {System.Collections.BitArray bits = Util.ConvertObjToBitArray(EnableRFPowerSweep_, EnableRFPowerSweep_len); bits.CopyTo(bit_array, cursor); cursor += bits.Length;} catch { }
			
				
			// The reserved bits are skipped, not cleared, so they keep whatever the array already
			// held.
			cursor += 7;			
			
			object MinimumPowerLevel_ = MinimumPowerLevel;
		try {System.Collections.BitArray bits = Util.ConvertObjToBitArray(MinimumPowerLevel_, MinimumPowerLevel_len); bits.CopyTo(bit_array, cursor); cursor += bits.Length;} catch { }
			
			object PowerLevelStepSize_ = PowerLevelStepSize;
		try {System.Collections.BitArray bits = Util.ConvertObjToBitArray(PowerLevelStepSize_, PowerLevelStepSize_len); bits.CopyTo(bit_array, cursor); cursor += bits.Length;} catch { }
			
			
 if (Custom != null) {
                int numParams = Custom.Length;
                for (int k = 0; k < numParams; k++)
                {
                    Custom[k].ToBitArray(ref bit_array, ref cursor);
                }
            }
            if (tvCoding == false)
            {
                // Patches the byte count, measured from orgCursor, into the slot at orgCursor +
                // 16.
                Util.ConvertIntToBitArray((UInt32) (cursor - orgCursor)/8, 16).CopyTo(bit_array, orgCursor + 16);
            }
            return;
        }


        /// <summary>
        /// Decodes one parameter at cursor, where length is the number of valid input bits. It
        /// returns null when no input is left, when the parameter is TV coded, or when the type,
        /// vendor or subtype differ, so the caller can try another decoder. On success, cursor ends
        /// after the last accepted nested parameter.
        /// </summary>
        public static PARAM_ImpinjRFPowerSweep FromBitArray(ref System.Collections.BitArray bit_array, ref int cursor, int length)
        {
            if (cursor >= length)
            {
                return null;
            }
            int numBytes;
            int orgCursor = cursor;
            System.Collections.ArrayList paramList = new System.Collections.ArrayList();
            
            Object val = null;
            PARAM_ImpinjRFPowerSweep decodedObject = new PARAM_ImpinjRFPowerSweep();
            // The first bit is the TV flag; returning here leaves cursor untouched because nothing
            // has been consumed yet.
            decodedObject.tvCoding = bit_array[cursor];
            if (decodedObject.tvCoding == true)
            {
                //this is a TV coded parameter so this is not the parameter we are decoding
                return null;
            }
            cursor += 6; // 6 reserved bits        
            // TypeID comes from the base class; on a mismatch, cursor is rewound so the same bits
            // can be offered to another decoder.
            if ((int) Util.CalculateVal(ref bit_array, ref cursor, 10) != decodedObject.TypeID)
            {
                //this is a binary decoding mismatch
                cursor = orgCursor;
                return null;
            }
            decodedObject.length = (UInt16) Util.DetermineFieldLength(ref bit_array, ref cursor);
            // Bit position where this parameter ends; a length field of 17 bytes puts endPos 136
            // bits past orgCursor.
            int endPos = (orgCursor + (decodedObject.length * 8));
            UInt32 VendorIdentifier_ = (UInt32) Util.CalculateVal(ref bit_array, ref cursor, 32);
            UInt32 ParameterSubtype_ = (UInt32) Util.CalculateVal(ref bit_array, ref cursor, 32);
            // Vendor and subtype must both equal the values the constructor set; otherwise this is
            // another custom parameter and cursor is rewound.
            if (decodedObject.VendorIdentifier != VendorIdentifier_ || 
                decodedObject.ParameterSubtype != ParameterSubtype_)
            {
                cursor = orgCursor;
                return null;
            }
            // Before each field, running past the input or past endPos means the message is
            // truncated, so the method throws instead of returning null.
            if (cursor > bit_array.Length || cursor > endPos)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
            numBytes = 1;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(bool), numBytes);
            decodedObject.EnableRFPowerSweep = (bool) val;
						
			// Skips the seven reserved bits without reading them.
			cursor += 7;			
			
			if (cursor > bit_array.Length || cursor > endPos)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
			numBytes = 16;
Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(UInt16), numBytes);
            decodedObject.MinimumPowerLevel = (UInt16) val;

			if (cursor > bit_array.Length || cursor > endPos)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
			numBytes = 16;
Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(UInt16), numBytes);
            decodedObject.PowerLevelStepSize = (UInt16) val;


            // Bytes left before endPos are nested custom parameters. The loop rewinds to the start
            // of the failing one and stops when the factory returns null, when the decoded
            // parameter runs past endPos, or when AddCustomParameter refuses it, leaving cursor
            // there for the caller.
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
        /// Builds an XML element with namespace declarations, one child element per field and
        /// nested parameters indented inside it; FromXmlNode reads back the same child names.
        /// </summary>
        public override string ToString()
        {
            string tpString = "<Impinj:ImpinjRFPowerSweep";          
            tpString += "\r\n";
            tpString += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.rfid-vendor.example/ltk/schema/encoding/xml/1.50");
            tpString += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";                     
            tpString += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.rfid-vendor.example/ltk/schema/encoding/xml/1.50", "http://developer.rfid-vendor.example/ltk/schema/encoding/xml/1.50/impinj.xsd") + "\r\n>";
            tpString += "\r\n";
			
			object EnableRFPowerSweep_ = EnableRFPowerSweep;
		tpString += "  <Impinj:EnableRFPowerSweep>" + Util.ConvertValueTypeToString(EnableRFPowerSweep_, "u1", "") + "</Impinj:EnableRFPowerSweep>";tpString += "\r\n";
			
			object MinimumPowerLevel_ = MinimumPowerLevel;
		tpString += "  <Impinj:MinimumPowerLevel>" + Util.ConvertValueTypeToString(MinimumPowerLevel_, "u16", "") + "</Impinj:MinimumPowerLevel>";tpString += "\r\n";
			
			object PowerLevelStepSize_ = PowerLevelStepSize;
		tpString += "  <Impinj:PowerLevelStepSize>" + Util.ConvertValueTypeToString(PowerLevelStepSize_, "u16", "") + "</Impinj:PowerLevelStepSize>";tpString += "\r\n";
			
            if (Custom != null) {
                int numParams = Custom.Length;
                for (int i = 0; i < numParams; i++)
                {
                    tpString += Util.Indent(Custom[i].ToString());
                }
            }
			tpString += "</Impinj:ImpinjRFPowerSweep>";
            tpString += "\r\n";
            return tpString;
        }


        /// <summary>
        /// Builds a parameter from an XML element by reading its children by name and parsing them
        /// with the same type codes that ToString writes.
        /// </summary>
        public static PARAM_ImpinjRFPowerSweep FromXmlNode(XmlNode node)
        {
			System.Collections.ArrayList customPList = new System.Collections.ArrayList();
            string strVal;

            // Maps the empty and llrp prefixes to the LLRP core namespace and the vendor prefix to
            // its schema, for the lookup of custom children.
            XmlNamespaceManager nsmgr = new System.Xml.XmlNamespaceManager(node.OwnerDocument.NameTable);
                    nsmgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
                    nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
                    nsmgr.AddNamespace("Impinj", "http://developer.rfid-vendor.example/ltk/schema/encoding/xml/1.50");

            PARAM_ImpinjRFPowerSweep temp = new PARAM_ImpinjRFPowerSweep();
            
			strVal = XmlUtil.GetNodeValue(node, "EnableRFPowerSweep");
            // value type is a built-in type
			temp.EnableRFPowerSweep = (bool) Util.ParseValueTypeFromString(strVal, "u1", "");
			
            strVal = XmlUtil.GetNodeValue(node, "MinimumPowerLevel");
            // value type is a built-in type
			temp.MinimumPowerLevel = (UInt16) Util.ParseValueTypeFromString(strVal, "u16", "");
			
            strVal = XmlUtil.GetNodeValue(node, "PowerLevelStepSize");
            // value type is a built-in type
			temp.PowerLevelStepSize = (UInt16) Util.ParseValueTypeFromString(strVal, "u16", "");
			
			string[] paramTags = {};
			// Each custom child is decoded and kept only if AddCustomParameter accepts it.
			ArrayList customParamsList = XmlUtil.GetXmlNodeCustomChildren(node, paramTags, nsmgr);
			if (customParamsList != null)
			{
				for (int i = 0; i < customParamsList.Count; i++)
				{
					// customPList records nodes already accepted, so a node listed twice is added
					// only once; nodes that fail to decode or are refused are not recorded.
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
