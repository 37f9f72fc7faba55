using System;
using System.Xml;
using System.Collections;
using System.Collections.Generic;
using Org.LLRP.LTK.LLRPV1.DataType;
using Org.LLRP.LTK.LLRPV1;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    /// <summary>
    /// [Impinj, ImpinjMarginRead] 
    /// </summary>
    [Serializable]
    public  class PARAM_ImpinjMarginRead : PARAM_Custom, IAccessCommandOpSpec_Custom_Param
    {
        // Number[Name] = OpSpecID Type = u16 Bits = 16
        public UInt16 OpSpecID;
        private Int16 OpSpecID_len;

        // Number[Name] = AccessPassword Type = u32 Bits = 32
        public UInt32 AccessPassword;
        private Int16 AccessPassword_len;

        // Type = MemoryBank, Name = MB, Reserved = 0, Length = 2 bits
        public  TwoBits  MB = new TwoBits((UInt16)0);
        private Int16 MB_len;

        //  {reserved ???
        private const UInt16 param_reserved_len5 = 6;
        // }
        // Number[Name] = BitPointer Type = u16 Bits = 16
        public UInt16 BitPointer;
        private Int16 BitPointer_len;

        // Number[Name] = BitLength Type = u8 Bits = 8
        public byte BitLength;
        private Int16 BitLength_len;

        // Type = UInt16Array, Name = Mask, Length should be [BitLength + 15] / 16 [type = u16v]
        public UInt16Array Mask = new UInt16Array();
        private Int16 Mask_len;

        // Type = CustomParameter, Name = Custom, Repeat = 0-N 
        public readonly  CustomParameterArrayList Custom = new CustomParameterArrayList();

        /// <Summary>
        /// Ctor
        /// </Summary>
        public PARAM_ImpinjMarginRead():base()
        {
            // Together these two values identify this parameter on the wire. FromBitArray rejects
            // input in which either one differs.
            VendorIdentifier = 25882;
            ParameterSubtype = 1578;
        }

      /// <Summary>
        /// Vendor ID
        /// </Summary>
        public UInt32 VENDOR_ID
        {
            get
            {
                return VendorIdentifier;
            }
        }

        /// <Summary>
        /// Parameter Subtype 
        /// </Summary>
        public UInt32 SUB_TYPE
        {
            get
            {
                return ParameterSubtype;
            }
        }

        /// <Summary>
        /// Add custom parameter object to custom parameter list of this class
        /// </Summary>
        /// <param name="param">instance of subclass of ICustom_Parameter</param>
        /// <return>true if param can be added to list, false if param cannot be added</return>
        public bool AddCustomParameter(ICustom_Parameter param)
        {
            // Accepts parameters that declare they may nest here, and plain PARAM_Custom, meaning
            // an undecoded vendor parameter. Subclasses of PARAM_Custom that lack the interface
            // are rejected.
            if (param is IImpinjMarginRead_Custom_Param || (param.GetType() == typeof(PARAM_Custom)))
            {
                Custom.Add(param);
                return true;
            }
            return false;
        }


        /// <summary>
        /// Encodes into a growable bit array. The 16-bit length slot is left empty here and patched
        /// at the end, because the size is unknown until nested custom parameters have been
        /// appended.
        /// </summary>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            Int32 len;
            // Bit offset where this parameter starts. The final length is measured from here, and
            // the length slot sits 16 bits further on.
            Int32 start_pos = bArr.Length;

            // Custom parameters are only ever decoded as TLV, so FromBitArray returns null for
            // anything written with the TV flag set.
            if (tvCoding)
            {
                // Type as a single byte
                Int32 cursor = bArr.Length;
                bArr.Length++;
                bArr[cursor] = true;

                Util.AppendIntToBitArray((UInt32)typeID, 7, bArr);
            }
            else
            {
                // Reserved
                bArr.Length += 6;
                // Type as 10 bits
                Util.AppendIntToBitArray((UInt32)typeID, 10, bArr);
                // Parameter length - replaced later with actual length
                bArr.Length += 16;
            }

            // VendorIdentifier
            Util.AppendIntToBitArray(VendorIdentifier, 32, bArr);
            // ParameterSubtype
            Util.AppendIntToBitArray(ParameterSubtype, 32, bArr);

            // Number[Name] = OpSpecID Type = u16 Bits = 16
            if (OpSpecID != null)
            {
                try
                {
                    Util.AppendObjToBitArray(OpSpecID, OpSpecID_len, bArr);
                }
                catch {;}
            }

            // Number[Name] = AccessPassword Type = u32 Bits = 32
            if (AccessPassword != null)
            {
                try
                {
                    Util.AppendObjToBitArray(AccessPassword, AccessPassword_len, bArr);
                }
                catch {;}
            }

            // Type = MemoryBank, Name = MB, Reserved = 0, Length = 2 bits
            if (MB != null)
            {
                try
                {
                    // MB takes 2 bits. The 6 reserved bits added next bring MB plus padding to a
                    // whole octet, so BitPointer starts on a byte boundary.
                    Util.AppendObjToBitArray(MB, MB_len, bArr);
                }
                catch {;}
            }

            // {reserved ???
            bArr.Length += 6;
            // }
            // Number[Name] = BitPointer Type = u16 Bits = 16
            if (BitPointer != null)
            {
                try
                {
                    Util.AppendObjToBitArray(BitPointer, BitPointer_len, bArr);
                }
                catch {;}
            }

            // Number[Name] = BitLength Type = u8 Bits = 8
            if (BitLength != null)
            {
                try
                {
                    Util.AppendObjToBitArray(BitLength, BitLength_len, bArr);
                }
                catch {;}
            }

            // Type = UInt16Array, Name = Mask, Length should be [BitLength + 15] / 16 [type = u16v]
            if (Mask != null)
            {
                try
                {
                    // The 16-bit word count goes ahead of the words so the decoder knows how many
                    // to read. A BitLength of 20 needs (20 + 15) / 16 = 2 words.
                    Util.AppendIntToBitArray((UInt32)Mask.Count, 16, bArr);
                    Util.AppendObjToBitArray(Mask, Mask_len, bArr);
                }
                catch {;}
            }

            // Type = CustomParameter, Name = Custom, Repeat = 0-N 
            if (Custom != null)
            {
                // Nested parameters go last and are counted in this parameter's length. The
                // decoder reads them until the length is used up.
                len = Custom.Length;
                for (int i = 0; i < (Int32)len; i++)
                {
                    ((IParameter)Custom[i]).AppendToBitArray(bArr);
                }
            }

            // The length is in octets, so the bit count is shifted right by 3. With a one-word
            // Mask and no nested parameters, the total is 96 header bits + 16 + 32 + 8 + 16 + 8 +
            // 16 + 16 = 208 bits, which is 26 octets.
            if (!tvCoding)
            {
                // Update actual length at the start of the start of this parameter.
                // This is the total number of octets for the parameter.
                BitArray lenArray = Util.ConvertIntToBitArray((UInt32)(bArr.Length - start_pos) >> 3, 16);
                for (int i = 0; i < lenArray.Length; i++)
                {
                    // The length slot starts at start_pos + 16, after the 6 reserved bits and the
                    // 10 type bits.
                    bArr[start_pos + 16 + i] = lenArray[i];
                }
            }
        }

        /// <summary>
        /// Same layout as AppendToBitArray, but it writes into a fixed array at cursor and leaves
        /// cursor just past this parameter. The array must already be large enough, because nothing
        /// here grows it.
        /// </summary>
        public override void ToBitArray(ref bool[] bit_array, ref Int32 cursor)
        {
            Int32 i, len;
            Int32 start_pos = cursor;

            if (tvCoding)
            {
                // Type as a single byte
                bit_array[cursor] = true;
                cursor++;

                Util.ConvertIntToBitArray((UInt32)typeID, 7).CopyTo(bit_array, cursor);
                cursor += 7;
            }
            else
            {
                // Reserved
                cursor += 6;
                // Type as 10 bits
                Util.ConvertIntToBitArray((UInt32)typeID, 10).CopyTo(bit_array, cursor);
                cursor += 10;
                // Parameter length - replaced later with actual length
                cursor += 16;
            }

            // VendorIdentifier
            Util.ConvertIntToBitArray(VendorIdentifier, 32).CopyTo(bit_array, cursor);
            cursor += 32;
            // ParameterSubtype
            Util.ConvertIntToBitArray(ParameterSubtype, 32).CopyTo(bit_array, cursor);
            cursor += 32;

            // Number[Name] = OpSpecID Type = u16 Bits = 16
            if (OpSpecID != null)
            {
                try
                {
                    System.Collections.BitArray val_bit_array = Util.ConvertObjToBitArray(OpSpecID, OpSpecID_len);
                    val_bit_array.CopyTo(bit_array, cursor);
                    cursor += val_bit_array.Length;
                }
                catch {;}
            }

            // Number[Name] = AccessPassword Type = u32 Bits = 32
            if (AccessPassword != null)
            {
                try
                {
                    System.Collections.BitArray val_bit_array = Util.ConvertObjToBitArray(AccessPassword, AccessPassword_len);
                    val_bit_array.CopyTo(bit_array, cursor);
                    cursor += val_bit_array.Length;
                }
                catch {;}
            }

            // Type = MemoryBank, Name = MB, Reserved = 0, Length = 2 bits
            if (MB != null)
            {
                try
                {
                    System.Collections.BitArray val_bit_array = Util.ConvertObjToBitArray(MB, MB_len);
                    val_bit_array.CopyTo(bit_array, cursor);
                    cursor += val_bit_array.Length;
                }
                catch {;}
            }

            // {reserved ???
            cursor += 6;
            // }
            // Number[Name] = BitPointer Type = u16 Bits = 16
            if (BitPointer != null)
            {
                try
                {
                    System.Collections.BitArray val_bit_array = Util.ConvertObjToBitArray(BitPointer, BitPointer_len);
                    val_bit_array.CopyTo(bit_array, cursor);
                    cursor += val_bit_array.Length;
                }
                catch {;}
            }

            // Number[Name] = BitLength Type = u8 Bits = 8
            if (BitLength != null)
            {
                try
                {
                    System.Collections.BitArray val_bit_array = Util.ConvertObjToBitArray(BitLength, BitLength_len);
                    val_bit_array.CopyTo(bit_array, cursor);
                    cursor += val_bit_array.Length;
                }
                catch {;}
            }

            // Type = UInt16Array, Name = Mask, Length should be [BitLength + 15] / 16 [type = u16v]
            if (Mask != null)
            {
                try
                {
                    System.Collections.BitArray val_bit_array = Util.ConvertIntToBitArray((UInt32)Mask.Count, 16);
                    val_bit_array.CopyTo(bit_array, cursor);
                    cursor += 16;
                    val_bit_array = Util.ConvertObjToBitArray(Mask, Mask_len);
                    val_bit_array.CopyTo(bit_array, cursor);
                    cursor += val_bit_array.Length;
                }
                catch {;}
            }

            // Type = CustomParameter, Name = Custom, Repeat = 0-N 
            if (Custom != null)
            {
                len = Custom.Length;
                for (i = 0; i < (Int32)len; i++)
                {
                    ((IParameter)Custom[i]).ToBitArray(ref bit_array, ref cursor);
                }
            }

            if (!tvCoding)
            {
                // Update actual length at the start of the start of this parameter.
                // This is the total number of octets for the parameter.
                Util.ConvertIntToBitArray((UInt32)(cursor - start_pos) >> 3, 16).CopyTo(bit_array, start_pos + 16);
            }
        }

        /// <summary>
        /// Decodes one parameter starting at cursor. It returns null and leaves cursor unchanged
        /// when the bits belong to some other parameter, so a caller can try other decoders. It
        /// throws when the data ends before the declared fields do.
        /// </summary>
        public static PARAM_ImpinjMarginRead FromBitArray(ref System.Collections.BitArray bit_array, ref Int32 cursor, Int32 length)
        {
            if (cursor >= length)
                return null;

            // Check parameter type - for TV or TLV coding
            Int32 i = 0;
            Int32 orig_cursor = cursor;

            // ignore custom Parameter list
            ArrayList customParameters = new ArrayList();

            // Number[Name] = OpSpecID Type = u16 Bits = 16
            Object OpSpecID_val = null;
            // Number[Name] = AccessPassword Type = u32 Bits = 32
            Object AccessPassword_val = null;
            // Type = MemoryBank, Name = MB, Reserved = 0, Length = 2 bits
            Object MB_val = null;
            // {reserved ???
            // }
            // Number[Name] = BitPointer Type = u16 Bits = 16
            Object BitPointer_val = null;
            // Number[Name] = BitLength Type = u8 Bits = 8
            Object BitLength_val = null;
            // Type = UInt16Array, Name = Mask, Length should be [BitLength + 15] / 16 [type = u16v]
            Object Mask_val = null;
            // Type = CustomParameter, Name = Custom, Repeat = 0-N 

            PARAM_ImpinjMarginRead obj_PARAM_ImpinjMarginRead = new PARAM_ImpinjMarginRead();
            // The first bit is the TV/TLV flag.
            obj_PARAM_ImpinjMarginRead.tvCoding = bit_array[cursor];

            if (obj_PARAM_ImpinjMarginRead.tvCoding)
            {
                // Invalid - TV parameters not allowed in custom parameters
                return null;
            }
            else
            {
                // TLV param
                // Reserved
                cursor += 6;

                if (Util.CalculateVal(ref bit_array, ref cursor, 10) != obj_PARAM_ImpinjMarginRead.TypeID)
                {
                    // Not Correct parameter type
                    cursor = orig_cursor;
                    // Restoring the cursor lets the caller hand the same bits to the next
                    // candidate type.
                    return null;
                }
                // Get Length field
                obj_PARAM_ImpinjMarginRead.length = (UInt16)Util.DetermineFieldLength(ref bit_array, ref cursor);
            }

            // End bit index for parameter
            Int32 param_end = orig_cursor + obj_PARAM_ImpinjMarginRead.length * 8;

            // VendorIdentifier
            UInt32 vendorID = (UInt32)Util.CalculateVal(ref bit_array, ref cursor, 32);
            // ParameterSubtype
            UInt32 subTypeID = (UInt32)Util.CalculateVal(ref bit_array, ref cursor, 32);

            // Check VendorID and SubtypeID
            if ((obj_PARAM_ImpinjMarginRead.VendorIdentifier != vendorID) ||
                (obj_PARAM_ImpinjMarginRead.ParameterSubtype != subTypeID))
            {
                // Not Correct parameter type
                cursor = orig_cursor;
                // Vendor ID and subtype must both match the values set in the constructor. The
                // shared TLV type alone does not identify this parameter.
                return null;
            }

            // Any more bits?
            if ((cursor > length)||(cursor > param_end))
                throw new System.Exception("Input data is not a complete LLRP message");

            // Number[Name] = OpSpecID Type = u16 Bits = 16
            i = 16;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref OpSpecID_val, typeof(UInt16), i);
            obj_PARAM_ImpinjMarginRead.OpSpecID = (UInt16)OpSpecID_val;

            // Any more bits?
            if ((cursor > length)||(cursor > param_end))
                throw new System.Exception("Input data is not a complete LLRP message");

            // Number[Name] = AccessPassword Type = u32 Bits = 32
            i = 32;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref AccessPassword_val, typeof(UInt32), i);
            obj_PARAM_ImpinjMarginRead.AccessPassword = (UInt32)AccessPassword_val;

            // Any more bits?
            if ((cursor > length)||(cursor > param_end))
                throw new System.Exception("Input data is not a complete LLRP message");

            // Type = MemoryBank, Name = MB, Reserved = 0, Length = 2 bits
            i = 2;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref MB_val, typeof(TwoBits), i);
            obj_PARAM_ImpinjMarginRead.MB = (TwoBits)MB_val;

            // {reserved ???
            cursor += 6;
            // }
            // Any more bits?
            if ((cursor > length)||(cursor > param_end))
                throw new System.Exception("Input data is not a complete LLRP message");

            // Number[Name] = BitPointer Type = u16 Bits = 16
            i = 16;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref BitPointer_val, typeof(UInt16), i);
            obj_PARAM_ImpinjMarginRead.BitPointer = (UInt16)BitPointer_val;

            // Any more bits?
            if ((cursor > length)||(cursor > param_end))
                throw new System.Exception("Input data is not a complete LLRP message");

            // Number[Name] = BitLength Type = u8 Bits = 8
            i = 8;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref BitLength_val, typeof(byte), i);
            obj_PARAM_ImpinjMarginRead.BitLength = (byte)BitLength_val;

            // Any more bits?
            if ((cursor > length)||(cursor > param_end))
                throw new System.Exception("Input data is not a complete LLRP message");

            // Type = UInt16Array, Name = Mask, Length should be [BitLength + 15] / 16 [type = u16v]
            i = (Int32)Util.DetermineFieldLength(ref bit_array, ref cursor);
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref Mask_val, typeof(UInt16Array), i);
            obj_PARAM_ImpinjMarginRead.Mask = (UInt16Array)Mask_val;

            // Type = CustomParameter, Name = Custom, Repeat = 0-N 

            // Read Custom Parameter by type
            while (cursor < param_end)
            {
                Int32 next_cursor = cursor;
                ICustom_Parameter custom_parameter = 
                    CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);

                if (custom_parameter != null)
                {
                    if(cursor > param_end)
                        throw new System.Exception("Input data is not a complete LLRP message");

                    // A nested parameter this type does not accept ends the loop. The cursor is
                    // rewound so the enclosing decoder can read those bits itself.
                    if (!obj_PARAM_ImpinjMarginRead.AddCustomParameter(custom_parameter))
                    {
                        // Parameter cannot be added 
                        cursor = next_cursor;
                        break;
                    }
                }
                else
                    break;
            }
            // The object is returned even when fewer nested parameters were read than param_end
            // allows.
            return obj_PARAM_ImpinjMarginRead;
        }


        //--------------------------------------------------
        //       To String For Formatted Output
        //--------------------------------------------------
        public override string ToString()
        {
            Int32 i, len;
            String PARAM_ImpinjMarginRead_Val = "<Impinj:ImpinjMarginRead";
            PARAM_ImpinjMarginRead_Val = PARAM_ImpinjMarginRead_Val + "\r\n";
            // namespace
            PARAM_ImpinjMarginRead_Val += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj",
                                                                                "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");

            PARAM_ImpinjMarginRead_Val += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";

            PARAM_ImpinjMarginRead_Val = PARAM_ImpinjMarginRead_Val + String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50", 
                                                                                                                         "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd") + "\r\n>";
            PARAM_ImpinjMarginRead_Val += "\r\n";
            // Number[Name] = OpSpecID Type = u16 Bits = 16
            PARAM_ImpinjMarginRead_Val = PARAM_ImpinjMarginRead_Val + "  <Impinj:OpSpecID>" + Util.ConvertValueTypeToString(OpSpecID, "u16", "") + "</Impinj:OpSpecID>";
            PARAM_ImpinjMarginRead_Val += "\r\n";
            // Number[Name] = AccessPassword Type = u32 Bits = 32
            PARAM_ImpinjMarginRead_Val = PARAM_ImpinjMarginRead_Val + "  <Impinj:AccessPassword>" + Util.ConvertValueTypeToString(AccessPassword, "u32", "") + "</Impinj:AccessPassword>";
            PARAM_ImpinjMarginRead_Val += "\r\n";
            // Type = MemoryBank, Name = MB, Reserved = 0, Length = 2 bits
            if (MB != null)
            {
                PARAM_ImpinjMarginRead_Val = PARAM_ImpinjMarginRead_Val + "  <Impinj:MB>" + MB.ToString() + "</Impinj:MB>";
                PARAM_ImpinjMarginRead_Val += "\r\n";
            }

            // {reserved ???
            // }
            // Number[Name] = BitPointer Type = u16 Bits = 16
            PARAM_ImpinjMarginRead_Val = PARAM_ImpinjMarginRead_Val + "  <Impinj:BitPointer>" + Util.ConvertValueTypeToString(BitPointer, "u16", "") + "</Impinj:BitPointer>";
            PARAM_ImpinjMarginRead_Val += "\r\n";
            // Number[Name] = BitLength Type = u8 Bits = 8
            PARAM_ImpinjMarginRead_Val = PARAM_ImpinjMarginRead_Val + "  <Impinj:BitLength>" + Util.ConvertValueTypeToString(BitLength, "u8", "") + "</Impinj:BitLength>";
            PARAM_ImpinjMarginRead_Val += "\r\n";
            // Type = UInt16Array, Name = Mask, Length should be [BitLength + 15] / 16 [type = u16v]
            if (Mask != null)
            {
                // The Mask is written as hex, and FromXmlNode parses it with the same "Hex"
                // format.
                PARAM_ImpinjMarginRead_Val = PARAM_ImpinjMarginRead_Val + "  <Impinj:Mask>" + Util.ConvertArrayTypeToString(Mask, "u16v", "Hex") + "</Impinj:Mask>";
                PARAM_ImpinjMarginRead_Val += "\r\n";
            }
            // Type = CustomParameter, Name = Custom, Repeat = 0-N 
            if (Custom != null)
            {
                len = Custom.Length;
                for (i = 0; i < (Int32)len; i++)
                {
                    // Each nested parameter's XML is indented inside this element.
                    PARAM_ImpinjMarginRead_Val += Util.Indent(Custom[i].ToString());
                }
            }
            PARAM_ImpinjMarginRead_Val += "</Impinj:ImpinjMarginRead>";
            PARAM_ImpinjMarginRead_Val += "\r\n";
            return PARAM_ImpinjMarginRead_Val;
        }

        /// <summary>
        /// Builds the object from XML child elements matched by local name. Nested custom children
        /// are decoded through the factory.
        /// </summary>
        public static PARAM_ImpinjMarginRead FromXmlNode(System.Xml.XmlNode node)
        {
            // ignore custom Parameter list
            ArrayList customParameters = new ArrayList();

            String strVal;
            XmlNamespaceManager xmlns = new XmlNamespaceManager(node.OwnerDocument.NameTable);
            // The empty prefix and "llrp" both map to the core namespace, so unprefixed children
            // resolve the same way as llrp-prefixed ones.
            xmlns.AddNamespace("",     "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlns.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlns.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
            PARAM_ImpinjMarginRead obj_PARAM_ImpinjMarginRead = new PARAM_ImpinjMarginRead();
            // Number[Name] = OpSpecID Type = u16 Bits = 16
            strVal = XmlUtil.GetNodeValue(node, "OpSpecID");
            obj_PARAM_ImpinjMarginRead.OpSpecID = (UInt16)Util.ParseValueTypeFromString(strVal, "u16", "");

            // Number[Name] = AccessPassword Type = u32 Bits = 32
            strVal = XmlUtil.GetNodeValue(node, "AccessPassword");
            obj_PARAM_ImpinjMarginRead.AccessPassword = (UInt32)Util.ParseValueTypeFromString(strVal, "u32", "");

            // Type = MemoryBank, Name = MB, Reserved = 0, Length = 2 bits
            strVal = XmlUtil.GetNodeValue(node, "MB");
            obj_PARAM_ImpinjMarginRead.MB = TwoBits.FromString(strVal);

            // {reserved ???
            // }
            // Number[Name] = BitPointer Type = u16 Bits = 16
            strVal = XmlUtil.GetNodeValue(node, "BitPointer");
            obj_PARAM_ImpinjMarginRead.BitPointer = (UInt16)Util.ParseValueTypeFromString(strVal, "u16", "");

            // Number[Name] = BitLength Type = u8 Bits = 8
            strVal = XmlUtil.GetNodeValue(node, "BitLength");
            obj_PARAM_ImpinjMarginRead.BitLength = (byte)Util.ParseValueTypeFromString(strVal, "u8", "");

            // Type = UInt16Array, Name = Mask, Length should be [BitLength + 15] / 16 [type = u16v]
            strVal = XmlUtil.GetNodeValue(node, "Mask");
            obj_PARAM_ImpinjMarginRead.Mask = (UInt16Array)Util.ParseArrayTypeFromString(strVal, "u16v", "Hex");

            // Type = CustomParameter, Name = Custom, Repeat = 0-N 
            // Read Custom Parameter by type
            string[] skipNodes = {};
            ArrayList custom_parameters = XmlUtil.GetXmlNodeCustomChildren(node, skipNodes, xmlns);
            if (custom_parameters != null)
            {
                   for (int i = 0; i < custom_parameters.Count; i++)
                {
                    // customParameters records the nodes already added, so the same node is never
                    // decoded twice.
                    if (!customParameters.Contains(custom_parameters[i]))
                    {        // Not already in list, try to decode
                        ICustom_Parameter custom_parameter = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)custom_parameters[i]);
                        if (custom_parameter != null)
                            if (obj_PARAM_ImpinjMarginRead.AddCustomParameter(custom_parameter))
                            {   // Successfully added parameter
                                // add to local list to avoid re-add (cannot modify node)
                                customParameters.Add(custom_parameters[i]);
                            }
                    }
                }
            }
            return obj_PARAM_ImpinjMarginRead;
        }
    }
}
