using System;
using System.Xml;
using System.Collections;
using System.Collections.Generic;
using Org.LLRP.LTK.LLRPV1.DataType;
using Org.LLRP.LTK.LLRPV1;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    /// <summary>
    /// [Impinj, ImpinjMarginReadOpSpecResult] 
    /// </summary>
    [Serializable]
    public  class PARAM_ImpinjMarginReadOpSpecResult : PARAM_Custom, IAccessCommandOpSpecResult_Custom_Param
    {
        // Enumeration[Name] = Result , EnumerationType = ImpinjMarginReadResultType , Bits = 8
        public ENUM_ImpinjMarginReadResultType Result;
        private Int16 Result_len = 8;

        // Number[Name] = OpSpecID Type = u16 Bits = 16
        public UInt16 OpSpecID;
        private Int16 OpSpecID_len;

        // Type = CustomParameter, Name = Custom, Repeat = 0-N 
        public readonly  CustomParameterArrayList Custom = new CustomParameterArrayList();

        /// <Summary>
        /// Ctor
        /// </Summary>
        public PARAM_ImpinjMarginReadOpSpecResult():base()
        {
            // Vendor ID and subtype are checked together when decoding. The subtype differs from
            // the command's so the two cannot be confused.
            VendorIdentifier = 25882;
            ParameterSubtype = 1579;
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
            // Accepts parameters that declare they may nest in this result, and plain
            // PARAM_Custom, but not other PARAM_Custom subclasses.
            if (param is IImpinjMarginReadOpSpecResult_Custom_Param || (param.GetType() == typeof(PARAM_Custom)))
            {
                Custom.Add(param);
                return true;
            }
            return false;
        }


        /// <summary>
        /// Encodes into a growable bit array. The length slot is patched once nested parameters
        /// have been appended.
        /// </summary>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            Int32 len;
            // Offset of the parameter start. The length slot lies 16 bits further on, after the
            // reserved and type bits.
            Int32 start_pos = bArr.Length;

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

            // Enumeration[Name] = Result EnumerationType = ImpinjMarginReadResultType Bits = 8
            if (Result != null)
            {
                try
                {
                    // Result is written in 8 bits, the width set by Result_len.
                    Util.AppendObjToBitArray(Result, Result_len, bArr);
                }
                catch {;}
            }

            // Number[Name] = OpSpecID Type = u16 Bits = 16
            if (OpSpecID != null)
            {
                try
                {
                    Util.AppendObjToBitArray(OpSpecID, OpSpecID_len, bArr);
                }
                catch {;}
            }

            // Type = CustomParameter, Name = Custom, Repeat = 0-N 
            if (Custom != null)
            {
                // Nested parameters are written last and are counted in this parameter's length.
                len = Custom.Length;
                for (int i = 0; i < (Int32)len; i++)
                {
                    ((IParameter)Custom[i]).AppendToBitArray(bArr);
                }
            }

            // Octet length is the bit count shifted right by 3. With no nested parameters, 96
            // header bits + 8 + 16 = 120 bits, which is 15 octets.
            if (!tvCoding)
            {
                // Update actual length at the start of the start of this parameter.
                // This is the total number of octets for the parameter.
                BitArray lenArray = Util.ConvertIntToBitArray((UInt32)(bArr.Length - start_pos) >> 3, 16);
                for (int i = 0; i < lenArray.Length; i++)
                {
                    bArr[start_pos + 16 + i] = lenArray[i];
                }
            }
        }

        /// <summary>
        /// Writes into a preallocated array. The array must be large enough for the whole
        /// parameter, including nested ones.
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

            // Enumeration[Name] = Result EnumerationType = ImpinjMarginReadResultType Bits = 8
            if (Result != null)
            {
                try
                {
                    System.Collections.BitArray val_bit_array = Util.ConvertObjToBitArray(Result, Result_len);
                    val_bit_array.CopyTo(bit_array, cursor);
                    cursor += val_bit_array.Length;
                }
                catch {;}
            }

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
        /// Decodes one parameter at cursor. It returns null with cursor unchanged if the bits are
        /// not this type, and throws if the data ends early.
        /// </summary>
        public static PARAM_ImpinjMarginReadOpSpecResult FromBitArray(ref System.Collections.BitArray bit_array, ref Int32 cursor, Int32 length)
        {
            if (cursor >= length)
                return null;

            // Check parameter type - for TV or TLV coding
            Int32 i = 0;
            Int32 orig_cursor = cursor;

            // ignore custom Parameter list
            ArrayList customParameters = new ArrayList();

            // Enumeration[Name] = Result , EnumerationType = ImpinjMarginReadResultType , Bits = 8
            Object Result_val = null;
            // Number[Name] = OpSpecID Type = u16 Bits = 16
            Object OpSpecID_val = null;
            // Type = CustomParameter, Name = Custom, Repeat = 0-N 

            PARAM_ImpinjMarginReadOpSpecResult obj_PARAM_ImpinjMarginReadOpSpecResult = new PARAM_ImpinjMarginReadOpSpecResult();
            obj_PARAM_ImpinjMarginReadOpSpecResult.tvCoding = bit_array[cursor];

            if (obj_PARAM_ImpinjMarginReadOpSpecResult.tvCoding)
            {
                // Invalid - TV parameters not allowed in custom parameters
                return null;
            }
            else
            {
                // TLV param
                // Reserved
                cursor += 6;

                if (Util.CalculateVal(ref bit_array, ref cursor, 10) != obj_PARAM_ImpinjMarginReadOpSpecResult.TypeID)
                {
                    // Not Correct parameter type
                    cursor = orig_cursor;
                    // Restoring the cursor lets another decoder try these bits.
                    return null;
                }
                // Get Length field
                obj_PARAM_ImpinjMarginReadOpSpecResult.length = (UInt16)Util.DetermineFieldLength(ref bit_array, ref cursor);
            }

            // End bit index for parameter
            Int32 param_end = orig_cursor + obj_PARAM_ImpinjMarginReadOpSpecResult.length * 8;

            // VendorIdentifier
            UInt32 vendorID = (UInt32)Util.CalculateVal(ref bit_array, ref cursor, 32);
            // ParameterSubtype
            UInt32 subTypeID = (UInt32)Util.CalculateVal(ref bit_array, ref cursor, 32);

            // Check VendorID and SubtypeID
            if ((obj_PARAM_ImpinjMarginReadOpSpecResult.VendorIdentifier != vendorID) ||
                (obj_PARAM_ImpinjMarginReadOpSpecResult.ParameterSubtype != subTypeID))
            {
                // Not Correct parameter type
                cursor = orig_cursor;
                // A shared TLV type is not enough: vendor ID and subtype must both match.
                return null;
            }

            // Any more bits?
            if ((cursor > length)||(cursor > param_end))
                throw new System.Exception("Input data is not a complete LLRP message");

            // Enumeration[Name] = Result EnumerationType = ImpinjMarginReadResultType Bits = 8
            i = 8;
            // Reads 8 bits as an unsigned value and casts it to the enum. A value that has no enum
            // name is still stored without complaint.
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref Result_val, typeof(UInt32), i);
            obj_PARAM_ImpinjMarginReadOpSpecResult.Result = (ENUM_ImpinjMarginReadResultType)(UInt32)Result_val;

            // Any more bits?
            if ((cursor > length)||(cursor > param_end))
                throw new System.Exception("Input data is not a complete LLRP message");

            // Number[Name] = OpSpecID Type = u16 Bits = 16
            i = 16;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref OpSpecID_val, typeof(UInt16), i);
            obj_PARAM_ImpinjMarginReadOpSpecResult.OpSpecID = (UInt16)OpSpecID_val;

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

                    // An unaccepted nested parameter stops decoding and rewinds the cursor, so the
                    // enclosing decoder can consume it.
                    if (!obj_PARAM_ImpinjMarginReadOpSpecResult.AddCustomParameter(custom_parameter))
                    {
                        // Parameter cannot be added 
                        cursor = next_cursor;
                        break;
                    }
                }
                else
                    break;
            }
            return obj_PARAM_ImpinjMarginReadOpSpecResult;
        }


        //--------------------------------------------------
        //       To String For Formatted Output
        //--------------------------------------------------
        public override string ToString()
        {
            Int32 i, len;
            String PARAM_ImpinjMarginReadOpSpecResult_Val = "<Impinj:ImpinjMarginReadOpSpecResult";
            PARAM_ImpinjMarginReadOpSpecResult_Val = PARAM_ImpinjMarginReadOpSpecResult_Val + "\r\n";
            // namespace
            PARAM_ImpinjMarginReadOpSpecResult_Val += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj",
                                                                                "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");

            PARAM_ImpinjMarginReadOpSpecResult_Val += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";

            PARAM_ImpinjMarginReadOpSpecResult_Val = PARAM_ImpinjMarginReadOpSpecResult_Val + String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50", 
                                                                                                                         "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd") + "\r\n>";
            PARAM_ImpinjMarginReadOpSpecResult_Val += "\r\n";
            // Enumeration[Name] = Result EnumerationType = ImpinjMarginReadResultType Bits = 8
            PARAM_ImpinjMarginReadOpSpecResult_Val = PARAM_ImpinjMarginReadOpSpecResult_Val + "  <Impinj:Result>" + Result.ToString(); 
            PARAM_ImpinjMarginReadOpSpecResult_Val = PARAM_ImpinjMarginReadOpSpecResult_Val + "</Impinj:Result>";
            PARAM_ImpinjMarginReadOpSpecResult_Val += "\r\n";
            // Number[Name] = OpSpecID Type = u16 Bits = 16
            PARAM_ImpinjMarginReadOpSpecResult_Val = PARAM_ImpinjMarginReadOpSpecResult_Val + "  <Impinj:OpSpecID>" + Util.ConvertValueTypeToString(OpSpecID, "u16", "") + "</Impinj:OpSpecID>";
            PARAM_ImpinjMarginReadOpSpecResult_Val += "\r\n";
            // Type = CustomParameter, Name = Custom, Repeat = 0-N 
            if (Custom != null)
            {
                len = Custom.Length;
                for (i = 0; i < (Int32)len; i++)
                {
                    PARAM_ImpinjMarginReadOpSpecResult_Val += Util.Indent(Custom[i].ToString());
                }
            }
            PARAM_ImpinjMarginReadOpSpecResult_Val += "</Impinj:ImpinjMarginReadOpSpecResult>";
            PARAM_ImpinjMarginReadOpSpecResult_Val += "\r\n";
            return PARAM_ImpinjMarginReadOpSpecResult_Val;
        }

        /// <summary>
        /// Builds the object from XML children by local name, then decodes the remaining custom
        /// children.
        /// </summary>
        public static PARAM_ImpinjMarginReadOpSpecResult FromXmlNode(System.Xml.XmlNode node)
        {
            // ignore custom Parameter list
            ArrayList customParameters = new ArrayList();

            String strVal;
            XmlNamespaceManager xmlns = new XmlNamespaceManager(node.OwnerDocument.NameTable);
            xmlns.AddNamespace("",     "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlns.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlns.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
            PARAM_ImpinjMarginReadOpSpecResult obj_PARAM_ImpinjMarginReadOpSpecResult = new PARAM_ImpinjMarginReadOpSpecResult();
            // Enumeration[Name] = Result EnumerationType = ImpinjMarginReadResultType Bits = 8
            strVal = XmlUtil.GetNodeValue(node, "Result");
            // Enum.Parse throws if the text is not a name or number the enum accepts, so a bad
            // Result value fails the whole decode.
            obj_PARAM_ImpinjMarginReadOpSpecResult.Result = (ENUM_ImpinjMarginReadResultType)Enum.Parse(typeof(ENUM_ImpinjMarginReadResultType), strVal);

            // Number[Name] = OpSpecID Type = u16 Bits = 16
            strVal = XmlUtil.GetNodeValue(node, "OpSpecID");
            obj_PARAM_ImpinjMarginReadOpSpecResult.OpSpecID = (UInt16)Util.ParseValueTypeFromString(strVal, "u16", "");

            // Type = CustomParameter, Name = Custom, Repeat = 0-N 
            // Read Custom Parameter by type
            string[] skipNodes = {};
            ArrayList custom_parameters = XmlUtil.GetXmlNodeCustomChildren(node, skipNodes, xmlns);
            if (custom_parameters != null)
            {
                   for (int i = 0; i < custom_parameters.Count; i++)
                {
                    // Skips nodes already added, so no child is decoded twice.
                    if (!customParameters.Contains(custom_parameters[i]))
                    {        // Not already in list, try to decode
                        ICustom_Parameter custom_parameter = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)custom_parameters[i]);
                        if (custom_parameter != null)
                            if (obj_PARAM_ImpinjMarginReadOpSpecResult.AddCustomParameter(custom_parameter))
                            {   // Successfully added parameter
                                // add to local list to avoid re-add (cannot modify node)
                                customParameters.Add(custom_parameters[i]);
                            }
                    }
                }
            }
            return obj_PARAM_ImpinjMarginReadOpSpecResult;
        }
    }
}
