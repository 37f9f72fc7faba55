/*
 * Models one vendor-specific LLRP custom parameter that carries an encode-data cache ID, a
 * threshold and a count, and converts it between the object form, binary LLRP and XML.
 * AppendToBitArray and ToBitArray write the TLV header, the vendor and subtype words, the three
 * fields and then any nested custom parameters, backfilling the byte length last. FromBitArray
 * reverses this and returns null without consuming input when the bits belong to some other
 * parameter. ToString and FromXmlNode do the same round trip through XML text, and both decoders
 * route nested parameters through AddCustomParameter.
 */
using System;

using System.Xml; // for XmlNode

using System.Collections; // for BitArray
using System.Collections.Generic;
using Org.LLRP.LTK.LLRPV1;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    using Impinj=Org.LLRP.LTK.LLRPV1.Impinj;

    /// <summary>
    /// Being a PARAM_Custom, it is identified on the wire by the vendor identifier and subtype pair
    /// set in the constructor, not by typeID alone; the decoder rejects any input where either word
    /// differs.
    /// </summary>
    public class PARAM_ImpinjLowEncodeDataThresholdEvent
		: PARAM_Custom, IReaderEventNotificationData_Custom_Param
    {
        //--------------------
        //  Field Information
        //--------------------
        
        public UInt32 EncodeDataCacheID = 0;
		/// <summary>
		/// These length fields start at 0 and are handed unchanged to the Util encode calls for
		/// their fields.
		/// </summary>
		private short EncodeDataCacheID_len = 0;
        
        public UInt16 Threshold = 0;
		private short Threshold_len = 0;
        
        public UInt16 Count = 0;
		private short Count_len = 0;
        

        //------------------------
        //  Parameter Information
        //------------------------
        
		public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();

        //---------------------
        //  Local Construtors
        //---------------------
        public PARAM_ImpinjLowEncodeDataThresholdEvent()
        {
			// The decoder compares incoming vendor and subtype words against these constructor
			// values, so every instance matches only this exact pair.
			this.VendorIdentifier = (uint) 25882;
			this.ParameterSubtype = (uint) 1513;
        }

		/// <summary>
		/// Read-only aliases over the inherited identifier fields; setting VendorIdentifier or
		/// ParameterSubtype changes what these return.
		/// </summary>
		public uint VENDOR_ID
		{
			get { return this.VendorIdentifier; }
		}
		public uint SUB_TYPE
		{
			get { return this.ParameterSubtype; }
		}

		//----------------------------------
		//  Generic AddCustomParameter
		//----------------------------------
        public bool AddCustomParameter(ICustom_Parameter param)
		{
			// see if it is a formally recognized sub-parameter
			if ( (param as IImpinjLowEncodeDataThresholdEvent_Custom_Param )  != null )
			{
				// Accepted because the parameter implements the interface declared for this
				// parameter's own sub-parameters.
				this.Custom.Add(param);
				return true;
			}
			else if ( param.GetType() == typeof (PARAM_Custom  ) )
			{
				// The exact type check means only a plain PARAM_Custom passes here; a subclass
				// that lacks the interface is refused.
				this.Custom.Add(param);
				return true;
			}

			// A false result makes FromBitArray rewind and stop, and makes FromXmlNode leave the
			// node out of HandledNodes.
			return false;
		}
        //------------
        //  Encoding
        //------------
        public override void AppendToBitArray(AutoGrowingBitArray bArr)
        {
            // Remembered so the byte length can be computed from the bits appended and written
            // back into the header at startLength + 16.
            int startLength = bArr.Length;

            //-------------------------
            //  encode the tv bit
            //-------------------------
            if (tvCoding == true)
            {
                int start = bArr.Length;
                // Appends the single TV flag bit and sets it; the 7-bit type follows, and no
                // length field is written in this form.
                bArr.Length += 1;
                bArr[start] = true;

                Util.AppendIntToBitArray((uint)this.typeID, 7, bArr);
            }
            else
            {
                // 6 6binary zeros reserved
                // 10b parameter type
                // 16b length of this parameter

                bArr.Length += 6;
                // The 6 reserved bits were added as zeros just above; 16 more bits are reserved
                // after the type and filled in at the end.
                Util.AppendIntToBitArray((uint)this.typeID, 10, bArr);
                // encode the length of this LV param, but don't know yet what it is.
                bArr.Length += 16;
            }

			// encode the Vendor Identifier
			Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
			// Encode the Subtype
			Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);
            try
            {
                // Each field is encoded in its own try block, so an exception from one field is
                // swallowed and encoding moves on to the next field.
                Util.AppendObjToBitArray(this.EncodeDataCacheID,
                    this.EncodeDataCacheID_len, bArr);
            }
            catch
            {
            }
            try
            {
                Util.AppendObjToBitArray(this.Threshold,
                    this.Threshold_len, bArr);
            }
            catch
            {
            }
            try
            {
                Util.AppendObjToBitArray(this.Count,
                    this.Count_len, bArr);
            }
            catch
            {
            }

			// encode the Custom array
			if (this.Custom != null)
			{
				// Nested parameters are appended after the fixed fields in list order, and their
				// bits count toward this parameter's length.
				int cnt = this.Custom.Length;
				for(int cmp = 0;	cmp < cnt; cmp++)
					this.Custom[cmp].AppendToBitArray(bArr);
			}

            //-------------------------------
            //  Encode the byte length
            //--------------------------------
            if (tvCoding == false)
            {
                // Bit count divided by 8 gives bytes; for example 160 appended bits give a length
                // of 20, written MSB-first into the 16 reserved bits after the 6 reserved and 10
                // type bits.
                UInt32 Length = (uint) (bArr.Length - startLength)/8;
                BitArray Len = Util.ConvertIntToBitArray(Length, 16);
                for (int i = 0; i < Len.Length; i++)
                    bArr[startLength + 16 + i] = Len[i];
            }

        }
        /// <summary>
        /// Writes into a caller-supplied array that must already be large enough, advancing cursor
        /// past everything written.
        /// </summary>
        public override void ToBitArray(ref bool[] bit_array, ref int cursor)
        {
            // Saved so the length can be derived from how far cursor moves and so the length slot
            // at orig_cursor + 16 can be located.
            int orig_cursor = cursor;
            //-------------------------
            //  encode the tv bit
            //-------------------------

            if (tvCoding == true)
            {
                // Sets the TV flag at the cursor, then copies the 7-bit type right after it.
                bit_array[cursor] = true;
                cursor = cursor + 1;
                BitArray Type = Util.ConvertIntToBitArray((UInt32)this.typeID, 7);
                Type.CopyTo(bit_array, cursor);
                cursor = cursor + 7;
            }
            else
            {
                // 6 6binary zeros reserved
                // 10b parameter type
                // 16b length of this parameter
                cursor = cursor + 6;
                BitArray Type = Util.ConvertIntToBitArray((UInt32)this.typeID, 10);
                Type.CopyTo(bit_array, cursor);
                cursor = cursor + 10;
                // Skips the 16-bit length slot for now; it is filled once all content, including
                // nested parameters, has been written.
                cursor = cursor + 16;
            }
			BitArray Vendor_identifier = Util.ConvertIntToBitArray(this.VendorIdentifier, 32);
			Vendor_identifier.CopyTo(bit_array, cursor);
			cursor = cursor + 32;
			BitArray Subtype = Util.ConvertIntToBitArray(this.ParameterSubtype, 32);
			Subtype.CopyTo(bit_array, cursor);
			cursor = cursor + 32;
            // Same per-field try pattern as AppendToBitArray: a field whose conversion throws is
            // skipped and the cursor does not move for it.
            try
            {
                BitArray EncodeDataCacheID = Util.ConvertObjToBitArray(this.EncodeDataCacheID, this.EncodeDataCacheID_len);
                EncodeDataCacheID.CopyTo(bit_array, cursor);
                cursor = cursor + EncodeDataCacheID.Length;
            }
            catch
            {
            }
            try
            {
                BitArray Threshold = Util.ConvertObjToBitArray(this.Threshold, this.Threshold_len);
                Threshold.CopyTo(bit_array, cursor);
                cursor = cursor + Threshold.Length;
            }
            catch
            {
            }
            try
            {
                BitArray Count = Util.ConvertObjToBitArray(this.Count, this.Count_len);
                Count.CopyTo(bit_array, cursor);
                cursor = cursor + Count.Length;
            }
            catch
            {
            }

			if (this.Custom != null)
			{
				int cnt = this.Custom.Length;
				for(int cmp = 0;	cmp < cnt; cmp++)
                    this.Custom[cmp].ToBitArray(ref bit_array, ref cursor);
			}

            //-------------------------------
            //  Encode the byte length
            //-------------------------------
            if (tvCoding == false)
            {
                // Same bits-to-bytes rule as AppendToBitArray, measured by cursor distance instead
                // of array growth.
                UInt32 Length = (uint)(cursor - orig_cursor) / 8;
                BitArray Len = Util.ConvertIntToBitArray(Length, 16);
                Len.CopyTo(bit_array, orig_cursor + 16);
            }
        }


        //-------------
        //  Decoding
        //-------------
        public static PARAM_ImpinjLowEncodeDataThresholdEvent FromBitArray(
            ref BitArray bit_array, ref int cursor, int length)
        {
            // 6 6binary zeros reserved
            // 10b parameter type
            // 16b length of this parameter

            if (!(cursor < length))     return null;
            // start marks where this parameter begins, used for rewinding on mismatch and for
            // computing end.
            int bytes_to_process = 0, start = cursor;

            PARAM_ImpinjLowEncodeDataThresholdEvent retval = new PARAM_ImpinjLowEncodeDataThresholdEvent();
            int type = 0;

            //----------------------------
            //  determine the encoding
            //----------------------------
            retval.tvCoding = bit_array[cursor];
            // Only the long TLV form is decoded; a set TV bit returns null, and the cursor has not
            // moved at that point.
            if( retval.tvCoding == true )
            {
                // TV encoding is not supported.  This should not have been called.
                return null;
            }
            else
            {
                // skip the 6 reserved bits.
                cursor = cursor + 6;
                type = (int) Util.CalculateVal(ref bit_array, ref cursor, 10);

                // A different type means the bits belong to another parameter, so the cursor is
                // rewound to start for the caller's next attempt.
                if (type != retval.TypeID)
                {
                    cursor = start;
                    return null;
                }
            }

            //-------------------------------
            //  get the TL or TLV byte length
            //-------------------------------
            retval.length = (ushort) Util.DetermineFieldLength(ref bit_array, ref cursor);
            // end is in bits from start, for example a length of 20 bytes gives end = start + 160.
            int end = start + retval.length * 8;

			uint vendor_identifier = (uint) (Util.CalculateVal(ref bit_array, ref cursor, 32));
			uint subtype = (uint) (Util.CalculateVal(ref bit_array, ref cursor, 32));
			// Both words have been read at this point; on mismatch the cursor goes back to start
			// so another custom decoder can try.
			if (( retval.VendorIdentifier != vendor_identifier) || (retval.ParameterSubtype != subtype ) )
			{
				cursor = start;
				return null;
			}

            // Checked before each field: input that is already past the available bits or this
            // parameter's end throws instead of being read.
            if (cursor > length || cursor > end )
                throw new Exception("Input data is not a complete LLRP message");
            // Despite its name, bytes_to_process is passed as a bit count: 32 for the UInt32 and
            // 16 for each UInt16.
            bytes_to_process = 32;
            object o_EncodeDataCacheID = null;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref o_EncodeDataCacheID, typeof(UInt32), bytes_to_process);
            retval.EncodeDataCacheID = (UInt32) o_EncodeDataCacheID;
            if (cursor > length || cursor > end )
                throw new Exception("Input data is not a complete LLRP message");
            bytes_to_process = 16;
            object o_Threshold = null;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref o_Threshold, typeof(UInt16), bytes_to_process);
            retval.Threshold = (UInt16) o_Threshold;
            if (cursor > length || cursor > end )
                throw new Exception("Input data is not a complete LLRP message");
            bytes_to_process = 16;
            object o_Count = null;
            Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref o_Count, typeof(UInt16), bytes_to_process);
            retval.Count = (UInt16) o_Count;

			// decode the custom
			while ((cursor < end ) )
			{
				// Kept so a rejected or unrecognised sub-parameter can be rewound and left for the
				// caller.
				int prior_cursor = cursor;
				ICustom_Parameter selected_param = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);

				// A sub-parameter that decoded but ran past this parameter's end is not kept, nor
				// are bits that are no sub-parameter: both are left for the caller.
				if (selected_param != null && cursor <= end)
				{
                    // A sub-parameter that decodes but is refused by AddCustomParameter is rewound
                    // and ends the loop rather than being skipped.
                    if (!retval.AddCustomParameter(selected_param))
					{
						// not recognized.
						cursor = prior_cursor;
						break;
					}
				}
				else { cursor = prior_cursor; break; }

                // Also ends the loop once end is reached.
                if (cursor >= end)
                    break;
			}

            return retval;
        }

#region ToString
		//------------
		//  Display
		//------------
		public override string ToString()
        {
            string result;
            result = "<Impinj:ImpinjLowEncodeDataThresholdEvent";
            result += "\r\n";
            // The schema URI is written inline twice, as the namespace and inside schemaLocation,
            // so a change must touch both.
            result += string.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");
			result += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
			// The closing ">" of the start tag follows the schemaLocation attribute.
			result += string.Format("    xsi:schemaLocation=\"{0} {1}\"",
				"http://developer.impinj.com/ltk/schema/encoding/xml/1.18",
				"http://developer.impinj.com/ltk/schema/encoding/xml/1.18/impinj.xsd") +  "\r\n" + ">";
			result += "\r\n";
			// Each field becomes one child element using the same type codes FromXmlNode parses,
			// so output can be read back.
			result += "  <Impinj:EncodeDataCacheID>" + Util.ConvertValueTypeToString(this.EncodeDataCacheID, "u32", "") + "</Impinj:EncodeDataCacheID>";
			result += "\r\n";
			result += "  <Impinj:Threshold>" + Util.ConvertValueTypeToString(this.Threshold, "u16", "") + "</Impinj:Threshold>";
			result += "\r\n";
			result += "  <Impinj:Count>" + Util.ConvertValueTypeToString(this.Count, "u16", "") + "</Impinj:Count>";
			result += "\r\n";
			if (this.Custom != null)
			{
				int cnt = this.Custom.Length;
				// Each nested parameter renders itself and is indented as a child element before
				// the closing tag.
				for(int cmp = 0;	cmp < cnt; cmp++)
					result += Util.Indent(this.Custom[cmp].ToString());
			}
			result += "</Impinj:ImpinjLowEncodeDataThresholdEvent>";
			result += "\r\n";
			return result;
        }
#endregion

#region FromXmlNode
        /// <summary>
        /// Builds the parameter from an XML element, reading the three fields by element name and
        /// then collecting nested custom children.
        /// </summary>
        public static PARAM_ImpinjLowEncodeDataThresholdEvent FromXmlNode(XmlNode node)
        {
			ArrayList HandledNodes = new ArrayList();
			string val;
			XmlNamespaceManager ns = new XmlNamespaceManager(node.OwnerDocument.NameTable);
			// Binds the empty prefix and "llrp" to the core LLRP namespace and "Impinj" to the
			// vendor namespace for the lookup of custom children below.
			ns.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
			ns.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
			ns.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");

            PARAM_ImpinjLowEncodeDataThresholdEvent ThisParam =
                 new  PARAM_ImpinjLowEncodeDataThresholdEvent();

			val = XmlUtil.GetNodeValue(node, "EncodeDataCacheID");
			ThisParam.EncodeDataCacheID = (UInt32) Util.ParseValueTypeFromString(val, "u32", "");
			val = XmlUtil.GetNodeValue(node, "Threshold");
			ThisParam.Threshold = (UInt16) Util.ParseValueTypeFromString(val, "u16", "");
			val = XmlUtil.GetNodeValue(node, "Count");
			ThisParam.Count = (UInt16) Util.ParseValueTypeFromString(val, "u16", "");

               // Empty, so no element name is excluded when custom children are gathered; the
               // three field elements are read by name above.
               string[] handledElementNames = new string[0];

			ArrayList Custom = XmlUtil.GetXmlNodeCustomChildren(node, handledElementNames, ns);
			if (Custom != null)
			{
				int i;
				for(i = 0; i < Custom.Count; i++)
				{
					// HandledNodes is filled only by this loop, so this skips a node already
					// accepted earlier in the same list.
					if(HandledNodes.Contains(Custom[i]))
						continue;
					ICustom_Parameter cp = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode) Custom[i]);
					if ( cp != null)
					{
						// A node that decodes but is refused by AddCustomParameter is dropped
						// without error, unlike the binary decoder, which stops there.
						if (ThisParam.AddCustomParameter(cp) == true)
						{
							HandledNodes.Add(Custom[i]);
						}
					}
				}
			}
            return ThisParam;
        }
#endregion
    }
}
