/*
 * Converts one LLRP vendor-extension parameter between three forms: a growing bit stream, a flat
 * Boolean array and XML text. The parameter holds an EPC bit array, up to seven optional typed
 * sub-parameters and a list of extra custom parameters. Every path handles these in one fixed
 * order: EPC, PCBits, AccessPassword, KillPassword, UserMemory, AlternateEPC, QTConfig,
 * LockConfig, then custom. The two binary writers leave a 16-bit length slot in the header and
 * fill it with the byte count after the body is written, and FromBitArray reads that count back to
 * find where the parameter ends. Both decoders pass leftover children through AddCustomParameter,
 * which decides which custom parameters this one may hold.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    /// <summary>
    /// This class is used to encode EPC
    /// </summary>
    public class PARAM_ImpinjEncodeData : PARAM_Custom
    {
        // Basic parameter definitions
        private short EPC_len;
        /// <summary>
        /// Starts as an empty array rather than null, so the encoders and ToString still emit the
        /// EPC field when it is never assigned; both decoders replace this instance with the one
        /// they read.
        /// </summary>
        public LLRPBitArray EPC = new LLRPBitArray();
        /// <summary>
        /// Optional sub-parameters: the encoders and ToString skip a null field, and the decoders
        /// fill them in the order they are declared here.
        /// </summary>
        public PARAM_ImpinjEncodeDataPCBits ImpinjEncodeDataPCBits;
        public PARAM_ImpinjEncodeDataAccessPassword ImpinjEncodeDataAccessPassword;
        public PARAM_ImpinjEncodeDataKillPassword ImpinjEncodeDataKillPassword;
        public PARAM_ImpinjEncodeDataUserMemory ImpinjEncodeDataUserMemory;
        public PARAM_ImpinjEncodeDataAlternateEPC ImpinjEncodeDataAlternateEPC;
        public PARAM_ImpinjEncodeDataQTConfig ImpinjEncodeDataQTConfig;
        public PARAM_ImpinjEncodeDataLockConfig ImpinjEncodeDataLockConfig;

        /// <summary>
        /// Exposes the base-class vendor identifier, the value the constructor sets and
        /// FromBitArray checks, as a uint.
        /// </summary>
        public uint VENDOR_ID
        {
            get { return (uint)this.VendorIdentifier; }
        }
        /// <summary>
        /// Exposes the base-class parameter subtype as a uint, paired with VENDOR_ID to identify
        /// this parameter.
        /// </summary>
        public uint SUB_TYPE
        {
            get { return (uint)this.ParameterSubtype; }
        }
        /// <summary>
        /// A container to hold any custom parameters that were created outside of the LTK
        /// </summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

        public PARAM_ImpinjEncodeData()
        {
            // FromBitArray compares the decoded vendor and subtype against these two values and
            // returns null on a mismatch, so changing them here changes which binary input this
            // class accepts as well as what it writes.
            this.VendorIdentifier = 25882;
            this.ParameterSubtype = 1505;

        }

        /// <summary>
        /// Add a new ICustom_Parameter to the Custom list.
        /// </summary>
        /// <returns>True if added, False if not.</returns>
        public bool AddCustomParameter(ICustom_Parameter param)
        {
            // Accepts anything marked with this class's custom-parameter interface, or an object
            // whose runtime type is exactly PARAM_Custom; a subclass of PARAM_Custom without the
            // interface fails the exact type test and is refused. A null argument fails the is
            // test and then throws NullReferenceException at GetType.
            if (param is IImpinjEncodeData_Custom_Param)
            {
                this.Custom.Add(param);
                return true;
            }
            else if (param.GetType() == typeof(PARAM_Custom))
            {
                this.Custom.Add(param);
                return true;
            }
            // Refusal matters to the decoders: FromBitArray rewinds the cursor to that parameter
            // and stops reading custom parameters, while FromXmlNode skips the node and goes on.
            return false;
        }

        #region Parameter Encode/Decode
        /// <summary>
        /// Encode this object's state as a BitArray
        /// </summary>
        /// <param name="bArr"></param>
        public override void AppendToBitArray(DataType.AutoGrowingBitArray bArr)
        {
            int customCount;
            int i, start;

            // start marks this parameter's first bit, so the length slot can be found again at
            // start + 16 after the whole body has been appended.
            start = bArr.Length;

            // TV coding writes only a 1-bit flag and a 7-bit type, with no length field. The TLV
            // branch instead grows the array by 6 bits it does not set, writes a 10-bit type, and
            // grows it by 16 more as a placeholder for the length.
            if (tvCoding)
            {
                i = bArr.Length;
                bArr.Length += 1;
                bArr[i] = true;
                Util.AppendIntToBitArray(this.typeID, 7, bArr);
            }
            else
            {
                bArr.Length += 6;
                Util.AppendIntToBitArray(this.typeID, 10, bArr);
                bArr.Length += 16;
            }

            // Vendor and subtype follow the header as two 32-bit fields, so the fixed part of a
            // TLV encoding is 32 + 64 = 96 bits, or 12 bytes.
            Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);

            Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);


                            // The element count goes first as 16 bits and then the bits
                            // themselves, the order in which FromBitArray reads them back with
                            // DetermineFieldLength and then ConvertBitArrayToObj.
                            if (EPC != null)    // if this is an array (required), specify the number of elements in the length field
                {
                    try
                    {
                        Util.AppendIntToBitArray((uint)EPC.Count, 16, bArr);
                        Util.AppendObjToBitArray(EPC, EPC_len, bArr);
                    }
                    catch { }
                }

                
            // Sub-parameters are appended in the same order that FromBitArray decodes them, so
            // reordering these blocks would break the match with the decoder's fixed sequence.
            if (this.ImpinjEncodeDataPCBits != null)
            {
                this.ImpinjEncodeDataPCBits.AppendToBitArray(bArr);
            }

            if (this.ImpinjEncodeDataAccessPassword != null)
            {
                this.ImpinjEncodeDataAccessPassword.AppendToBitArray(bArr);
            }

            if (this.ImpinjEncodeDataKillPassword != null)
            {
                this.ImpinjEncodeDataKillPassword.AppendToBitArray(bArr);
            }

            if (this.ImpinjEncodeDataUserMemory != null)
            {
                this.ImpinjEncodeDataUserMemory.AppendToBitArray(bArr);
            }

            if (this.ImpinjEncodeDataAlternateEPC != null)
            {
                this.ImpinjEncodeDataAlternateEPC.AppendToBitArray(bArr);
            }

            if (this.ImpinjEncodeDataQTConfig != null)
            {
                this.ImpinjEncodeDataQTConfig.AppendToBitArray(bArr);
            }

            if (this.ImpinjEncodeDataLockConfig != null)
            {
                this.ImpinjEncodeDataLockConfig.AppendToBitArray(bArr);
            }

            // Custom parameters come after every typed sub-parameter, which is where
            // FromBitArray's loop looks for them.
            if (this.Custom != null)
            {
                customCount = this.Custom.Length;
                for (i = 0; i < customCount; i++)
                {
                    this.Custom[i].AppendToBitArray(bArr);
                }
            }

            // compute length and fill it in
            if (tvCoding == false)
            {
                uint totLength;
                BitArray lenArr;

                // The length counts whole bytes from the header start through the last custom
                // parameter. Example: with no sub-parameters and an EPC field (count plus bits)
                // taking 112 bits, the total is 96 + 112 = 208 bits, so 26 is written. Integer
                // division drops any partial byte.
                totLength = (uint)(bArr.Length - start) / 8;
                lenArr = Util.ConvertIntToBitArray(totLength, 16);
                for (i = 0; i < lenArr.Length; i++)
                {
                    // This overwrites, bit by bit, the 16-bit placeholder that sits after the 6
                    // header bits and the 10 type bits.
                    bArr[start + 16 + i] = lenArr[i];
                }
            }
        }


        /// <summary>
        /// This method writes a PARAM_ImpinjEncodeData encoded as bits
        /// that can be sent as part of an LLRP commend to the reader
        /// </summary>
        /// <param name="bit_array">a reference to the bit array to which the 
        /// parameter should be added</param>
        /// <param name="cursor">a reference to a cursor that indicates where 
        /// in the bitArray, the encoded parameter starts. After the method run, this is the 
        /// first bit after the encoded parameter</param>
        public override void ToBitArray(ref Boolean[] bit_array, ref int cursor)
        {
            int customCount;
            int totalStart;
            // remember this because cursor is ref parameter
            BitArray val_arr;
            int i;

            // totalStart keeps the parameter's first bit because cursor is a ref that advances
            // past each field and must end just after this parameter for the caller.
            totalStart = cursor;
            if (tvCoding == true)
            {
                // The TV form sets the flag bit and copies 7 type bits; it gets no length, so the
                // backfill at the end is skipped.
                bit_array[cursor] = true;
                cursor = cursor + 1;
                val_arr = Util.ConvertIntToBitArray(this.typeID, 7);
                val_arr.CopyTo(bit_array, cursor);
                cursor = cursor + 7;
            }
            else
            {
                // TLV header: skip 6 bits, copy 10 type bits, then skip 16 bits for the length,
                // which is copied in at totalStart + 16 at the end. Skipped positions keep
                // whatever the Boolean array already held.
                cursor = cursor + 6;
                val_arr = Util.ConvertIntToBitArray(this.typeID, 10);
                val_arr.CopyTo(bit_array, cursor);
                cursor = cursor + 10;
                cursor = cursor + 16;
            }


            // Vendor and subtype are copied as 32 bits each, matching AppendToBitArray's layout so
            // both writers yield the same bits.
            val_arr = Util.ConvertIntToBitArray(this.VendorIdentifier, 32);
            val_arr.CopyTo(bit_array, cursor);
            cursor = cursor + 32;

            val_arr = Util.ConvertIntToBitArray(this.ParameterSubtype, 32);
            val_arr.CopyTo(bit_array, cursor);
            cursor = cursor + 32;


                            // This uses the same count-then-bits layout as AppendToBitArray. The
                            // cursor advances by the converted array's actual length, not by
                            // EPC.Count.
                            if (EPC != null)    // if this is an array (required), specify the number of elements in the length field
                {
                    try
                    {
                        val_arr = Util.ConvertIntToBitArray((uint)EPC.Count, 16);
                        val_arr.CopyTo(bit_array, cursor);
                        cursor = cursor + 16;

                        val_arr = Util.ConvertObjToBitArray(EPC, EPC_len);
                        val_arr.CopyTo(bit_array, cursor);
                        cursor = cursor + val_arr.Length;
                    }
                    catch { }
                }
                            // Each sub-parameter moves the shared cursor itself, so the order here
                            // must match AppendToBitArray and FromBitArray.
                            if (this.ImpinjEncodeDataPCBits != null)
            {
                this.ImpinjEncodeDataPCBits.ToBitArray(ref bit_array, ref cursor);
            }

            if (this.ImpinjEncodeDataAccessPassword != null)
            {
                this.ImpinjEncodeDataAccessPassword.ToBitArray(ref bit_array, ref cursor);
            }

            if (this.ImpinjEncodeDataKillPassword != null)
            {
                this.ImpinjEncodeDataKillPassword.ToBitArray(ref bit_array, ref cursor);
            }

            if (this.ImpinjEncodeDataUserMemory != null)
            {
                this.ImpinjEncodeDataUserMemory.ToBitArray(ref bit_array, ref cursor);
            }

            if (this.ImpinjEncodeDataAlternateEPC != null)
            {
                this.ImpinjEncodeDataAlternateEPC.ToBitArray(ref bit_array, ref cursor);
            }

            if (this.ImpinjEncodeDataQTConfig != null)
            {
                this.ImpinjEncodeDataQTConfig.ToBitArray(ref bit_array, ref cursor);
            }

            if (this.ImpinjEncodeDataLockConfig != null)
            {
                this.ImpinjEncodeDataLockConfig.ToBitArray(ref bit_array, ref cursor);
            }

            if (this.Custom != null)
            {
                customCount = this.Custom.Length;
                for (i = 0; i < customCount; i++)
                {
                    this.Custom[i].ToBitArray(ref bit_array, ref cursor);
                }
            }
            // compute length and fill it in
            if (tvCoding == false)
            {
                uint totalLength;

                // This is the same byte count as in AppendToBitArray, measured from totalStart to
                // the cursor after the last custom parameter.
                totalLength = (uint)(cursor - totalStart) / 8;
                val_arr = Util.ConvertIntToBitArray(totalLength, 16);
                val_arr.CopyTo(bit_array, totalStart + 16);
            }
        }

        /// <summary>
        /// This static method returns an PARAM_ImpinjEncodeData instance created from 
        /// decoding a given BitArray starting at a given position. The parameter 
        /// decoded is expected to be an PARAM_ImpinjEncodeData.
        /// </summary>
        /// <param name="bit_array">The BitArray that contains the encoded parameter</param>
        /// <param name="cursor">A reference to a cursor that indicates where in the 
        /// bit array, the parameter being decoded starts</param>
        /// <returns>An instance of PARAM_ImpinjEncodeData</returns>
        public static PARAM_ImpinjEncodeData FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            // The method returns null with the cursor at its starting bit when the input is used
            // up, when the first bit marks TV coding, or when type, vendor or subtype do not
            // match. The caller can then try another parameter type at the same position.
            if (cursor >= length)
                return null;
            int val;
            int saveCursor, endCursor, start;
            Object obj = null;

            Int32 len;
            saveCursor = cursor;
            ICustom_Parameter custom_param;
            PARAM_ImpinjEncodeData temp_inst = new PARAM_ImpinjEncodeData();
            uint VendorIdentifier_val;

            // The first bit chooses the coding, and this decoder handles only the TLV form; the TV
            // case returns before the cursor has moved.
            temp_inst.tvCoding = bit_array[cursor];
            if(temp_inst.tvCoding==true)
            {
                return null;
            }
            
            cursor = cursor + 6;

            // Skipping 6 bits and reading 10 mirrors the header the encoders write.
            val = (int)Util.CalculateVal(ref bit_array, ref cursor, 10);

            if (val != temp_inst.TypeID)
            {
                cursor = saveCursor;
                return null;
            }

            temp_inst.length = (UInt16)Util.DetermineFieldLength(ref bit_array, ref cursor);
            // endCursor is where this parameter ends according to its own length field. Example:
            // saveCursor 0 and a length of 26 give endCursor 208.
            endCursor = saveCursor + (temp_inst.length * 8);

            VendorIdentifier_val = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);
            uint ParameterSubtype_val = (uint)Util.CalculateVal(ref bit_array, ref cursor, 32);

            // Both identifiers must equal the values the constructor set; a mismatch means another
            // vendor parameter shares the type, so the cursor is restored.
            if ((temp_inst.VendorIdentifier != VendorIdentifier_val) || (temp_inst.ParameterSubtype != ParameterSubtype_val))
            {
                cursor = saveCursor;
                return null;
            }

            // Pulling things off the Bit Array if they are allowed to be in this position of the bit array
            if (cursor > length || cursor > endCursor)
            {
                // Having passed the input end or the declared end after reading only the header is
                // reported as an exception, not as null.
                throw new Exception("Input data is not a complete LLRP message");
            }

            // EPC has no presence test and is always read here: first its element count, then the
            // bits converted using that count as an LLRPBitArray.
            len = Util.DetermineFieldLength(ref bit_array, ref cursor);
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref obj, typeof(LLRPBitArray), len);
            temp_inst.EPC = (LLRPBitArray)obj;

            // Each typed sub-parameter is decoded at the current cursor in the fixed order the
            // encoders write them. The shared cursor carries each call's end position to the next
            // call.
            temp_inst.ImpinjEncodeDataPCBits = PARAM_ImpinjEncodeDataPCBits.FromBitArray(ref bit_array, ref cursor, length);
            temp_inst.ImpinjEncodeDataAccessPassword = PARAM_ImpinjEncodeDataAccessPassword.FromBitArray(ref bit_array, ref cursor, length);
            temp_inst.ImpinjEncodeDataKillPassword = PARAM_ImpinjEncodeDataKillPassword.FromBitArray(ref bit_array, ref cursor, length);
            temp_inst.ImpinjEncodeDataUserMemory = PARAM_ImpinjEncodeDataUserMemory.FromBitArray(ref bit_array, ref cursor, length);
            temp_inst.ImpinjEncodeDataAlternateEPC = PARAM_ImpinjEncodeDataAlternateEPC.FromBitArray(ref bit_array, ref cursor, length);
            temp_inst.ImpinjEncodeDataQTConfig = PARAM_ImpinjEncodeDataQTConfig.FromBitArray(ref bit_array, ref cursor, length);
            temp_inst.ImpinjEncodeDataLockConfig = PARAM_ImpinjEncodeDataLockConfig.FromBitArray(ref bit_array, ref cursor, length);
            // These are the unprocessed fields, that could not be found on the Bit Array.
            while (cursor < endCursor)
            {
                // Anything left before endCursor is taken as custom parameters. start lets an
                // overrunning or rejected one be undone, so the cursor stays on its first bit.
                start = cursor;
                custom_param = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);

                if (custom_param != null)
                {
                    // A custom parameter that runs past endCursor is not added to this instance, and
                    // is left for the caller.
                    if (cursor > endCursor) { cursor = start; break; }
                    // Rejection by AddCustomParameter also rewinds and stops, leaving that
                    // parameter in the stream for the caller.
                    if (temp_inst.AddCustomParameter(custom_param) == false)
                    {
                        cursor = start;
                        break;
                    }
                }
                else break;
            }
            // The cursor stays after the last item accepted, which can fall short of endCursor
            // when the custom loop stopped early.
            return temp_inst;
        }
        #endregion //Parameter Encode/Decode

        /// <summary>
        /// This function formats the given PARAM_ImpinjEncodeData instance 
        /// into an XML tring.
        /// </summary>
        /// <returns>XML string</returns>
        public override string ToString()
        {

            int i;
            // The XML is built by string concatenation: an opening element with namespace and
            // schema-location declarations, one child per non-null member in the encoders' order,
            // then the closing tag.
            String strOut = "<Impinj:ImpinjEncodeData";
            strOut += "\r\n";
            strOut += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");
            strOut += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            strOut += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18/impinj.xsd") + "\r\n>";
            strOut += "\r\n";
                            if (this.EPC != null)
                {
                    // EPC is written with its element count as a Count attribute and its bits as
                    // hex text, the pair that FromXmlNode reads back.
                    strOut += "  <Impinj:EPC Count=\"" + EPC.Count + "\">" + Org.LLRP.LTK.LLRPV1.DataType.Util.ConvertArrayTypeToString(EPC, "u1v", "Hex") + "</Impinj:EPC>";
                    strOut += "\r\n";
                }
                    if (this.ImpinjEncodeDataPCBits != null)
            {
                // Each nested parameter formats its own XML, and Util.Indent shifts it to sit
                // inside this element.
                strOut += Org.LLRP.LTK.LLRPV1.DataType.Util.Indent(this.ImpinjEncodeDataPCBits.ToString());
            }
        
            if (this.ImpinjEncodeDataAccessPassword != null)
            {
                strOut += Org.LLRP.LTK.LLRPV1.DataType.Util.Indent(this.ImpinjEncodeDataAccessPassword.ToString());
            }
        
            if (this.ImpinjEncodeDataKillPassword != null)
            {
                strOut += Org.LLRP.LTK.LLRPV1.DataType.Util.Indent(this.ImpinjEncodeDataKillPassword.ToString());
            }
        
            if (this.ImpinjEncodeDataUserMemory != null)
            {
                strOut += Org.LLRP.LTK.LLRPV1.DataType.Util.Indent(this.ImpinjEncodeDataUserMemory.ToString());
            }
        
            if (this.ImpinjEncodeDataAlternateEPC != null)
            {
                strOut += Org.LLRP.LTK.LLRPV1.DataType.Util.Indent(this.ImpinjEncodeDataAlternateEPC.ToString());
            }
        
            if (this.ImpinjEncodeDataQTConfig != null)
            {
                strOut += Org.LLRP.LTK.LLRPV1.DataType.Util.Indent(this.ImpinjEncodeDataQTConfig.ToString());
            }
        
            if (this.ImpinjEncodeDataLockConfig != null)
            {
                strOut += Org.LLRP.LTK.LLRPV1.DataType.Util.Indent(this.ImpinjEncodeDataLockConfig.ToString());
            }
        
            if (this.Custom != null)
            {
                int customCount = this.Custom.Length;
                for (i = 0; i < customCount; i++)
                {
                    // Custom parameters are emitted last, after all the typed sub-parameters, as
                    // in the binary encoders.
                    strOut += Org.LLRP.LTK.LLRPV1.DataType.Util.Indent(this.Custom[i].ToString());
                }
            }
            strOut += "</Impinj:ImpinjEncodeData>";
            strOut += "\r\n";
            return strOut;
        }

        /// <summary>
        /// This static method returns an instance of PARAM_ImpinjEncodeData  
        /// contained in a given XmlNode
        /// </summary>
        /// <param name="node">The XmlNode containing the Parameter</param>
        /// <returns>An instance of PARAM_ImpinjEncodeData</returns>
        public static PARAM_ImpinjEncodeData FromXmlNode(System.Xml.XmlNode node)
        {
            ArrayList custom_already_parsed = new ArrayList();
            String node_value;
            String node_attr_value;
            // The namespace manager maps both the empty prefix and llrp to the core schema, and
            // the vendor prefix to the extension schema, so that prefixed child lookups resolve.
            XmlNamespaceManager ns = new XmlNamespaceManager(node.OwnerDocument.NameTable);

            ns.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            ns.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            ns.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");


            PARAM_ImpinjEncodeData inst = new PARAM_ImpinjEncodeData();
            XmlNodeList node_list;
			
            // EPC is parsed from hex text; a non-empty Count attribute then sets the count after
            // the parse.
            node_value = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetNodeValue(node, "EPC");
            inst.EPC = (LLRPBitArray)Org.LLRP.LTK.LLRPV1.DataType.Util.ParseArrayTypeFromString(node_value, "u1v", "Hex");
            node_attr_value = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetNodeAttribute(node, "EPC", "Count");
            if (node_attr_value != String.Empty)
                inst.EPC.Count = Convert.ToInt32(node_attr_value);


            // Only the first matching node of each sub-parameter type is decoded, and a missing
            // node leaves the field null.
            node_list = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodes(node, "ImpinjEncodeDataPCBits", ns);
            if (node_list.Count != 0)
            {
                inst.ImpinjEncodeDataPCBits = PARAM_ImpinjEncodeDataPCBits.FromXmlNode(node_list[0]);
            }

            node_list = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodes(node, "ImpinjEncodeDataAccessPassword", ns);
            if (node_list.Count != 0)
            {
                inst.ImpinjEncodeDataAccessPassword = PARAM_ImpinjEncodeDataAccessPassword.FromXmlNode(node_list[0]);
            }

            node_list = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodes(node, "ImpinjEncodeDataKillPassword", ns);
            if (node_list.Count != 0)
            {
                inst.ImpinjEncodeDataKillPassword = PARAM_ImpinjEncodeDataKillPassword.FromXmlNode(node_list[0]);
            }

            node_list = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodes(node, "ImpinjEncodeDataUserMemory", ns);
            if (node_list.Count != 0)
            {
                inst.ImpinjEncodeDataUserMemory = PARAM_ImpinjEncodeDataUserMemory.FromXmlNode(node_list[0]);
            }

            node_list = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodes(node, "ImpinjEncodeDataAlternateEPC", ns);
            if (node_list.Count != 0)
            {
                inst.ImpinjEncodeDataAlternateEPC = PARAM_ImpinjEncodeDataAlternateEPC.FromXmlNode(node_list[0]);
            }

            node_list = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodes(node, "ImpinjEncodeDataQTConfig", ns);
            if (node_list.Count != 0)
            {
                inst.ImpinjEncodeDataQTConfig = PARAM_ImpinjEncodeDataQTConfig.FromXmlNode(node_list[0]);
            }

            node_list = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodes(node, "ImpinjEncodeDataLockConfig", ns);
            if (node_list.Count != 0)
            {
                inst.ImpinjEncodeDataLockConfig = PARAM_ImpinjEncodeDataLockConfig.FromXmlNode(node_list[0]);
            }


            // known_elements passes the typed child names to GetXmlNodeCustomChildren, so the rest
            // can be offered as custom parameters.
            String[] known_elements = new String[] { "ImpinjEncodeDataPCBits" , "ImpinjEncodeDataAccessPassword" , "ImpinjEncodeDataKillPassword" , "ImpinjEncodeDataUserMemory" , "ImpinjEncodeDataAlternateEPC" , "ImpinjEncodeDataQTConfig" , "ImpinjEncodeDataLockConfig" };
            ArrayList remainingNodes = Org.LLRP.LTK.LLRPV1.DataType.XmlUtil.GetXmlNodeCustomChildren(node, known_elements, ns);
            if (remainingNodes != null)
            {
                int i;
                for (i = 0; i < remainingNodes.Count; i++)
                {
                    // custom_already_parsed records each node added, so a node that appears twice
                    // in the list is added only once.
                    if(custom_already_parsed.Contains(remainingNodes[i])==false)
                    {
                        ICustom_Parameter custom_param;
                        custom_param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)remainingNodes[i]);
                        if (custom_param != null)
                        {
                            if (inst.AddCustomParameter(custom_param) == true)
                            {
                                custom_already_parsed.Add(remainingNodes[i]);
                            }
                        }
                    }
                }
            }

            // EPC is always assigned from the parse, while the other fields stay null unless a
            // matching node was found.
            return inst;
        }
   
    }
}
