/*
 * Holds one coordinate tuple. parseSingle normalizes each field's value like the other SDTS
 * parsers, then sets X, Y or Z from fields whose names match one of three name constants. Dim4,
 * Dim5 and Dim6 are not touched by parseSingle, so they keep their previous values, 0 on a fresh
 * struct.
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
	public struct TGIS_FileSDTS_SpatialAddr
	{
		// Static constructor.
		static TGIS_FileSDTS_SpatialAddr()
		{
			RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisFileSDTS ).TypeHandle );
		}
	
		public double X;
		public double Y;
		public double Z;
		public double Dim4;
		public double Dim5;
		public double Dim6;
		/// <summary>
		/// Works on this struct instance only; when two fields share a coordinate name, the later
		/// one wins.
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
							// Only blank 'I', 'R' and 'S' values are skipped here; blank 'H' or
							// 'V' values go on to DotStrToFloat, and any failure there is caught
							// below.
							if ( Elrevia.Delphi.Units.System.bdb( SysUtils.Trim( _fields[i].Value ), "" ) == 0 )
								continue;
							break;
					}
					if ( _fields[i].DataType == ( AnsiChar )65/* 'A' */ )
						_fields[i].Value = SysUtils.Trim( _fields[i].Value );
				}
				switch( _fields[i].DataType )
				{
					// 'R' fields and the binary coordinates ('H', 'V') set a coordinate. A field
					// of any other type with the same name is ignored.
					case ( AnsiChar )72/* 'H' */:
					case ( AnsiChar )86/* 'V' */:
					case ( AnsiChar )82/* 'R' */:
						// A value DotStrToFloat rejects leaves that coordinate unchanged. The
						// exception is assigned to baf and cleared, and processing goes on with
						// the next field.
						try
						{
							if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("WAA=") ) == 0 )
								X = GisDefs.DotStrToFloat( _fields[i].Value );
							else
							if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("WQA=") ) == 0 )
							{
								Y = GisDefs.DotStrToFloat( _fields[i].Value );
							}
							else
							if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("WgA=") ) == 0 )
								Z = GisDefs.DotStrToFloat( _fields[i].Value );
						}
						catch ( Exception ex )
						{
							Elrevia.Delphi.Units.System.baf = (ex is System.Runtime.CompilerServices.RuntimeWrappedException) ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
							Elrevia.Delphi.Units.System.baf = null;
						}
						break;
				}
			}
			return;
		}
		
	} /* TGIS_FileSDTS_SpatialAddr */
}
