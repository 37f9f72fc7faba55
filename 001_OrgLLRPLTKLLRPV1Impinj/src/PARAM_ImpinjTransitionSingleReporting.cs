/*
 * Holds a custom LLRP parameter made of four on/off report switches plus any custom sub-parameters
 * it accepts. It converts that parameter between the binary wire form, XML text and an XmlNode. In
 * binary the four flags are read one bit each and are followed by 4 padding bits, so flags and
 * padding together fill one byte after the 96-bit header. The two encoders write the same layout,
 * one into a growing bit array and one into a preallocated bool array, and fill in the skipped
 * 16-bit length slot last. FromBitArray checks the type, vendor and subtype and returns null
 * without consuming input when they do not match. Custom children pass through AddCustomParameter
 * in both binary and XML decoding.
 */
using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
#pragma warning disable 1591

    public class PARAM_ImpinjTransitionSingleReporting :
                      PARAM_Custom,
                      IGET_READER_CONFIG_RESPONSE_Custom_Param,
                      ISET_READER_CONFIG_Custom_Param,
                      ICustom_Parameter,
                      IParameter
    {
        /// <summary>
        /// Returns the vendor identifier that the constructor sets; decoding compares the incoming
        /// bits against it.
        /// </summary>
        public uint VENDOR_ID
        {
            get { return VendorIdentifier; }
        }

        /// <summary>
        /// Returns the subtype that the constructor sets; with the vendor identifier it tells this
        /// parameter apart from other custom parameters.
        /// </summary>
        public uint SUB_TYPE
        {
            get { return ParameterSubtype; }
        }

        const ushort param_reserved_len6 = 4;
        // Parameter EnableUpdateReport
        public bool EnableUpdateReport;
        private Int16 EnableUpdateReport_len;
        // Parameter EnableEntryReport
        public bool EnableEntryReport;
        private Int16 EnableEntryReport_len;
        // Parameter EnableExitReport
        public bool EnableExitReport;
        private Int16 EnableExitReport_len;
        // Parameter EnableDiagnosticReport
        public bool EnableDiagnosticReport;
        private Int16 EnableDiagnosticReport_len;

        // Readers should be able to handle custom parameters interspersed in the message in any order.
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

        /// <summary>
        /// Sets the vendor identifier and subtype that FromBitArray requires; only the subtype
        /// differs from the sibling mode-index parameter.
        /// </summary>
        public PARAM_ImpinjTransitionSingleReporting()
        {
            VendorIdentifier = 0x0000651A;
            ParameterSubtype = 0x0000061E;
        }

        /// <summary>
        /// Keeps a custom child if it implements this parameter's custom-param interface or is
        /// exactly PARAM_Custom; anything else returns false, so decoders rewind or skip it.
        /// </summary>
        public bool AddCustomParameter(ICustom_Parameter param)
        {
            var param_IImpinjTransitionSingleReporting_Custom_Param =
                            param as IImpinjTransitionSingleReporting_Custom_Param;
            if (param_IImpinjTransitionSingleReporting_Custom_Param != null)
            {
                Custom.Add(param);
                return true;
            }
            if (param.GetType() == typeof(PARAM_Custom))
            {
                Custom.Add(param);
                return true;
            }
            return false;
        }


        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            // Start offset used at the end to place the length field and to measure the total
            // size.
            int ParamStart = bArr.Length;

            // The TV form writes a set flag bit and a 7-bit type with no length; the long form
            // writes 6 reserved bits, a 10-bit type and a blank 16-bit length.
            if (tvCoding)
            {
                var aux = bArr.Length;
                bArr.Length += 1;
                bArr[aux] = true;
                Util.AppendIntToBitArray(typeID, 7, bArr);
            }
            else
            {
                bArr.Length += 6;
                Util.AppendIntToBitArray(typeID, 10, bArr);
                bArr.Length += 16;
            }
            // Vendor identifier and subtype, 32 bits each, follow the header in both forms.
            Util.AppendIntToBitArray(VendorIdentifier, 32, bArr);
            Util.AppendIntToBitArray(ParameterSubtype, 32, bArr);


            // Parameters
            // Parameter EnableUpdateReport
            try { Util.AppendObjToBitArray(EnableUpdateReport, EnableUpdateReport_len, bArr); }
            catch { }
            // Parameter EnableEntryReport
            try { Util.AppendObjToBitArray(EnableEntryReport, EnableEntryReport_len, bArr); }
            catch { }
            // Parameter EnableExitReport
            try { Util.AppendObjToBitArray(EnableExitReport, EnableExitReport_len, bArr); }
            catch { }
            // Parameter EnableDiagnosticReport
            try { Util.AppendObjToBitArray(EnableDiagnosticReport, EnableDiagnosticReport_len, bArr); }
            catch { }


            // Optional Parameters

            bArr.Length += 4;

            // Custom Parameters
            if (Custom != null)
            {
                // Custom children follow the padding, in list order.
                var listLen = Custom.Length;
                for (int k = 0; k < listLen; ++k)
                {
                    Custom[k].AppendToBitArray(bArr);
                }
            }


            if (!tvCoding)
            {
                // now set the length
                var param_bit_len = (uint)((bArr.Length - ParamStart)/8);
                // Writes the byte count from the start of the parameter into the slot 16 bits in.
                // For example, 104 bits appended gives 13.
                var tmp_bit_array = Util.ConvertIntToBitArray(param_bit_len, 16);
                for (var kk = 0; kk < tmp_bit_array.Length; ++kk) bArr[ParamStart + 16 + kk] = tmp_bit_array[kk];
            }
        }



        public override void ToBitArray(ref bool[] bit_array, ref int cursor)
        {
            // Same layout as AppendToBitArray; the bool array must already be large enough, since
            // the cursor moves through fixed storage.
            var ParamStart = cursor;
            BitArray tmp_bit_array;
            if (tvCoding)
            {
                bit_array[cursor] = true;
                cursor += 1;
                tmp_bit_array = Util.ConvertIntToBitArray(typeID, 7);
                tmp_bit_array.CopyTo(bit_array, cursor);
                cursor += 7;
            }
            else
            {
                cursor += 6; //RESERVED
                tmp_bit_array = Util.ConvertIntToBitArray(typeID, 10);
                tmp_bit_array.CopyTo(bit_array, cursor);
                cursor += 10;
                // The length slot is skipped here and filled in at the end, once the cursor shows
                // the full size.
                cursor += 16; // skip length, calc later
            }
            tmp_bit_array = Util.ConvertIntToBitArray(VendorIdentifier, 32);
            tmp_bit_array.CopyTo(bit_array, cursor);
            cursor += 32;
            tmp_bit_array = Util.ConvertIntToBitArray(ParameterSubtype, 32);
            tmp_bit_array.CopyTo(bit_array, cursor);
            cursor += 32;


            // Parameters
            // Parameter EnableUpdateReport
            try
            {
                tmp_bit_array = Util.ConvertObjToBitArray(EnableUpdateReport, EnableUpdateReport_len);
                tmp_bit_array.CopyTo(bit_array, cursor);
                cursor += tmp_bit_array.Length;
            }
            catch { }
            // Parameter EnableEntryReport
            try
            {
                tmp_bit_array = Util.ConvertObjToBitArray(EnableEntryReport, EnableEntryReport_len);
                tmp_bit_array.CopyTo(bit_array, cursor);
                cursor += tmp_bit_array.Length;
            }
            catch { }
            // Parameter EnableExitReport
            try
            {
                tmp_bit_array = Util.ConvertObjToBitArray(EnableExitReport, EnableExitReport_len);
                tmp_bit_array.CopyTo(bit_array, cursor);
                cursor += tmp_bit_array.Length;
            }
            catch { }
            // Parameter EnableDiagnosticReport
            try
            {
                tmp_bit_array = Util.ConvertObjToBitArray(EnableDiagnosticReport, EnableDiagnosticReport_len);
                tmp_bit_array.CopyTo(bit_array, cursor);
                cursor += tmp_bit_array.Length;
            }
            catch { }


            // Optional Parameters

            cursor += 4;

            // Custom Parameters
            if (Custom != null)
            {
                var listLen = Custom.Length;
                for (int k = 0; k < listLen; k++)
                {
                    // Each child writes at the shared cursor and advances it, so the order of the
                    // list is the order on the wire.
                    Custom[k].ToBitArray(ref bit_array, ref cursor);
                }
            }


            if (!tvCoding)
            {
                // now set the length
                var param_bit_len = (uint)((cursor - ParamStart) / 8);
                tmp_bit_array = Util.ConvertIntToBitArray(param_bit_len, 16);
                // Back-fills the length slot; the cursor is left at the end of the parameter.
                tmp_bit_array.CopyTo(bit_array, ParamStart + 16);
            }
        }

        /// <summary>
        /// The length argument bounds the whole buffer; the parameter's own end comes from its
        /// decoded length field.
        /// </summary>
        public static PARAM_ImpinjTransitionSingleReporting FromBitArray
               (ref BitArray bit_array, ref int cursor, int length)
        {
            var orig_cursor = cursor;
            // No bits are left to read, so null is returned and nothing is consumed.
            if (cursor >= length)
            {
                return null;
            }
            int len = 0;
            object obj = null;
            var accumList = new ArrayList();
            var impinjTransitionSingleReporting = new PARAM_ImpinjTransitionSingleReporting();
            int decoded_type = 0;
            impinjTransitionSingleReporting.tvCoding = bit_array[cursor];
            if (impinjTransitionSingleReporting.tvCoding)
            {
                // A TV header is not accepted here; null is returned before the cursor moves.
                return null;
            }
            else
            {
                cursor += 6; //RESERVED
                decoded_type = (int)Util.CalculateVal(ref bit_array, ref cursor, 10);
                // A type mismatch means a different parameter starts here, so the cursor is
                // restored for other decoders.
                if (decoded_type != impinjTransitionSingleReporting.TypeID)
                {
                    cursor = orig_cursor;
                    return null;
                }
                impinjTransitionSingleReporting.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
            }
            // The end is measured from the original cursor because the length includes the header.
            // A length of 13 puts the end 104 bits on.
            int param_end = orig_cursor + (impinjTransitionSingleReporting.length * 8);
            uint vendorPEN = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            uint subtypeVal = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            // Both the vendor and the subtype must match; otherwise the parameter is not this one
            // and the cursor is rewound.
            if (impinjTransitionSingleReporting.VendorIdentifier != vendorPEN || impinjTransitionSingleReporting.ParameterSubtype != subtypeVal)
            {
                cursor = orig_cursor;
                return null;
            }

            // Parameter EnableUpdateReport
            if (cursor > length || cursor > param_end)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
            len = 1;
            // Reads a single bit as a Boolean through the shared obj slot, which is then cast.
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(Boolean), len);
            impinjTransitionSingleReporting.EnableUpdateReport = (Boolean)obj;

            // Parameter EnableEntryReport
            if (cursor > length || cursor > param_end)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
            len = 1;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(Boolean), len);
            impinjTransitionSingleReporting.EnableEntryReport = (Boolean)obj;

            // Parameter EnableExitReport
            if (cursor > length || cursor > param_end)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
            len = 1;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(Boolean), len);
            impinjTransitionSingleReporting.EnableExitReport = (Boolean)obj;

            // Parameter EnableDiagnosticReport
            if (cursor > length || cursor > param_end)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }
            len = 1;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(Boolean), len);
            impinjTransitionSingleReporting.EnableDiagnosticReport = (Boolean)obj;


            // Optional Parameters
            cursor += 4;

            // Custom Parameters
            while (cursor < param_end)
            {
                var tmp_cursor_orig = cursor;
                // Custom children are read until the parameter's end. One that fails to decode,
                // passes the end or is refused rewinds the cursor and stops the loop, leaving the
                // rest for the caller.
                var custParam = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                if (custParam == null || cursor > param_end || !impinjTransitionSingleReporting.AddCustomParameter(custParam))
                {
                    cursor = tmp_cursor_orig;
                    break;
                }
            }
            return impinjTransitionSingleReporting;
        }


        /// <summary>
        /// Builds the XML element by hand, writing each flag as a one-bit unsigned value, then the
        /// indented custom children.
        /// </summary>
        public override string ToString()
        {
            var outS = "<Impinj:ImpinjTransitionSingleReporting";
            outS += "\r\n";
            outS += "    xmlns:" + "Impinj" + "=\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.20" + "\"\n";
            outS += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            outS += "    xsi:schemaLocation=\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.20"
                            + " " + "http://developer.impinj.com/ltk/schema/encoding/xml/1.20/impinj.xsd" + "\"\r\n" + ">";
            outS += "\r\n";

            // EnableUpdateReport
            outS += "  <Impinj:EnableUpdateReport>"
                    + Util.ConvertValueTypeToString(EnableUpdateReport, "u1", "")
                    + "</Impinj:EnableUpdateReport>";
            outS += "\r\n";

            // EnableEntryReport
            outS += "  <Impinj:EnableEntryReport>"
                    + Util.ConvertValueTypeToString(EnableEntryReport, "u1", "")
                    + "</Impinj:EnableEntryReport>";
            outS += "\r\n";

            // EnableExitReport
            outS += "  <Impinj:EnableExitReport>"
                    + Util.ConvertValueTypeToString(EnableExitReport, "u1", "")
                    + "</Impinj:EnableExitReport>";
            outS += "\r\n";

            // EnableDiagnosticReport
            outS += "  <Impinj:EnableDiagnosticReport>"
                    + Util.ConvertValueTypeToString(EnableDiagnosticReport, "u1", "")
                    + "</Impinj:EnableDiagnosticReport>";
            outS += "\r\n";

            // Custom children are appended after the four flags in list order, each indented one
            // level.
            if (Custom != null)
            {
                var listLen = Custom.Length;
                for (int i = 0; i < listLen; i++)
                {
                    outS += Util.Indent(Custom[i].ToString());
                }
            }

            outS += "</Impinj:ImpinjTransitionSingleReporting>";
            outS += "\r\n";

            return outS;
        }

        /// <summary>
        /// Rebuilds the parameter from an XML element; each of the four flags must be present as
        /// text that parses as u1.
        /// </summary>
        public static PARAM_ImpinjTransitionSingleReporting FromXmlNode(XmlNode node)
        {
            var accumList = new ArrayList();
            string strval;
            // The default and llrp prefixes map to the core schema and the Impinj prefix to the
            // vendor schema, for the child-node lookup below.
            var xmlnsman = new XmlNamespaceManager(node.OwnerDocument.NameTable);
            xmlnsman.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlnsman.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlnsman.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
            var impinjTransitionSingleReporting = new PARAM_ImpinjTransitionSingleReporting();


            // EnableUpdateReport
            strval = XmlUtil.GetNodeValue(node, "EnableUpdateReport");
            impinjTransitionSingleReporting.EnableUpdateReport = (bool)Util.ParseValueTypeFromString(strval, "u1", "");

            // EnableEntryReport
            strval = XmlUtil.GetNodeValue(node, "EnableEntryReport");
            impinjTransitionSingleReporting.EnableEntryReport = (bool)Util.ParseValueTypeFromString(strval, "u1", "");

            // EnableExitReport
            strval = XmlUtil.GetNodeValue(node, "EnableExitReport");
            impinjTransitionSingleReporting.EnableExitReport = (bool)Util.ParseValueTypeFromString(strval, "u1", "");

            // EnableDiagnosticReport
            strval = XmlUtil.GetNodeValue(node, "EnableDiagnosticReport");
            impinjTransitionSingleReporting.EnableDiagnosticReport = (bool)Util.ParseValueTypeFromString(strval, "u1", "");

            // The list is empty because this parameter has no sub-parameter elements to keep out
            // of the custom-child search.
            string[] nameList = { };
            var customParameterNodes = XmlUtil.GetXmlNodeCustomChildren(node, nameList, xmlnsman);
            if (customParameterNodes != null)
            {
                for (var i = 0; i < customParameterNodes.Count; i++)
                {
                    // accumList stops the same node from being decoded twice; refused or
                    // undecodable nodes are never added and are left out of the result.
                    if (!accumList.Contains(customParameterNodes[i]))
                    {
                        var custParam = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customParameterNodes[i]);
                        if (custParam != null && impinjTransitionSingleReporting.AddCustomParameter(custParam))
                        {
                            accumList.Add(customParameterNodes[i]);
                        }
                    }
                }
            }
            return impinjTransitionSingleReporting;
        }
    }
}
