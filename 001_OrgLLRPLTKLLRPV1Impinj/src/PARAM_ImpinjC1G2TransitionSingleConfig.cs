/*
 * Holds a custom LLRP parameter with a 16-bit mode index, an optional array of C1G2Filter
 * sub-parameters and any custom sub-parameters it accepts. It converts that parameter between the
 * binary wire form, XML text and an XmlNode. The two encoders write the same layout, one into a
 * growing bit array and one into a preallocated bool array at a cursor. Both leave a 16-bit length
 * slot empty and fill it with the byte count after all children are written. FromBitArray reads
 * that layout back and returns null when the bits hold some other parameter. Custom children from
 * both binary and XML input go through AddCustomParameter, which decides what is kept.
 */
using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
#pragma warning disable 1591

    public class PARAM_ImpinjC1G2TransitionSingleConfig :
                      PARAM_Custom,
                      IGET_READER_CONFIG_RESPONSE_Custom_Param,
                      ISET_READER_CONFIG_Custom_Param,
                      ICustom_Parameter,
                      IParameter
    {
        /// <summary>
        /// Returns the vendor identifier that the constructor sets; decoding checks the incoming
        /// bits against the same value.
        /// </summary>
        public uint VENDOR_ID
        {
            get { return VendorIdentifier; }
        }

        public uint SUB_TYPE
        {
            get { return ParameterSubtype; }
        }
        // Parameter Mode
        public UInt16 ModeIndex;
        private Int16 ModeIndex_len;
        // Parameter Filters
        public PARAM_C1G2Filter[] C1G2Filter;

        // Readers should be able to handle custom parameters interspersed in the message in any order.
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

        /// <summary>
        /// Fixed vendor identifier and subtype, which FromBitArray compares against the decoded
        /// values to recognise this parameter.
        /// </summary>
        public PARAM_ImpinjC1G2TransitionSingleConfig()
        {
            VendorIdentifier = 0x0000651A;
            ParameterSubtype = 0x0000061D;
        }

        /// <summary>
        /// Accepts a custom child only if it implements this parameter's custom-param interface or
        /// is exactly PARAM_Custom; a subclass of PARAM_Custom that lacks the interface is
        /// rejected. A false return lets the binary decoder rewind and stop, and lets the XML
        /// decoder skip the node.
        /// </summary>
        public bool AddCustomParameter(ICustom_Parameter param)
        {
            var param_IImpinjC1G2TransitionSingleConfig_Custom_Param =
                            param as IImpinjC1G2TransitionSingleConfig_Custom_Param;
            if (param_IImpinjC1G2TransitionSingleConfig_Custom_Param != null)
            {
                Custom.Add(param);
                return true;
            }
            // An exact type comparison, so a generic custom parameter is kept but derived vendor
            // types must pass the interface test above.
            if (param.GetType() == typeof(PARAM_Custom))
            {
                Custom.Add(param);
                return true;
            }
            return false;
        }


        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            // Start offset of this parameter, used at the end to find the length field and to
            // count the bytes written.
            int ParamStart = bArr.Length;

            // A set first bit marks the short TV header form (1 flag bit plus a 7-bit type) with
            // no length field; otherwise the long form is 6 reserved bits, a 10-bit type and a
            // 16-bit length.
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
                // Leaves the 16-bit length slot blank; it cannot be filled until all children have
                // been appended.
                bArr.Length += 16;
            }
            // The vendor identifier and subtype follow the header in both forms, each as 32 bits.
            Util.AppendIntToBitArray(VendorIdentifier, 32, bArr);
            Util.AppendIntToBitArray(ParameterSubtype, 32, bArr);


            // Parameters
            // Parameter Mode
            try { Util.AppendObjToBitArray(ModeIndex, ModeIndex_len, bArr); }
            catch { }
            // Parameter Filters
            if (C1G2Filter != null)
            {
                var listLen = C1G2Filter.Length;
                // Filters are written in array order, so a decoder sees them in the same order.
                for (int k = 0; k < listLen; k++)
                {
                    C1G2Filter[k].AppendToBitArray(bArr);
                }
            }


            // Optional Parameters


            // Custom Parameters
            if (Custom != null)
            {
                var listLen = Custom.Length;
                for (var k = 0; k < listLen; ++k)
                {
                    Custom[k].AppendToBitArray(bArr);
                }
            }


            if (!tvCoding)
            {
                // now set the length
                var param_bit_len = (uint)((bArr.Length - ParamStart)/8);
                // Length counts whole bytes from the start of the header. For example, if 160 bits
                // were appended, 20 is written. The slot sits 16 bits after the start, just past
                // the reserved and type bits.
                var tmp_bit_array = Util.ConvertIntToBitArray(param_bit_len, 16);
                for (var kk = 0; kk < tmp_bit_array.Length; ++kk) bArr[ParamStart + 16 + kk] = tmp_bit_array[kk];
            }
        }



        public override void ToBitArray(ref bool[] bit_array, ref int cursor)
        {
            // The same layout as AppendToBitArray, but the caller must supply a bool array large
            // enough for the whole parameter, because the cursor moves through a fixed array.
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
                cursor += 16; // skip length, calc later
            }
            tmp_bit_array = Util.ConvertIntToBitArray(VendorIdentifier, 32);
            tmp_bit_array.CopyTo(bit_array, cursor);
            cursor += 32;
            tmp_bit_array = Util.ConvertIntToBitArray(ParameterSubtype, 32);
            tmp_bit_array.CopyTo(bit_array, cursor);
            cursor += 32;


            // Parameters
            // Parameter Mode

            try
            {
                tmp_bit_array = Util.ConvertObjToBitArray(ModeIndex, ModeIndex_len);
                tmp_bit_array.CopyTo(bit_array, cursor);
                cursor += tmp_bit_array.Length;
            }
            catch  { }
            // Parameter Filters
            if (C1G2Filter != null)
            {
                var listLen = C1G2Filter.Length;
                for (int k = 0; k < listLen; k++)
                {
                    // Each child advances the shared cursor by its own size, so the children must
                    // be written one after another, in order.
                    C1G2Filter[k].ToBitArray(ref bit_array, ref cursor);
                }
            }


            // Optional Parameters


            // Custom Parameters
            if (Custom != null)
            {
                var listLen = Custom.Length;
                for (int k = 0; k < listLen; k++)
                {
                    Custom[k].ToBitArray(ref bit_array, ref cursor);
                }
            }


            if (!tvCoding)
            {
                // now set the length
                var param_bit_len = (uint)((cursor - ParamStart) / 8);
                tmp_bit_array = Util.ConvertIntToBitArray(param_bit_len, 16);
                // Goes back to the length slot that was skipped earlier and writes the byte count
                // there, leaving the cursor at the end of the parameter.
                tmp_bit_array.CopyTo(bit_array, ParamStart + 16);
            }
        }

        /// <summary>
        /// The length argument is the end of the valid bits in the whole buffer, not of this
        /// parameter; the parameter's own end comes from its decoded length field.
        /// </summary>
        public static PARAM_ImpinjC1G2TransitionSingleConfig FromBitArray
               (ref BitArray bit_array, ref int cursor, int length)
        {
            var orig_cursor = cursor;
            // A cursor at or past the end means nothing is left to decode, so null is returned
            // without reading.
            if (cursor >= length)
            {
                return null;
            }
            int len = 0;
            object obj = null;
            ArrayList accumList = new ArrayList();
            var impinjC1G2TransitionSingleConfig = new PARAM_ImpinjC1G2TransitionSingleConfig();
            int decoded_type = 0;
            impinjC1G2TransitionSingleConfig.tvCoding = bit_array[cursor];
            if (impinjC1G2TransitionSingleConfig.tvCoding)
            {
                // A TV-encoded header is not accepted for this parameter, so null is returned
                // before the cursor moves.
                return null;
            }
            else
            {
                cursor += 6; //RESERVED
                decoded_type = (int)Util.CalculateVal(ref bit_array, ref cursor, 10);
                // A different type ID means another parameter starts here; the cursor is restored
                // so the caller can try other decoders.
                if (decoded_type != impinjC1G2TransitionSingleConfig.TypeID)
                {
                    cursor = orig_cursor;
                    return null;
                }
                impinjC1G2TransitionSingleConfig.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
            }
            // The end is counted from the original cursor because the length includes the header.
            // For example, length 24 puts the end 192 bits after the start.
            int param_end = orig_cursor + (impinjC1G2TransitionSingleConfig.length * 8);
            uint vendorPEN = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            uint subtypeVal = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            // A shared custom type ID is only a match if both the vendor and the subtype also
            // agree; otherwise the cursor is rewound.
            if (impinjC1G2TransitionSingleConfig.VendorIdentifier != vendorPEN || impinjC1G2TransitionSingleConfig.ParameterSubtype != subtypeVal)
            {
                cursor = orig_cursor;
                return null;
            }
            // A header that ran past the buffer or past the declared length means truncated input,
            // which is an error rather than a mismatch.
            if (cursor > length || cursor > param_end)
            {
                throw new Exception("Input data is not a complete LLRP message");
            }

            // Parameter Mode
            len = 16;
            // The mode index is always read as 16 bits, whatever is in the length field.
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(UInt16), len);
            impinjC1G2TransitionSingleConfig.ModeIndex = (UInt16)obj;
            // Parameter Filters

            accumList = new ArrayList();
            PARAM_C1G2Filter tmp_C1G2Filter;
            // Filters are read until the filter decoder returns null, which it does on a type
            // mismatch or at the end of the buffer; zero filters leaves the array null.
            while ((tmp_C1G2Filter = PARAM_C1G2Filter.FromBitArray(ref bit_array, ref cursor, length)) != null)
            {             
                accumList.Add(tmp_C1G2Filter);
            }
            if (accumList.Count > 0)
            {
                impinjC1G2TransitionSingleConfig.C1G2Filter = new PARAM_C1G2Filter[accumList.Count];
                int accumListCnt;
                for (accumListCnt = 0; accumListCnt < accumList.Count; accumListCnt++)
                {
                    impinjC1G2TransitionSingleConfig.C1G2Filter[accumListCnt] = (PARAM_C1G2Filter)(accumList[accumListCnt]);
                }
            }

            // Optional Parameters

            // Custom Parameters
            while (cursor < param_end)
            {
                var tmp_cursor_orig = cursor;
                // Custom children are read only up to the parameter's end. A child that fails to
                // decode, overruns that end or is refused rewinds the cursor and ends the loop,
                // leaving those bits for the caller.
                var custParam = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                if (custParam == null || cursor > param_end || !impinjC1G2TransitionSingleConfig.AddCustomParameter(custParam))
                {
                    cursor = tmp_cursor_orig;
                    break;
                }
            }
            return impinjC1G2TransitionSingleConfig;
        }


        /// <summary>
        /// Builds an XML element by hand; the mode index is shown as an unsigned 16-bit value and
        /// nested parameters are indented under it.
        /// </summary>
        public override string ToString()
        {
            var outS = "<Impinj:ImpinjC1G2TransitionSingleConfig";
            outS += "\r\n";
            outS += "    xmlns:" + "Impinj" + "=\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.20" + "\"\n";
            outS += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            outS += "    xsi:schemaLocation=\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.20"
                            + " " + "http://developer.impinj.com/ltk/schema/encoding/xml/1.20/impinj.xsd" + "\"\r\n" + ">";
            outS += "\r\n";

            // ModeIndex
            outS += "  <Impinj:ModeIndex>" + Util.ConvertValueTypeToString(ModeIndex, "u16", "") + "</Impinj:ModeIndex>";
            outS += "\r\n";
            if (C1G2Filter != null)
            {
                var listLen = C1G2Filter.Length;
                for (int i = 0; i < listLen; i++)
                {
                    outS += Util.Indent(C1G2Filter[i].ToString());
                }
            }

            if (Custom != null)
            {
                var listLen = Custom.Length;
                for (var i = 0; i < listLen; i++)
                {
                    outS += Util.Indent(Custom[i].ToString());
                }
            }

            outS += "</Impinj:ImpinjC1G2TransitionSingleConfig>";
            outS += "\r\n";

            return outS;
        }

        /// <summary>
        /// Rebuilds the parameter from an XML element; the mode index must be present as text that
        /// parses as u16.
        /// </summary>
        public static PARAM_ImpinjC1G2TransitionSingleConfig FromXmlNode(XmlNode node)
        {
            ArrayList accumList = new ArrayList();
            string strval;
            // Maps both the default prefix and the llrp prefix to the core schema and the Impinj
            // prefix to the vendor schema, so child lookups can find elements in either.
            var xmlnsman = new XmlNamespaceManager(node.OwnerDocument.NameTable);
            xmlnsman.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlnsman.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xmlnsman.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
            var impinjC1G2TransitionSingleConfig = new PARAM_ImpinjC1G2TransitionSingleConfig();


            // ModeIndex
            strval = XmlUtil.GetNodeValue(node, "ModeIndex");
            impinjC1G2TransitionSingleConfig.ModeIndex = (UInt16)Util.ParseValueTypeFromString(strval, "u16", "");

            XmlNodeList childNodes;
            // One filter is created for each matching child, in document order; with none found
            // the array stays null.
            childNodes = XmlUtil.GetXmlNodes(node, "C1G2Filter", xmlnsman);
            if (childNodes.Count != 0)
            {
                impinjC1G2TransitionSingleConfig.C1G2Filter = new PARAM_C1G2Filter[childNodes.Count];
                for (var i = 0; i < childNodes.Count; i++)
                {
                    impinjC1G2TransitionSingleConfig.C1G2Filter[i] = PARAM_C1G2Filter.FromXmlNode(childNodes[i]);
                }
            }

            // Filter elements are named here so the custom-children lookup does not hand them back
            // as custom parameters.
            string[] nameList = { "C1G2Filter" };
            ArrayList customParameterNodes = XmlUtil.GetXmlNodeCustomChildren(node, nameList, xmlnsman);
            if (customParameterNodes != null)
            {
                for (var i = 0; i < customParameterNodes.Count; i++)
                {
                    // accumList records nodes already accepted, so a node that appears twice in
                    // the returned list is decoded only once.
                    if (!accumList.Contains(customParameterNodes[i]))
                    {
                        var custParam = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customParameterNodes[i]);
                        if (custParam != null && impinjC1G2TransitionSingleConfig.AddCustomParameter(custParam))
                        {
                            accumList.Add(customParameterNodes[i]);
                        }
                    }
                }
            }
            return impinjC1G2TransitionSingleConfig;
        }
    }
}
