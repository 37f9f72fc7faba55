using System;
using System.Collections;
using System.Xml;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    /// <summary>
    /// CUSTOM PARAM EXTERNALDATA: PARAM_ImpinjEncodeDataResult 
    /// Implementation of the custom parameter PARAM_ImpinjEncodeDataResult.
    /// </summary>
    public class PARAM_ImpinjEncodeDataResult : PARAM_Custom
    {
        public uint VENDOR_ID { get { return VendorIdentifier; } }
        public uint SUB_TYPE { get { return ParameterSubtype; } }
        //--- Parameters ---//
        public ushort OpSpecID = 0;
        public ENUM_ImpinjEncodeDataResultType Result;
        public PARAM_EPCData EPCData;
        public PARAM_ImpinjEncodeDataDetailedResult ImpinjEncodeDataDetailedResult;

        private short OpSpecID_len = 0;         //CANNOT USE in actual use. USE GetLength()
        private short Result_len = 8;         //CANNOT USE in actual use. USE GetLength()

        //--- constructor ---//
        public PARAM_ImpinjEncodeDataResult()
        {
            // Every instance carries this vendor and subtype pair. FromBitArray compares decoded
            // input against them to recognise the parameter.
            VendorIdentifier = 25882;
            ParameterSubtype = 1518;
        }

        /// <summary>
        /// The list is readonly and created with the object, so the null checks on Custom below
        /// never take the null path.
        /// </summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

        public bool AddCustomParameter(ICustom_Parameter param)
        {
            // Two kinds of extension are accepted: any type that implements
            // IImpinjEncodeDataResult_Custom_Param, and plain PARAM_Custom values. Anything else
            // is rejected so that the decoders can stop at it.
            if (param as IImpinjEncodeDataResult_Custom_Param != null) //supports 'non superset of Var_Par' custom parameter
            {
                Custom.Add(param);
                return true;
            }
            else if (param.GetType() == typeof(PARAM_Custom)) //supports 'superset of Var_Par' custom parameter
            {
                Custom.Add(param);
                return true;
            }

            // A false return tells FromBitArray and FromXmlNode to leave the parameter unconsumed.
            return false; //Did not find a matching parameter or provided parameter is not the right type
        }

        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            int initial_length = bArr.Length;

            if (tvCoding) //if it's tv coding, write the tv coding identifier, reserved, and type
            {
                int start_index = bArr.Length;
                bArr.Length += 1;
                bArr[start_index] = true;
                Util.AppendIntToBitArray((uint)this.typeID, 7, bArr);
            }
            else //otherwise write the tlv coding type and reserved
            {
                bArr.Length += 6;
                Util.AppendIntToBitArray((uint)this.typeID, 10, bArr);
                bArr.Length += 2 * 8; //length placeholder
            }
            Util.AppendIntToBitArray(VendorIdentifier, 32, bArr);
            Util.AppendIntToBitArray(ParameterSubtype, 32, bArr);

            // The field width comes from the _len fields. An exception is swallowed and the field
            // is simply left out, which leaves a shorter parameter whose length header still
            // matches what was written.
            try { Util.AppendObjToBitArray(OpSpecID, OpSpecID_len, bArr); }
            catch {}

            try { Util.AppendObjToBitArray(Result, Result_len, bArr); }
            catch {}

            if (EPCData != null) { EPCData.AppendToBitArray(bArr); }

            if (ImpinjEncodeDataDetailedResult != null) { ImpinjEncodeDataDetailedResult.AppendToBitArray(bArr); }

            if (Custom != null)
                for (int i = 0; i < Custom.Length; i++)
                {
                    Custom[i].AppendToBitArray(bArr);
                }


            // set the length 
            if (!tvCoding)
            {
                // Bits written since initial_length, divided by 8, give the byte length that goes
                // in the header, so the header itself is counted. With only the fixed fields (16
                // header bits, 64 vendor and subtype bits, 16 OpSpecID bits, 8 Result bits) that
                // is 104 bits, a length of 13.
                uint length = (uint)(bArr.Length - initial_length) / 8;
                BitArray length_ba = Util.ConvertIntToBitArray(length, 16);
                for (int i = 0; i < length_ba.Length; i++)
                {
                    // The length sits 16 bits into the parameter, after the 6 reserved bits and
                    // the 10 type bits, so the placeholder reserved earlier is overwritten in
                    // place.
                    bArr[initial_length + 16 + i] = length_ba[i];
                }
            }
        }

        public override void ToBitArray(ref bool[] bit_array, ref int cursor)
        {
            int start_pos = cursor;

            if (tvCoding) //if it's tv coding, write the tv coding identifier and type
            {
                bit_array[cursor] = true;
                cursor++;

                BitArray b = Util.ConvertIntToBitArray((uint)this.typeID, 7);
                b.CopyTo(bit_array, cursor);
                cursor += 7;
            }
            else //otherwise write the tlv coding type, empty space, and length and update the cursor using SkipLengthHeader()
            {
                cursor += 6;

                BitArray b = Util.ConvertIntToBitArray((uint)this.typeID, 10);
                b.CopyTo(bit_array, cursor);
                cursor += 10;
                // The 16 length bits are skipped for now and filled in once the whole body is
                // written and its size is known.
                cursor += 16; //skips the length
            }

            BitArray b1 = Util.ConvertIntToBitArray(VendorIdentifier, 32);
            b1.CopyTo(bit_array, cursor);
            cursor += 32;

            b1 = Util.ConvertIntToBitArray(ParameterSubtype, 32);
            b1.CopyTo(bit_array, cursor);
            cursor += 32;

            try
            {
                BitArray b = Util.ConvertObjToBitArray(OpSpecID, OpSpecID_len);
                b.CopyTo(bit_array, cursor);
                cursor += b.Length;
            }
            catch {}

            try
            {
                BitArray b = Util.ConvertObjToBitArray(Result, Result_len);
                b.CopyTo(bit_array, cursor);
                cursor += b.Length;
            }
            catch {}

            if (EPCData != null)
            { EPCData.ToBitArray(ref bit_array, ref cursor); }

            if (ImpinjEncodeDataDetailedResult != null)
            { ImpinjEncodeDataDetailedResult.ToBitArray(ref bit_array, ref cursor); }

            if (Custom != null)
                for (int i = 0; i < Custom.Length; i++)
                {
                    Custom[i].ToBitArray(ref bit_array, ref cursor);
                }


            //compute the length and jump back in bit_array to set it
            if (!tvCoding)
            {
                // Same byte-length rule as in AppendToBitArray: the span from start_pos to the
                // final cursor, measured in bytes.
                uint length = (uint)(cursor - start_pos) / 8;
                BitArray length_ba = Util.ConvertIntToBitArray(length, 16);
                length_ba.CopyTo(bit_array, start_pos + 16);
            }

        }

        public static PARAM_ImpinjEncodeDataResult FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            ushort fieldIndex = 1; //For debugging purposes.  Refers to the array number of the field that encountered the error.
            int fieldLength = 0; //For debugging purposes.  Refers to the actual number of bytes the field is
            int fieldStartCursorPosition = cursor; //For debugging purposes.  Helps to set the cursor position properly in case of an error.
            int end_pos = 0;

            //If the input field is blank, return nothing.
            if (cursor >= length)
                return null;

            // keep track of parameters read in order to properly break out 
            // of loop when appropriate and to skip unknown parameters
            ArrayList subparams = new ArrayList();

            // create a new ImpinjEncodeDataResult object
            PARAM_ImpinjEncodeDataResult new_param = new PARAM_ImpinjEncodeDataResult();

            // decode TLV parameter header
            int decoded_type = 0;
            new_param.tvCoding = bit_array[cursor]; // bit_array[0] is the TV coding identifier

            if (new_param.tvCoding == true) // TV
            {
                // This parameter is only decoded in TLV form. A TV-coded start yields null so the
                // caller can try other types.
                return null;
            }

            cursor += 6;
            decoded_type = (int)Util.CalculateVal(ref bit_array, ref cursor, 10);

            if (decoded_type != new_param.TypeID)
            {
                // reset cursor to the beginning of the parameter
                // so as not to throw off the TV decode
                cursor = fieldStartCursorPosition;
                // The cursor is rewound here so a caller trying other parameter types can start
                // again from the same place.
                return null;
            }

            new_param.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
            // end_pos is the bit just past this parameter. The length field counts bytes from the
            // start of the header, so it is multiplied by 8.
            end_pos = fieldStartCursorPosition + new_param.length * 8;

            uint type_id = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            uint subtype_id = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            // A parameter of this type but another vendor or subtype is not this parameter; the
            // cursor is rewound to its start so another decoder can try it.
            if (new_param.VendorIdentifier != type_id || new_param.ParameterSubtype != subtype_id) { cursor = fieldStartCursorPosition; return null; }

            // Each fixed field is read only while the cursor is still inside both the input and
            // this parameter. Data cut short is an error, not a null result.
            if (cursor > length || cursor > end_pos) { throw new Exception("Input data is not a complete LLRP message"); }
            fieldIndex = 1;
            object objSPCE = null;
            fieldLength = 16;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref objSPCE, (typeof(ushort)), fieldLength);
            new_param.OpSpecID = (ushort)objSPCE;

            if (cursor > length || cursor > end_pos) { throw new Exception("Input data is not a complete LLRP message"); }
            fieldIndex = 2;
            object objResult = null;
            fieldLength = 8;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref objResult, typeof(uint), fieldLength);
            // Result is eight bits on the wire, read as a uint and cast to the enum, so any byte
            // value is accepted even if the enum has no member for it.
            new_param.Result = (ENUM_ImpinjEncodeDataResultType)(uint)objResult;

            // The optional sub-parameters are decoded in the order they are written, EPCData first
            // and then the detailed result. Each one is left null when the next parameter is not
            // of its type.
            new_param.EPCData = PARAM_EPCData.FromBitArray(ref bit_array, ref cursor, length);
            new_param.ImpinjEncodeDataDetailedResult = PARAM_ImpinjEncodeDataDetailedResult.FromBitArray(ref bit_array, ref cursor, length);


            // loop through all the parameters
            while (cursor < end_pos)
            {
                // Custom Parameters
                int duplicateCheckCursor = cursor;
                ICustom_Parameter custom_param_tmp = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                // No custom parameter here, or one that overruns end_pos: left for the caller.
                if (custom_param_tmp == null || cursor > end_pos) { cursor = duplicateCheckCursor; break; }
                else
                {
                    // A refused extension is left undecoded: the cursor goes back to where it
                    // began so an enclosing parameter can read it.
                    if (!new_param.AddCustomParameter(custom_param_tmp)) //If everything's right and we can't add the custom parameter, it might be a location to exit while (not an error)
                    {
                        cursor = duplicateCheckCursor; //Not an error, but we need to reset the position of the cursor so that it doesn't interfere with other things in a larger structure.
                        break; //Somehow can't add the custom parameterm exit the while statement and do our best to continue decoding
                    }
                }
            }

            return new_param;
        }

        public override string ToString()
        {
            string myResult;
            myResult = "<" + "Impinj" + ":" + "ImpinjEncodeDataResult";
            myResult += "\r\n";
            // The element declares the Impinj namespace and its schema location so the text can
            // stand alone as an XML fragment.
            myResult += "    xmlns:" + "Impinj" + "=\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.18" + "\"\n";
            myResult += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            myResult += "    xsi:schemaLocation=\"" + "http://developer.impinj.com/ltk/schema/encoding/xml/1.18" + " " + "http://developer.impinj.com/ltk/schema/encoding/xml/1.18/impinj.xsd" + "\"" + "\r\n>";
            myResult += "\r\n";
            bool firstTime = false;

            firstTime = false;
            myResult += "  <" + "Impinj" + ":" + "OpSpecID" + ">" + Util.ConvertValueTypeToString(OpSpecID, "u16", "") + "</" + "Impinj" + ":" + "OpSpecID" + ">";
            myResult += "\r\n";

            firstTime = false;
            myResult += "  <" + "Impinj" + ":" + "Result" + ">" + Result.ToString() + "</" + "Impinj" + ":" + "Result" + ">";
            myResult += "\r\n";

            if (EPCData != null)
            {
                // Child elements are indented one level below this element.
                myResult += Util.Indent(EPCData.ToString());
            }

            if (ImpinjEncodeDataDetailedResult != null)
            {
                myResult += Util.Indent(ImpinjEncodeDataDetailedResult.ToString());
            }

            if (Custom != null)
                for (int i = 0; i < Custom.Length; i++)
                {
                    myResult += Util.Indent(Custom[i].ToString());
                }


            myResult += "</" + "Impinj" + ":" + "ImpinjEncodeDataResult" + ">";
            myResult += "\r\n";

            return myResult;

        }

        public static PARAM_ImpinjEncodeDataResult FromXmlNode(XmlNode node)
        {
            ArrayList parsedXmlNodes = new ArrayList();
            string nodeContents;
            XmlNamespaceManager xnm_tmp = new XmlNamespaceManager(node.OwnerDocument.NameTable);
            xnm_tmp.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xnm_tmp.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            xnm_tmp.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");

            PARAM_ImpinjEncodeDataResult new_param = new PARAM_ImpinjEncodeDataResult();

            nodeContents = DataType.XmlUtil.GetNodeValue(node, "OpSpecID");
            // OpSpecID must be a valid u16 string. Nothing here supplies a default when the
            // element is absent.
            new_param.OpSpecID = (ushort)Util.ParseValueTypeFromString(nodeContents, "u16", "");

            nodeContents = DataType.XmlUtil.GetNodeValue(node, "Result");
            // Enum.Parse needs the element text to be an exact member name of the enum. Other text
            // throws, as does a missing element.
            new_param.Result = (ENUM_ImpinjEncodeDataResultType)Enum.Parse(typeof(ENUM_ImpinjEncodeDataResultType), nodeContents);

            XmlNodeList EPCData_list = DataType.XmlUtil.GetXmlNodes(node, "EPCData", xnm_tmp);
            if (EPCData_list.Count != 0)
            {
                new_param.EPCData = PARAM_EPCData.FromXmlNode(EPCData_list[0]);
            }

            XmlNodeList ImpinjEncodeDataDetailedResult_list = DataType.XmlUtil.GetXmlNodes(node, "ImpinjEncodeDataDetailedResult", xnm_tmp);
            if (ImpinjEncodeDataDetailedResult_list.Count != 0)
            {
                new_param.ImpinjEncodeDataDetailedResult = PARAM_ImpinjEncodeDataDetailedResult.FromXmlNode(ImpinjEncodeDataDetailedResult_list[0]);
            }

            // The named children are already decoded above. They are passed as skip_parameters so
            // that they are not also taken as extensions.
            string[] skip_parameters = {"EPCData", "ImpinjEncodeDataDetailedResult"};
            ArrayList customChildren_node = DataType.XmlUtil.GetXmlNodeCustomChildren(node, skip_parameters, xnm_tmp);
            if (customChildren_node != null)
            {
                for (int i = 0; i < customChildren_node.Count; i++)
                {
                    // parsedXmlNodes records accepted extension nodes, so the same node is never
                    // added twice.
                    if (!parsedXmlNodes.Contains(customChildren_node[i]))
                    {
                        ICustom_Parameter custom_param_tmp = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customChildren_node[i]);
                        if (custom_param_tmp != null)
                        {
                            if (new_param.AddCustomParameter(custom_param_tmp))
                                parsedXmlNodes.Add(customChildren_node[i]);
                        }
                    }
                }
            }
            


            return new_param;
        }
    }
}
