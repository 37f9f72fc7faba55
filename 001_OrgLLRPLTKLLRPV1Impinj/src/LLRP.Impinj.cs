using System;
using System.Xml;
using System.Collections;
using System.Collections.Generic;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;
namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    // This class extends: Org.LLRP.LTK.LLRPV1.PARAM_Custom
    /// <summary>
    /// PARAM_ImpinjLinkMonitorConfiguration
    /// </summary>
    public class PARAM_ImpinjLinkMonitorConfiguration : PARAM_Custom, IGET_READER_CONFIG_RESPONSE_Custom_Param, ICustom_Parameter, IParameter, ISET_READER_CONFIG_Custom_Param
    {
        /// <summary>
        /// Link Monitor Mode
        /// type: ENUM_ImpinjLinkMonitorMode
        /// </summary>
        private short LinkMonitorMode_len = 16;
        public ENUM_ImpinjLinkMonitorMode LinkMonitorMode;
        
        /// <summary>
        /// Link Down Threshold
        /// type: u16
        /// </summary>
        public System.UInt16 LinkDownThreshold;
        private short LinkDownThreshold_len;
        
        public readonly Org.LLRP.LTK.LLRPV1.DataType.CustomParameterArrayList Custom = new Org.LLRP.LTK.LLRPV1.DataType.CustomParameterArrayList();
        
        /// <summary>
        /// The vendor identifier and subtype fixed here are what FromBitArray compares against.
        /// Changing them changes which wire data is recognised as this parameter.
        /// </summary>
        public PARAM_ImpinjLinkMonitorConfiguration()
        {
            this.VendorIdentifier = 25882;
            this.ParameterSubtype = 38;
        }
        
        public uint VENDOR_ID
        {
            get {
                return this.VendorIdentifier;
            }
        }

        public uint SUB_TYPE
        {
            get {
                return this.ParameterSubtype;
            }
        }
        
        /// <summary>
        /// This method adds custom parameters in the member called Custom, this member represents
        /// Optional list of Custom Parameters that can be added to this message/parameter
        /// This method returns false if the incoming parameter is not allowed in this parameter
        /// </summary>
        /// <param name="param">
        /// This parameter represents one of the custom parameter types defined for different messages
        /// </param>
        public bool AddCustomParameter(ICustom_Parameter param)
        {
            // First you check to see if the incoming parameter is a valid type
            if(param is Impinj.IImpinjLinkMonitorConfiguration_Custom_Param)
            {
                Custom.Add(param);
                return true;
            }
            // This allows for the encoding/decoding of XML where default location of custom
            // parameters is not known ahead of time.
            else if (param.GetType() == typeof(PARAM_Custom))
            {
                Custom.Add(param);
                return true;
            }
            return false;

        } // end AddCustomParameter
        
        /// <summary>
        /// This method allows to add bits to the passed AutoGrowingBitArray
        /// </summary>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            int start = bArr.Length;
            
            // If it is tvCoding then we set the high bit to a one. The high bit is located in position
            // 0 of the range 0 .. 7. A one in this bit position indicates that the encoding is tvCoding.
            if(this.tvCoding)
            {
                int last = bArr.Length;
                bArr.Length = bArr.Length + 1;
                bArr[last] = true;
                Util.AppendIntToBitArray((uint)typeID, 7, bArr);
            }
            else
            {
                // We need to do 6 zeros according to the XML Schema ( align a byte boundary )
                bArr.Length = bArr.Length + 6;
                Util.AppendIntToBitArray((uint)typeID, 10, bArr);
                // Append 16 pad bits for tlv encoding ( these will be filled in later )
                bArr.Length = bArr.Length + 16;
            }
            
            // Append VendorIdentifier to the bActual array using 32 bits.
            Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
            // Append ParameterSubtype to the bActual array using 32 bits.
            Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);
            
            if(this.LinkMonitorMode != null)
            {
                try
                {
                    // An encoding failure here is swallowed, so the field is simply left out of
                    // the appended output.
                    Util.AppendObjToBitArray(this.LinkMonitorMode, this.LinkMonitorMode_len, bArr);
                }
                catch
                {
                }
            }
            if(this.LinkDownThreshold != null)
            {
                try
                {
                    Util.AppendObjToBitArray(this.LinkDownThreshold, this.LinkDownThreshold_len, bArr);
                }
                catch
                {
                } // end try
            }
            
            if(this.Custom != null)
            {
                int count = this.Custom.Length;
                for (int i = 0; i < count; i++)
                {
                    ((Org.LLRP.LTK.LLRPV1.DataType.IParameter)this.Custom[i]).AppendToBitArray(bArr);
                }
            }
            
            // The length is only known once every field and custom parameter has been appended, so
            // the placeholder reserved earlier is patched here instead of being written in order.
            if(!this.tvCoding)
            {
                // Now we figure out the length of the component that we just finished.
                int new_length = bArr.Length - start;
                // After we figure out how many bytes are in the message, we update the length portion.
                BitArray larLength = Org.LLRP.LTK.LLRPV1.DataType.Util.ConvertIntToBitArray((uint)new_length / 8, 16);
                // The 16-bit length goes at offset start+16, right after the 6 reserved bits and
                // 10 type bits. It counts the whole parameter in bytes, header and nested custom
                // parameters included. With no custom parameters that is 96 header bits plus two
                // 16-bit fields, so 128 bits, and the value written is 16.
                for (int ci = 0; ci < larLength.Length; ci++)
                {
                    bArr[start + 16 + ci] = larLength[ci];
                }
            } // end if tvCoding
        } // end AppendToBitArray
        
        /// <summary>
        /// This method is used to encode a bit array.
        /// </summary>
        public override void ToBitArray(ref bool[] bit_array, ref int cursor)
        {
            int start = cursor;
            // If it is tvCoding then we set the high bit to a one. The high bit is located in position
            // 0 of the range 0 .. 7. A one in this bit position indicates that the encoding is tvCoding.
            if(this.tvCoding)
            {
                bit_array[cursor] = true;
                cursor = cursor + 1;
                Util.ConvertIntToBitArray((uint)typeID, 7).CopyTo(bit_array, cursor);
                cursor = cursor + 7;
            }
            else
            {
                // We need to do 6 zeros according to the XML Schema ( align a byte boundary )
                cursor = cursor + 6;
                Util.ConvertIntToBitArray((uint)typeID, 10).CopyTo(bit_array, cursor);
                cursor = cursor + 10;
                // After TypeID we have a length that we do not know yet, so we just leave this space blank
                cursor = cursor + 16;
            }
            
            // Add VendorIdentifier to the bit array using 32 bits.
            Util.ConvertIntToBitArray(this.VendorIdentifier, 32).CopyTo(bit_array, cursor);
            cursor = cursor + 32;
            // Add ParameterSubtype to the bit array using 32 bits.
            Util.ConvertIntToBitArray(this.ParameterSubtype, 32).CopyTo(bit_array, cursor);
            cursor = cursor + 32;
            
            if(this.LinkMonitorMode != null)
            {
                try
                {
                    // Unlike AppendToBitArray, a failure to encode the enum here is raised as
                    // InvalidFieldValueException. The message lists the allowed member names.
                    BitArray bit_field = Util.ConvertObjToBitArray(this.LinkMonitorMode, this.LinkMonitorMode_len);
                    bit_field.CopyTo(bit_array, cursor);
                    cursor = cursor + bit_field.Length;
                }
                catch(System.Exception e)
                {
                    string name_str = Util.PrintVariables(Enum.GetNames(this.LinkMonitorMode.GetType()));
                    string mesg = "Parameter: " + this.GetType().Name +
                                  " Field: " + "LinkMonitorMode" +
                                  " Name Str: " + name_str;
                    throw new Org.LLRP.LTK.LLRPV1.InvalidFieldValueException(mesg);
                }
            }
            if(this.LinkDownThreshold != null)
            {
                try
                {
                    BitArray bit_field = Util.ConvertObjToBitArray(this.LinkDownThreshold, this.LinkDownThreshold_len);
                    bit_field.CopyTo(bit_array, cursor);
                    cursor = cursor + bit_field.Length;
                }
                catch(System.Exception e)
                {
                    throw new Org.LLRP.LTK.LLRPV1.InvalidFieldValueException();
                } // end try
            }
            
            if(this.Custom != null)
            {
                int count = this.Custom.Length;
                for (int i = 0; i < count; i++)
                {
                    ((Org.LLRP.LTK.LLRPV1.DataType.IParameter)this.Custom[i]).ToBitArray(ref bit_array, ref cursor);
                }
            }
            
            // The length is patched last because the nested custom parameters can change the total
            // size. The value is (cursor - start)/8; for example, 128 bits gives 16.
            if(!this.tvCoding)
            {
                // The length of the message has been calculated and we can now
                // encode that information into the bit_array that we are constructing.
                BitArray pbitArrLength = Org.LLRP.LTK.LLRPV1.DataType.Util.ConvertIntToBitArray((uint)(cursor - start)/8, 16);
                pbitArrLength.CopyTo(bit_array, start + 16);
            }
        } // end ToBitArray
        
        /// <summary>
        /// Decodes one TLV-encoded instance starting at cursor, or returns null when the data there
        /// is a different parameter. On a type, vendor or subtype mismatch the cursor is rewound to
        /// where it started, so the caller can try another parameter at the same spot.
        /// </summary>
        public static PARAM_ImpinjLinkMonitorConfiguration FromBitArray(ref BitArray bit_array, ref int cursor, int length) 
        {
            if(cursor >= length)
            {
                return null;
            } // end if
            
            int bytesLength = 0;
            int start_marker = cursor;
            ArrayList unrecognized_parameter_list = new ArrayList();
            object obj = null;
            
            
            PARAM_ImpinjLinkMonitorConfiguration obj_v = new PARAM_ImpinjLinkMonitorConfiguration();
            // The first bit tells TV encoding apart from TLV encoding. This parameter is only
            // decoded as TLV, so a set bit means the data belongs to something else.
            obj_v.tvCoding = bit_array[cursor];
            // If it was tvCoded but should have been of type TLV or it was
            // TLV and no tvCoded fields should be encoded last then return
            if(obj_v.tvCoding == true)
            {
                return null;
            } // end if
            // This skips the reserved bits before the 10-bit type. The tvCoding flag bit is one of
            // them, so the cursor moves 6 bits in total, not 7.
            cursor = cursor + 6;
            
            System.UInt32 typeval = (System.UInt32)(System.UInt64)Org.LLRP.LTK.LLRPV1.DataType.Util.CalculateVal(ref bit_array, ref cursor, 10);
            if((System.UInt32)obj_v.TypeID != typeval)
            {
                cursor = start_marker;
                return null;
            } // end if
                
            obj_v.length = (System.UInt16)Org.LLRP.LTK.LLRPV1.DataType.Util.DetermineFieldLength(ref bit_array, ref cursor);
            // end_marker is the bit position just past this parameter. A length of 16 bytes gives
            // start_marker + 128. Every following read and the custom loop are bounded by it.
            int end_marker = start_marker + (obj_v.length * 8);
            System.UInt32 VendorIdentifier = (System.UInt32)(System.UInt64)Org.LLRP.LTK.LLRPV1.DataType.Util.CalculateVal(ref bit_array, ref cursor, 32);
            System.UInt32 ParameterSubtype = (System.UInt32)(System.UInt64)Org.LLRP.LTK.LLRPV1.DataType.Util.CalculateVal(ref bit_array, ref cursor, 32);
            if((obj_v.VendorIdentifier != VendorIdentifier) ||
               (obj_v.ParameterSubtype != ParameterSubtype))
            {
                cursor = start_marker;
                return null;
            } // end if

            // This check runs before each fixed field. If the header already runs past the
            // declared length or the input, the data is truncated, and decoding fails with an
            // exception instead of returning null.
            if(cursor > length || cursor > end_marker)
            {
                throw new System.Exception("Input data is not a complete LLRP message");
            }
            // LinkMonitorMode of type ENUM_ImpinjLinkMonitorMode
            bytesLength = 16;
            // The enum travels as 16 bits on the wire but is decoded through UInt32 and then cast.
            // Values outside the declared enum members are kept as they are.
            Org.LLRP.LTK.LLRPV1.DataType.Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(System.UInt32), bytesLength);
            obj_v.LinkMonitorMode = (ENUM_ImpinjLinkMonitorMode)((int)(System.UInt32)obj);
            if(cursor > length || cursor > end_marker)
            {
                throw new System.Exception("Input data is not a complete LLRP message");
            }
            // LinkDownThreshold of type u16
            bytesLength = 16;
            Org.LLRP.LTK.LLRPV1.DataType.Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(System.UInt16), bytesLength);
            obj_v.LinkDownThreshold = (System.UInt16)obj;
            // Whatever remains up to end_marker is read as nested custom parameters. Bits that are no
            // custom parameter, or one that runs past end_marker, stop the loop with the cursor left
            // before them.
            while(cursor < end_marker)
            {
                int custom_cursor = cursor;
                ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                if(custom_param != null)
                {
                    if(cursor > end_marker)
                    {
                        cursor = custom_cursor;
                        break;
                    }
                    // If a decoded parameter is not allowed here, the cursor is rewound to where
                    // that parameter started. The parameter is left for an enclosing decoder, and
                    // decoding of this one stops.
                    if(!obj_v.AddCustomParameter(custom_param))
                    {
                        cursor = custom_cursor;
                        break;
                    } // end if
                } // end if
                else break;
            } // end while
            return obj_v;
        } // end FromBitArray
        
        /// <summary>
        /// This method converts PARAM_ImpinjLinkMonitorConfiguration to a printable string
        /// </summary>
        public override string ToString()
        {
            
            string strOut = "<Impinj:ImpinjLinkMonitorConfiguration";
            strOut = strOut + "\r\n";
            strOut = strOut + string.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
            strOut = strOut + "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            strOut = strOut + string.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50",
                                                                             "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" +
                                                                             "/impinj.xsd") + "\r\n>";
            strOut = strOut + "\r\n";

            if(this.LinkMonitorMode != null)
            {
                strOut = strOut + "  <Impinj:LinkMonitorMode>" + this.LinkMonitorMode.ToString() +
                        "</Impinj:LinkMonitorMode>";
                strOut = strOut + "\r\n";
            }
            if(this.LinkDownThreshold != null)
            {
                strOut = strOut + "  <Impinj:LinkDownThreshold>" +
                            Util.ConvertValueTypeToString(this.LinkDownThreshold, "u16", "") +
                        "</Impinj:LinkDownThreshold>";
                strOut = strOut + "\r\n";
            }
            
            if(this.Custom != null)
            {
                int count = this.Custom.Length;
                for(int i = 0; i < count; i++)
                {
                    strOut = strOut + Util.Indent(this.Custom[i].ToString());
                }
            }
            
            strOut = strOut + "</Impinj:ImpinjLinkMonitorConfiguration>";
            strOut = strOut + "\r\n";
            return strOut;
        } // end ToString()
        
        /// <summary>
        /// Builds an instance from an XML element. Both fields are read by local name. Enum.Parse
        /// throws when the mode text is not a member name, so invalid XML fails instead of
        /// producing a default.
        /// </summary>
        public static PARAM_ImpinjLinkMonitorConfiguration FromXmlNode(System.Xml.XmlNode node)
        {
            System.Collections.ArrayList unrecognized_param_list = new ArrayList();
            string val;
            System.Xml.XmlNamespaceManager nsmgr = new System.Xml.XmlNamespaceManager(node.OwnerDocument.NameTable);
            // The empty prefix and "llrp" both map to the core LLRP namespace, so custom children
            // can be matched whether or not they carry a prefix.
            nsmgr.AddNamespace(System.String.Empty, "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            nsmgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
            PARAM_ImpinjLinkMonitorConfiguration obj = new PARAM_ImpinjLinkMonitorConfiguration();
            
            val = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetNodeValue(node, "LinkMonitorMode");
            obj.LinkMonitorMode = (ENUM_ImpinjLinkMonitorMode)Enum.Parse(typeof(ENUM_ImpinjLinkMonitorMode), val);;
            val = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetNodeValue(node, "LinkDownThreshold");
            obj.LinkDownThreshold = (System.UInt16)Org.LLRP.LTK.LLRPV1.DataType.Util.ParseValueTypeFromString(val, "u16", "");
            
            string[] customNodeNames = new String[]{};
            // An empty name list means no child element is treated as a known field when searching
            // for custom children.
            ArrayList custom_list = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodeCustomChildren(node, customNodeNames, nsmgr);
            if (custom_list != null)
            {
                for(int i = 0; i < custom_list.Count; i++)
                {
                    ICustom_Parameter param;
                    // The list records the nodes already accepted, so one node is never added
                    // twice. Nodes that decode to null or are rejected by AddCustomParameter are
                    // skipped.
                    if(!unrecognized_param_list.Contains(custom_list[i]))
                    {
                        param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((System.Xml.XmlNode)custom_list[i]);
                        if(param != null)
                        {
                            if (obj.AddCustomParameter(param))
                            {
                               unrecognized_param_list.Add((System.Xml.XmlNode)custom_list[i]);
                               
                            } // end if
                        } // end if
                    } // end if
                } // end for
            } // end if
            return obj;
        } // end FromXMLNode
    } // end class PARAM_ImpinjLinkMonitorConfiguration
    
    // This class extends: Org.LLRP.LTK.LLRPV1.PARAM_Custom
    /// <summary>
    /// PARAM_ImpinjReportBufferConfiguration
    /// </summary>
    public class PARAM_ImpinjReportBufferConfiguration : PARAM_Custom, IGET_READER_CONFIG_RESPONSE_Custom_Param, ICustom_Parameter, IParameter, ISET_READER_CONFIG_Custom_Param
    {
        /// <summary>
        /// Report Buffer Configuration Mode
        /// type: ENUM_ImpinjReportBufferMode
        /// </summary>
        private short ReportBufferMode_len = 16;
        public ENUM_ImpinjReportBufferMode ReportBufferMode;
        
        public readonly Org.LLRP.LTK.LLRPV1.DataType.CustomParameterArrayList Custom = new Org.LLRP.LTK.LLRPV1.DataType.CustomParameterArrayList();
        
        public PARAM_ImpinjReportBufferConfiguration()
        {
            this.VendorIdentifier = 25882;
            this.ParameterSubtype = 39;
        }
        
        public uint VENDOR_ID
        {
            get {
                return this.VendorIdentifier;
            }
        }

        public uint SUB_TYPE
        {
            get {
                return this.ParameterSubtype;
            }
        }
        
        /// <summary>
        /// This method adds custom parameters in the member called Custom, this member represents
        /// Optional list of Custom Parameters that can be added to this message/parameter
        /// This method returns false if the incoming parameter is not allowed in this parameter
        /// </summary>
        /// <param name="param">
        /// This parameter represents one of the custom parameter types defined for different messages
        /// </param>
        public bool AddCustomParameter(ICustom_Parameter param)
        {
            // First you check to see if the incoming parameter is a valid type
            if(param is Impinj.IImpinjReportBufferConfiguration_Custom_Param)
            {
                Custom.Add(param);
                return true;
            }
            // This allows for the encoding/decoding of XML where default location of custom
            // parameters is not known ahead of time.
            else if (param.GetType() == typeof(PARAM_Custom))
            {
                Custom.Add(param);
                return true;
            }
            return false;

        } // end AddCustomParameter
        
        /// <summary>
        /// This method allows to add bits to the passed AutoGrowingBitArray
        /// </summary>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            int start = bArr.Length;
            
            // If it is tvCoding then we set the high bit to a one. The high bit is located in position
            // 0 of the range 0 .. 7. A one in this bit position indicates that the encoding is tvCoding.
            if(this.tvCoding)
            {
                int last = bArr.Length;
                bArr.Length = bArr.Length + 1;
                bArr[last] = true;
                Util.AppendIntToBitArray((uint)typeID, 7, bArr);
            }
            else
            {
                // We need to do 6 zeros according to the XML Schema ( align a byte boundary )
                bArr.Length = bArr.Length + 6;
                Util.AppendIntToBitArray((uint)typeID, 10, bArr);
                // Append 16 pad bits for tlv encoding ( these will be filled in later )
                bArr.Length = bArr.Length + 16;
            }
            
            // Append VendorIdentifier to the bActual array using 32 bits.
            Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
            // Append ParameterSubtype to the bActual array using 32 bits.
            Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);
            
            if(this.ReportBufferMode != null)
            {
                try
                {
                    Util.AppendObjToBitArray(this.ReportBufferMode, this.ReportBufferMode_len, bArr);
                }
                catch
                {
                }
            }
            
            if(this.Custom != null)
            {
                int count = this.Custom.Length;
                for (int i = 0; i < count; i++)
                {
                    ((Org.LLRP.LTK.LLRPV1.DataType.IParameter)this.Custom[i]).AppendToBitArray(bArr);
                }
            }
            
            if(!this.tvCoding)
            {
                // Now we figure out the length of the component that we just finished.
                int new_length = bArr.Length - start;
                // After we figure out how many bytes are in the message, we update the length portion.
                BitArray larLength = Org.LLRP.LTK.LLRPV1.DataType.Util.ConvertIntToBitArray((uint)new_length / 8, 16);
                // Patches the 16-bit byte length at start+16. With no custom parameters it is
                // 96+16 bits, so 14 bytes.
                for (int ci = 0; ci < larLength.Length; ci++)
                {
                    bArr[start + 16 + ci] = larLength[ci];
                }
            } // end if tvCoding
        } // end AppendToBitArray
        
        /// <summary>
        /// This method is used to encode a bit array.
        /// </summary>
        public override void ToBitArray(ref bool[] bit_array, ref int cursor)
        {
            int start = cursor;
            // If it is tvCoding then we set the high bit to a one. The high bit is located in position
            // 0 of the range 0 .. 7. A one in this bit position indicates that the encoding is tvCoding.
            if(this.tvCoding)
            {
                bit_array[cursor] = true;
                cursor = cursor + 1;
                Util.ConvertIntToBitArray((uint)typeID, 7).CopyTo(bit_array, cursor);
                cursor = cursor + 7;
            }
            else
            {
                // We need to do 6 zeros according to the XML Schema ( align a byte boundary )
                cursor = cursor + 6;
                Util.ConvertIntToBitArray((uint)typeID, 10).CopyTo(bit_array, cursor);
                cursor = cursor + 10;
                // After TypeID we have a length that we do not know yet, so we just leave this space blank
                cursor = cursor + 16;
            }
            
            // Add VendorIdentifier to the bit array using 32 bits.
            Util.ConvertIntToBitArray(this.VendorIdentifier, 32).CopyTo(bit_array, cursor);
            cursor = cursor + 32;
            // Add ParameterSubtype to the bit array using 32 bits.
            Util.ConvertIntToBitArray(this.ParameterSubtype, 32).CopyTo(bit_array, cursor);
            cursor = cursor + 32;
            
            if(this.ReportBufferMode != null)
            {
                try
                {
                    // An encoding failure is reported as InvalidFieldValueException listing the
                    // allowed mode names.
                    BitArray bit_field = Util.ConvertObjToBitArray(this.ReportBufferMode, this.ReportBufferMode_len);
                    bit_field.CopyTo(bit_array, cursor);
                    cursor = cursor + bit_field.Length;
                }
                catch(System.Exception e)
                {
                    string name_str = Util.PrintVariables(Enum.GetNames(this.ReportBufferMode.GetType()));
                    string mesg = "Parameter: " + this.GetType().Name +
                                  " Field: " + "ReportBufferMode" +
                                  " Name Str: " + name_str;
                    throw new Org.LLRP.LTK.LLRPV1.InvalidFieldValueException(mesg);
                }
            }
            
            if(this.Custom != null)
            {
                int count = this.Custom.Length;
                for (int i = 0; i < count; i++)
                {
                    ((Org.LLRP.LTK.LLRPV1.DataType.IParameter)this.Custom[i]).ToBitArray(ref bit_array, ref cursor);
                }
            }
            
            // The length is written once all custom parameters are in place. It equals (cursor -
            // start)/8 bytes.
            if(!this.tvCoding)
            {
                // The length of the message has been calculated and we can now
                // encode that information into the bit_array that we are constructing.
                BitArray pbitArrLength = Org.LLRP.LTK.LLRPV1.DataType.Util.ConvertIntToBitArray((uint)(cursor - start)/8, 16);
                pbitArrLength.CopyTo(bit_array, start + 16);
            }
        } // end ToBitArray
        
        /// <summary>
        /// Decodes one TLV-encoded report buffer configuration, or returns null and rewinds the
        /// cursor when the data belongs to another parameter. It follows the same rules as the link
        /// monitor decoder, with a single 16-bit field.
        /// </summary>
        public static PARAM_ImpinjReportBufferConfiguration FromBitArray(ref BitArray bit_array, ref int cursor, int length) 
        {
            if(cursor >= length)
            {
                return null;
            } // end if
            
            int bytesLength = 0;
            int start_marker = cursor;
            ArrayList unrecognized_parameter_list = new ArrayList();
            object obj = null;
            
            
            PARAM_ImpinjReportBufferConfiguration obj_v = new PARAM_ImpinjReportBufferConfiguration();
            obj_v.tvCoding = bit_array[cursor];
            // If it was tvCoded but should have been of type TLV or it was
            // TLV and no tvCoded fields should be encoded last then return
            if(obj_v.tvCoding == true)
            {
                return null;
            } // end if
            cursor = cursor + 6;
            
            System.UInt32 typeval = (System.UInt32)(System.UInt64)Org.LLRP.LTK.LLRPV1.DataType.Util.CalculateVal(ref bit_array, ref cursor, 10);
            if((System.UInt32)obj_v.TypeID != typeval)
            {
                cursor = start_marker;
                return null;
            } // end if
                
            obj_v.length = (System.UInt16)Org.LLRP.LTK.LLRPV1.DataType.Util.DetermineFieldLength(ref bit_array, ref cursor);
            // For example, a length of 14 bytes, the 12-byte header plus the 16-bit mode, places
            // end_marker 112 bits after start_marker.
            int end_marker = start_marker + (obj_v.length * 8);
            System.UInt32 VendorIdentifier = (System.UInt32)(System.UInt64)Org.LLRP.LTK.LLRPV1.DataType.Util.CalculateVal(ref bit_array, ref cursor, 32);
            System.UInt32 ParameterSubtype = (System.UInt32)(System.UInt64)Org.LLRP.LTK.LLRPV1.DataType.Util.CalculateVal(ref bit_array, ref cursor, 32);
            if((obj_v.VendorIdentifier != VendorIdentifier) ||
               (obj_v.ParameterSubtype != ParameterSubtype))
            {
                cursor = start_marker;
                return null;
            } // end if

            // Reaching past the input or the declared length at this point means truncated data,
            // and an exception is thrown.
            if(cursor > length || cursor > end_marker)
            {
                throw new System.Exception("Input data is not a complete LLRP message");
            }
            // ReportBufferMode of type ENUM_ImpinjReportBufferMode
            bytesLength = 16;
            // The mode is read as 16 bits through UInt32 and then cast, so values that are not
            // enum members are kept as they are.
            Org.LLRP.LTK.LLRPV1.DataType.Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(System.UInt32), bytesLength);
            obj_v.ReportBufferMode = (ENUM_ImpinjReportBufferMode)((int)(System.UInt32)obj);
            while(cursor < end_marker)
            {
                int custom_cursor = cursor;
                ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                if(custom_param != null)
                {
                    if(cursor > end_marker)
                    {
                        cursor = custom_cursor;
                        break;
                    }
                    // Rejecting a decoded child rewinds the cursor to its start and ends decoding
                    // of this parameter.
                    if(!obj_v.AddCustomParameter(custom_param))
                    {
                        cursor = custom_cursor;
                        break;
                    } // end if
                } // end if
                else break;
            } // end while
            return obj_v;
        } // end FromBitArray
        
        /// <summary>
        /// This method converts PARAM_ImpinjReportBufferConfiguration to a printable string
        /// </summary>
        public override string ToString()
        {
            
            string strOut = "<Impinj:ImpinjReportBufferConfiguration";
            strOut = strOut + "\r\n";
            strOut = strOut + string.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
            strOut = strOut + "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            strOut = strOut + string.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50",
                                                                             "http://developer.impinj.com/ltk/schema/encoding/xml/1.50" +
                                                                             "/impinj.xsd") + "\r\n>";
            strOut = strOut + "\r\n";

            if(this.ReportBufferMode != null)
            {
                strOut = strOut + "  <Impinj:ReportBufferMode>" + this.ReportBufferMode.ToString() +
                        "</Impinj:ReportBufferMode>";
                strOut = strOut + "\r\n";
            }
            
            if(this.Custom != null)
            {
                int count = this.Custom.Length;
                for(int i = 0; i < count; i++)
                {
                    strOut = strOut + Util.Indent(this.Custom[i].ToString());
                }
            }
            
            strOut = strOut + "</Impinj:ImpinjReportBufferConfiguration>";
            strOut = strOut + "\r\n";
            return strOut;
        } // end ToString()
        
        /// <summary>
        /// Enum.Parse throws on a mode name that is not a member. Custom children are added only if
        /// this type accepts them.
        /// </summary>
        public static PARAM_ImpinjReportBufferConfiguration FromXmlNode(System.Xml.XmlNode node)
        {
            System.Collections.ArrayList unrecognized_param_list = new ArrayList();
            string val;
            System.Xml.XmlNamespaceManager nsmgr = new System.Xml.XmlNamespaceManager(node.OwnerDocument.NameTable);
            // Unprefixed names and the "llrp" prefix both resolve to the core LLRP namespace when
            // looking up custom children.
            nsmgr.AddNamespace(System.String.Empty, "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            nsmgr.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
            PARAM_ImpinjReportBufferConfiguration obj = new PARAM_ImpinjReportBufferConfiguration();
            
            val = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetNodeValue(node, "ReportBufferMode");
            obj.ReportBufferMode = (ENUM_ImpinjReportBufferMode)Enum.Parse(typeof(ENUM_ImpinjReportBufferMode), val);;
            
            string[] customNodeNames = new String[]{};
            ArrayList custom_list = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodeCustomChildren(node, customNodeNames, nsmgr);
            if (custom_list != null)
            {
                for(int i = 0; i < custom_list.Count; i++)
                {
                    ICustom_Parameter param;
                    if(!unrecognized_param_list.Contains(custom_list[i]))
                    {
                        param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((System.Xml.XmlNode)custom_list[i]);
                        if(param != null)
                        {
                            if (obj.AddCustomParameter(param))
                            {
                               unrecognized_param_list.Add((System.Xml.XmlNode)custom_list[i]);
                               
                            } // end if
                        } // end if
                    } // end if
                } // end for
            } // end if
            return obj;
        } // end FromXMLNode
    } // end class PARAM_ImpinjReportBufferConfiguration
} // end namespace
