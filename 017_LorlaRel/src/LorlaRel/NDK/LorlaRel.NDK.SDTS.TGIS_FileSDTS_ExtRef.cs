/*
 * Reads a two-member reference, the string sMODN and the integer iRCID, from parsed field
 * descriptors. parseSingle follows the same normalise-then-dispatch steps as the other record
 * parsers but recognises only one 'A' name and one 'I' name. Every other field is ignored,
 * including all 'R' and 'S' fields. A matched field with a later duplicate name is overwritten by
 * that later field.
 */
namespace LorlaRel.NDK
{
	using System;
	using Elrevia.Delphi;
	using LorlaRel.NDK.Units;
	
	#region TGIS_FileSDTS_ExtRef
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]public struct TGIS_FileSDTS_ExtRef
	{
		public System.String sMODN;
		public System.Int32 iRCID;
		
		static TGIS_FileSDTS_ExtRef()
		{
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
		}
		
		#region Internals
		/// <summary>
		/// It assigns to this, so call it on a storage location rather than on a temporary copy.
		/// With null or empty input, both members keep their old values.
		/// </summary>
		public void  parseSingle([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] _fields)
		{
			int count = _fields != null ? _fields.Length : 0;
			
			for (int _f = 0; _f < count; _f++)
			{
				if (!string.IsNullOrEmpty(_fields[_f].Format))
				{
					_fields[_f].Value = GisFileSDTS.FormatAttributeValue(_fields[_f].Value, _fields[_f].Format);
				}
				else
				{
					// Blank unformatted 'I' values are skipped here, so an all-space record id
					// never reaches StrToInt and iRCID stays unchanged.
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
				switch (_fields[_f].DataType)
				{
					case (AnsiChar)'A':
						if (name == TextHelpers.DecodeBase64Unicode("TQBPAEQATgA="))
						{
							this.sMODN = _fields[_f].Value;
						}
						break;
					
					case (AnsiChar)'I':
						try
						{
							if (name == TextHelpers.DecodeBase64Unicode("UgBDAEkARAA="))
							{
								this.iRCID = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[_f].Value);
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
