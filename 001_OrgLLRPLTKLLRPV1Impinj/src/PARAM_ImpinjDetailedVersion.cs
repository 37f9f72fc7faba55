/*
 * Encodes and decodes a vendor-specific LLRP custom parameter that carries a reader's model name,
 * serial number and software, firmware, FPGA and PCBA version strings. These may be followed by
 * optional hub, array and BLE version sub-parameters and any further custom parameters.
 * AppendToBitArray and ToBitArray write the same layout, one into a growing bit array and the
 * other into a preallocated bool array at a cursor, and FromBitArray reads that layout back. In
 * TLV form both encoders leave a 16-bit length placeholder in the header and fill it in only after
 * everything else is written; the decoder uses that length to bound where nested custom parameters
 * may end. ToString and FromXmlNode cover the XML text form, and both decoders add extra
 * parameters to the Custom list through AddCustomParameter.
 */
using Org.LLRP.LTK.LLRPV1.DataType;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Xml;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    /// <summary>
    /// Impinj detailed version custom parameter.
    /// </summary>
    public class PARAM_ImpinjDetailedVersion : PARAM_Custom, IGET_READER_CAPABILITIES_RESPONSE_Custom_Param
    {
        /// <summary>
        /// Passed as the size argument when the matching string's content is encoded; no shown code
        /// assigns them, so unless set they stay at their default of zero.
        /// </summary>
        private short ModelName_len;
        private short SerialNumber_len;
        private short SoftwareVersion_len;
        private short FirmwareVersion_len;
        private short FPGAVersion_len;
        private short PCBAVersion_len;
        /// <summary>
        /// Initialized to empty rather than null so every string is encoded by default; a string
        /// set to null is skipped by both encoders and by ToString, while FromBitArray reads all
        /// six strings unconditionally.
        /// </summary>
        public string ModelName = string.Empty;
        public string SerialNumber = string.Empty;
        public string SoftwareVersion = string.Empty;
        public string FirmwareVersion = string.Empty;
        public string FPGAVersion = string.Empty;
        public string PCBAVersion = string.Empty;
        /// <summary>
        /// Optional nested parameters; null means the sub-parameter is left out of both binary
        /// encodings and of ToString.
        /// </summary>
        public PARAM_ImpinjHubVersions ImpinjHubVersions;
        public PARAM_ImpinjArrayVersion ImpinjArrayVersion;
        public PARAM_ImpinjBLEVersion ImpinjBLEVersion;
        /// <summary>
        /// Extra custom parameters that follow the fixed fields; readonly, so the list object is
        /// never replaced, only filled.
        /// </summary>
        public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

        /// <summary>
        /// Vendor identifier of this custom parameter.
        /// </summary>
        public uint VENDOR_ID
        {
            // Returns the value set in the constructor, which FromBitArray also compares against
            // the input.
            get { return VendorIdentifier; }
        }

        /// <summary>
        /// Subtype of this custom parameter.
        /// </summary>
        public uint SUB_TYPE
        {
            get { return ParameterSubtype; }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref='PARAM_ImpinjDetailedVersion'/> class.
        /// </summary>
        public PARAM_ImpinjDetailedVersion ()
        {
            // These two values identify this parameter on the wire: both encoders write them right
            // after the header, and FromBitArray rejects any input whose vendor or subtype
            // differs.
            VendorIdentifier = 25882;
            ParameterSubtype = 29;
        }

        /// <summary>
        /// Adds custom parameters to a custom parameter.
        /// </summary>
        /// <param name="param">Custom parameter to add.</param>

        public bool AddCustomParameter (ICustom_Parameter param)
        {
            // Parameters marked with this interface are accepted whatever their concrete type.
            if (param is IImpinjDetailedVersion_Custom_Param) {
                Debug.Assert( param is IImpinjDetailedVersion_Custom_Param, "Custom Param error: only support PARAM_ImpinjDetailedVersion type custom parameter; Parent list: PARAM_ImpinjDetailedVersion, IGET_READER_CAPABILITIES_RESPONSE");
                this.Custom.Add(param);
                return true;
            } else {
                // Only an object whose exact type is PARAM_Custom passes; a subclass of
                // PARAM_Custom that lacks the interface above is rejected.
                if (param.GetType() == typeof(PARAM_Custom)) {  // This is an un-rocognized custom parameter
                    this.Custom.Add(param);
                    return true;
                }
                // A false result makes FromBitArray rewind and stop reading nested parameters, and
                // makes FromXmlNode drop the node.
                return false;
            }
        }

        /// <summary>
        /// Encodes a custom parameter into a BitArray.
        /// </summary>
        /// <param name="bArr">Preexisting BitArray to which objects are appended.</param>
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            // Remembered so the length field can be located and the byte count computed after
            // everything is appended.
            int startIndex = bArr.Length;

            if (this.tvCoding)
            {
                // TV form: a single set bit followed by a 7-bit type, with no length field, so
                // nothing is patched at the end.
                int bS1 = bArr.Length;
                bArr.Length++;
                bArr[bS1] = true;
                Util.AppendIntToBitArray((uint)this.typeID, 7, bArr);
            }
            else
            {
                // 6 bits reserved; each gets a 0.
                bArr.Length = bArr.Length + 6;

                // A 10-bit type follows the reserved bits; the next 16 bits are grown as zeros and
                // hold the place of the length, overwritten at the end.
                Util.AppendIntToBitArray((uint)this.typeID, 10, bArr);
                bArr.Length = bArr.Length + 16;
            }

            // Vendor and subtype take 32 bits each, so a TLV header plus these two fields is 96
            // bits before any string.
            Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
            Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);
            if (this.ModelName != null)
            {
                {
                    try
                    {

                        // Each string is a 16-bit count taken from string.Length followed by its
                        // content; if either call throws, the catch drops the error, whatever was
                        // already appended stays, and encoding goes on with the next field.
                        Util.AppendIntToBitArray((uint)this.ModelName.Length, 16, bArr);
                        Util.AppendObjToBitArray(this.ModelName, (int)this.ModelName_len, bArr);



                    }
                    catch { }
                }
            }

            // The remaining strings use the same layout, always in this order, which is the order
            // FromBitArray reads them.
            if (this.SerialNumber != null)
            {
                {
                    try
                    {

                        Util.AppendIntToBitArray((uint)this.SerialNumber.Length, 16, bArr);
                        Util.AppendObjToBitArray(this.SerialNumber, (int)this.SerialNumber_len, bArr);



                    }
                    catch { }
                }
            }

            if (this.SoftwareVersion != null)
            {
                {
                    try
                    {

                        Util.AppendIntToBitArray((uint)this.SoftwareVersion.Length, 16, bArr);
                        Util.AppendObjToBitArray(this.SoftwareVersion, (int)this.SoftwareVersion_len, bArr);



                    }
                    catch { }
                }
            }

            if (this.FirmwareVersion != null)
            {
                {
                    try
                    {

                        Util.AppendIntToBitArray((uint)this.FirmwareVersion.Length, 16, bArr);
                        Util.AppendObjToBitArray(this.FirmwareVersion, (int)this.FirmwareVersion_len, bArr);



                    }
                    catch { }
                }
            }

            if (this.FPGAVersion != null)
            {
                {
                    try
                    {

                        Util.AppendIntToBitArray((uint)this.FPGAVersion.Length, 16, bArr);
                        Util.AppendObjToBitArray(this.FPGAVersion, (int)this.FPGAVersion_len, bArr);



                    }
                    catch { }
                }
            }

            if (this.PCBAVersion != null)
            {
                {
                    try
                    {

                        Util.AppendIntToBitArray((uint)this.PCBAVersion.Length, 16, bArr);
                        Util.AppendObjToBitArray(this.PCBAVersion, (int)this.PCBAVersion_len, bArr);



                    }
                    catch { }
                }
            }

            // Sub-parameters follow the strings in a fixed order that FromBitArray relies on: hub,
            // array, BLE, then the Custom list.
            if (this.ImpinjHubVersions != null)
                this.ImpinjHubVersions.AppendToBitArray(bArr);

            if (this.ImpinjArrayVersion != null)
                this.ImpinjArrayVersion.AppendToBitArray(bArr);

            if (this.ImpinjBLEVersion != null)
                this.ImpinjBLEVersion.AppendToBitArray(bArr);

            if (this.Custom != null)
            {
                {
                    // Entries are appended in list order, after the three fixed sub-parameters.
                    int n = this.Custom.Length;
                    for (int i = 0; i < n; i++)
                    {
                        this.Custom[i].AppendToBitArray(bArr);
                    }
                }
            }

            if (!this.tvCoding)
            {
                // make length field correct
                BitArray tmp_bit_array = Util.ConvertIntToBitArray((uint)(bArr.Length - startIndex) / 8, 16);
                for (int i = 0; i < tmp_bit_array.Length; i++)
                {
                    // startIndex + 16 skips the 6 reserved bits and the 10 type bits to land on
                    // the placeholder.
                    bArr[startIndex + 16 + i] = tmp_bit_array[i];
                }

            }
        } //end of AppendToBitArray

        /// <summary>
        /// Encodes a custom parameter into the bit_array at cursor.
        /// </summary>
        /// <param name="bit_array">A BitArray into which the object gets written.</param>
        /// <param name="cursor">The cursor onto the bit_array.</param>
        public override void ToBitArray(ref bool[] bit_array, ref int cursor)
        {
            // Saved so the length can be computed from how far the cursor moved and written back
            // at originalCursor + 16.
            int originalCursor = cursor;

            if (this.tvCoding)
            {
                // The caller must supply an array large enough for the whole encoding; nothing
                // here grows it.
                bit_array[cursor] = (bool)true; cursor += 1;
                Util.ConvertIntToBitArray((uint)this.typeID, 7).CopyTo(bit_array, cursor); cursor += 7;
            }

            else
            {
                // 6 bits reserved; each gets a 0.
                cursor = cursor + 6;

                // Unlike AppendToBitArray, the 6 reserved bits are skipped without writing, so
                // they keep whatever bit_array already holds at those positions.
                Util.ConvertIntToBitArray((uint)this.typeID, 10).CopyTo(bit_array, cursor); cursor += 10;
                // Leaves room for the 16-bit length, which is written once the cursor has passed
                // the whole parameter.
                cursor = cursor + 16;
            }
            Util.ConvertIntToBitArray((uint)this.VendorIdentifier, 32).CopyTo(bit_array, cursor); cursor += 32;
            Util.ConvertIntToBitArray((uint)this.ParameterSubtype, 32).CopyTo(bit_array, cursor); cursor += 32;
            if (this.ModelName != null)
            {
                {
                    try
                    {

                        // Same layout as AppendToBitArray: a 16-bit character count, then the
                        // content bits, with the cursor advanced by however many bits the
                        // conversion produced; an exception is swallowed and the cursor keeps
                        // whatever advance it made before the failure.
                        BitArray tmp_bit_array = Util.ConvertIntToBitArray((uint)this.ModelName.Length, 16);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += 16;

                        tmp_bit_array = Util.ConvertObjToBitArray(this.ModelName, (int)this.ModelName_len);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += tmp_bit_array.Length;
                    }
                    catch { }
                }
            }

            if (this.SerialNumber != null)
            {
                {
                    try
                    {

                        BitArray tmp_bit_array = Util.ConvertIntToBitArray((uint)this.SerialNumber.Length, 16);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += 16;

                        tmp_bit_array = Util.ConvertObjToBitArray(this.SerialNumber, (int)this.SerialNumber_len);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += tmp_bit_array.Length;
                    }
                    catch { }
                }
            }

            if (this.SoftwareVersion != null)
            {
                {
                    try
                    {

                        BitArray tmp_bit_array = Util.ConvertIntToBitArray((uint)this.SoftwareVersion.Length, 16);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += 16;

                        tmp_bit_array = Util.ConvertObjToBitArray(this.SoftwareVersion, (int)this.SoftwareVersion_len);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += tmp_bit_array.Length;
                    }
                    catch { }
                }
            }

            if (this.FirmwareVersion != null)
            {
                {
                    try
                    {

                        BitArray tmp_bit_array = Util.ConvertIntToBitArray((uint)this.FirmwareVersion.Length, 16);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += 16;

                        tmp_bit_array = Util.ConvertObjToBitArray(this.FirmwareVersion, (int)this.FirmwareVersion_len);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += tmp_bit_array.Length;
                    }
                    catch { }
                }
            }

            if (this.FPGAVersion != null)
            {
                {
                    try
                    {

                        BitArray tmp_bit_array = Util.ConvertIntToBitArray((uint)this.FPGAVersion.Length, 16);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += 16;

                        tmp_bit_array = Util.ConvertObjToBitArray(this.FPGAVersion, (int)this.FPGAVersion_len);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += tmp_bit_array.Length;
                    }
                    catch { }
                }
            }

            if (this.PCBAVersion != null)
            {
                {
                    try
                    {

                        BitArray tmp_bit_array = Util.ConvertIntToBitArray((uint)this.PCBAVersion.Length, 16);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += 16;

                        tmp_bit_array = Util.ConvertObjToBitArray(this.PCBAVersion, (int)this.PCBAVersion_len);
                        tmp_bit_array.CopyTo(bit_array, cursor);
                        cursor += tmp_bit_array.Length;
                    }
                    catch { }
                }
            }

            // Nested parameters advance the shared cursor themselves, so they must be written in
            // this order for offsets to line up with the decoder.
            if (this.ImpinjHubVersions != null)
                this.ImpinjHubVersions.ToBitArray(ref bit_array, ref cursor);

            if (this.ImpinjArrayVersion != null)
                this.ImpinjArrayVersion.ToBitArray(ref bit_array, ref cursor);

            if (this.ImpinjBLEVersion != null)
                this.ImpinjBLEVersion.ToBitArray(ref bit_array, ref cursor);

            if (this.Custom != null)
            {
                {
                    int n = this.Custom.Length;
                    for (int i = 0; i < n; i++)
                    {
                        this.Custom[i].ToBitArray(ref bit_array, ref cursor);
                    }
                }
            }

            if (!this.tvCoding)
            {
                // make length field correct
                Util.ConvertIntToBitArray((uint)(cursor - originalCursor) / 8, 16).CopyTo(bit_array, originalCursor + 16);
            }
        } //end of ToBitArray

        /// <summary>
        /// decode a custom parameter from a BitArray at the given cursor position
        /// </summary>
        /// <param name="bit_array">The BitArray from which the value must be read.</param>
        /// <param name="cursor">The cursor position at the BitArray.</param>
        /// <param name="length">length of the bit_array.</param>
        public static PARAM_ImpinjDetailedVersion FromBitArray(ref BitArray bit_array, ref int cursor, int length)
        {
            // Returns null without moving the cursor when no bits remain, so a caller can probe
            // for this parameter.
            if (cursor >= length) return null;

            int val_len = 0;

            int startCursor = cursor; // save cursor
            object val = null;


            //decode the content of passed BitArray in the params
            PARAM_ImpinjDetailedVersion cp = new PARAM_ImpinjDetailedVersion();

            // The first bit tells TV from TLV and is read without advancing, so the 6-bit skip
            // below covers it as one of the reserved bits; a TV bit returns null with the cursor
            // unchanged.
            cp.tvCoding = bit_array[cursor];
            if (cp.tvCoding)
            {
                // 'Not a TLV custom param.';
                return null;
            }
            {
                // 6 bits are reserved; skip them.
                cursor = cursor + 6;

                // The 10-bit type is compared with the one a fresh instance carries; on mismatch
                // the cursor goes back to startCursor so another decoder can try the same bits.
                if (cp.TypeID != (uint)Util.CalculateVal(ref bit_array, ref cursor, 10))
                {
                    // 'This is not the custom parameter you are looking for.';
                    cursor = startCursor; // reset cursor
                    return null;
                }

                cp.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);
                // The length is in bytes and counts from the start of the header, so a length of
                // 24 puts endCursor 192 bits after startCursor.
                int endCursor = startCursor + cp.length * 8; // index at the end of this param

                // The || short-circuits: if the vendor differs, the subtype is not read; either
                // way the cursor is rewound, so only a full match consumes the header.
                if ((uint)(Util.CalculateVal(ref bit_array, ref cursor, 32)) != cp.VendorIdentifier || (uint)(Util.CalculateVal(ref bit_array, ref cursor, 32)) != cp.ParameterSubtype)
                {
                    // 'This is not the custom parameter you are looking for.';
                    cursor = startCursor; // reset cursor
                    return null;
                }

                // Once the header has matched, a cursor past the input or past this parameter's
                // declared end is treated as a malformed message and throws instead of returning
                // null.
                if ((cursor > length) || (cursor > endCursor))
                    throw new Exception("Input data is not a complete LLRP message");

                // The count the encoders wrote before each string is read first and decides how
                // much content is converted; val is reused for every string field.
                val_len = Util.DetermineFieldLength(ref bit_array, ref cursor);
                Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(string), val_len);
                cp.ModelName = (string)val;

                if ((cursor > length) || (cursor > endCursor))
                    throw new Exception("Input data is not a complete LLRP message");

                val_len = Util.DetermineFieldLength(ref bit_array, ref cursor);
                Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(string), val_len);
                cp.SerialNumber = (string)val;

                if ((cursor > length) || (cursor > endCursor))
                    throw new Exception("Input data is not a complete LLRP message");

                val_len = Util.DetermineFieldLength(ref bit_array, ref cursor);
                Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(string), val_len);
                cp.SoftwareVersion = (string)val;

                if ((cursor > length) || (cursor > endCursor))
                    throw new Exception("Input data is not a complete LLRP message");

                val_len = Util.DetermineFieldLength(ref bit_array, ref cursor);
                Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(string), val_len);
                cp.FirmwareVersion = (string)val;

                if ((cursor > length) || (cursor > endCursor))
                    throw new Exception("Input data is not a complete LLRP message");

                val_len = Util.DetermineFieldLength(ref bit_array, ref cursor);
                Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(string), val_len);
                cp.FPGAVersion = (string)val;

                if ((cursor > length) || (cursor > endCursor))
                    throw new Exception("Input data is not a complete LLRP message");

                val_len = Util.DetermineFieldLength(ref bit_array, ref cursor);
                Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref val, typeof(string), val_len);
                cp.PCBAVersion = (string)val;
                // Each optional sub-parameter gets whatever its decoder returns, null included,
                // tried in the same order the encoders write them.
                cp.ImpinjHubVersions = PARAM_ImpinjHubVersions.FromBitArray(ref bit_array, ref cursor, length);
                cp.ImpinjArrayVersion = PARAM_ImpinjArrayVersion.FromBitArray(ref bit_array, ref cursor, length);
                cp.ImpinjBLEVersion = PARAM_ImpinjBLEVersion.FromBitArray(ref bit_array, ref cursor, length);
                // Bits left before endCursor are read as nested custom parameters until one fails,
                // overruns or is rejected.
                while (cursor < endCursor)
                {
                    //record this cursor position
                    int pos = cursor;
                    ICustom_Parameter param = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
                    // A parameter that ends beyond endCursor is not added, since it would overrun
                    // this parameter's declared length; it and bits that are no custom parameter
                    // are left for the enclosing decoder.
                    if (param != null && cursor <= endCursor)
                    {
                        //The parameter is decoded, now add it to the Custom array.
                        if (!cp.AddCustomParameter(param))
                        {
                            //This parameter cannot be added.
                            cursor = pos;
                            // Restoring pos un-reads the rejected parameter and ends this loop, so
                            // those bits remain for the caller.
                            break;
                        }
                    }
                    else { cursor = pos; break; }
                } //end of while
            }

            // The cursor is left where the last accepted nested parameter ended.
            return cp;
        } //end of FromBitArray

        /// <summary>
        /// Generates a String representation of an <see cref='PARAM_ImpinjDetailedVersion'/> object.
        /// </summary>
        public override string ToString()
        {
            // Builds an XML fragment with the Impinj prefix declared on the root element, the
            // strings as child elements and each nested parameter's own text indented one level.
            string result = "<Impinj:ImpinjDetailedVersion";
            result = result + "\r\n";
            result = result + string.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");
            result = result + "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
            result = result + string.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50/impinj.xsd") + "\r\n>";
            result = result + "\r\n";
            if (this.ModelName != null)
            {
                // Strings pass through Util's array-type formatter with the utf8v type, the same
                // type FromXmlNode uses to parse them back.
                result = result + "  <Impinj:ModelName>" + Util.ConvertArrayTypeToString(this.ModelName, "utf8v", "") + "</Impinj:ModelName>";
                result = result + "\r\n";
            }

            if (this.SerialNumber != null)
            {
                result = result + "  <Impinj:SerialNumber>" + Util.ConvertArrayTypeToString(this.SerialNumber, "utf8v", "") + "</Impinj:SerialNumber>";
                result = result + "\r\n";
            }

            if (this.SoftwareVersion != null)
            {
                result = result + "  <Impinj:SoftwareVersion>" + Util.ConvertArrayTypeToString(this.SoftwareVersion, "utf8v", "") + "</Impinj:SoftwareVersion>";
                result = result + "\r\n";
            }

            if (this.FirmwareVersion != null)
            {
                result = result + "  <Impinj:FirmwareVersion>" + Util.ConvertArrayTypeToString(this.FirmwareVersion, "utf8v", "") + "</Impinj:FirmwareVersion>";
                result = result + "\r\n";
            }

            if (this.FPGAVersion != null)
            {
                result = result + "  <Impinj:FPGAVersion>" + Util.ConvertArrayTypeToString(this.FPGAVersion, "utf8v", "") + "</Impinj:FPGAVersion>";
                result = result + "\r\n";
            }

            if (this.PCBAVersion != null)
            {
                result = result + "  <Impinj:PCBAVersion>" + Util.ConvertArrayTypeToString(this.PCBAVersion, "utf8v", "") + "</Impinj:PCBAVersion>";
                result = result + "\r\n";
            }


            // Nested parameters follow the strings in the same order as the binary encoding; null
            // ones produce no text.
            if (this.ImpinjHubVersions != null)
                result = result + Util.Indent(this.ImpinjHubVersions.ToString());

            if (this.ImpinjArrayVersion != null)
                result = result + Util.Indent(this.ImpinjArrayVersion.ToString());

            if (this.ImpinjBLEVersion != null)
                result = result + Util.Indent(this.ImpinjBLEVersion.ToString());

            if (this.Custom != null)
            {
                {
                    int n = this.Custom.Length;
                    for (int i = 0; i < n; i++)
                    {
                        result = result + Util.Indent(this.Custom[i].ToString());
                    }
                }
            }

            result = result + "</Impinj:ImpinjDetailedVersion>";
            result = result + "\r\n";
            return result;
        }

        /// <summary>
        /// Parses an XML element representing an LLRP custom parameter
        /// </summary>
        /// <param name="node">The "root" node of the XML element</param>
        /// <returns>A PARAM_ImpinjDetailedVersion instance populated by the XML</returns>
        public static PARAM_ImpinjDetailedVersion FromXmlNode(System.Xml.XmlNode node)
        {
            // Tracks custom nodes already added; it starts empty, so it only keeps a node that
            // appears twice in the list from being added twice.
            ArrayList nodeProcessed = new ArrayList();

            // The default and llrp prefixes map to the core namespace and Impinj to the vendor
            // namespace, so the lookups that take ns can resolve those prefixes.
            System.Xml.XmlNamespaceManager ns = new System.Xml.XmlNamespaceManager(node.OwnerDocument.NameTable);
            ns.AddNamespace( "", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            ns.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
            ns.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.50");

            PARAM_ImpinjDetailedVersion cp = new PARAM_ImpinjDetailedVersion();
            string str_val = null;
            XmlNodeList nodeList;

            // Each string is read by element name and parsed with the utf8v type; whatever XmlUtil
            // returns is passed on to the parser unchecked.
            str_val = XmlUtil.GetNodeValue(node, "ModelName");
            cp.ModelName = (string)Util.ParseArrayTypeFromString(str_val, "utf8v", "");

            str_val = XmlUtil.GetNodeValue(node, "SerialNumber");
            cp.SerialNumber = (string)Util.ParseArrayTypeFromString(str_val, "utf8v", "");

            str_val = XmlUtil.GetNodeValue(node, "SoftwareVersion");
            cp.SoftwareVersion = (string)Util.ParseArrayTypeFromString(str_val, "utf8v", "");

            str_val = XmlUtil.GetNodeValue(node, "FirmwareVersion");
            cp.FirmwareVersion = (string)Util.ParseArrayTypeFromString(str_val, "utf8v", "");

            str_val = XmlUtil.GetNodeValue(node, "FPGAVersion");
            cp.FPGAVersion = (string)Util.ParseArrayTypeFromString(str_val, "utf8v", "");

            str_val = XmlUtil.GetNodeValue(node, "PCBAVersion");
            cp.PCBAVersion = (string)Util.ParseArrayTypeFromString(str_val, "utf8v", "");


            // Only the first matching element is used for each nested parameter; if none is found
            // the field stays null.
            nodeList = XmlUtil.GetXmlNodes(node, "ImpinjHubVersions", ns);
            if (nodeList.Count != 0)
            {
                cp.ImpinjHubVersions = PARAM_ImpinjHubVersions.FromXmlNode(nodeList[0]);
            }

            nodeList = XmlUtil.GetXmlNodes(node, "ImpinjArrayVersion", ns);
            if (nodeList.Count != 0)
            {
                cp.ImpinjArrayVersion = PARAM_ImpinjArrayVersion.FromXmlNode(nodeList[0]);
            }

            nodeList = XmlUtil.GetXmlNodes(node, "ImpinjBLEVersion", ns);
            if (nodeList.Count != 0)
            {
                cp.ImpinjBLEVersion = PARAM_ImpinjBLEVersion.FromXmlNode(nodeList[0]);
            }

            // The names of the three nested parameters handled above are passed, together with the
            // namespace manager, when collecting the remaining custom children.
            string[] productNames = { "ImpinjHubVersions", "ImpinjArrayVersion", "ImpinjBLEVersion" };
            ArrayList nl = XmlUtil.GetXmlNodeCustomChildren(node, productNames, ns);
            if (nl != null)
            {
                for (int i = 0; i < nl.Count; i++)
                {
                    if (!nodeProcessed.Contains(nl[i]))
                    {
                        // A child is kept only if the factory decodes it and AddCustomParameter
                        // accepts it; otherwise it is dropped without error.
                        ICustom_Parameter custom_param = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((System.Xml.XmlNode)nl[i]);
                        if (custom_param != null && cp.AddCustomParameter(custom_param))
                        {
                            nodeProcessed.Add(nl[i]);
                        }
                    }
                }
            }
            return cp;
        }

    } //end PARAM_ImpinjDetailedVersion

} //end of namespace
