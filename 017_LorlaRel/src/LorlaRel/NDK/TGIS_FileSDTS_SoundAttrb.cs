/*
 * Holds four string attributes read from one record's fields. parseSingle normalizes each field's
 * Value: it is reformatted when a Format is set, otherwise 'A' values are trimmed. It then copies
 * alphanumeric fields into sSDAT, sSEM, sATLB or sAUTH by matching the field name against name
 * constants.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	[ StructLayout( LayoutKind.Auto ) ]
	public struct TGIS_FileSDTS_SoundAttrb
	{
		// Static constructor.
		static TGIS_FileSDTS_SoundAttrb()
		{
			RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisFileSDTS ).TypeHandle );
		}
		public String sSDAT;
		public String sSEM;
		public String sATLB;
		public String sAUTH;
		/// <summary>
		/// A struct method, so calling it on a copy leaves the original untouched. Names matching
		/// none of the four constants are ignored, and a repeated name keeps the last value.
		/// </summary>
		public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields)
		{
			int i, last;
			i = 0;
			last = ( _fields != null ? _fields.Length : 0 ) - 1;
			for ( ; i <= last; i ++ )
			{
				if ( Elrevia.Delphi.Units.System.bdb( _fields[i].Format, "" ) != 0 ) 
				{
					// The reformatted Value is stored back into the caller's _fields array.
					_fields[i].Value = GisFileSDTS.FormatAttributeValue( _fields[i].Value, _fields[i].Format );
				}
				else
				{
					switch( _fields[i].DataType )
					{
						case ( AnsiChar )73/* 'I' */:
						case ( AnsiChar )82/* 'R' */:
						case ( AnsiChar )83/* 'S' */:
							if ( Elrevia.Delphi.Units.System.bdb( SysUtils.Trim( _fields[i].Value ), "" ) == 0 )
								continue;
							break;
					}
					if ( _fields[i].DataType == ( AnsiChar )65/* 'A' */ )
						_fields[i].Value = SysUtils.Trim( _fields[i].Value );
				}
				switch( _fields[i].DataType )
				{
					case ( AnsiChar )65/* 'A' */:
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("UwBEAEEAVAA=") ) == 0 )
						{
							sSDAT = _fields[i].Value;
						}
						else
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("UwBFAE0A") ) == 0 )
						{
							sSEM = _fields[i].Value;
						}
						else
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("QQBUAEwAQgA=") ) == 0 )
						{
							sATLB = _fields[i].Value;
						}
						else
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("QQBVAFQASAA=") ) == 0 )
							sAUTH = _fields[i].Value;
						
						break;
				}
			}
			return;
		}
		
	} /* TGIS_FileSDTS_SoundAttrb */
}
