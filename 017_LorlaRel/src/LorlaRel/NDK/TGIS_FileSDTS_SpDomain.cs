/*
 * Describes one domain record. parseSingle normalizes each field the same way as the other SDTS
 * attribute parsers and copies alphanumeric fields into sMODN, sCOMT, sDTYP or sDSTP by name. It
 * also reads the one integer field whose name matches the record-id constant into iRCID. saddrDMSA
 * is not set by parseSingle.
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
	public struct TGIS_FileSDTS_SpDomain
	{
		// Static constructor.
		static TGIS_FileSDTS_SpDomain()
		{
			RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisFileSDTS ).TypeHandle );
		}
	
		public String sMODN;
		public int iRCID;
		public String sDTYP;
		public String sDSTP;
		public String sCOMT;
		public TGIS_FileSDTS_SpatialAddr[] saddrDMSA;
		/// <summary>
		/// Changes only the instance it is called on; a later field with the same name overwrites
		/// an earlier one.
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
					_fields[i].Value = GisFileSDTS.FormatAttributeValue( _fields[i].Value, _fields[i].Format );
				}
				else
				{
					switch( _fields[i].DataType )
					{
						case ( AnsiChar )73/* 'I' */:
						case ( AnsiChar )82/* 'R' */:
						case ( AnsiChar )83/* 'S' */:
							// Blank 'I' values without a Format are dropped here, so StrToInt
							// never sees them; a formatted field is converted from whatever
							// FormatAttributeValue returned.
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
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("TQBPAEQATgA=") ) == 0 )
						{
							sMODN = _fields[i].Value;
						}
						else
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("QwBPAE0AVAA=") ) == 0 )
						{
							sCOMT = _fields[i].Value;
						}
						else
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("RABUAFkAUAA=") ) == 0 )
						{
							sDTYP = _fields[i].Value;
						}
						else
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("RABTAFQAUAA=") ) == 0 )
							sDSTP = _fields[i].Value;
						
						break;
					// Only the 'I' field matching the record-id name constant is parsed. A
					// StrToInt failure is caught, so a malformed number leaves iRCID at its
					// previous value and the loop continues.
					case ( AnsiChar )73/* 'I' */:
						try
						{
							if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("UgBDAEkARAA=") ) == 0 )
								iRCID = SysUtils.StrToInt( _fields[i].Value );
						}
						catch ( Exception ex )
						{
							// The caught exception is assigned to baf and then cleared straight
							// away; nothing is rethrown.
							Elrevia.Delphi.Units.System.baf = (ex is System.Runtime.CompilerServices.RuntimeWrappedException) ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
							Elrevia.Delphi.Units.System.baf = null;
						}
						break;
				}
			}
			return;
		}
		
	} /* TGIS_FileSDTS_SpDomain */
}
