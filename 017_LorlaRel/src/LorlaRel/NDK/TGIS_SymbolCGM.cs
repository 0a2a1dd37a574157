/*
 * Reads a CGM vector symbol, in either binary or clear-text encoding, once into an in-memory cache
 * of styled point lists, and replays that cache onto the canvas when drawn. LoadStream checks the
 * first five bytes to pick the encoding, resets the drawing state, then calls ReadCommandCode and
 * ExecuteCommand in a loop until Finished is set. Attribute commands update fields such as colors,
 * widths, bit sizes and Scale. Shape commands write a style record, append integer coordinate
 * pairs, then go back and store the point count in that record. The parse ends with a Version 0
 * record, which is where Draw stops reading.
 */
using System;

namespace LorlaRel.NDK
{
	/// <summary>
	///   Class for handling CGM (Binary) symbol type.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisSymbol")]
	public class TGIS_SymbolCGM : TGIS_SymbolAbstract, IDisposable
	{
		/// <summary>
		/// Set by LoadStream from the first header byte; every Read method branches on it between
		/// binary element decoding and text token parsing.
		/// </summary>
		internal bool IsBinary;
		/// <summary>
		/// Point array reused across Draw calls and grown only when a record needs more points than
		/// it holds.
		/// </summary>
		internal Elrevia.Vcl.TPoint[] PointBuffer;
		/// <summary>
		/// Source stream, used only while LoadStream parses; LoadStream frees it in its finally
		/// block only when it opened the file itself.
		/// </summary>
		internal Elrevia.Vcl.TFileStream Stream;
		/// <summary>
		/// Holds the parsed result as alternating style records and X/Y integer pairs; it is null
		/// after ClearCache, and Draw rebuilds it on demand.
		/// </summary>
		internal Elrevia.Vcl.TMemoryStream CacheStream;
		/// <summary>
		/// Set in binary mode when the current element's bytes are used up, and in text mode when a
		/// token ended with ';' or input ran out; the multi-point shape loops stop on it.
		/// </summary>
		internal bool AtEnd;
		/// <summary>
		/// Bytes still unread in the current binary element, rounded up to an even count;
		/// ReadCommandCode discards whatever is left before reading the next header.
		/// </summary>
		internal int RemainingBytes;
		/// <summary>
		/// Cache offset of the style record last written by BeginFillState or BeginLineState, so
		/// that SetPointCount can rewrite that record in place.
		/// </summary>
		internal int SavedPosition;
		/// <summary>
		/// The single SymbolStyle instance used to write every cache record and later to read each
		/// one back.
		/// </summary>
		internal object CurrentCommand;
		/// <summary>
		/// Ends the LoadStream parse loop; it is set on end of input or on a short read.
		/// </summary>
		internal bool Finished;
		/// <summary>
		/// Multiplier applied by ReadScaledInt and to ExtentRect; it starts at 1 and ReadExtent
		/// raises it so that the larger extent side becomes at least 1000 units.
		/// </summary>
		internal double Scale;
		/// <summary>
		/// 0 makes ReadColor read a palette index; any other value makes it read an RGB triple.
		/// </summary>
		internal int ColorMode;
		/// <summary>
		/// Selects how ReadPenWidth and ReadOutlineWidth convert their value into symbol units.
		/// </summary>
		internal int UnitMode;
		internal int ScaleMode;
		/// <summary>
		/// ReadScaledInt and ReadExtent pass this as the real-number flag of ReadNumber, so when it
		/// is set, coordinates are read in the real format chosen by ParamBitsRelative.
		/// </summary>
		internal bool IsRelative;
		/// <summary>
		/// Integer coordinate width in bits; ReadNumber accepts 8, 16, 24 or 32. ParamBits instead
		/// holds one of the codes 9, 12, 16 or 32 for the real formats.
		/// </summary>
		internal int CoordBits;
		internal int ParamBits;
		/// <summary>
		/// Symbol extent after scaling; the width and height overrides and the fractional width
		/// mode measure from it.
		/// </summary>
		internal Elrevia.Vcl.TRect ExtentRect;
		/// <summary>
		/// Relative variants that ReadNumber uses whenever its _relative argument is true, as it is
		/// for ReadScaledInt and ReadExtent.
		/// </summary>
		internal int CoordBitsRelative;
		internal int ParamBitsRelative;
		internal TGIS_BrushStyle BrushStyle;
		internal Elrevia.Vcl.TColor FillColor;
		internal Elrevia.Vcl.TColor LineColor;
		internal int PenWidth;
		internal bool PenVisible;
		internal Elrevia.Vcl.TColor OutlineColor;
		internal int OutlineWidth;
		protected internal bool Disposed_;
		/// <summary>
		/// Indexed color table with 256 entries; LoadStream resets every entry and ReadPalette
		/// overwrites ranges of it.
		/// </summary>
		internal Elrevia.Vcl.TColor[] Palette = new Elrevia.Vcl.TColor[256];

		/// <summary>
		///   Constructor of the TGIS_SymbolCGM class object.
		/// </summary>
		/// <param name="_name">file path to the shared file</param>
		public TGIS_SymbolCGM( string _name )
			: base( LorlaRel.NDK.Units.GisDefs.GetPathAbsolute( "", _name ) )
		{
			// File-based: LoadStream(null) opens the file at symbolName itself, and ClearCache
			// followed by Draw reloads it from there.
			fileBased = true;
			// The style object must exist before LoadStream, because each shape command writes its
			// record through it.
			CurrentCommand = new SymbolStyles.SymbolStyle(  );
			LoadStream( null );
		}

		/// <summary>
		///   Constructor of the TGIS_SymbolCGM class object.
		/// </summary>
		/// <param name="_name">file path to the shared file</param>
		/// <param name="_stream">for internal use - stream of symbol binaries</param>
		public TGIS_SymbolCGM( string _name, System.IO.Stream _stream )
			: base( LorlaRel.NDK.Units.GisDefs.GetPathAbsolute( "", _name ) )
		{
			// Stream-based: LoadStream reads from the caller's stream and leaves freeing it to the
			// caller.
			fileBased = false;
			CurrentCommand = new SymbolStyles.SymbolStyle(  );
			LoadStream( (Elrevia.Vcl.TStream)_stream );
		}

		static TGIS_SymbolCGM(  )
		{
			// Makes sure the GisSymbol unit's static initialisation has run before any member of
			// this class is used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisSymbol ).TypeHandle );
		}

		#region Protected

			/// <summary>
			/// Twice the larger absolute horizontal bound, which gives a box centred on the symbol
			/// origin; for Left -200 and Right 500 the result is toPixel(500) shifted left by one
			/// bit.
			/// </summary>
			protected internal override int getWidth(  )
			{
				int right = System.Math.Abs( ExtentRect.Right );
				int left = System.Math.Abs( ExtentRect.Left );
				int size = System.Math.Max( right, left );
				int result = toPixel( size ) << 1;
				return result;
			}

			/// <summary>
			/// Same centred rule as getWidth, applied to Top and Bottom.
			/// </summary>
			protected internal override int getHeight(  )
			{
				int bottom = System.Math.Abs( ExtentRect.Bottom );
				int top = System.Math.Abs( ExtentRect.Top );
				int size = System.Math.Max( bottom, top );
				int result = toPixel( size ) << 1;
				return result;
			}

			/// <summary>
			/// Actual span in pixels rather than the centred size; with Left -200 and Right 500
			/// this gives toPixel(500) - toPixel(-200).
			/// </summary>
			protected internal override int getRealWidth(  )
			{
				int result = toPixel( ExtentRect.Right ) - toPixel( ExtentRect.Left );
				return result;
			}

			protected internal override int getRealHeight(  )
			{
				int result = toPixel( ExtentRect.Bottom ) - toPixel( ExtentRect.Top );
				return result;
			}

		#endregion //Protected

		#region Intenral

			/// <summary>
			/// Turns an elliptical arc into a polyline: it appends steps+1 X/Y pairs to CacheStream
			/// and returns that count, which the callers pass to SetPointCount.
			/// </summary>
			internal int WriteArcPoints(
				int _centerX,
				int _centerY,
				int _axis1X,
				int _axis1Y,
				int _axis2X,
				int _axis2Y,
				int _startX,
				int _startY,
				int _endX,
				int _endY
			)
			{
				double startAngle, sinRotation, cosRotation;
				int centerX, centerY, axis1X, axis1Y, axis2X, axis2Y, startX, startY, endX, endY;
				Elrevia.Vcl.TPoint point;
				double radiusX, radiusY;
				int deltaX, deltaY;
				double endAngle, sweep, step;
				int steps;
				double rotation;
				// The rotation angle comes from the first axis point relative to the centre, with
				// the X difference negated; an axis point straight left of the centre, as
				// ReadCircle passes, gives Atan2(0, radius) = 0 and so no rotation.
				rotation = System.Math.Atan2( _axis1Y - _centerY, ( -_axis1X + _centerX ) );
				sinRotation = Elrevia.Delphi.Units.System.Sin( rotation );
				cosRotation = Elrevia.Delphi.Units.System.Cos( rotation );
				// With no rotation the inputs are used as they are; otherwise every point is
				// rotated by the same angle before radii and angles are measured.
				if( rotation == 0f )
				{
					centerX = _centerX;
					centerY = _centerY;
					axis1X = _axis1X;
					axis1Y = _axis1Y;
					axis2X = _axis2X;
					axis2Y = _axis2Y;
					startX = _startX;
					startY = _startY;
					endX = _endX;
					endY = _endY;
				}
				else
				{
					centerX = (int)System.Math.Round( _centerX * cosRotation - _centerY * sinRotation );
					centerY = (int)System.Math.Round( _centerX * sinRotation + _centerY * cosRotation );
					axis1X = (int)System.Math.Round( _axis1X * cosRotation - _axis1Y * sinRotation );
					axis1Y = (int)System.Math.Round( _axis1X * sinRotation + _axis1Y * cosRotation );
					axis2X = (int)System.Math.Round( _axis2X * cosRotation - _axis2Y * sinRotation );
					axis2Y = (int)System.Math.Round( _axis2X * sinRotation + _axis2Y * cosRotation );
					startX = (int)System.Math.Round( _startX * cosRotation - _startY * sinRotation );
					startY = (int)System.Math.Round( _startX * sinRotation + _startY * cosRotation );
					endX = (int)System.Math.Round( _endX * cosRotation - _endY * sinRotation );
					endY = (int)System.Math.Round( _endX * sinRotation + _endY * cosRotation );
				}

				// Each radius is the rotated distance from the centre to its axis point; for a
				// circle of radius 40 both come out as 40.
				radiusX = Elrevia.Delphi.Units.System.Sqrt( ( axis1X - centerX ) * ( axis1X - centerX ) + ( axis1Y - centerY ) * ( axis1Y - centerY ) );
				radiusY = Elrevia.Delphi.Units.System.Sqrt( ( axis2X - centerX ) * ( axis2X - centerX ) + ( axis2Y - centerY ) * ( axis2Y - centerY ) );
				// Points lying exactly on an axis through the centre get fixed angles (0, π or
				// ±π/2); other points use the arccosine of the horizontal offset over radiusX,
				// negated when the point lies below the centre.
				if( startY == centerY )
				{
					if( startX < centerX )
					{
						startAngle = 3.141592653589793;
					}
					else
					{
						startAngle = 0.0;
					}
				}
				else if( startX == centerX )
				{
					if( startY < centerY )
					{
						startAngle = -1.5707963267948966;
					}
					else
					{
						startAngle = 1.5707963267948966;
					}
				}
				else
				{
					if( System.Math.Abs( startX - centerX ) > System.Math.Abs( radiusX ) )
					{
						startAngle = radiusX;
					}
					else
					{
						startAngle = Elrevia.Vcl.Units.Math.ArcCos( ( startX - centerX ) / radiusX );
					}

					if( startY < centerY )
					{
						startAngle = -startAngle;
					}
				}

				// The end angle starts from the arcsine of the vertical offset over radiusY;
				// points left of the centre are then reflected into the left half, to π minus the
				// angle above the centre and to -π minus the angle below it.
				if( endY == centerY )
				{
					if( endX < centerX )
					{
						endAngle = 3.141592653589793;
					}
					else
					{
						endAngle = 0.0;
					}
				}
				else if( endX == centerX )
				{
					if( endY < centerY )
					{
						endAngle = -1.5707963267948966;
					}
					else
					{
						endAngle = 1.5707963267948966;
					}
				}
				else
				{
					if( System.Math.Abs( endY - centerY ) > System.Math.Abs( radiusY ) )
					{
						endAngle = radiusY;
					}
					else
					{
						endAngle = Elrevia.Vcl.Units.Math.ArcSin( ( endY - centerY ) / radiusY );
					}

					if( endY < centerY )
					{
						if( endX < centerX )
						{
							endAngle = -3.141592653589793 - endAngle;
						}
					}
					else if( endX < centerX )
					{
						endAngle = 3.141592653589793 - endAngle;
					}
				}

				// Equal start and end points mean a full ellipse, traced from angle 0 through 2π.
				if( endX == startX && endY == startY )
				{
					startAngle = 0.0;
					sweep = 6.283185307179586;
				}
				else
				{
					// Adding 4π before taking the remainder keeps the sweep non-negative; for
					// start π/2 and end 0 this gives (π/2 + 4π) mod 2π = π/2.
					sweep = FloatMod( -endAngle + startAngle + 12.566370614359172, 6.283185307179586 );
				}

				// More steps for wider sweeps: 11 below π/4, 22 below π/2, 45 below π, and 89
				// otherwise.
				if( sweep < 0.7853981633974483 )
				{
					steps = 11;
				}
				else if( sweep < 1.5707963267948966 )
				{
					steps = 22;
				}
				else if( sweep < 3.141592653589793 )
				{
					steps = 45;
				}
				else
				{
					steps = 89;
				}

				// The step is negative, so the angle moves down from the start angle; steps+1
				// points include both ends, so a full circle gives 90 points spaced 2π/89 apart.
				step = -System.Math.Abs( sweep ) / steps;
				int count = steps + 1;
				do
				{
					// Offsets are rotated back by the same angle and added to the caller's
					// unrotated centre, with Y subtracted.
					deltaY = (int)System.Math.Round( -radiusY * Elrevia.Delphi.Units.System.Sin( startAngle ) * cosRotation + radiusX * Elrevia.Delphi.Units.System.Cos( startAngle ) * sinRotation );
					deltaX = (int)System.Math.Round( radiusX * Elrevia.Delphi.Units.System.Cos( startAngle ) * cosRotation + radiusY * Elrevia.Delphi.Units.System.Sin( startAngle ) * sinRotation );
					point = Elrevia.Vcl.Units.Types.Point( _centerX + deltaX, _centerY - deltaY );
					CacheStream.Write( point.X );
					CacheStream.Write( point.Y );
					startAngle = startAngle + step;
					count--;
				}
				while( count != 0 );

				return steps + 1;
			}

			/// <summary>
			/// Reads one byte at a time. State 0 skips the separator characters listed below, and
			/// the first other byte switches to state 1, which collects bytes until a comma, a
			/// semicolon or a separator ends the token.
			/// </summary>
			internal string ReadToken(  )
			{
				char ch = default( char );
				int state;
				string token = "";
				state = 0;
				while( Stream.Position < Stream.Size )
				{
					Stream.Read( ref ch, 1 );
					if( state == 0 )
					{
						switch( ch )
						{
							case '\a':
								break;
							case '\r':
								break;
							case '\n':
								break;
							case ' ':
								break;
							default:
								token = token + Elrevia.Delphi.Units.System.bdz( ch );
								state = 1;
								break;
						}
					}
					else
					{
						switch( ch )
						{
							case ',':
								AtEnd = false;
								return token;
							// A semicolon ends the current command, so AtEnd tells the shape loops
							// and SkipTextRecords to stop.
							case ';':
								AtEnd = true;
								return token;
							case '\a':
							case '\r':
							case '\n':
							case ' ':
								AtEnd = false;
								return token;
							default:
								token = token + Elrevia.Delphi.Units.System.bdz( ch );
								break;
						}
					}
				}

				// End of input sets both flags, which ends the LoadStream loop; any partly
				// collected token is still returned.
				AtEnd = true;
				Finished = true;
				return token;
			}

			/// <summary>
			/// Returns the next command as class*100 + id, or 0 at the end of input or for an
			/// unrecognised text keyword.
			/// </summary>
			internal int ReadCommandCode(  )
			{
				byte skipped = default( byte );
				ushort header = default( ushort );
				TokenModel.TextToken token;
				sbyte elementClass, elementId;
				int code = 0;
				if( IsBinary )
				{
					AtEnd = false;
					if( Stream.Position < Stream.Size )
					{
						// Discards whatever the previous element's handler did not read, so each
						// header read starts on an element boundary.
						while( RemainingBytes > 0 )
						{
							if( Stream.Read( ref skipped, 1 ) != 1 )
							{
								AtEnd = true;
								Finished = true;
								return code;
							}

							RemainingBytes--;
						}

						Stream.Read( ref header, 2 );
						ushort raw = header;
						// Swaps the two bytes of the word read from the file; for example 0x1234
						// becomes 0x3412. ReadWordValue and the long-length read below use the
						// same swap.
						byte mix = (byte)( raw ^ raw >> 8 );
						header = (ushort)( raw ^ ( mix ^ (uint)mix << 8 ) );
						// The top 4 bits give the class, bits 5 to 10 the id, and the low 5 bits
						// the length; class 4 with id 7 becomes code 407, which ExecuteCommand
						// sends to ReadPolygon.
						elementClass = (sbyte)( header >> 12 );
						elementId = (sbyte)( header >> 5 & 63 );
						ushort length = (ushort)( header & 31u );
						// A length field of 31 means the real length follows in the next word.
						if( length >= 31u )
						{
							Stream.Read( ref length, 2 );
							ushort rawLength = length;
							byte mixLength = (byte)( rawLength ^ rawLength >> 8 );
							length = (ushort)( rawLength ^ ( mixLength ^ (uint)mixLength << 8 ) );
						}

						RemainingBytes = length;
						// Element data is padded to an even byte count, so an odd length such as 5
						// becomes 6, and the skip loop stays word-aligned.
						if( RemainingBytes % 2 != 0 )
						{
							RemainingBytes++;
						}

						code = elementClass * 100 + elementId;
					}
					else
					{
						AtEnd = true;
						Finished = true;
					}
				}
				else
				{
					// Text mode matches the keyword case-insensitively against a fixed list; two
					// different keywords both map to 411, and anything unmatched gives 0, so
					// ExecuteCommand skips its tokens up to the next ';'.
					token.RuubiQy8j = ReadToken(  );
					if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "UwBDAEEATABFAE0ATwBEAEUA" ) ) )
					{
						code = 201;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "SQBOAFQARQBHAEUAUgBQAFIARQBDAA==" ) ) )
					{
						code = 104;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "UgBFAEEATABQAFIARQBDAA==" ) ) )
					{
						code = 105;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "QwBPAEwAUgBNAE8ARABFAA==" ) ) )
					{
						code = 202;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "TABJAE4ARQBXAEkARABUAEgATQBPAEQARQA=" ) ) )
					{
						code = 203;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "RQBEAEcARQBXAEkARABUAEgATQBPAEQARQA=" ) ) )
					{
						code = 205;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "VgBEAEMARQBYAFQA" ) ) )
					{
						code = 206;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "VgBEAEMASQBOAFQARQBHAEUAUgBQAFIARQBDAA==" ) ) )
					{
						code = 301;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "VgBEAEMAUgBFAEEATABQAFIARQBDAA==" ) ) )
					{
						code = 302;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "QwBPAEwAUgBUAEEAQgBMAEUA" ) ) )
					{
						code = 534;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "SQBOAFQAUwBUAFkATABFAA==" ) ) )
					{
						code = 522;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "RgBJAEwATABDAE8ATABSAA==" ) ) )
					{
						code = 523;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "RQBEAEcARQBDAE8ATABSAA==" ) ) )
					{
						code = 529;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "RQBEAEcARQBXAEkARABUAEgA" ) ) )
					{
						code = 528;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "RQBEAEcARQBWAEkAUwA=" ) ) )
					{
						code = 530;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "TABJAE4ARQBDAE8ATABSAA==" ) ) )
					{
						code = 504;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "TABJAE4ARQBXAEkARABUAEgA" ) ) )
					{
						code = 503;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "UgBFAEMAVABBAE4ARwBMAEUA" ) ) )
					{
						code = 411;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "UgBFAEMAVAA=" ) ) )
					{
						code = 411;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "UABPAEwAWQBHAE8ATgA=" ) ) )
					{
						code = 407;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "TABJAE4ARQA=" ) ) )
					{
						code = 401;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "QwBJAFIAQwBMAEUA" ) ) )
					{
						code = 412;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "QQBSAEMAQwBUAFIA" ) ) )
					{
						code = 415;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "RQBMAEwASQBQAFMARQA=" ) ) )
					{
						code = 417;
					}
					else if( SameToken( ref token, TextHelpers.DecodeBase64Unicode( "RQBMAEwASQBQAEEAUgBDAA==" ) ) )
					{
						code = 418;
					}
				}

				return code;
			}

			/// <summary>
			/// In binary mode a byte is read only while the element has data; otherwise the result
			/// is 0. AtEnd is raised as soon as the element is used up. Text mode parses the next
			/// token as an integer.
			/// </summary>
			internal int ReadByteValue(  )
			{
				byte value = default( byte );
				int result = 0;
				if( IsBinary )
				{
					if( RemainingBytes > 0 )
					{
						if( Stream.Read( ref value, 1 ) != 1 )
						{
							AtEnd = true;
							Finished = true;
							return result;
						}

						RemainingBytes--;
						result = value;
					}

					if( RemainingBytes <= 0 )
					{
						AtEnd = true;
					}
				}
				else
				{
					result = Elrevia.Vcl.Units.SysUtils.StrToInt( ReadToken(  ) );
				}

				return result;
			}

			/// <summary>
			/// Same as ReadByteValue, but reads a two-byte word with the byte swap used for headers
			/// and charges 2 against RemainingBytes.
			/// </summary>
			internal uint ReadWordValue(  )
			{
				ushort value = default( ushort );
				uint result = 0u;
				if( IsBinary )
				{
					if( RemainingBytes > 0 )
					{
						if( Stream.Read( ref value, 2 ) != 2 )
						{
							AtEnd = true;
							Finished = true;
							return result;
						}

						RemainingBytes = RemainingBytes - 2;
						ushort raw = value;
						byte mix = (byte)( raw ^ raw >> 8 );
						value = (ushort)( raw ^ ( mix ^ (uint)mix << 8 ) );
						result = (uint)System.Math.Round( (double)value );
					}

					if( RemainingBytes <= 0 )
					{
						AtEnd = true;
					}
				}
				else
				{
					result = (uint)Elrevia.Vcl.Units.SysUtils.StrToInt( ReadToken(  ) );
				}

				return result;
			}

			/// <summary>
			/// Binary mode picks the integer decoder from CoordBits, or the real decoder from
			/// ParamBits, using the relative variants when _relative is set; a bit size with no
			/// case leaves the result at 0. Text mode parses the next token as a float with a dot
			/// decimal separator.
			/// </summary>
			internal double ReadNumber(
				bool _isReal,
				bool _relative
			)
			{
				ByteModels.ByteHolder buffer;
				buffer.RuubiQy8j = new byte[ 8 ];
				double result = 0.0;
				if( IsBinary )
				{
					if( RemainingBytes > 0 )
					{
						try
						{
							int bits;
							if( !_isReal )
							{
								if( _relative )
								{
									bits = CoordBitsRelative;
								}
								else
								{
									bits = CoordBits;
								}

								switch( bits )
								{
									case 8:
										result = ReadInt8( this, ref buffer );
										break;
									case 16:
										result = ReadInt16( this, ref buffer );
										break;
									case 24:
										result = ReadInt24( ref buffer, this );
										break;
									case 32:
										result = ReadInt32( this, ref buffer );
										break;
								}
							}
							else
							{
								if( _relative )
								{
									bits = ParamBitsRelative;
								}
								else
								{
									bits = ParamBits;
								}

								switch( bits )
								{
									case 9:
										result = ReadSingle( this, ref buffer );
										break;
									case 12:
										result = ReadDouble( this, ref buffer );
										break;
									case 16:
										result = ReadFixed32( ref buffer, this );
										break;
									case 32:
										result = ReadFixed64( ref buffer, this );
										break;
								}
							}
						}
						catch( System.Exception ex )
						{
							object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
							Elrevia.Delphi.Units.System.baf = wrapped;
							result = 0.0;
							Elrevia.Delphi.Units.System.baf = null;
						}
					}

					if( RemainingBytes <= 0 )
					{
						AtEnd = true;
					}
				}
				else
				{
					result = LorlaRel.NDK.Units.GisDefs.DotStrToFloat( ReadToken(  ) );
				}

				return result;
			}

			internal int ReadIntValue(  )
			{
				int result = (int)System.Math.Round( ReadNumber( false, false ) );
				return result;
			}

			internal double ReadDoubleValue(  )
			{
				double result = ReadNumber( true, false );
				return result;
			}

			/// <summary>
			/// Reads a relative coordinate, multiplies it by Scale and rounds; with Scale 20 a
			/// stored 12.34 becomes 247.
			/// </summary>
			internal int ReadScaledInt(  )
			{
				int result = (int)System.Math.Round( ReadNumber( IsRelative, true ) * Scale );
				return result;
			}

			internal Elrevia.Vcl.TColor ReadColor(  )
			{
				int index;
				Elrevia.Vcl.TColor color;
				// Palette mode reads one index, and an index outside 0 to 255 falls back to entry
				// 0; direct mode reads red, green and blue in that order.
				if( ColorMode == 0 )
				{
					index = ReadByteValue(  );
					if( index < 0 || index >= 256 )
					{
						index = 0;
					}

					color = Palette[index];
				}
				else
				{
					byte red = (byte)ReadByteValue(  );
					byte green = (byte)ReadByteValue(  );
					byte blue = (byte)ReadByteValue(  );
					color = LorlaRel.NDK.Units.GisDefs.GisSafeColor( LorlaRel.NDK.Units.GisDefs.RGBToColor( red, green, blue ) );
				}

				return color;
			}

			/// <summary>
			/// Builds CacheStream from scratch. Any previous cache is freed first, the header
			/// decides the encoding, state is reset, and then every command is run until Finished.
			/// </summary>
			internal void LoadStream(
				Elrevia.Vcl.TStream _stream = null
			)
			{
				ByteBuffer.ByteHolder header;
				header.Data = new byte[ 5 ];
				int index;

				{
					object cache = CacheStream;
					LorlaRel.NDK.Units.GisDefs.FreeObject( ref cache );
					CacheStream = cache as Elrevia.Vcl.TMemoryStream;
				}

				if( _stream == null )
				{
					Stream = new Elrevia.Vcl.TFileStream( base.symbolName, (ushort)0 );
				}
				else
				{
					Stream = _stream as Elrevia.Vcl.TFileStream;
				}

				try
				{
					CacheStream = new Elrevia.Vcl.TMemoryStream(  );
					// Pre-filling with a non-zero value means a file shorter than five bytes is
					// not taken as binary, and it fails the text signature check, which raises
					// EConvertError.
					header.Data[0] = 33;
					header.Data[1] = 33;
					header.Data[2] = 33;
					header.Data[3] = 33;
					header.Data[4] = 33;
					Stream.Read( ref header.Data, 5 );
					if( header.Data[0] == 0 )
					{
						IsBinary = true;
					}
					else if( IsTextHeader( ref header ) )
					{
						IsBinary = false;
					}
					else
					{
						throw new Elrevia.Delphi.EConvertError( "" ) ;
					}

					// Both encodings rewind to the start, so the bytes just checked are parsed
					// again as the first element or token.
					if( IsBinary )
					{
						Stream.Position = 0L;
					}
					else
					{
						Stream.Position = 0L;
					}

					// These defaults apply to every load, so a reload after ClearCache does not
					// inherit attributes from the previous parse.
					AtEnd = false;
					Finished = false;
					index = 0;
					do
					{
						Palette[index] = LorlaRel.NDK.Units.GisDefs.GisSafeColor( 0 );
						index++;
					}
					while( index != 256 );
					Scale = 1.0;
					IsRelative = false;
					ColorMode = 0;
					UnitMode = 0;
					ScaleMode = 0;
					CoordBits = 16;
					ParamBits = 9;
					CoordBitsRelative = 16;
					ParamBitsRelative = 9;
					BrushStyle = TGIS_BrushStyle.gisBsClear;
					FillColor = LorlaRel.NDK.Units.GisDefs.GisSafeColor( 0 );
					LineColor = LorlaRel.NDK.Units.GisDefs.GisSafeColor( 0 );
					PenWidth = 1;
					PenVisible = true;
					OutlineColor = LorlaRel.NDK.Units.GisDefs.GisSafeColor( 0 );
					OutlineWidth = 1;
					// The loop ends only through Finished, which is set at end of input or on a
					// short read.
					while( !Finished )
					{
						ExecuteCommand( ReadCommandCode(  ) );
					}

					( CurrentCommand as SymbolStyles.SymbolStyle ).Version = 0;
					( CurrentCommand as SymbolStyles.SymbolStyle ).SaveStyle( CacheStream );
				}
				finally
				{
					// A caller-supplied stream is left open; only the file stream opened here is
					// freed.
					if( _stream == null )
					{
						Stream.Free(  );
					}

					// If no extent command set thho96WAW, it defaults to 1 so it is never left at
					// zero.
					if( base.thho96WAW == 0f )
					{
						base.thho96WAW = 1.0;
					}
				}
			}

			/// <summary>
			/// Maps command codes to their handlers; unlisted codes, including 0, go to
			/// SkipTextRecords. In binary mode that does nothing, and the unread bytes are
			/// discarded by the next ReadCommandCode through RemainingBytes.
			/// </summary>
			internal void ExecuteCommand(
				int _code
			)
			{
				switch( _code )
				{
					case 103:
						ReadRelativeFlag(  );
						break;
					case 104:
						ReadCoordBitsParam(  );
						break;
					case 105:
						ReadParamBitsParam(  );
						break;
					case 112:
						ResetRemaining(  );
						break;
					case 201:
						ReadScaleFactor(  );
						break;
					case 202:
						ReadColorMode(  );
						break;
					case 203:
						ReadUnitMode(  );
						break;
					case 205:
						ReadScaleMode(  );
						break;
					case 206:
						ReadExtent(  );
						break;
					case 301:
						ReadCoordBitsValue(  );
						break;
					case 302:
						ReadParamBitsValue(  );
						break;
					case 401:
						ReadRegion(  );
						break;
					case 407:
						ReadPolygon(  );
						break;
					case 408:
						ReadPolygonSkip(  );
						break;
					case 411:
						ReadRectangle(  );
						break;
					case 412:
						ReadCircle(  );
						break;
					case 415:
						ReadArc(  );
						break;
					case 417:
						ReadBezier(  );
						break;
					case 418:
						ReadComplexShape(  );
						break;
					case 503:
						ReadOutlineWidth(  );
						break;
					case 504:
						ReadOutlineColor(  );
						break;
					case 522:
						ReadBrushStyle(  );
						break;
					case 523:
						ReadFillColor(  );
						break;
					case 528:
						ReadPenWidth(  );
						break;
					case 529:
						ReadLineColor(  );
						break;
					case 530:
						ReadPenVisible(  );
						break;
					case 534:
						ReadPalette(  );
						break;
					default:
						SkipTextRecords(  );
						break;
				}
			}

			/// <summary>
			/// Writes a Version 1 record using the outline color and width with a solid pen; Draw
			/// fills such a list only when its first and last points coincide, and otherwise draws
			/// a polyline.
			/// </summary>
			internal void BeginFillState(  )
			{
				SavedPosition = (int)CacheStream.Position;
				{
					SymbolStyles.SymbolStyle style = CurrentCommand as SymbolStyles.SymbolStyle;
					style.Version = 1;
					style.BrushColor = FillColor;
					style.BrushStyle = BrushStyle;
					style.PenColor = OutlineColor;
					style.PenWidth = OutlineWidth;
					style.PenStyle = TGIS_PenStyle.gisPsSolid;
				}

				( CurrentCommand as SymbolStyles.SymbolStyle ).SaveStyle( CacheStream );
			}

			/// <summary>
			/// Writes a Version 2 record using the line color and width, with a clear pen when
			/// PenVisible is off; Draw always draws these as polygons.
			/// </summary>
			internal void BeginLineState(  )
			{
				SavedPosition = (int)CacheStream.Position;
				{
					SymbolStyles.SymbolStyle style = CurrentCommand as SymbolStyles.SymbolStyle;
					style.Version = 2;
					style.BrushColor = FillColor;
					style.BrushStyle = BrushStyle;
					style.PenColor = LineColor;
					style.PenWidth = PenWidth;
					if( PenVisible )
					{
						style.PenStyle = TGIS_PenStyle.gisPsSolid;
					}
					else
					{
						style.PenStyle = TGIS_PenStyle.gisPsClear;
					}
				}

				( CurrentCommand as SymbolStyles.SymbolStyle ).SaveStyle( CacheStream );
			}

			/// <summary>
			/// Rewrites the record at SavedPosition with Tag set to the point count, then returns
			/// to the end of the cache. The rewrite must take the same number of bytes as the first
			/// write, or it would overwrite the points that follow.
			/// </summary>
			internal void SetPointCount(
				int _count
			)
			{
				CacheStream.Position = SavedPosition;
				( CurrentCommand as SymbolStyles.SymbolStyle ).Tag = _count;
				( CurrentCommand as SymbolStyles.SymbolStyle ).SaveStyle( CacheStream );
				CacheStream.Position = CacheStream.Size;
			}

			/// <summary>
			/// Text mode discards tokens up to the command's ';'.
			/// </summary>
			internal void SkipTextRecords(  )
			{
				if( !IsBinary )
				{
					while( !AtEnd )
					{
						ReadToken(  );
					}
				}
			}

			internal void ReadRelativeFlag(  )
			{
				IsRelative = ReadWordValue(  ) != 0u;
			}

			/// <summary>
			/// Binary mode stores the word directly. Text mode reads the minimum and maximum values
			/// and stores the digit count of the larger magnitude, so -32768 and 32767 give 5;
			/// text-mode ReadNumber does not look at CoordBits.
			/// </summary>
			internal void ReadCoordBitsParam(  )
			{
				if( IsBinary )
				{
					CoordBits = (int)ReadWordValue(  );
				}
				else
				{
					int first = ReadIntValue(  );
					int second = ReadIntValue(  );
					int firstAbs = System.Math.Abs( first );
					int secondAbs = System.Math.Abs( second );
					int largest = System.Math.Max( firstAbs, secondAbs );
					CoordBits = System.Convert.ToString( largest ).Length;
				}
			}

			/// <summary>
			/// The first binary word, or the two leading reals in text mode, are read and
			/// discarded; only the next value is kept.
			/// </summary>
			internal void ReadParamBitsParam(  )
			{
				if( IsBinary )
				{
					ReadWordValue(  );
					ParamBits = (int)ReadWordValue(  );
				}
				else
				{
					ReadDoubleValue(  );
					ReadDoubleValue(  );
					ParamBits = (int)ReadWordValue(  );
				}
			}

			/// <summary>
			/// Clears the byte count, so the next ReadCommandCode reads a header immediately
			/// without skipping anything.
			/// </summary>
			internal void ResetRemaining(  )
			{
				RemainingBytes = 0;
			}

			/// <summary>
			/// Text mode only: the first token is skipped, and the second is multiplied by
			/// 1440/25.4, so a value of 1 gives about 56.69. In binary mode the element's bytes are
			/// skipped by the next header read.
			/// </summary>
			internal void ReadScaleFactor(  )
			{
				if( !IsBinary )
				{
					ReadToken(  );
					base.spareValue = LorlaRel.NDK.Units.GisDefs.DotStrToFloat( ReadToken(  ) ) * 1440.0 / 25.4;
				}
			}

			/// <summary>
			/// Binary stores the word; text mode compares the token with one keyword and gives 0 on
			/// a match, 1 for anything else.
			/// </summary>
			internal void ReadColorMode(  )
			{
				if( IsBinary )
				{
					ColorMode = (int)ReadWordValue(  );
				}
				else
				{
					StringHolder.StringHolder token;
					token.Text = ReadToken(  );
					if( SameText( ref token, TextHelpers.DecodeBase64Unicode( "SQBOAEQARQBYAEUARAA=" ) ) )
					{
						ColorMode = 0;
					}
					else
					{
						ColorMode = 1;
					}
				}
			}

			/// <summary>
			/// Text keywords map to 0 to 3; an unmatched keyword leaves UnitMode as it was.
			/// </summary>
			internal void ReadUnitMode(  )
			{
				if( IsBinary )
				{
					UnitMode = (int)ReadWordValue(  );
				}
				else
				{
					App.Captions.CaptionRecord token;
					token.Caption = ReadToken(  );
					if( SameCaption( ref token, TextHelpers.DecodeBase64Unicode( "QQBCAFMA" ) ) )
					{
						UnitMode = 0;
					}
					else if( SameCaption( ref token, TextHelpers.DecodeBase64Unicode( "UwBDAEEATABFAEQA" ) ) )
					{
						UnitMode = 1;
					}
					else if( SameCaption( ref token, TextHelpers.DecodeBase64Unicode( "RgBSAEEAQwBUAEkATwBOAEEATAA=" ) ) )
					{
						UnitMode = 2;
					}
					else if( SameCaption( ref token, TextHelpers.DecodeBase64Unicode( "TQBNAA==" ) ) )
					{
						UnitMode = 3;
					}
				}
			}

			/// <summary>
			/// Text keywords map to 0 to 3 as in ReadUnitMode; an unmatched keyword leaves
			/// ScaleMode unchanged.
			/// </summary>
			internal void ReadScaleMode(  )
			{
				if( IsBinary )
				{
					ScaleMode = (int)ReadWordValue(  );
				}
				else
				{
					Labels.LabelHolder token;
					token.Caption = ReadToken(  );
					if( SameLabel( ref token, TextHelpers.DecodeBase64Unicode( "QQBCAFMA" ) ) )
					{
						ScaleMode = 0;
					}
					else if( SameLabel( ref token, TextHelpers.DecodeBase64Unicode( "UwBDAEEATABFAEQA" ) ) )
					{
						ScaleMode = 1;
					}
					else if( SameLabel( ref token, TextHelpers.DecodeBase64Unicode( "RgBSAEEAQwBUAEkATwBOAEEATAA=" ) ) )
					{
						ScaleMode = 2;
					}
					else if( SameLabel( ref token, TextHelpers.DecodeBase64Unicode( "TQBNAA==" ) ) )
					{
						ScaleMode = 3;
					}
				}
			}

			/// <summary>
			/// Reads XMin, YMin, XMax and YMax, in that order.
			/// </summary>
			internal void ReadExtent(  )
			{
				double height, width, size;
				LorlaRel.NDK.TGIS_Extent extent;
				extent.XMin = ReadNumber( IsRelative, true );
				extent.YMin = ReadNumber( IsRelative, true );
				extent.XMax = ReadNumber( IsRelative, true );
				extent.YMax = ReadNumber( IsRelative, true );
				double extentWidth = extent.XMax - extent.XMin;
				double extentHeight = extent.YMax - extent.YMin;
				size = System.Math.Max( extentWidth, extentHeight );
				// Small extents are scaled up so the larger side reaches 1000 units; a side of 50
				// gives Scale 20. This Scale then applies to every ReadScaledInt that follows.
				if( size < 1000f )
				{
					Scale = 1000.0 / size;
				}

				ExtentRect.Left = (int)System.Math.Round( extent.XMin * Scale );
				ExtentRect.Top = (int)System.Math.Round( extent.YMin * Scale );
				ExtentRect.Right = (int)System.Math.Round( extent.XMax * Scale );
				ExtentRect.Bottom = (int)System.Math.Round( extent.YMax * Scale );
				// Clamping both sides to at least 1 keeps the ratio test from dividing by zero.
				width = System.Math.Max( System.Math.Abs( ExtentRect.Right - ExtentRect.Left ), 1 );
				height = System.Math.Max( System.Math.Abs( ExtentRect.Top - ExtentRect.Bottom ), 1 );
				// For shapes more than 100 times longer than they are wide, thho96WAW becomes the
				// diagonal; 2000 by 10 gives about 2000.02. Otherwise it is the height.
				if( width / height > 100f || height / width > 100f )
				{
					base.thho96WAW = Elrevia.Delphi.Units.System.Sqrt( width * width + height * height );
				}
				else
				{
					base.thho96WAW = height;
				}
			}

			/// <summary>
			/// Binary mode stores the relative coordinate width that ReadScaledInt and ReadExtent
			/// use.
			/// </summary>
			internal void ReadCoordBitsValue(  )
			{
				if( IsBinary )
				{
					CoordBitsRelative = (int)ReadWordValue(  );
				}
				else
				{
					int first = ReadIntValue(  );
					int second = ReadIntValue(  );
					int firstAbs = System.Math.Abs( first );
					int secondAbs = System.Math.Abs( second );
					int largest = System.Math.Max( firstAbs, secondAbs );
					CoordBits = System.Convert.ToString( largest ).Length;
				}
			}

			internal void ReadParamBitsValue(  )
			{
				if( IsBinary )
				{
					ReadWordValue(  );
					ParamBitsRelative = (int)ReadWordValue(  );
				}
				else
				{
					ReadDoubleValue(  );
					ReadDoubleValue(  );
					ParamBitsRelative = (int)ReadWordValue(  );
				}
			}

			/// <summary>
			/// The first value is the starting index, and each RGB triple after it fills the next
			/// entry until the element ends; starting at 16 with two triples sets entries 16 and
			/// 17. The loop also stops if the index leaves 0 to 255.
			/// </summary>
			internal void ReadPalette(  )
			{
				int index = ReadByteValue(  );
				do
				{
					if( index < 0 || index > 255 )
					{
						break;
					}

					int red = ReadByteValue(  );
					int green = ReadByteValue(  );
					int blue = ReadByteValue(  );
					Palette[index] = LorlaRel.NDK.Units.GisDefs.GisSafeColor( LorlaRel.NDK.Units.GisDefs.RGBToColor( (byte)red, (byte)green, (byte)blue ) );
					index++;
				}
				while( !AtEnd );
			}

			internal void ReadBrushStyle(  )
			{
				if( IsBinary )
				{
					// Binary codes 0 and 4 mean no fill; 1 and every other code mean solid fill.
					switch( ReadWordValue(  ) )
					{
						case 0:
							BrushStyle = TGIS_BrushStyle.gisBsClear;
							break;
						case 1:
							BrushStyle = TGIS_BrushStyle.gisBsSolid;
							break;
						case 4:
							BrushStyle = TGIS_BrushStyle.gisBsClear;
							break;
						default:
							BrushStyle = TGIS_BrushStyle.gisBsSolid;
							break;
					}
				}
				else
				{
					// Text keywords are matched case-insensitively; any keyword not listed gives a
					// solid fill.
					Strings.StringHolder token;
					token.Value = ReadToken(  );
					if( SameString( ref token, TextHelpers.DecodeBase64Unicode( "UwBPAEwASQBEAA==" ) ) )
					{
						BrushStyle = TGIS_BrushStyle.gisBsSolid;
					}
					else if( SameString( ref token, TextHelpers.DecodeBase64Unicode( "SABPAEwATABPAFcA" ) ) )
					{
						BrushStyle = TGIS_BrushStyle.gisBsClear;
					}
					else if( SameString( ref token, TextHelpers.DecodeBase64Unicode( "RQBNAFAAVABZAA==" ) ) )
					{
						BrushStyle = TGIS_BrushStyle.gisBsClear;
					}
					else
					{
						BrushStyle = TGIS_BrushStyle.gisBsSolid;
					}
				}
			}

			internal void ReadFillColor(  )
			{
				FillColor = ReadColor(  );
			}

			internal void ReadLineColor(  )
			{
				LineColor = ReadColor(  );
			}

			/// <summary>
			/// Mode 0 reads an integer; mode 1 multiplies by 1440/25.4, so 0.5 gives 28; mode 2
			/// takes a fraction of ExtentRect width, so 0.01 of 1000 gives 10; mode 3 multiplies by
			/// 96/25.4, so 2.54 gives 10; any other mode gives width 0.
			/// </summary>
			internal void ReadPenWidth(  )
			{
				int width;
				switch( UnitMode )
				{
					case 0:
						width = ReadIntValue(  );
						break;
					case 1:
						width = (int)System.Math.Round( ReadDoubleValue(  ) * 1440.0 / 25.4 );
						break;
					case 2:
						width = (int)System.Math.Round( ReadDoubleValue(  ) * ( ExtentRect.Right - ExtentRect.Left ) );
						break;
					case 3:
						width = (int)System.Math.Round( ReadDoubleValue(  ) * 96.0 / 25.4 );
						break;
					default:
						width = 0;
						break;
				}

				PenWidth = width;
			}

			/// <summary>
			/// Binary mode treats any non-zero word as visible; text mode is visible only for one
			/// keyword, compared case-insensitively.
			/// </summary>
			internal void ReadPenVisible(  )
			{
				if( IsBinary )
				{
					PenVisible = ReadWordValue(  ) != 0u;
				}
				else
				{
					ElementText.TextElement token;
					token.Text = ReadToken(  );
					if( SameElementText( ref token, TextHelpers.DecodeBase64Unicode( "TwBOAA==" ) ) )
					{
						PenVisible = true;
					}
					else
					{
						PenVisible = false;
					}
				}
			}

			internal void ReadOutlineColor(  )
			{
				OutlineColor = ReadColor(  );
			}

			/// <summary>
			/// Uses the same unit conversions as ReadPenWidth, but stores the result for fill
			/// records.
			/// </summary>
			internal void ReadOutlineWidth(  )
			{
				int width;
				switch( UnitMode )
				{
					case 0:
						width = ReadIntValue(  );
						break;
					case 1:
						width = (int)System.Math.Round( ReadDoubleValue(  ) * 1440.0 / 25.4 );
						break;
					case 2:
						width = (int)System.Math.Round( ReadDoubleValue(  ) * ( ExtentRect.Right - ExtentRect.Left ) );
						break;
					case 3:
						width = (int)System.Math.Round( ReadDoubleValue(  ) * 96.0 / 25.4 );
						break;
					default:
						width = 0;
						break;
				}

				OutlineWidth = width;
			}

			/// <summary>
			/// Each pair of corners becomes five points tracing a closed outline: corners (0,0) and
			/// (10,5) give (0,0), (10,0), (10,-5), (0,-5) and back to (0,0), with Y negated. All
			/// rectangles in one element share a single record.
			/// </summary>
			internal void ReadRectangle(  )
			{
				BeginLineState(  );
				int count = 0;
				do
				{
					Elrevia.Vcl.TPoint point, first;
					first.X = ReadScaledInt(  );
					first.Y = -ReadScaledInt(  );
					Elrevia.Vcl.TPoint second;
					second.X = ReadScaledInt(  );
					second.Y = -ReadScaledInt(  );
					point = first;
					CacheStream.Write( point.X );
					CacheStream.Write( point.Y );
					count++;
					point.X = second.X;
					CacheStream.Write( point.X );
					CacheStream.Write( point.Y );
					count++;
					point.Y = second.Y;
					CacheStream.Write( point.X );
					CacheStream.Write( point.Y );
					count++;
					point.X = first.X;
					CacheStream.Write( point.X );
					CacheStream.Write( point.Y );
					count++;
					point.Y = first.Y;
					CacheStream.Write( point.X );
					CacheStream.Write( point.Y );
					count++;
				}
				while( !AtEnd );
				SetPointCount( count );
			}

			/// <summary>
			/// Reads X/Y pairs, with Y negated, until the element ends, and stores them all as one
			/// record.
			/// </summary>
			internal void ReadPolygon(  )
			{
				BeginLineState(  );
				int count = 0;
				do
				{
					Elrevia.Vcl.TPoint point;
					point.X = ReadScaledInt(  );
					point.Y = -ReadScaledInt(  );
					CacheStream.Write( point.X );
					CacheStream.Write( point.Y );
					count++;
				}
				while( !AtEnd );
				SetPointCount( count );
			}

			/// <summary>
			/// Like ReadPolygon, but reads a third value per point and discards it.
			/// </summary>
			internal void ReadPolygonSkip(  )
			{
				BeginLineState(  );
				int count = 0;
				do
				{
					Elrevia.Vcl.TPoint point;
					point.X = ReadScaledInt(  );
					point.Y = -ReadScaledInt(  );
					ReadScaledInt(  );
					CacheStream.Write( point.X );
					CacheStream.Write( point.Y );
					count++;
				}
				while( !AtEnd );
				SetPointCount( count );
			}

			/// <summary>
			/// Stores its points in a fill record, so Draw fills the shape only when the last point
			/// repeats the first.
			/// </summary>
			internal void ReadRegion(  )
			{
				BeginFillState(  );
				int count = 0;
				do
				{
					Elrevia.Vcl.TPoint point;
					point.X = ReadScaledInt(  );
					point.Y = -ReadScaledInt(  );
					CacheStream.Write( point.X );
					CacheStream.Write( point.Y );
					count++;
				}
				while( !AtEnd );
				SetPointCount( count );
			}

			/// <summary>
			/// The radius is clamped to at least 1. With the axis point placed left of the centre
			/// the rotation is 0, and equal start and end points make WriteArcPoints trace a full
			/// circle of 90 points.
			/// </summary>
			internal void ReadCircle(  )
			{
				BeginLineState(  );
				int centerX = ReadScaledInt(  );
				int centerY = -ReadScaledInt(  );
				int radius = System.Math.Max( 1, ReadScaledInt(  ) );
				SetPointCount( WriteArcPoints( centerX, centerY, centerX - radius, centerY, centerX, centerY + radius, centerX - radius, centerY, centerX - radius, centerY ) );
			}

			/// <summary>
			/// Start and end points are read as offsets from the centre, with Y negated, and the
			/// radius is read last.
			/// </summary>
			internal void ReadArc(  )
			{
				BeginFillState(  );
				int centerX = ReadScaledInt(  );
				int centerY = -ReadScaledInt(  );
				int startX = ReadScaledInt() + centerX;
				int startY = -ReadScaledInt() + centerY;
				int endX = ReadScaledInt() + centerX;
				int endY = -ReadScaledInt() + centerY;
				int radius = System.Math.Max( 1, ReadScaledInt() );
				SetPointCount( WriteArcPoints( centerX, centerY, centerX - radius, centerY, centerX, centerY + radius, startX, startY, endX, endY ) );
			}

			/// <summary>
			/// Equal start and end points make WriteArcPoints trace a full ellipse whose axes run
			/// from the centre to the two points read.
			/// </summary>
			internal void ReadBezier(  )
			{
				BeginLineState(  );
				int firstX, firstY;
				int centerX = ReadScaledInt(  );
				int centerY = -ReadScaledInt(  );
				firstX = ReadScaledInt(  );
				firstY = -ReadScaledInt(  );
				int secondX = ReadScaledInt(  );
				int secondY = -ReadScaledInt(  );
				SetPointCount( WriteArcPoints( centerX, centerY, firstX, firstY, secondX, secondY, firstX, firstY, firstX, firstY ) );
			}

			/// <summary>
			/// An elliptical arc with explicit axis endpoints, and with start and end points given
			/// as offsets from the centre.
			/// </summary>
			internal void ReadComplexShape(  )
			{
				BeginFillState(  );
				int centerX = ReadScaledInt(  );
				int centerY = -ReadScaledInt(  );
				int axis1X = ReadScaledInt(  );
				int axis1Y = -ReadScaledInt(  );
				int axis2X = ReadScaledInt(  );
				int axis2Y = -ReadScaledInt(  );
				int startX = ReadScaledInt() + centerX;
				int startY = -ReadScaledInt() + centerY;
				int endX = ReadScaledInt() + centerX;
				int endY = -ReadScaledInt() + centerY;
				SetPointCount( WriteArcPoints( centerX, centerY, axis1X, axis1Y, axis2X, axis2Y, startX, startY, endX, endY ) );
			}
		#endregion //Intenral

		#region IDisposable Members
			/// <summary>
			/// Frees the cache and the style object once; Disposed_ makes further calls do nothing.
			/// </summary>
			public virtual void Dispose()
			{
				if( !Disposed_ )
				{
					{
						object cache = CacheStream ;
						LorlaRel.NDK.Units.GisDefs.FreeObject( ref cache );
						CacheStream = cache as Elrevia.Vcl.TMemoryStream;
					}

					{
						object command = CurrentCommand;
						LorlaRel.NDK.Units.GisDefs.FreeObject( ref command );
						CurrentCommand = command;
					}

					Disposed_ = true;
				}
			}
		#endregion //IDisposable Members

		#region Overrides
			/// <summary>
			///   Free the memory.
			/// </summary>
			public override void ClearCache(  )
			{
				object cache = CacheStream ;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref cache );
				CacheStream = cache as Elrevia.Vcl.TMemoryStream;
			}

			/// <summary>
			///   Draw a symbol.
			/// </summary>
			/// <param name="_x">x coordinate</param>
			/// <param name="_y">y coordinate</param>
			public override void Draw(
				int _x,
				int _y
			)
			{
				SymbolStyles.SymbolStyle style;
				TGIS_Pen pen;
				Elrevia.Vcl.TPoint point = default( Elrevia.Vcl.TPoint );
				// Symbols smaller than one pixel are not drawn at all.
				if( !( base.sizeInPixels < 1f ) )
				{
					try
					{
						if( CacheStream == null )
						{
							LoadStream(null);
						}

						CacheStream.Position = 0L;
						// Each pass loads one style record followed by its Tag points; the Version
						// 0 record written at the end of LoadStream stops the loop.
						while( true )
						{
							( CurrentCommand as SymbolStyles.SymbolStyle ).LoadStyle( CacheStream );
							style = CurrentCommand as SymbolStyles.SymbolStyle;
							if( style.Version == 0 )
							{
								break;
							}

							base.canvas.Brush.Color = realizeColor1( style.BrushColor );
							base.canvas.Brush.Style = style.BrushStyle;
							pen = base.canvas.Pen;
							// The pen is at least one pixel wide, even when the stored width
							// converts to 0.
							int width = toPixel( style.PenWidth );
							pen.Width = System.Math.Max( 1, width );
							base.canvas.Pen.Style = style.PenStyle;
							if( base.canvas.Pen.Style != TGIS_PenStyle.gisPsClear )
							{
								base.canvas.Pen.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor( realizeColor2( style.PenColor ) );
							}

							// With a clear brush, the pen color is taken again through
							// realizeColor1 instead of realizeColor2.
							if( base.canvas.Brush.Style == TGIS_BrushStyle.gisBsClear )
							{
								base.canvas.Pen.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor( realizeColor1( style.PenColor ) );
							}

							int pointCount = style.Tag;
							// The buffer is reallocated at the needed size whenever it cannot hold
							// the record's points, keeping the existing points it had.
							if( pointCount > ( PointBuffer != null ? PointBuffer.Length : 0 ) - 1 )
							{
								Elrevia.Vcl.TPoint[] resized = new Elrevia.Vcl.TPoint[ System.Math.Max( pointCount, 0 ) ];
								if( pointCount > 0 && PointBuffer != null )
								{
									System.Array.Copy( PointBuffer, resized, System.Math.Min( PointBuffer.Length, pointCount ) );
								}

								PointBuffer = resized;
							}

							for( int index = 0; index < style.Tag; index++ )
							{
								CacheStream.Read( ref point.X );
								CacheStream.Read( ref point.Y );
								// Each cached point goes through scaleAndRotate and is then moved
								// by the draw position plus offset.
								PointBuffer[index] = scaleAndRotate( point );
								PointBuffer[index].X = PointBuffer[index].X + _x + offset.X;
								PointBuffer[index].Y = PointBuffer[index].Y + _y + offset.Y;
							}

							// Fill records are drawn as a polygon only when closed and otherwise
							// as a polyline; line records are always drawn as polygons.
							if( style.Version == 1 )
							{
								if( PointBuffer[0].X == PointBuffer[style.Tag - 1].X && PointBuffer[0].Y == PointBuffer[style.Tag - 1].Y )
								{
									base.canvas.Polygon( PointBuffer, style.Tag );
								}
								else
								{
									base.canvas.Polyline( PointBuffer, style.Tag );
								}
							}
							else
							{
								base.canvas.Polygon( PointBuffer, style.Tag );
							}
						}
					}
					catch( System.Exception ex )
					{
						object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
						Elrevia.Delphi.Units.System.baf = wrapped;
						Elrevia.Delphi.Units.System.baf = null;
					}
				}
			}

			/// <summary>
			///   Symbol is optimized for fastest access using binary resources
			///   (true) or human-readable resource format (false).
			/// </summary>
			[System.ComponentModel.Browsable( false )]
			public bool Binary
			{
				// Reports the encoding that LoadStream found in the header.
				get
				{
					bool result = IsBinary;
					return result;
				}
			}
		#endregion  //Overrides

		#region Private

			/// <summary>
			/// Subtracts the whole multiples of _divisor given by the integer quotient that baj
			/// produces from the division.
			/// </summary>
			private static double FloatMod(
				double _value,
				double _divisor
			)
			{
				int quotient = (int)Elrevia.Delphi.Units.System.baj( _value / _divisor );
				double result = _value - _divisor * quotient;
				return result;
			}

			/// <summary>
			/// Case-insensitive keyword match through CompareText; the other Same helpers below
			/// apply the same test to their own holder types.
			/// </summary>
			private static bool SameToken(
				ref TokenModel.TextToken _token,
				string _text
			)
			{
				bool result = Elrevia.Vcl.Units.SysUtils.CompareText( _text, _token.RuubiQy8j ) == 0;
				return result;
			}

			/// <summary>
			/// Reads _size bytes, charges them to RemainingBytes and reverses them in place,
			/// turning the file's most-significant-first order into the order BitConverter expects
			/// on a little-endian machine. A short read sets both end flags and calls Abort.
			/// </summary>
			private static void ReadReversedBytes(
				ref ByteModels.ByteHolder _buffer,
				TGIS_SymbolCGM _symbol,
				int _size
			)
			{
				if( _symbol.Stream.Read( ref _buffer.RuubiQy8j, _size ) != _size )
				{
					_symbol.AtEnd = true;
					_symbol.Finished = true;
					Elrevia.Vcl.Units.SysUtils.Abort(  );
				}

				_symbol.RemainingBytes -= _size;
				for( int index = 0; index < _size / 2; index++ )
				{
					byte swap = _buffer.RuubiQy8j[index];
					_buffer.RuubiQy8j[index] = _buffer.RuubiQy8j[_size - 1 - index];
					_buffer.RuubiQy8j[_size - 1 - index] = swap;
				}
			}

			/// <summary>
			/// The single byte is returned unsigned, from 0 to 255.
			/// </summary>
			private static int ReadInt8(
				TGIS_SymbolCGM _symbol,
				ref ByteModels.ByteHolder _buffer
			)
			{
				ReadReversedBytes( ref _buffer, _symbol, 1 );
				int result = _buffer.RuubiQy8j[0];
				return result;
			}

			private static int ReadInt16(
				TGIS_SymbolCGM _symbol,
				ref ByteModels.ByteHolder _buffer
			)
			{
				ReadReversedBytes( ref _buffer, _symbol, 2 );
				int result = System.BitConverter.ToInt16( _buffer.RuubiQy8j, 0 );
				return result;
			}

			private static uint ReadUInt16(
				TGIS_SymbolCGM _symbol,
				ref ByteModels.ByteHolder _buffer
			)
			{
				ReadReversedBytes( ref _buffer, _symbol, 2 );
				uint result = System.BitConverter.ToUInt16( _buffer.RuubiQy8j, 0 );
				return result;
			}

			/// <summary>
			/// Combines a signed 16-bit high part with an unsigned low byte; the bytes 01 02 03
			/// give 0x0102 shifted left by 8 plus 3, which is 66051.
			/// </summary>
			private static int ReadInt24(
				ref ByteModels.ByteHolder _buffer,
				TGIS_SymbolCGM _symbol
			)
			{
				int high = ReadInt16( _symbol, ref _buffer );
				int result = ( high << 8 ) + ReadInt8( _symbol, ref _buffer );
				return result;
			}

			private static int ReadInt32(
				TGIS_SymbolCGM _symbol,
				ref ByteModels.ByteHolder _buffer
			)
			{
				ReadReversedBytes( ref _buffer, _symbol, 4 );
				int result = System.BitConverter.ToInt32( _buffer.RuubiQy8j, 0 );
				return result;
			}

			private static uint ReadUInt32(
				TGIS_SymbolCGM _symbol,
				ref ByteModels.ByteHolder _buffer
			)
			{
				ReadReversedBytes( ref _buffer, _symbol, 4 );
				uint result = System.BitConverter.ToUInt32( _buffer.RuubiQy8j, 0 );
				return result;
			}

			private static double ReadSingle(
				TGIS_SymbolCGM _symbol,
				ref ByteModels.ByteHolder _buffer
			)
			{
				ReadReversedBytes( ref _buffer, _symbol, 4 );
				double result;
				try
				{
					result = System.BitConverter.ToSingle( _buffer.RuubiQy8j, 0 );
				}
				catch( System.Exception ex )
				{
					object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
					Elrevia.Delphi.Units.System.baf = wrapped;
					result = 0.0;
					Elrevia.Delphi.Units.System.baf = null;
				}

				return result;
			}

			private static double ReadDouble(
				TGIS_SymbolCGM _symbol,
				ref ByteModels.ByteHolder _buffer
			)
			{
				ReadReversedBytes( ref _buffer, _symbol, 8 );
				double result;
				try
				{
					result = System.BitConverter.ToDouble( _buffer.RuubiQy8j, 0 );
				}
				catch( System.Exception ex )
				{
					object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
					Elrevia.Delphi.Units.System.baf = wrapped;
					result = 0.0;
					Elrevia.Delphi.Units.System.baf = null;
				}

				return result;
			}

			/// <summary>
			/// The whole part is a signed 16-bit value, and the unsigned word that follows is
			/// divided by the constant and added to it.
			/// </summary>
			private static double ReadFixed32(
				ref ByteModels.ByteHolder _buffer,
				TGIS_SymbolCGM _symbol
			)
			{
				double result;
				int whole = ReadInt16( _symbol, ref _buffer );
				try
				{
					result = whole + ( ReadUInt16( _symbol, ref _buffer ) / 4.294967295e+09 );
				}
				catch( System.Exception ex )
				{
					object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
					Elrevia.Delphi.Units.System.baf = wrapped;
					result = 0.0;
					Elrevia.Delphi.Units.System.baf = null;
				}

				return result;
			}

			/// <summary>
			/// Same layout as ReadFixed32, but with a 32-bit whole part and a 32-bit unsigned part.
			/// </summary>
			private static double ReadFixed64(
				ref ByteModels.ByteHolder _buffer,
				TGIS_SymbolCGM _symbol
			)
			{
				double result;
				int whole = ReadInt32( _symbol, ref _buffer );
				try
				{
					result = whole + ( ReadUInt32( _symbol, ref _buffer ) / 4.294967295e+09 );
				}
				catch( System.Exception ex )
				{
					object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
					Elrevia.Delphi.Units.System.baf = wrapped;
					result = 0.0;
					Elrevia.Delphi.Units.System.baf = null;
				}

				return result;
			}

			/// <summary>
			/// Each of the five header bytes must equal the signature character, or that value plus
			/// 32, which is the lowercase form of an uppercase ASCII letter.
			/// </summary>
			private static bool IsTextHeader(
				ref ByteBuffer.ByteHolder _header
			)
			{
				string signature = TextHelpers.DecodeBase64Unicode( "QgBFAEcATQBGAA==" );
				for( int index = 0; index < 5; index++ )
				{
					byte expected = (byte)signature[index];
					if( _header.Data[index] != expected && _header.Data[index] != expected + 32 )
					{
						return false;
					}
				}

				return true;
			}

			private static bool SameText(
				ref StringHolder.StringHolder _token,
				string _text
			)
			{
				bool result = Elrevia.Vcl.Units.SysUtils.CompareText( _text, _token.Text ) == 0;
				return result;
			}

			private static bool SameCaption(
				ref App.Captions.CaptionRecord _token,
				string _text
			)
			{
				bool result = Elrevia.Vcl.Units.SysUtils.CompareText( _text, _token.Caption ) == 0;
				return result;
			}

			private static bool SameLabel(
				ref Labels.LabelHolder _token,
				string _text
			)
			{
				bool result = Elrevia.Vcl.Units.SysUtils.CompareText( _text, _token.Caption ) == 0;
				return result;
			}

			private static bool SameString(
				ref Strings.StringHolder _token,
				string _text
			)
			{
				bool result = Elrevia.Vcl.Units.SysUtils.CompareText( _text, _token.Value ) == 0;
				return result;
			}

			private static bool SameElementText(
				ref ElementText.TextElement _token,
				string _text
			)
			{
				bool result = Elrevia.Vcl.Units.SysUtils.CompareText( _text, _token.Text ) == 0;
				return result;
			}

		#endregion  //Private
		///<summary>
		///  Internal class for <see cref="LorlaRel.NDK.TGIS_SymbolCGM">_TGIS_SymbolCGM</see> type meta object
		///</summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class SymbolCgmFactory : LorlaRel.NDK.TGIS_SymbolAbstract.SymbolClassRef
		{
			#region proto methods
				/// <summary>
				/// Shared factory instance for this symbol type.
				/// </summary>
				public static LorlaRel.NDK.TGIS_SymbolCGM.SymbolCgmFactory Instance54 = new LorlaRel.NDK.TGIS_SymbolCGM.SymbolCgmFactory();

				static SymbolCgmFactory(  )
				{
					{
						// Makes sure the symbol class's static constructor, and through it the
						// GisSymbol unit, has run before the factory is used.
						System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.TGIS_SymbolCGM ).TypeHandle );
					}
				}

				public SymbolCgmFactory()
					:base()
				{
					// Links the factory to this symbol type, with the abstract symbol factory as
					// its parent.
					FInstanceTypeHandle = typeof( LorlaRel.NDK.TGIS_SymbolCGM ).TypeHandle;
					FClassParent = LorlaRel.NDK.TGIS_SymbolAbstract.SymbolClassRef.Instance;
				}

				/// <summary>
				/// Creates a file-based symbol, which loads from the path right away.
				/// </summary>
				public virtual object CreateObject( string _name )
				{
					object result = new LorlaRel.NDK.TGIS_SymbolCGM( _name );
					return result;
				}
			#endregion proto methods

			#region proto methods  (overloaded constructors)
				/// <summary>
				/// Creates a symbol from the given stream, which the symbol does not free.
				/// </summary>
				public virtual object CreateSymbol( string _name, System.IO.Stream _stream )
				{
					object result = new LorlaRel.NDK.TGIS_SymbolCGM( _name, _stream );
					return result;
				}

			#endregion proto methods
		}
	}
}
