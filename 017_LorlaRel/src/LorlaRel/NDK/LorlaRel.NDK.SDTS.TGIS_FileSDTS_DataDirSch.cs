/*
 * Fills a schema record from a list of parsed field descriptors. parseSingle walks the fields once
 * and normalises each Value by formatting it, trimming it or skipping it when it is a blank
 * number. It then dispatches on the type code: 'A' fields set string members, 'I' fields set
 * integer members and 'R' fields set dPREC. Each member is chosen by comparing the field name with
 * fixed constants. Members with no matching field keep their previous values, and the field array
 * passed in is updated in place.
 */
namespace LorlaRel.NDK
{
	using System;
	using Elrevia.Delphi;
	using LorlaRel.NDK.Units;
	
	#region TGIS_FileSDTS_DataDirSch
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]public struct TGIS_FileSDTS_DataDirSch
	{
		public System.String sMODN;
		public System.Int32 iRCID;
		public System.String sNAME;
		public System.String EntryType;
		public System.String ElementLabel;
		public System.String sEUTH;
		public System.String sATLB;
		public System.String sAUTH;
		public System.String Format;
		public System.String Units;
		public System.Double dPREC;
		public System.Int32 MaxLength;
		public System.String sKEY;
		
		static TGIS_FileSDTS_DataDirSch()
		{
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
		}
		
		#region Internals
		/// <summary>
		/// As a struct method it assigns to this, so it must be called on a variable and not on a
		/// temporary copy. A null or empty array changes nothing, and a later field with the same
		/// name overwrites an earlier one.
		/// </summary>
		public void  parseSingle([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] _fields)
		{
			int count = _fields != null ? _fields.Length : 0;
			
			for (int _f = 0; _f < count; _f++)
			{
				if (!string.IsNullOrEmpty(_fields[_f].Format))
				{
					// The formatted result replaces Value in the caller's array, because arrays
					// are shared by reference. Blank numeric values on this path are not skipped
					// and go on to the conversion.
					_fields[_f].Value = GisFileSDTS.FormatAttributeValue(_fields[_f].Value, _fields[_f].Format);
				}
				else
				{
					// Covers type codes 'I', 'R' and 'S'. For example, a field typed 'I' whose
					// Value is three spaces is skipped, so iRCID keeps whatever it held before.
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
				string name = Elrevia.Delphi.Units.System.bef(_fields[_f].Name);
				// A field typed 'S' passes the blank check above but lands in default and sets
				// nothing.
				switch (_fields[_f].DataType)
				{
					case (AnsiChar)'A':
						if (name == TextHelpers.DecodeBase64Unicode("TQBPAEQATgA="))
						{
							this.sMODN = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("TgBBAE0ARQA="))
						{
							this.sNAME = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("VABZAFAARQA="))
						{
							this.EntryType = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("RQBUAEwAQgA="))
						{
							this.ElementLabel = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("RQBVAFQASAA="))
						{
							this.sEUTH = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("QQBUAEwAQgA="))
						{
							this.sATLB = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("QQBVAFQASAA="))
						{
							this.sAUTH = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("RgBNAFQA"))
						{
							this.Format = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("VQBOAEkAVAA="))
						{
							this.Units = _fields[_f].Value;
						}
						else if (name == TextHelpers.DecodeBase64Unicode("UgBFAEwA"))
						{
							this.sKEY = _fields[_f].Value;
						}
						break;
					
					case (AnsiChar)'I':
						try
						{
							if (name == TextHelpers.DecodeBase64Unicode("UgBDAEkARAA="))
							{
								this.iRCID = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[_f].Value);
							}
							else if (name == TextHelpers.DecodeBase64Unicode("TQBYAEwATgA="))
							{
								this.MaxLength = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[_f].Value);
							}
						}
						catch (Exception)
						{
							// an invalid number leaves the field unchanged
						}
						break;
					
					case (AnsiChar)'R':
						try
						{
							if (name == TextHelpers.DecodeBase64Unicode("UABSAEUAQwA="))
							{
								this.dPREC = GisDefs.DotStrToFloat(_fields[_f].Value);
							}
						}
						catch (Exception)
						{
							// an invalid number leaves the field unchanged
						}
						break;
					
					default: 
						break;
				}
			}
		}
		#endregion
	}
	#endregion
}
