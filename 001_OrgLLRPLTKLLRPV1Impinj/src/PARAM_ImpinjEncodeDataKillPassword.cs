using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
   /// <summary>
   /// Custom LLRP parameter carrying the kill password for an encode-data operation; binary form is
   /// header, vendor id, subtype, a 32-bit password, then any nested custom parameters.
   /// </summary>
   public class PARAM_ImpinjEncodeDataKillPassword : PARAM_Custom
   {
      /// <summary>Returns the constant VendorIdentifier (used to represent Impinj VendorIdentifier) </summary>
      public UInt32 VENDOR_ID
      {
         get { return this.VendorIdentifier; }
      }

      /// <summary>Returns the constant ParameterSubtype (used to represent PARAM_ImpinjEncodeDataKillPassword Parameter Subtype) </summary>
      public UInt32 SUB_TYPE
      {
         get { return this.ParameterSubtype; }
      }

      /// <summary>
      /// Sent as a full 32-bit value and shown as hex in XML; defaults to 0 when not set.
      /// </summary>
      public UInt32 KillPassword = 0;

      /// <summary>
      /// Never assigned here, so it keeps its default of 0 and is passed as the bit length for the
      /// password field.
      /// </summary>
      private Int16 KillPassword_len;

      public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();


      /// <summary>Constructor.
      /// Parameters will default to the correct VendorIdentifier and ParameterSubtype
      /// </summary>
      public PARAM_ImpinjEncodeDataKillPassword()
      {
         // Vendor and subtype are fixed at construction; FromBitArray rejects input whose values
         // differ from these.
         this.VendorIdentifier = 25882;
         this.ParameterSubtype = 1508;
      }


      /// <summary>
      /// Add Custom parameter
      /// </summary>
      /// <param name="param"> Custom parameter to add </param>
      /// <returns>Success of addition </returns>
      public bool AddCustomParameter(ICustom_Parameter param)
      {


         // Ensure the Custom parameter is of the proper type.
         if (param as IImpinjEncodeDataKillPassword_Custom_Param != null)
         {
            this.Custom.Add(param);
            return true;
         }

         // An exact-type check, so subclasses of PARAM_Custom that lack the marker interface are
         // refused here.
         if (param.GetType() == typeof(PARAM_Custom))
         {
            this.Custom.Add(param);
            return true;
         }
         return false;
      }


      /// <summary>
      /// Appends to the AutoGrowingBitarray a binary representation
      /// of the parameter
      /// </summary>
      /// <param name="bArr">an autogrowing bit array </param>                     
      public override void AppendToBitArray(AutoGrowingBitArray bArr)
      {
         // Encode the TVs and TLVs into the bit string
         int totLengthIndex = bArr.Length;

         // Indicate tv or tlv
         if (this.tvCoding)
         {
            int currIndex = bArr.Length;
            bArr.Length++;
            bArr [currIndex] = true;
            Util.AppendIntToBitArray((uint) this.typeID, 7, bArr);
         }
         else
         {
            // TLV header layout: 6 reserved bits, 10-bit type, 16-bit byte length, 32 bits in all
            // before the vendor id.
            bArr.Length += 6; //Reserved
            Util.AppendIntToBitArray((uint) this.typeID, 10, bArr);
            // The length is left as zero bits now and patched once the body and nested parameters
            // have been appended.
            bArr.Length += 16; //Length, filled in at the end

         }
         Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
         Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);

         // Any exception while encoding the password is swallowed, so the field can be absent from
         // the output without any error.
         try
         {
            Util.AppendObjToBitArray(this.KillPassword, this.KillPassword_len, bArr);
         }
         catch
         {
         }

         if (this.Custom != null)
         {
            int custom_index;
            int Custom_len = this.Custom.Length;
            for (custom_index = 0; custom_index < Custom_len; custom_index++)
            {
               ((IParameter) this.Custom [custom_index]).AppendToBitArray(bArr);
            }
         }
         // TV coding has no length field, so only the TLV form is back-patched.
         if (this.tvCoding == false)
         {
            // Set the length appropriately.
            UInt32 length = (uint) ((bArr.Length - totLengthIndex) / 8);
            // The length counts bytes from the header start; e.g. 104 bits of header, ids and
            // password give 13.
            System.Collections.BitArray bitLength = Util.ConvertIntToBitArray(
                                                                              length,
                                                                              16);
            int i;
            for (i = 0; i < bitLength.Length; i++)
            {
               // The length sits 16 bits after the start, right after the reserved bits and type.
               bArr [totLengthIndex + 16 + i] = bitLength [i];
            }
         }
      }

      /// <summary>
      /// Puts the binary representation of the parameter in the ref bool array at cursor
      /// </summary>
      /// <param name="bit_array"> output: bool array representing the Param_Out message bit data</param>
      /// <param name="cursor"> input: which element to start putting bit data in. MAY NOT BE BYTE ALIGNED.
      /// output: first bit after this param's bit data location.</param>
      public override void ToBitArray(ref bool[] bit_array,  ref  int cursor)
      {
         // Kept so the 16-bit length slot can be written after the body size is known.
         int totLengthIndex = cursor; //The beginning of this param.

         // Encode the type and length into the bit string
         if (this.tvCoding)
         {
            bit_array [cursor] = true;
            cursor++;

            BitArray cid = Util.ConvertIntToBitArray(
                                                     (uint) this.typeID,
                                                     7);
            cid.CopyTo(bit_array, cursor);
            cursor += 7;
         }
         else
         {
            cursor += 6;  //Reserved
            BitArray cid = Util.ConvertIntToBitArray(
                                                     (uint) this.typeID,
                                                     10);
            cid.CopyTo(bit_array, cursor);
            cursor += 10;
            // The length slot is skipped but not cleared; it is filled at the end of this method.
            cursor += 16; //Length, filled in at the end
         }

         BitArray id = Util.ConvertIntToBitArray(
                                                 this.VendorIdentifier,
                                                 32);
         id.CopyTo(bit_array, cursor);
         cursor += 32;
         id = Util.ConvertIntToBitArray(this.ParameterSubtype, 32);
         id.CopyTo(bit_array, cursor);
         cursor += 32;


         try
         {
            BitArray ba = Util.ConvertObjToBitArray(this.KillPassword, this.KillPassword_len);
            ba.CopyTo(bit_array, cursor);
            cursor += ba.Length;
         }
         catch
         {
         }


         if (this.Custom != null)
         {
            int custom_index;
            int Custom_len = this.Custom.Length;
            for (custom_index = 0; custom_index < Custom_len; custom_index++)
            {
               ((IParameter) this.Custom [custom_index]).ToBitArray(ref bit_array, ref cursor);
            }
         }

         // Set the length appropriately.
         if (this.tvCoding == false)
         {
            // Set the length appropriately.
            UInt32 length = (uint) ((cursor - totLengthIndex) / 8);
            BitArray bitLength = Util.ConvertIntToBitArray(length, 16);
            // Dividing by 8 truncates, so a body that is not byte aligned reports a shorter
            // length.
            bitLength.CopyTo(bit_array, totLengthIndex + 16);
         }
      }

      /// <summary>
      /// Builds a parameter from a bit_array
      /// </summary>
      /// <param name="bit_array"> input: bool array representing the Param_Out message bit data</param>
      /// <param name="cursor"> input: which element to start pulling bit data from. May NOT  be byte aligned
      /// output: first bit after this param's bit data location.</param>
      /// <param name="length"> input: maximum length of bit_array</param>
      public static PARAM_ImpinjEncodeDataKillPassword FromBitArray(ref BitArray bit_array, ref int cursor, int length)
      {
         int seconds_length = 0;
         int paramStart = cursor;
         object oVal = null;

         //Check that the message is long enough
         if (cursor >= length)
         {
            // Returns null with the cursor unchanged when the input is already used up.
            return null;
         }

         var newParam = new PARAM_ImpinjEncodeDataKillPassword();

         int typeId = 0;

         // Make sure that it is not a TLV
         newParam.tvCoding = bit_array [cursor];
         if (newParam.tvCoding == true)
         {
            // A set first bit marks TV coding, which this parameter never uses when decoding.
            return null;
         }

         //skip over Reserved, always 0
         cursor += 6;

         //check its Type
         typeId = (int) Util.CalculateVal(ref bit_array, ref  cursor, 10);
         if (typeId != newParam.TypeID)
         {
            // Rewinding lets the caller try another decoder at the same position.
            cursor = paramStart; // return the cursor to where it was when this function was called
            return null;
         }

         // Calculate where the length ends
         newParam.length = (ushort) Util.DetermineFieldLength (ref bit_array, ref cursor);
         // Bit position where this parameter ends; e.g. a length of 13 at start 0 gives 104.
         seconds_length = paramStart + (newParam.length*8);

         //check its vendor && more specific Type
         UInt32 vendorId = (uint) Util.CalculateVal(
                                                            ref bit_array,
                                                            ref  cursor,
                                                            32); //uint32
         UInt32 ParameterSubtype = (uint) Util.CalculateVal(
                                                                    ref bit_array,
                                                                    ref  cursor,
                                                                    32); //uint32
         //the validation fails if vendorID is wrong or if paramSubType is more specific but wrong
         if ((newParam.VendorIdentifier != vendorId) ||
             (newParam.ParameterSubtype != ParameterSubtype))
         {
            cursor = paramStart; // reset the location because this custom paramter is no one we know
            return null;
         }

         // The ids must lie within both the input and the declared length before the body is read.
         if (cursor > length || cursor > seconds_length)
         {
            throw new Exception("Input data is not a complete LLRP message");
         }

         int bitCount = 32;

         Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref oVal, typeof(uint), bitCount);

         newParam.KillPassword = (uint) oVal;

         // Whatever remains within the declared length is decoded as nested custom parameters.
         while (cursor < seconds_length)
         {
            // If cursor goes past the params length then the message is ill formed.

            int oldCursor = cursor;

            ICustom_Parameter CustomParam = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
            // A parameter that fails to decode, or that runs past the declared length, is left
            // unread and ends the loop.
            if (CustomParam != null && cursor <= seconds_length)
            {
               if (!newParam.AddCustomParameter(CustomParam))
               {
                  // A parameter of a kind this one does not accept is pushed back so the caller
                  // can read it.
                  cursor = oldCursor;
                  break;
               }
            }
            else { cursor = oldCursor; break; }
         }

         return newParam;
      } //End of FromBitArray


      /// <summary>
      /// Returns the XML representation of this parameter.
      /// </summary>
      public override string ToString()
      {
         string s = "<Impinj:ImpinjEncodeDataKillPassword";

         s += "\r\n";
         // The Impinj schema namespace is repeated here and in FromXmlNode; both must match for a
         // round trip.
         s += string.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");
         s += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
         s += string.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18/impinj.xsd") + "\r\n>";

         s += "\r\n";


         // The password is written in hex; FromXmlNode parses it with the same "u32"/"Hex" pair.
         s += "  <Impinj:KillPassword>" + Util.ConvertValueTypeToString(this.KillPassword, "u32", "Hex") + "</Impinj:KillPassword>";

         s += "\r\n";


         if (this.Custom != null)
         {
            int custom_index;
            int Custom_len = this.Custom.Length;
            for (custom_index = 0; custom_index < Custom_len; custom_index++)
            {
               s += Util.Indent(this.Custom [custom_index].ToString());

            }
         }

         s += "</Impinj:ImpinjEncodeDataKillPassword>";
         s += "\r\n";
         return s;
      } //End of method ToString

      /// <summary>
      /// Returns a new parameter created from its XML representation.
      /// </summary>
      /// <param name="node"> input: XmlNode representation</param>                     
      /// <exception cref="Exception"> In case of parsing errors.</exception>
      static public PARAM_ImpinjEncodeDataKillPassword FromXmlNode (XmlNode node)
      {
         var paramsAlreadyIncluded = new ArrayList();

         XmlNamespaceManager nsmgr = new XmlNamespaceManager(node.OwnerDocument.NameTable);
         // The default and "llrp" prefixes both map to the core LLRP namespace.
         nsmgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
         nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
          nsmgr.AddNamespace(
                            "Impinj",
                            "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");

         var newParam = new PARAM_ImpinjEncodeDataKillPassword();


         // KillPassword
         string sKillPassword = XmlUtil.GetNodeValue(node, "KillPassword");

         // The cast assumes the parser returns a boxed uint for "u32".
         newParam.KillPassword = (uint)Util.ParseValueTypeFromString(sKillPassword, "u32", "Hex");
         //*******************************

         // Get the XmlNode's for the parameter's parameters?

         var excludeNames = new String[]
                            {
                            };

         // The exclude list is empty, so every child that counts as custom is offered to
         // AddCustomParameter.
         ArrayList customChildren = XmlUtil.GetXmlNodeCustomChildren(node, excludeNames, nsmgr);

         if (customChildren != null)
         {
            foreach (XmlNode child in customChildren)
            {
               // Keeps the same child node from being added twice.
               if (!paramsAlreadyIncluded.Contains(child))
               {
                  ICustom_Parameter custom = CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter(child);
                  if (custom != null)
                  {
                     if (newParam.AddCustomParameter(custom))
                     {
                        paramsAlreadyIncluded.Add(child);
                     }
                  }
               }
            }
         }


         return newParam;
      }
        }
}
