using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
   /// <summary>
   /// Custom LLRP parameter that writes 16-bit words into tag user memory; binary form is header,
   /// vendor id, subtype, a 16-bit word pointer, a 16-bit word count with the words themselves,
   /// then nested custom parameters.
   /// </summary>
   public class PARAM_ImpinjEncodeDataUserMemory : PARAM_Custom
   {
      /// <summary>Returns the constant VendorIdentifier (used to represent Impinj VendorIdentifier) </summary>
      public UInt32 VENDOR_ID
      {
         get { return this.VendorIdentifier; }
      }

      /// <summary>Returns the constant ParameterSubtype (used to represent PARAM_ImpinjEncodeDataUserMemory Parameter Subtype) </summary>
      public UInt32 SUB_TYPE
      {
         get { return this.ParameterSubtype; }
      }

      /// <summary>
      /// A 16-bit word offset into user memory, written in decimal in XML.
      /// </summary>
      public UInt16 WordPointer = 0;

      /// <summary>
      /// Zero here is passed as the bit length for the pointer field.
      /// </summary>
      private Int16 WordPointer_len = 0;

      public UInt16Array WriteData = new UInt16Array();

      /// <summary>
      /// Never assigned, so its default of 0 is passed when encoding WriteData.
      /// </summary>
      private Int16 WriteData_len;

      public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();


      /// <summary>Constructor.
      /// Parameters will default to the correct VendorIdentifier and ParameterSubtype
      /// </summary>
      public PARAM_ImpinjEncodeDataUserMemory()
      {
         this.VendorIdentifier = 25882;
         // The subtype is one greater than the kill-password parameter's; decoding checks it
         // exactly.
         this.ParameterSubtype = 1509;
      }


      /// <summary>
      /// Add Custom parameter
      /// </summary>
      /// <param name="param"> Custom parameter to add </param>
      /// <returns>Success of addition </returns>
      public bool AddCustomParameter(ICustom_Parameter param)
      {


         // Ensure the Custom parameter is of the proper type.
         if (param as IImpinjEncodeDataUserMemory_Custom_Param != null)
         {
            this.Custom.Add(param);
            return true;
         }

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
            bArr.Length += 6; //Reserved
            Util.AppendIntToBitArray((uint) this.typeID, 10, bArr);
            bArr.Length += 16; //Length, filled in at the end

         }
         Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
         Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);

         try
         {
            Util.AppendObjToBitArray(this.WordPointer, this.WordPointer_len, bArr);
         }
         catch
         {
         }
         // When WriteData is null, the count and the words are both left out of the output.
         if (this.WriteData != null)
         {
            try
            {
               // A 16-bit word count comes before the data; e.g. 3 words gives a count of 3 and 48
               // data bits.
               Util.AppendIntToBitArray(
                                        (uint) this.WriteData.Count,
                                        16,
                                        bArr);
               // Any error in writing the count or the data is swallowed, which can leave the
               // count written without its words.
               Util.AppendObjToBitArray(this.WriteData, this.WriteData_len, bArr);
            }
            catch
            {
            }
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
         // Length covers the header, pointer, count, words and nested parameters, in bytes.
         if (this.tvCoding == false)
         {
            // Set the length appropriately.
            UInt32 length = (uint) ((bArr.Length - totLengthIndex) / 8);
            System.Collections.BitArray bitLength = Util.ConvertIntToBitArray(
                                                                              length,
                                                                              16);
            int i;
            for (i = 0; i < bitLength.Length; i++)
            {
               // The 16-bit length slot begins 16 bits after the start of the parameter.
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
            BitArray ba = Util.ConvertObjToBitArray(this.WordPointer, this.WordPointer_len);
            ba.CopyTo(bit_array, cursor);
            cursor += ba.Length;
         }
         catch
         {
         }
         if (this.WriteData != null)
         {
            try
            {
               // The count is taken from the list size, so a list of more than 65535 words cannot
               // be represented in 16 bits.
               BitArray ba = Util.ConvertIntToBitArray((uint) this.WriteData.Count, 16);
               ba.CopyTo(bit_array, cursor);
               cursor += 16;
               ba = Util.ConvertObjToBitArray(this.WriteData, this.WriteData_len);
               ba.CopyTo(bit_array, cursor);
               cursor += ba.Length;
            }
            catch
            {
            }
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
            // Writes the length into the slot that was skipped when the header was written.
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
      public static PARAM_ImpinjEncodeDataUserMemory FromBitArray(ref BitArray bit_array, ref int cursor, int length)
      {
         int seconds_length = 0;
         int paramStart = cursor;
         object oVal = null;

         //Check that the message is long enough
         if (cursor >= length)
         {
            return null;
         }

         var newParam = new PARAM_ImpinjEncodeDataUserMemory();

         int typeId = 0;

         // Make sure that it is not a TLV
         newParam.tvCoding = bit_array [cursor];
         if (newParam.tvCoding == true)
         {
            // TV-coded input is refused before anything else is read, and the cursor is not
            // rewound.
            return null;
         }

         //skip over Reserved, always 0
         cursor += 6;

         //check its Type
         typeId = (int) Util.CalculateVal(ref bit_array, ref  cursor, 10);
         if (typeId != newParam.TypeID)
         {
            cursor = paramStart; // return the cursor to where it was when this function was called
            return null;
         }

         // Calculate where the length ends
         newParam.length = (ushort) Util.DetermineFieldLength (ref bit_array, ref cursor);
         // End of this parameter in bits; every field and nested parameter must fall before it.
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
            // Another vendor or subtype under the same type id rewinds the cursor so a different
            // decoder can try.
            cursor = paramStart; // reset the location because this custom paramter is no one we know
            return null;
         }

         // The header and ids must fit within both limits before the word pointer is read.
         if (cursor > length || cursor > seconds_length)
         {
            throw new Exception("Input data is not a complete LLRP message");
         }

         int bitCount = 16;

         Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref oVal, typeof(UInt16), bitCount);

         newParam.WordPointer =(UInt16) oVal;


         // Checked again before the count is read, since the pointer added 16 bits.
         if (cursor > length || cursor > seconds_length)
         {
            throw new Exception("Input data is not a complete LLRP message");
         }

         // Reads the 16-bit count ahead of the data and moves the cursor past it.
         int bytecount = Util.DetermineFieldLength(ref bit_array, ref cursor);
         

         // The count is in words; the converter is expected to read that many 16-bit elements.
         Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref oVal, 
                                    typeof(UInt16Array), bytecount

                                  );
         
         newParam.WriteData = (UInt16Array)(oVal);
         

         // Anything between the words and the end of the parameter is taken as nested custom
         // parameters.
         while (cursor < seconds_length)
         {
            // If cursor goes past the params length then the message is ill formed.

            int oldCursor = cursor;

            ICustom_Parameter CustomParam = CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
            if (CustomParam != null && cursor <= seconds_length)
            {
               if (!newParam.AddCustomParameter(CustomParam))
               {
                  // A nested parameter this class refuses is pushed back and stops the loop, so
                  // the caller can decode it.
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
         string s = "<Impinj:ImpinjEncodeDataUserMemory";

         s += "\r\n";
         s += string.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");
         s += "    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
         s += string.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18", "http://developer.impinj.com/ltk/schema/encoding/xml/1.18/impinj.xsd") + "\r\n>";

         s += "\r\n";


         // The pointer is written in decimal and the data in hex; FromXmlNode must use the same
         // formats.
         s += "  <Impinj:WordPointer>" + Util.ConvertValueTypeToString(this.WordPointer, "u16", "Dec") + "</Impinj:WordPointer>";

         s += "\r\n";

         // When WriteData is null the element is left out, which FromXmlNode then has to parse as
         // a missing value.
         if (this.WriteData != null)
         {

            s += "  <Impinj:WriteData>" + Util.ConvertArrayTypeToString(this.WriteData, "u16v", "Hex") + "</Impinj:WriteData>";

            s += "\r\n";
         }

         if (this.Custom != null)
         {
            int custom_index;
            int Custom_len = this.Custom.Length;
            for (custom_index = 0; custom_index < Custom_len; custom_index++)
            {
               s += Util.Indent(this.Custom [custom_index].ToString());

            }
         }

         s += "</Impinj:ImpinjEncodeDataUserMemory>";
         s += "\r\n";
         return s;
      } //End of method ToString

      /// <summary>
      /// Returns a new parameter created from its XML representation.
      /// </summary>
      /// <param name="node"> input: XmlNode representation</param>                     
      /// <exception cref="Exception"> In case of parsing errors.</exception>
      static public PARAM_ImpinjEncodeDataUserMemory FromXmlNode (XmlNode node)
      {
         var paramsAlreadyIncluded = new ArrayList();

         XmlNamespaceManager nsmgr = new XmlNamespaceManager(node.OwnerDocument.NameTable);
         nsmgr.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
         nsmgr.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
          nsmgr.AddNamespace(
                            "Impinj",
                            "http://developer.impinj.com/ltk/schema/encoding/xml/1.18");

         var newParam = new PARAM_ImpinjEncodeDataUserMemory();


         // WordPointer
         string sWordPointer = XmlUtil.GetNodeValue(node, "WordPointer");

         // The cast assumes the "u16" parser returns a boxed ushort.
         newParam.WordPointer = (ushort)Util.ParseValueTypeFromString(sWordPointer, "u16", "Dec");
         //*******************************

         // WriteData
         string sWriteData = XmlUtil.GetNodeValue(node, "WriteData");

         // The data is parsed as hex 16-bit words, matching the format ToString writes.
         newParam.WriteData = (UInt16Array) (Util.ParseArrayTypeFromString(sWriteData, "u16v", "Hex"));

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
