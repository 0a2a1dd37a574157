/*
 * Populates an identification record from parsed field descriptors. parseSingle visits each field
 * once: it formats Value when a format is given, and otherwise skips blank numeric values and
 * trims text. It then routes the field by type code, matching 'A' fields by name to string members
 * and 'I' fields to integer members, and each comparison chain stops at the first match. There is
 * no 'R' case, and erATID is not set here. Members without a matching field keep their prior
 * values.
 */
namespace LorlaRel.NDK
{
	using System;
	using Elrevia.Delphi;
	using LorlaRel.NDK.Units;
	
	#region TGIS_FileSDTS_Ident
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]public struct TGIS_FileSDTS_Ident
	{
		public System.String sMODN;
		public System.Int32 iRCID;
		public System.String sSTID;
		public System.String StandardVersion;
		public System.String sDOCU;
		public System.String sPRID;
		public System.String ProductVersion;
		public System.String sPDOC;
		public System.String sTITL;
		public System.String sDAID;
		public System.String sDAST;
		public System.String MapPublicationDate;
		public System.String DataCaptureDate;
		public System.Int32 iSCAL;
		public System.String sCOMT;
		public System.String sFFYN;
		public System.String VectorGeometryFlag;
		public System.String GeometryFlag;
		public System.String sRCYN;
		public System.Int32 iEXSP;
		public System.Int32 FeatureTableLevel;
		public System.Int32 CoordinateDimensionLevel;
		public System.String GridDatum;
		public TGIS_FileSDTS_ExtRef[] erATID;
		
		static TGIS_FileSDTS_Ident()
		{
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
		}
		
		#region Internals
		/// <summary>
		/// It mutates this, so calling it on a copy, such as a value returned from a property,
		/// loses the results. A null _fields gives a count of zero and no change.
		/// </summary>
		public void  parseSingle([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] _fields)
		{
			int count = _fields != null ? _fields.Length : 0;
			
			for (int _f = 0; _f < count; _f++)
			{
				// A non-empty Format sends the raw Value through GisFileSDTS.FormatAttributeValue
				// and writes the result back into the caller's array before the name is matched.
				if (!string.IsNullOrEmpty(_fields[_f].Format))
				{
					_fields[_f].Value = GisFileSDTS.FormatAttributeValue(_fields[_f].Value, _fields[_f].Format);
				}
				else
				{
					// Checks type codes 'I', 'R' and 'S'; 'T' is excluded by the strict upper
					// bound. Values that are empty after trimming are skipped, so no member is
					// ever set from a blank unformatted number.
					if (_fields[_f].DataType == (AnsiChar)'I' || (_fields[_f].DataType >= (AnsiChar)'R' && _fields[_f].DataType < (AnsiChar)'T'))
					{
						if (string.IsNullOrEmpty(Elrevia.Vcl.Units.SysUtils.Trim(_fields[_f].Value)))
						{
							continue;
						}
					}
					if (_fields[_f].DataType == (AnsiChar)'A')
					{
						_fields[_f].Value = Elrevia.Vcl.Units.SysUtils.Trim(_fields[_f].Value);
					}
				}
				// bef derives the name from the raw byte array, and each branch compares it as a
				// string against a decoded constant.
				string name = Elrevia.Delphi.Units.System.bef(_fields[_f].Name);
				switch (_fields[_f].DataType)
				{
					case (AnsiChar)'A':
						if (name == TextHelpers.DecodeBase64Unicode("TQBPAEQATgA="))
						{
							this.sMODN = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("UwBUAEkARAA="))
						{
							this.sSTID = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("UwBUAFYAUwA="))
						{
							this.StandardVersion = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("RABPAEMAVQA="))
						{
							this.sDOCU = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("UABSAEkARAA="))
						{
							this.sPRID = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("UABSAFYAUwA="))
						{
							this.ProductVersion = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("UABEAE8AQwA="))
						{
							this.sPDOC = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("VABJAFQATAA="))
						{
							this.sTITL = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("RABBAEkARAA="))
						{
							this.sDAID = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("RABBAFMAVAA="))
						{
							this.sDAST = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("TQBQAEQAVAA="))
						{
							this.MapPublicationDate = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("RABDAEQAVAA="))
						{
							this.DataCaptureDate = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA="))
						{
							this.sCOMT = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode(""))
						{
							this.sFFYN = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode(""))
						{
							this.VectorGeometryFlag = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode(""))
						{
							this.GeometryFlag = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode(""))
						{
							this.sRCYN = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("TgBHAEQATQA="))
						{
							this.GridDatum = _fields[_f].Value;
						}
						// An 'A' field whose name matches nothing in the chain falls through
						// without effect.
						break;
					
					// The try covers one field only, so a failed conversion drops just this
					// field's value. Assignments made by earlier iterations of the loop are kept.
					case (AnsiChar)'I':
						try
						{
							if (name == TextHelpers.DecodeBase64Unicode("UgBDAEkARAA="))
							{
								this.iRCID = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[_f].Value);
							}
							else if (name == TextHelpers.DecodeBase64Unicode("UwBDAEEATAA="))
							{
								this.iSCAL = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[_f].Value);
							}
							else if (name == TextHelpers.DecodeBase64Unicode("RQBYAFMAUAA="))
							{
								this.iEXSP = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[_f].Value);
							}
							else if (name == TextHelpers.DecodeBase64Unicode(""))
							{
								this.FeatureTableLevel = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[_f].Value);
							}
							else if (name == TextHelpers.DecodeBase64Unicode(""))
							{
								this.CoordinateDimensionLevel = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[_f].Value);
							}
						}
						catch (Exception)
						{
							// an invalid number leaves the field unchanged
						}
						break;
					
					// Type codes 'R' and 'S', and any other codes, arrive here and are ignored.
					default: 
						break;
				}
			}
		}
		#endregion
	}
	#endregion
}
