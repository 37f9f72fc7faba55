using System;
using System.Xml;
using System.Collections;
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
	/// <summary>
	/// Summary description for PARAM_ImpinjTransitionZone.
	/// </summary>
	/// 
	
	public class PARAM_ImpinjTransitionZone : PARAM_Custom //
	{

        #region "IMPINJ_CONSTANTS"


			public uint VENDOR_ID 
			{
				get
				{ 
					return this.VendorIdentifier;
				}
			}
	
			public uint SUB_TYPE
			{
				get
				{ 
					return this.ParameterSubtype;
				}
			}

		#endregion

		#region "Parameter_Variables"
		
		private Int16 SectorIDs_len;
		public UInt16Array SectorIDs = new UInt16Array();
		private Int16 ZoneID_len;
		public UInt16 ZoneID = new UInt16();
		#endregion

		#region "Custom_Param_List"
		//#define Custom Parameter Array List
		public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();
		#endregion

		#region "Constructor"

			//Constructor
			public PARAM_ImpinjTransitionZone()
			{			
				this.VendorIdentifier = 25882;
				this.ParameterSubtype = 1546;
			}

		#endregion

		#region "MethodOverrides"

			#region "Custom_Parameter_Add"

				//Add Custom Parameter to Array List
				public bool 
					AddCustomParameter
					(ICustom_Parameter param)
				{
					IImpinjTransitionZone_Custom_Param p = param  as IImpinjTransitionZone_Custom_Param;
					if(p != null)
					{	
						Custom.Add(param); 
						return true;
					}
					else if( param.GetType()== typeof(PARAM_Custom))
					{	
						Custom.Add(param); 
						return true;
					}
					return false;
				}
			#endregion

			#region "Convert_To_BitArray"
				/// <summary>
				/// converts this all parameters in the form of  a bit array
				/// </summary>
				public override void AppendToBitArray(AutoGrowingBitArray bArr)
				{
					int len = bArr.Length;
					if (tvCoding)
					{
						int index = bArr.Length;
						bArr.Length += 1;
						bArr[index] = true;
						Util.AppendIntToBitArray(typeID, 7, bArr);
					}
					else
					{
						bArr.Length += 6;
						Util.AppendIntToBitArray(typeID, 10, bArr);
						bArr.Length += 16;
					}

					Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
					Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);				

					if(SectorIDs != null)
					{
						try 
						{
							Util.AppendIntToBitArray((uint)SectorIDs.Count, 16, bArr);
							Util.AppendObjToBitArray(SectorIDs, SectorIDs_len, bArr);

						}
						catch {}
					}
				
					try 
					{
						Util.AppendObjToBitArray(ZoneID, ZoneID_len, bArr);

					}
					catch {}
				
					if(Custom != null)
					{ 
						int tempLen = Custom.Length;
						for(int intCount = 0; intCount < tempLen; intCount++)
						{
							((IParameter)Custom[intCount]).AppendToBitArray(bArr);

						}
						
					}

					if (!this.tvCoding)
					{
						uint length = ((uint) (bArr.Length - len) / 8);
						BitArray bLength = Util.ConvertIntToBitArray( (uint) length, 16);

						for (int i = 0; i < bLength.Length; i++)
							bArr[len + 16 + i] = bLength[i];
					}
				}

				/// <summary>
				/// converts this all parameters in the form of  a bit array
				/// </summary>
				public override void ToBitArray(ref bool[] bit_array, ref int cursor)
				{
					int len = cursor;
					if (this.tvCoding) 
					{
						bit_array[cursor] = true;
						cursor++;
						BitArray temp = Util.ConvertIntToBitArray( (uint) this.typeID, 7);
						temp.CopyTo(bit_array, cursor );
						cursor += 7;
					}
					else 
					{
						cursor += 6;
						BitArray temp = Util.ConvertIntToBitArray( (uint) this.typeID, 10);
						temp.CopyTo(bit_array, cursor );
						cursor += 10;
						cursor += 16;
					}
			
					BitArray temp1 = Util.ConvertIntToBitArray( this.VendorIdentifier, 32);
					temp1.CopyTo(bit_array, cursor);
					cursor += 32;
					temp1 = Util.ConvertIntToBitArray( this.ParameterSubtype, 32);
					temp1.CopyTo(bit_array, cursor);
					cursor += 32;
					


					if(SectorIDs != null)
					{
						try 
						{
							temp1 = Util.ConvertIntToBitArray((uint)SectorIDs.Count, 16);
							temp1.CopyTo(bit_array, cursor);
							cursor += 16;
							temp1 = Util.ConvertObjToBitArray(SectorIDs, SectorIDs_len);
							temp1.CopyTo(bit_array, cursor);
							cursor += temp1.Length;

						}
						catch {}
					}
				
					try 
					{
						temp1 = Util.ConvertObjToBitArray(ZoneID, ZoneID_len);
						temp1.CopyTo(bit_array, cursor);
						cursor += temp1.Length;

					}
					catch {}
				
					if(Custom != null)
					{ 
						int tempLen = this.Custom.Length;
						for(int intCount = 0; intCount < tempLen; intCount++)
						{
							((IParameter)this.Custom[intCount]).ToBitArray(ref bit_array, ref cursor);

						}
						
					}

					if (!this.tvCoding)
					{
						uint length = (uint) (cursor - len) / 8;
						temp1 = Util.ConvertIntToBitArray( (uint) length, 16);
						temp1.CopyTo(bit_array, len + 16);
					}
				}

			#endregion
			#region "decode_From_BitArray"

				/// <summary>
				/// Decodes a generated or custom  parameter
				/// </summary>
				/// <param name="bit_array"></param>
				/// <param name="cursor">Reference to cursor. The cursor should be positioned where parameter should begin</param>
				/// <param name="length">Length of the bit array</param>
				public static PARAM_ImpinjTransitionZone FromBitArray(ref BitArray bit_array, ref int cursor, int length)
				{
					if (cursor >= length) return null;

					int fieldLen = 0;
					int paramStartPos = cursor;
		
					ArrayList tempUnknownParameters = new ArrayList();
					object Param = null;
			
			
					PARAM_ImpinjTransitionZone temp = new PARAM_ImpinjTransitionZone();
					int paramType = 0;

					//decoding the header 4 bit TLV and 10 bit TV
					temp.tvCoding = bit_array[cursor];
					if(temp.tvCoding)
						return null;

					cursor += 6;

					paramType = (int) Util.CalculateVal(ref bit_array, ref cursor, 10);
					if(paramType !=  temp.TypeID)
					{
						cursor = paramStartPos;
						return null;
					}

					temp.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);

					

					int lenFollowingTLVText = paramStartPos + temp.length * 8;

					UInt32 vendID = (UInt32) Util.CalculateVal(ref bit_array, ref cursor, 32);	
					UInt32 vendorSubtype = (UInt32) Util.CalculateVal(ref bit_array, ref cursor, 32);	


					if(temp.VendorIdentifier != vendID || temp.ParameterSubtype != vendorSubtype) 
					{
						cursor = paramStartPos;

						return null;
					}

					if (cursor > length || cursor > lenFollowingTLVText)
					{
						throw (new Exception("Input data is not a complete LLRP message"));
					}

					fieldLen = Util.DetermineFieldLength(ref bit_array, ref cursor);
					Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref Param, typeof(UInt16Array), fieldLen);
					temp.SectorIDs = (UInt16Array)Param;
					if (cursor > length || cursor > lenFollowingTLVText)
					{
						throw (new Exception("Input data is not a complete LLRP message"));
					}
					fieldLen = 16;
					Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref Param, typeof(UInt16), fieldLen);
					temp.ZoneID = (UInt16)Param;
			
					while (cursor < lenFollowingTLVText)
					{
						int recdCursor = cursor;
							ICustom_Parameter val =
								CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
							if (val == null || cursor > lenFollowingTLVText || !temp.AddCustomParameter(val))
							{
								cursor = recdCursor;
								break;
							}
					}
					
					return temp;
				}
	
			#endregion
			#region "ToString"
				/// <summary>
				/// Returns all parameters in string format
				/// </summary>
				/// <returns>string</returns>
				public override string ToString()
				{
					string BaseXmlString ="<Impinj:ImpinjTransitionZone";
					BaseXmlString +="\r\n";
				
					BaseXmlString += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
					BaseXmlString +="    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
					BaseXmlString += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20/impinj.xsd") + "\r\n>";
					BaseXmlString +="\r\n";


					if(SectorIDs != null)
					{ 
						BaseXmlString += "  <Impinj:SectorIDs>" + Util.ConvertArrayTypeToString(SectorIDs, "u16v", "") +"</Impinj:SectorIDs>";
						BaseXmlString +="\r\n";
					}
					
					BaseXmlString += "  <Impinj:ZoneID>" + Util.ConvertValueTypeToString(ZoneID, "u16", "") +"</Impinj:ZoneID>";
					BaseXmlString +="\r\n";

					if(Custom != null)
					{ 
						int tempLen = Custom.Length;
						for(int intCount = 0; intCount < tempLen; intCount++)
						{
							BaseXmlString += Util.Indent(Custom[intCount].ToString());
						}

					}

				
					BaseXmlString += "</Impinj:ImpinjTransitionZone>";
					BaseXmlString +="\r\n";

					return  BaseXmlString;
				}
			#endregion
			#region "FromXmlNode"
				/// <summary> 
				/// Decodes a generated or custom  parameter Xml nodes
				/// </summary>
				/// * <param name="node">represents  parameter Xml node</param>
				public static PARAM_ImpinjTransitionZone FromXmlNode(XmlNode node)
				{
					ArrayList cachedNodeList = new ArrayList();
					string retVal;

					
					XmlNamespaceManager ns = new XmlNamespaceManager(node.OwnerDocument.NameTable);
					ns.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
					ns.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
					ns.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
					PARAM_ImpinjTransitionZone temp = new PARAM_ImpinjTransitionZone();
				
					retVal = XmlUtil.GetNodeValue(node, "SectorIDs");
					temp.SectorIDs = (UInt16Array) Util.ParseArrayTypeFromString(retVal, "u16v", "");
				
					retVal = XmlUtil.GetNodeValue(node, "ZoneID");
					temp.ZoneID = (UInt16) Util.ParseValueTypeFromString(retVal, "u16", "");

					
					
					string[] skipList =
						new string [] 
						{
							};

					ArrayList customNodes = XmlUtil.GetXmlNodeCustomChildren(node, skipList, ns);
					if(customNodes != null)
					{ 
						for (int nodeIndex = 0; nodeIndex < customNodes.Count; nodeIndex++)
						{
							if(!cachedNodeList.Contains(customNodes[nodeIndex]))
							{
								ICustom_Parameter param  =
									CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customNodes[nodeIndex]);
						
								if(param != null)
								{
									if(temp.AddCustomParameter(param))
									{
										/* cache node having custom param success*/
										cachedNodeList.Add(customNodes[nodeIndex]);
									}
								}
							}
						}
					}
			
					return temp;
				}
			#endregion

		#endregion

	}
	/// <summary>
	/// Summary description for PARAM_ImpinjTISpec.
	/// </summary>
	/// 
	
	public class PARAM_ImpinjTISpec : PARAM_Custom, ISpecParameter_Custom_Param //
	{

        #region "IMPINJ_CONSTANTS"


			public uint VENDOR_ID 
			{
				get
				{ 
					return this.VendorIdentifier;
				}
			}
	
			public uint SUB_TYPE
			{
				get
				{ 
					return this.ParameterSubtype;
				}
			}

		#endregion

		#region "Parameter_Variables"
		
		private Int16 MountingZoneID_len;
		public UInt16 MountingZoneID = new UInt16();
    	public PARAM_ImpinjTransitionZone[] ImpinjTransitionZone;
    	public PARAM_ImpinjTransitionConfig ImpinjTransitionConfig;
    	public PARAM_ImpinjC1G2TransitionConfig ImpinjC1G2TransitionConfig;
    	public PARAM_ImpinjTransitionReporting ImpinjTransitionReporting;
		#endregion

		#region "Custom_Param_List"
		//#define Custom Parameter Array List
		public readonly CustomParameterArrayList Custom = new CustomParameterArrayList();
		#endregion

		#region "Constructor"

			//Constructor
			public PARAM_ImpinjTISpec()
			{			
				this.VendorIdentifier = 25882;
				this.ParameterSubtype = 1547;
			}

		#endregion

		#region "MethodOverrides"

			#region "Custom_Parameter_Add"

				//Add Custom Parameter to Array List
				public bool 
					AddCustomParameter
					(ICustom_Parameter param)
				{
					IImpinjTISpec_Custom_Param p = param  as IImpinjTISpec_Custom_Param;
					if(p != null)
					{	
						Custom.Add(param); 
						return true;
					}
					else if( param.GetType()== typeof(PARAM_Custom))
					{	
						Custom.Add(param); 
						return true;
					}
					return false;
				}
			#endregion

			#region "Convert_To_BitArray"
				/// <summary>
				/// converts this all parameters in the form of  a bit array
				/// </summary>
				public override void AppendToBitArray(AutoGrowingBitArray bArr)
				{
					int len = bArr.Length;
					if (tvCoding)
					{
						int index = bArr.Length;
						bArr.Length += 1;
						bArr[index] = true;
						Util.AppendIntToBitArray(typeID, 7, bArr);
					}
					else
					{
						bArr.Length += 6;
						Util.AppendIntToBitArray(typeID, 10, bArr);
						bArr.Length += 16;
					}

					Util.AppendIntToBitArray(this.VendorIdentifier, 32, bArr);
					Util.AppendIntToBitArray(this.ParameterSubtype, 32, bArr);				

				
					try 
					{
						Util.AppendObjToBitArray(MountingZoneID, MountingZoneID_len, bArr);

					}
					catch {}
				
					if(ImpinjTransitionZone != null)
					{ 
						int tempLen = ImpinjTransitionZone.Length;
						for(int intCount = 0; intCount < tempLen; intCount++)
						{
							ImpinjTransitionZone[intCount].AppendToBitArray(bArr);
						}
						
					}
					if(ImpinjTransitionConfig != null)
					{ 
						ImpinjTransitionConfig.AppendToBitArray(bArr);
						
					}
					if(ImpinjC1G2TransitionConfig != null)
					{ 
						ImpinjC1G2TransitionConfig.AppendToBitArray(bArr);
						
					}
					if(ImpinjTransitionReporting != null)
					{ 
						ImpinjTransitionReporting.AppendToBitArray(bArr);
						
					}
					if(Custom != null)
					{ 
						int tempLen = Custom.Length;
						for(int intCount = 0; intCount < tempLen; intCount++)
						{
							((IParameter)Custom[intCount]).AppendToBitArray(bArr);

						}
						
					}

					if (!this.tvCoding)
					{
						uint length = ((uint) (bArr.Length - len) / 8);
						BitArray bLength = Util.ConvertIntToBitArray( (uint) length, 16);

						for (int i = 0; i < bLength.Length; i++)
							bArr[len + 16 + i] = bLength[i];
					}
				}

				/// <summary>
				/// converts this all parameters in the form of  a bit array
				/// </summary>
				public override void ToBitArray(ref bool[] bit_array, ref int cursor)
				{
					int len = cursor;
					if (this.tvCoding) 
					{
						bit_array[cursor] = true;
						cursor++;
						BitArray temp = Util.ConvertIntToBitArray( (uint) this.typeID, 7);
						temp.CopyTo(bit_array, cursor );
						cursor += 7;
					}
					else 
					{
						cursor += 6;
						BitArray temp = Util.ConvertIntToBitArray( (uint) this.typeID, 10);
						temp.CopyTo(bit_array, cursor );
						cursor += 10;
						cursor += 16;
					}
			
					BitArray temp1 = Util.ConvertIntToBitArray( this.VendorIdentifier, 32);
					temp1.CopyTo(bit_array, cursor);
					cursor += 32;
					temp1 = Util.ConvertIntToBitArray( this.ParameterSubtype, 32);
					temp1.CopyTo(bit_array, cursor);
					cursor += 32;

				
					try 
					{
						temp1 = Util.ConvertObjToBitArray(MountingZoneID, MountingZoneID_len);
						temp1.CopyTo(bit_array, cursor);
						cursor += temp1.Length;

					}
					catch {}
				
					if(ImpinjTransitionZone != null)
					{ 
						int tempLen = this.ImpinjTransitionZone.Length;
						for(int intCount = 0; intCount < tempLen; intCount++)
						{
							this.ImpinjTransitionZone[intCount].ToBitArray(ref bit_array, ref cursor);
						}
						
					}
					if(ImpinjTransitionConfig != null)
					{ 
						ImpinjTransitionConfig.ToBitArray(ref bit_array, ref cursor);
						
					}
					if(ImpinjC1G2TransitionConfig != null)
					{ 
						ImpinjC1G2TransitionConfig.ToBitArray(ref bit_array, ref cursor);
						
					}
					if(ImpinjTransitionReporting != null)
					{ 
						ImpinjTransitionReporting.ToBitArray(ref bit_array, ref cursor);
						
					}
					if(Custom != null)
					{ 
						int tempLen = this.Custom.Length;
						for(int intCount = 0; intCount < tempLen; intCount++)
						{
							((IParameter)this.Custom[intCount]).ToBitArray(ref bit_array, ref cursor);

						}
						
					}

					if (!this.tvCoding)
					{
						uint length = (uint) (cursor - len) / 8;
						temp1 = Util.ConvertIntToBitArray( (uint) length, 16);
						temp1.CopyTo(bit_array, len + 16);
					}
				}

			#endregion
			#region "decode_From_BitArray"

				/// <summary>
				/// Decodes a generated or custom  parameter
				/// </summary>
				/// <param name="bit_array"></param>
				/// <param name="cursor">Reference to cursor. The cursor should be positioned where parameter should begin</param>
				/// <param name="length">Length of the bit array</param>
				public static PARAM_ImpinjTISpec FromBitArray(ref BitArray bit_array, ref int cursor, int length)
				{
					if (cursor >= length) return null;

					int fieldLen = 0;
					int paramStartPos = cursor;
		
					object Param = null;
					ArrayList tempUnknownParameters = new ArrayList();
			
					PARAM_ImpinjTISpec temp = new PARAM_ImpinjTISpec();
					int paramType = 0;

					//decoding the header 4 bit TLV and 10 bit TV
					temp.tvCoding = bit_array[cursor];
					if(temp.tvCoding)
						return null;

					cursor += 6;

					paramType = (int) Util.CalculateVal(ref bit_array, ref cursor, 10);
					if(paramType !=  temp.TypeID)
					{
						cursor = paramStartPos;
						return null;
					}

					temp.length = (ushort)Util.DetermineFieldLength(ref bit_array, ref cursor);

					

					int lenFollowingTLVText = paramStartPos + temp.length * 8;

					UInt32 vendID = (UInt32) Util.CalculateVal(ref bit_array, ref cursor, 32);	
					UInt32 vendorSubtype = (UInt32) Util.CalculateVal(ref bit_array, ref cursor, 32);	


					if(temp.VendorIdentifier != vendID || temp.ParameterSubtype != vendorSubtype) 
					{
						cursor = paramStartPos;
						return null;
					}

					if (cursor > length || cursor > lenFollowingTLVText)
					{
						throw (new Exception("Input data is not a complete LLRP message"));
					}
					fieldLen = 16;
					Util.ConvertBitArrayToObj(ref bit_array, ref cursor, ref Param, typeof(UInt16), fieldLen);
					temp.MountingZoneID = (UInt16)Param;
			

					ArrayList objList = new ArrayList();
					PARAM_ImpinjTransitionZone val;
					while ((val = PARAM_ImpinjTransitionZone.FromBitArray(ref bit_array, ref cursor, length)) != null)
					{
						objList.Add(val);
					}
					if (objList.Count > 0)
					{
						temp.ImpinjTransitionZone = new PARAM_ImpinjTransitionZone[objList.Count];
						for (int objCntr = 0; objCntr < objList.Count; objCntr++)
						{
							temp.ImpinjTransitionZone[objCntr] = 
								(PARAM_ImpinjTransitionZone)
								objList[objCntr];
						}

					}
					
					temp.ImpinjTransitionConfig = PARAM_ImpinjTransitionConfig.FromBitArray(ref bit_array, ref cursor, length);
					temp.ImpinjC1G2TransitionConfig = PARAM_ImpinjC1G2TransitionConfig.FromBitArray(ref bit_array, ref cursor, length);
					temp.ImpinjTransitionReporting = PARAM_ImpinjTransitionReporting.FromBitArray(ref bit_array, ref cursor, length);
					while (cursor < lenFollowingTLVText)
					{
						int recdCursor = cursor;
							ICustom_Parameter customParam =
								CustomParamDecodeFactory.DecodeCustomParameter(ref bit_array, ref cursor, length);
							if (customParam == null || cursor > lenFollowingTLVText || !temp.AddCustomParameter(customParam))
							{
								cursor = recdCursor;
								break;
							}
					}
					
					return temp;
				}
	
			#endregion
			#region "ToString"
				/// <summary>
				/// Returns all parameters in string format
				/// </summary>
				/// <returns>string</returns>
				public override string ToString()
				{
					string BaseXmlString ="<Impinj:ImpinjTISpec";
					BaseXmlString +="\r\n";
				
					BaseXmlString += String.Format("    xmlns:{0}=\"{1}\"\n", "Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
					BaseXmlString +="    xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"\n";
					BaseXmlString += String.Format("    xsi:schemaLocation=\"{0} {1}\"", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20/impinj.xsd") + "\r\n>";
					BaseXmlString +="\r\n";

					
					BaseXmlString += "  <Impinj:MountingZoneID>" + Util.ConvertValueTypeToString(MountingZoneID, "u16", "") +"</Impinj:MountingZoneID>";
					BaseXmlString +="\r\n";

					if(ImpinjTransitionZone != null)
					{ 
						int tempLen = ImpinjTransitionZone.Length;
						for(int intCount = 0; intCount < tempLen; intCount++)
						{
							BaseXmlString += Util.Indent(ImpinjTransitionZone[intCount].ToString());
						}

					}
					if(ImpinjTransitionConfig != null)
					{ 
							BaseXmlString += Util.Indent(ImpinjTransitionConfig.ToString());
					}
					if(ImpinjC1G2TransitionConfig != null)
					{ 
							BaseXmlString += Util.Indent(ImpinjC1G2TransitionConfig.ToString());
					}
					if(ImpinjTransitionReporting != null)
					{ 
							BaseXmlString += Util.Indent(ImpinjTransitionReporting.ToString());
					}
					if(Custom != null)
					{ 
						int tempLen = Custom.Length;
						for(int intCount = 0; intCount < tempLen; intCount++)
						{
							BaseXmlString += Util.Indent(Custom[intCount].ToString());
						}

					}

				
					BaseXmlString += "</Impinj:ImpinjTISpec>";
					BaseXmlString +="\r\n";

					return  BaseXmlString;
				}
			#endregion
			#region "FromXmlNode"
				/// <summary> 
				/// Decodes a generated or custom  parameter Xml nodes
				/// </summary>
				/// * <param name="node">represents  parameter Xml node</param>
				public static PARAM_ImpinjTISpec FromXmlNode(XmlNode node)
				{
					ArrayList cachedNodeList = new ArrayList();
					string retVal;

					
					XmlNamespaceManager ns = new XmlNamespaceManager(node.OwnerDocument.NameTable);
					ns.AddNamespace("", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
					ns.AddNamespace("llrp", "http://www.llrp.org/ltk/schema/core/encoding/xml/1.0");
					ns.AddNamespace("Impinj", "http://developer.impinj.com/ltk/schema/encoding/xml/1.20");
					PARAM_ImpinjTISpec temp = new PARAM_ImpinjTISpec();
				
					retVal = XmlUtil.GetNodeValue(node, "MountingZoneID");
					temp.MountingZoneID = (UInt16) Util.ParseValueTypeFromString(retVal, "u16", "");
				
					XmlNodeList ImpinjTransitionZoneList = XmlUtil.GetXmlNodes(node, "ImpinjTransitionZone", ns);
					if (ImpinjTransitionZoneList.Count != 0)
					{ 
						temp.ImpinjTransitionZone = new PARAM_ImpinjTransitionZone[ImpinjTransitionZoneList.Count];
						for (int nodeIndex = 0; nodeIndex < ImpinjTransitionZoneList.Count; nodeIndex++)
						{
							temp.ImpinjTransitionZone[nodeIndex] = PARAM_ImpinjTransitionZone.FromXmlNode(ImpinjTransitionZoneList.Item(nodeIndex));
						
						}
					}
					XmlNodeList ImpinjTransitionConfigList = XmlUtil.GetXmlNodes(node, "ImpinjTransitionConfig", ns);
					if(ImpinjTransitionConfigList.Count != 0)
					{
						temp.ImpinjTransitionConfig = PARAM_ImpinjTransitionConfig.FromXmlNode(ImpinjTransitionConfigList[0]);

					}
					XmlNodeList ImpinjC1G2TransitionConfigList = XmlUtil.GetXmlNodes(node, "ImpinjC1G2TransitionConfig", ns);
					if(ImpinjC1G2TransitionConfigList.Count != 0)
					{
						temp.ImpinjC1G2TransitionConfig = PARAM_ImpinjC1G2TransitionConfig.FromXmlNode(ImpinjC1G2TransitionConfigList[0]);

					}
					XmlNodeList ImpinjTransitionReportingList = XmlUtil.GetXmlNodes(node, "ImpinjTransitionReporting", ns);
					if(ImpinjTransitionReportingList.Count != 0)
					{
						temp.ImpinjTransitionReporting = PARAM_ImpinjTransitionReporting.FromXmlNode(ImpinjTransitionReportingList[0]);

					}
						
					
					string[] skipList =
						new string [] 
						{
    					"ImpinjTransitionZone","ImpinjTransitionConfig","ImpinjC1G2TransitionConfig","ImpinjTransitionReporting"
						};

					ArrayList customNodes = XmlUtil.GetXmlNodeCustomChildren(node, skipList, ns);
					if(customNodes != null)
					{ 
						for (int nodeIndex = 0; nodeIndex < customNodes.Count; nodeIndex++)
						{
							if(!cachedNodeList.Contains(customNodes[nodeIndex]))
							{
								ICustom_Parameter param  =
									CustomParamDecodeFactory.DecodeXmlNodeToCustomParameter((XmlNode)customNodes[nodeIndex]);
						
								if(param != null)
								{
									if(temp.AddCustomParameter(param))
									{
										/* cache node having custom param success*/
										cachedNodeList.Add(customNodes[nodeIndex]);
									}
								}
							}
						}
					}
			
					return temp;
				}
			#endregion

		#endregion

	}

}
