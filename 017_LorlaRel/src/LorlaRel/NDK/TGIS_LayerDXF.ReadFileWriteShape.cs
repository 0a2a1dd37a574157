/*
 * Writes single shapes out as text line pairs, and loads a text or binary file of code/value
 * tokens into the layer's shape list. WriteShape picks a branch by shape type and passes one
 * ExportContext by reference to each helper writer, so all of them share the writer, the shape and
 * the resolved layer name. setUp first adds any missing attribute fields and opens the file. It
 * then reads tokens from the header until the end token or the token that sets hasEntities, and
 * after that hands each entity token to a reader that adds shapes. Last, it can crop the shapes to
 * the extent stored in the file. The finally block of setUp frees the parser's helper lists, while
 * itemNames and layerFlags stay alive until Dispose.
 */
namespace LorlaRel.NDK
{
	using System.Runtime.InteropServices;
	using System;
	#region -> uses

	using LorlaRel.NDK;
	using Elrevia.Delphi;
	using Elrevia.Vcl;

	#endregion -> uses

	#region Class TGIS_LayerDXF
	
	public partial class TGIS_LayerDXF 
		: TGIS_LayerVector
		
		 
	{

		#region Private

		internal void  WriteShape([System.Runtime.InteropServices.In]Text writer, [System.Runtime.InteropServices.In]TGIS_Shape shape) 
		{

			#region -> decl

			// One context object carries the writer, the shape and the layer name. Every helper
			// below receives it by ref, so a value one helper sets is visible to the helpers
			// called after it.
			ExportContext Locals = new ExportContext();
			Locals.Writer = writer;
			Locals.Shape = shape;
			#endregion -> decl

			// The projection lock is always paired with the Unlock in the finally block, so the
			// shape is released even if a write or field lookup throws part way through.
			Locals.Shape.Lock( TGIS_Lock.gisLockProjection ) ;

	try {
				Locals.LayerName = Elrevia.Vcl.VariantHelper.op_Implicit( Locals.Shape.GetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAWQBFAFIA") ) ) ;
				// The field value goes through an implicit variant-to-string conversion. A null or
				// empty result falls back to the layer's Name with its directory and extension
				// removed, e.g. a Name of "data/roads.dxf" gives "roads".
				if ( string.IsNullOrEmpty( Locals.LayerName ) )
					 {
					Locals.LayerName = LorlaRel.NDK.Units.GisDefs.GetFileNameNoExt( LorlaRel.NDK.Units.GisDefs.GetFileName( Locals.Shape.Layer.Name ) ) ;
				}
					 int pointIdx, partIdx ;
				TGIS_Point3D point ;

				// Each type test is checked in this order. A shape that matches none of the four
				// branches writes nothing, but it is still locked and unlocked.
				if ( Locals.Shape is TGIS_ShapePoint )
					 {
					// If the label field holds anything other than an empty value, the point is
					// written through WriteTextEntity (flag false) instead of as a plain point
					// record. The header text, color and field definitions are written in both
					// cases.
					if ( Elrevia.Vcl.VariantHelper.op_Inequality( Locals.Shape.GetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwA") ), Elrevia.Vcl.VariantHelper.op_Implicit( "" ) ) )
						 {
						WriteTextEntity( ref Locals , false ) ;
						WriteHeaderText( ref Locals ) ;
					}
					else
						 {
						// Every WriteWideString call is followed by WriteLn, so each code and each
						// value sits on its own line: a code line, then its value line.
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("UABPAEkATgBUAA=="), 0).WriteLn();
						WriteHeaderText( ref Locals ) ;
						// Only the first vertex of part 0 is written, so a point shape with extra
						// vertices loses them here.
						point = Locals.Shape.GetPoint3D( 0, 0 ) ;
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAxADAA"), 0).WriteLn();
						// DotFloatToStr is used for every coordinate so that the number text
						// always uses a dot separator, whatever the current culture is.
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.X ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAyADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.Y ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAzADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.Z ), 0).WriteLn();
					}

					// The color comes from the marker color and the shape's color field together.
					// The arc branch passes the line color and the polygon branch passes the area
					// outline color.
					WriteColorIndex( ref Locals , Locals.Shape.Params.Marker.Color, Elrevia.Vcl.VariantHelper.op_Implicit( Locals.Shape.GetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBDAE8ATABPAFIA") ) ) ) ;
					WriteFieldDefinitions( this , ref Locals ) ;

				} else
				if ( Locals.Shape is TGIS_ShapeMultiPoint ) 
					 {

					// Only part 0 is walked. Each vertex becomes a separate, complete point record
					// with its own header, color and field definitions, so a multipoint with 5
					// vertices yields 5 records and one with 0 vertices yields none.
					for ( pointIdx = 0; pointIdx <= Locals.Shape.GetPartSize( 0 ) - 1; pointIdx++)
						 {
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("UABPAEkATgBUAA=="), 0).WriteLn();
						WriteHeaderText( ref Locals ) ;
						// Unlike the single-point branch, the color lines here come before the
						// coordinates.
						WriteColorIndex( ref Locals , Locals.Shape.Params.Marker.Color, Elrevia.Vcl.VariantHelper.op_Implicit( Locals.Shape.GetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBDAE8ATABPAFIA") ) ) ) ;
						point = Locals.Shape.GetPoint3D( 0 , pointIdx ) ;
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAxADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.X ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAyADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.Y ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAzADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.Z ), 0).WriteLn();
						WriteFieldDefinitions( this , ref Locals ) ;
					} ;
				} else
				if ( Locals.Shape is TGIS_ShapeArc ) 
					 {

					// Each part is written as its own record: a part header, a fixed origin of
					// three zeros, the field definitions, one vertex record per point, then a
					// closing pair. A shape with 3 parts therefore produces 3 independent records,
					// each repeating the layer, color and attributes.
					for ( partIdx = 0; partIdx <= Locals.Shape.GetNumParts() - 1; partIdx++)
						 {
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("UABPAEwAWQBMAEkATgBFAA=="), 0).WriteLn();
						WriteHeaderText( ref Locals ) ;
						WriteColorIndex( ref Locals , Locals.Shape.Params.Line.Color, Elrevia.Vcl.VariantHelper.op_Implicit( Locals.Shape.GetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBDAE8ATABPAFIA") ) ) ) ;
						// These two lines and the pair that follows the origin are fixed flag
						// lines. The polygon branch writes the same codes, but its second value
						// line differs from the one written here.
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAA2ADYA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgACAAIAAgADEA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAxADAA"), 0).WriteLn();
						// The record's own origin is always written as 0,0,0. The real positions
						// come only from the per-vertex records that follow.
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( 0d ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAyADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( 0d ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAzADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( 0d ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAA3ADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgACAAIAAgADAA"), 0).WriteLn();
						WriteFieldDefinitions( this , ref Locals ) ;
						// A part of size 0 skips this loop but still gets its header and closing
						// pair, leaving a record with no vertices.
						for ( pointIdx = 0; pointIdx <= Locals.Shape.GetPartSize( partIdx ) - 1; pointIdx++)
							 {
							// Each vertex record repeats the header text and a fixed flag pair
							// before its X, Y and Z, as the reading side presumably requires of
							// every vertex.
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode(""), 0).WriteLn();
							WriteHeaderText( ref Locals ) ;
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAA3ADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgACAAIAAgADAA"), 0).WriteLn();
							point = Locals.Shape.GetPoint3D( partIdx , pointIdx ) ;
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAxADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.X ), 0).WriteLn();
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAyADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.Y ), 0).WriteLn();
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAzADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.Z ), 0).WriteLn();
						} ;
						// The closing pair is written once per part, after all of that part's
						// vertices.
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("UwBFAFEARQBOAEQA"), 0).WriteLn();
					} ;
				} else
				if ( Locals.Shape is TGIS_ShapePolygon ) 
					 {

					// Apart from the outline color source and one flag value in the part header,
					// this loop writes exactly what the arc loop writes, so every ring becomes a
					// separate record.
					for ( partIdx = 0; partIdx <= Locals.Shape.GetNumParts() - 1; partIdx++)
						 {
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("UABPAEwAWQBMAEkATgBFAA=="), 0).WriteLn();
						WriteHeaderText( ref Locals ) ;
						WriteColorIndex( ref Locals , Locals.Shape.Params.Area.OutlineColor, Elrevia.Vcl.VariantHelper.op_Implicit( Locals.Shape.GetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBDAE8ATABPAFIA") ) ) ) ;
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAA2ADYA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgACAAIAAgADEA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAxADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( 0d ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAyADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( 0d ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAzADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( 0d ), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAA3ADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgACAAIAAgADEA"), 0).WriteLn();
						WriteFieldDefinitions( this , ref Locals ) ;
						for ( pointIdx = 0; pointIdx <= Locals.Shape.GetPartSize( partIdx ) - 1; pointIdx++)
							 {
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode(""), 0).WriteLn();
							WriteHeaderText( ref Locals ) ;
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAA3ADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgACAAIAAgADAA"), 0).WriteLn();
							point = Locals.Shape.GetPoint3D( partIdx , pointIdx ) ;
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAxADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.X ), 0).WriteLn();
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAyADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.Y ), 0).WriteLn();
							Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAzADAA"), 0).WriteLn();
							Locals.Writer.WriteWideString( LorlaRel.NDK.Units.GisDefs.DotFloatToStr( point.Z ), 0).WriteLn();
						} ;
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("IAAgADAA"), 0).WriteLn();
						Locals.Writer.WriteWideString( TextHelpers.DecodeBase64Unicode("UwBFAFEARQBOAEQA"), 0).WriteLn();
					} ;
					// The label check runs only once all rings are written. It uses the field
					// named by Params.Labels.Field rather than the fixed field used for points,
					// and it passes true to WriteTextEntity.
					if ( Elrevia.Vcl.VariantHelper.op_Inequality( Locals.Shape.GetField( Locals.Shape.Params.Labels.Field ), Elrevia.Vcl.VariantHelper.op_Implicit( "" ) ) )
						 {
						WriteTextEntity( ref Locals , true ) ;
					}
				}
			} finally {
				Locals.Shape.Unlock(  ) ;
			}
		}

		/// <summary>
		/// Returns the direction of the vector from (x1,y1) to (x2,y2) in radians, in the range [0,
		/// 2π), counted counter-clockwise from the positive X axis. Coincident points give 0.
		/// </summary>
		internal double  ComputeAngle([System.Runtime.InteropServices.In]double x1, [System.Runtime.InteropServices.In]double y1, [System.Runtime.InteropServices.In]double x2, [System.Runtime.InteropServices.In]double y2) 
		{
			double dx = x2 - x1 ;
			double dy = y2 - y1 ;

			double distance = 0 ;
			distance = System.Math.Sqrt( dx * dx + dy * dy )  ;
			// An exact zero distance returns 0 before the division below, which would otherwise be
			// 0/0.
			if ( distance == 0 )
				 {
				return 0 ;
			} else
			if ( dx < 0 )
				 {
				if ( dy < 0 )
					 {
					// Third quadrant: from (0,0) to (-1,-1), -dx/distance is 0.7071 and ArcCos
					// gives π/4, so the result is π+π/4 = 5π/4.
					return Math.PI + Elrevia.Vcl.Units.Math.ArcCos( - dx / distance )  ;
				}
				else {
					// Second quadrant, including dy = 0: from (0,0) to (-1,0) the ArcCos is 0, so
					// the result is π.
					return Math.PI - Elrevia.Vcl.Units.Math.ArcCos( - dx / distance )  ;
				}
			}
			else {
				if ( dy < 0 )
					 {
					// Fourth quadrant, including dx = 0: from (0,0) to (0,-1) the ArcCos is π/2,
					// so the result is 3π/2. From (0,0) to (1,-1) it is 2π-π/4 = 7π/4.
					return 2 * Math.PI - Elrevia.Vcl.Units.Math.ArcCos( dx / distance )  ;
				}
				else {
					// First quadrant: ArcCos of dx/distance already lies in [0, π/2] when both
					// deltas are non-negative.
					return Elrevia.Vcl.Units.Math.ArcCos( dx / distance )  ;
				}
			}
		}
		#endregion Private
		

		#region Protected

		/// <summary>
		/// Loads the whole file into memory when Path is set. Every parse failure is turned into
		/// one EGIS_Exception that carries the path and the current RecordIndex.
		/// </summary>
		protected internal override void setUp() 
		{
			string fileName ;

			#region -> decl

			bool exists, hasEntities ;
			int idx ;
			object obj ;
			#endregion -> decl

			base.setUp(  ) ;
			if ( !string.IsNullOrEmpty( Path ) )
				 {
				// Each attribute field is added only when FindField reports it missing (a negative
				// index), so running setUp on a layer that already has these fields does not add
				// them twice.
				if ( FindField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBIAEEATgBEAEwARQA=") ) < 0 )
					 {
					AddFieldInternal( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBIAEEATgBEAEwARQA="), TGIS_FieldType.gisFieldTypeString, 1, 0, true, 0 ) ;
				}
				if ( FindField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBUAFkAUABFAA==") ) < 0 )
					 {
					AddFieldInternal( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBUAFkAUABFAA=="), TGIS_FieldType.gisFieldTypeString, 1, 0, true, 0 ) ;
				}
				if ( FindField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAWQBFAFIA") ) < 0 )
					 {
					AddFieldInternal( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAWQBFAFIA"), TGIS_FieldType.gisFieldTypeString, 1, 0, true, 0 ) ;
				}
				if ( FindField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBFAEwARQBWAEEAVABJAE8ATgA=") ) < 0 )
					 {
					// The numeric fields are given explicit widths and decimal counts, e.g. 18
					// digits with 6 decimals here and 5 digits with 0 decimals for the four fields
					// that follow.
					AddFieldInternal( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBFAEwARQBWAEEAVABJAE8ATgA="), TGIS_FieldType.gisFieldTypeNumber, 18, 6, true, 0 ) ;
				}
				if ( FindField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwA") ) < 0 )
					 {
					AddFieldInternal( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwA"), TGIS_FieldType.gisFieldTypeString, 1, 0, true, 0 ) ;
				}
				if ( FindField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwAXwBBAE4ARwBMAEUA") ) < 0 )
					 {
					AddFieldInternal( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwAXwBBAE4ARwBMAEUA"), TGIS_FieldType.gisFieldTypeNumber, 5, 0, true, 0 ) ;
				}
				if ( FindField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBDAE8ATABPAFIA") ) < 0 )
					 {
					AddFieldInternal( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBDAE8ATABPAFIA"), TGIS_FieldType.gisFieldTypeNumber, 5, 0, true, 0 ) ;
				}
				if ( FindField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBXAEUASQBHAEgAVAA=") ) < 0 )
					 {
					AddFieldInternal( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBXAEUASQBHAEgAVAA="), TGIS_FieldType.gisFieldTypeNumber, 5, 0, true, 0 ) ;
				}
				if ( FindField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwAXwBIAEUASQBHAEgAVAA=") ) < 0 )
					 {
					AddFieldInternal( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwAXwBIAEUASQBHAEgAVAA="), TGIS_FieldType.gisFieldTypeNumber, 5, 0, true, 0 ) ;
				}
				// The reader is opened only after the fields exist, because the entity readers add
				// shapes that carry these fields.
				FileReader = new TGIS_BufferedFileStream( Path, false, null, null ) ;
if ( Viewer != null ) Viewer.BusyPrepare( this,Elrevia.Vcl.Units.SysUtils.Format(LorlaRel.NDK.Units.GisResource.GIS_RS_BUSY_READ, new object[] { Name }) );

	try {
					RecordIndex = 0 ;
					groupCode = 0 ;
					layerIndex = 0 ;
					// For an empty file the position already equals the size, so EndOfFile starts
					// true and both token loops are skipped.
					EndOfFile = FileReader.Position >= FileReader.Size ;
					currentValue = "" ;
					isBinary = false ;
					// The current and base transforms are both reset to a 4x4 identity (16 values)
					// before any block or entity reader uses them.
					System.Array.Copy((System.Array)LorlaRel.NDK.Units.GisLayerDXF.MatrixIdentity(),(System.Array)currentTransform,16);
					System.Array.Copy((System.Array)LorlaRel.NDK.Units.GisLayerDXF.MatrixIdentity(),(System.Array)baseTransform,16);
					// The extent starts as the no-world value, so the crop step further down is
					// skipped unless the header readers store a real extent.
					extent = LorlaRel.NDK.Units.GisDefs.GisNoWorld3D(  ) ;

					// The first line is compared with a fixed signature. On a match the file is
					// treated as binary and reading resumes at byte offset 32. Otherwise the
					// position is rewound to 0, because ReadLine has already consumed the first
					// line.
					if ( FileReader.ReadLine() == TextHelpers.DecodeBase64Unicode("QQB1AHQAbwBDAEEARAAgAEIAaQBuAGEAcgB5ACAARABYAEYA") )
						 {
						isBinary = true ;
						FileReader.Position = 32 ;
					}
					else {
						FileReader.Position = 0 ;
					}
					try {
						hasEntities = false ;
						// The header loop stops at the end token, at end of file, or at the break
						// on the token that sets hasEntities.
						while ( !EndOfFile && !IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("RQBPAEYA") ) )
							 {
							if ( IsTokenCode( 9 , TextHelpers.DecodeBase64Unicode("JABBAEMAQQBEAFYARQBSAA==") ) )
								 {
								ReadCodePage() ;
							} else
							if ( IsTokenCode( 2 , TextHelpers.DecodeBase64Unicode("VABBAEIATABFAFMA") ) )
								 {
								ReadTables() ;
							} else
							if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("") ) )
								 {
								IndexBlockOffsets() ;
							} else
							if ( IsTokenCode( 9 , TextHelpers.DecodeBase64Unicode("") ) )
								 {
								ReadExtentMin() ;
							} else
							if ( IsTokenCode( 9, TextHelpers.DecodeBase64Unicode("JABFAFgAVABNAEEAWAA=")) )
								 {
								ReadExtentMax() ;
							} else
							if ( IsTokenCode( 2 , TextHelpers.DecodeBase64Unicode("RQBOAFQASQBUAEkARQBTAA==") ) )
								 {
								hasEntities = true ;
								break ;
							}
							// The current token is consumed after every branch, handled or not, so
							// the loop always moves forward even when no branch matched.
							ReadToken(  ) ;
						}
						// If the header yielded no layer flags, the item names are copied in.
						// Whenever the list is then non-empty, one more entry is appended with the
						// object 1.
						if ( layerFlags.Count == 0 )
							 {
							layerFlags.AddStrings( itemNames ) ;
						}
						if ( layerFlags.Count > 0 )
							 {
							layerFlags.AddObject( TextHelpers.DecodeBase64Unicode("MAA="), ( object ) 1 ) ;
						}
						if ( hasEntities )
							 {
							// This consumes the token that ended the header loop before entity
							// dispatch begins.
							ReadToken(  ) ;
							while ( !EndOfFile && !IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("RQBPAEYA") ) )
								 {
								// Each entity branch calls its reader without a ReadToken of its
								// own, so the loop moves past a matched entity only through the
								// tokens its reader consumes. Unknown tokens are skipped one at a
								// time by the final else.
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("UABPAEkATgBUAA==") ) )
									 {
									ReadPoint() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("VABFAFgAVAA=") ) )
									 {
									ReadText() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("TQBUAEUAWABUAA==") ) )
									 {
									ReadText() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("QQBUAFQAUgBJAEIA") ) )
									 {
									ReadText() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("SQBOAFMARQBSAFQA") ) )
									 {
									// Inserts at the top level are processed with an empty
									// argument, while text-like entities of three different kinds
									// all share ReadText.
									ProcessInsert("") ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("UwBPAEwASQBEAA==") ) )
									 {
									ReadSolid() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("MwBEAEYAQQBDAEUA") ) )
									 {
									Read3DFace() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("UwBQAEwASQBOAEUA") ) )
									 {
									readSpline() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("TABJAE4ARQA=") ) )
									 {
									ReadLineEntity() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("QQBSAEMA") ) )
									 {
									ReadArc() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("RQBMAEwASQBQAFMARQA=") ) )
									 {
									ReadEllipse() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("QwBJAFIAQwBMAEUA") ) )
									 {
									ReadCircle() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("UABPAEwAWQBMAEkATgBFAA==") ) )
									 {
									readPolyline() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("TABXAFAATwBMAFkATABJAE4ARQA=") ) )
									 {
									readLwPolyline() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("TQBQAE8ATABZAEcATwBOAA==") ) )
									 {
									readFlatPolyline() ;
								} else
								if ( IsTokenCode( 0 , TextHelpers.DecodeBase64Unicode("SABBAFQAQwBIAA==") ) )
									 {
									ReadHatch() ;
								} else
								{
									ReadToken(  ) ;
								}
							}
						}
						// Cropping applies only when enabled and when the header stored a real
						// extent. The layer Extent becomes its intersection with the 2D part of
						// that extent, and any shape whose extent does not meet it is removed.
						if ( cropToExtent && ! LorlaRel.NDK.Units.GisDefs.GisIsNoWorld3D( extent ) )
							 {
							Extent = LorlaRel.NDK.Units.GisDefs.GisCommonExtent( Extent, LorlaRel.NDK.Units.GisDefs.GisExtent( extent.XMin, extent.YMin, extent.XMax, extent.YMax ) ) ;
							// The loop walks backwards so that RemoveAt does not shift the indices
							// of items that have not been visited yet.
							for ( idx = Items.Count - 1; idx >= 0; idx--) 
								 {
								if ( ! LorlaRel.NDK.Units.GisDefs.GisIsCommonExtent( ( ( TGIS_Shape ) ( Items[ idx ] ) ).Extent, Extent ) )
									 {
									Items.RemoveAt( idx ) ;
								}
							}
						}
						// When no names were collected while reading, each shape's layer field
						// value is added with the object 1, one entry per shape.
						if ( itemNames.Count == 0 )
							 {

							for ( idx = 0; idx <= Items.Count - 1; idx++)
								 {
								itemNames.AddObject( Elrevia.Vcl.VariantHelper.op_Implicit( ( ( TGIS_Shape ) ( Items[ idx ] ) ).GetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAWQBFAFIA") ) ), ( object ) 1 ) ;
							}
						}
					}
					catch ( System.Exception ) { throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_TXTFILESTRUCT, Path, RecordIndex);
					}
				} finally {
					// This runs on success and on failure alike. It clears isTouched, releases the
					// viewer's busy state and frees the reader and the helper lists used only
					// while parsing.
					isTouched = false ;
if ( Viewer != null ) Viewer.BusyRelease( this );
					// Each object is freed through the obj variable because FreeObject takes an
					// object ref. The field is then reassigned from obj, so it holds whatever
					// reference FreeObject left behind.
					obj = FileReader ;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
					FileReader = obj as TGIS_BufferedFileStream ;
					obj = blocks ;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
					blocks = obj as Elrevia.Vcl.TStringList ;
					obj = blockNames ;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
					blockNames = obj as Elrevia.Vcl.TStringList ;
					obj = filters ;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
					filters = obj as Elrevia.Vcl.TStringList ;
					obj = lineWidths ;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
					lineWidths = obj as Elrevia.Vcl.TStringList ;
					obj = layerWeights ;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
					layerWeights = obj as Elrevia.Vcl.TStringList ;
				}
			}
			// This step runs even when Path is empty. File.Exists returns false for an empty path,
			// so FAge is then left unchanged.
			fileName = Path ;
			exists = System.IO.File.Exists(fileName);
			if ( exists )
				 {
				FAge = ( System.DateTime ) LorlaRel.NDK.Units.GisDefs.GisFileAge( Path ) ;
			}
			// The file info text is built from acadVersion, which the readers set while loading
			// the file.
			FFileInfo = TextHelpers.DecodeBase64Unicode("QQB1AHQAbwBjAGEAZAAgAEUAeABwAG8AcgB0ACAAKAA=") + acadVersion + TextHelpers.DecodeBase64Unicode("");
		}
		#endregion Protected

		#region Public

		/// <summary>
		/// The Disposed_ flag makes further calls do nothing. itemNames and layerFlags, which setUp
		/// keeps, are freed only here, along with any parser lists still held.
		/// </summary>
		public override void Dispose() 
		{
			object obj ;

			if ( !Disposed_ )
				 {
				obj = itemNames ;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
				itemNames = obj as Elrevia.Vcl.TStringList ;
				obj = layerFlags ;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
				layerFlags = obj as Elrevia.Vcl.TStringList ;
				obj = FileReader ;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
				FileReader = obj as TGIS_BufferedFileStream ;
				obj = blocks ;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
				blocks = obj as Elrevia.Vcl.TStringList ;
				obj = blockNames ;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
				blockNames = obj as Elrevia.Vcl.TStringList ;
				obj = filters ;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
				filters = obj as Elrevia.Vcl.TStringList ;
				obj = lineWidths ;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
				lineWidths = obj as Elrevia.Vcl.TStringList ;
				obj = layerWeights ;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
				layerWeights = obj as Elrevia.Vcl.TStringList ;
				// The base class is disposed before the flag is set.
				base.Dispose(  ) ;
				Disposed_ = true ;
			}
		}

		/// <summary>
		/// base.Build runs first. An existing file at _path then raises EGIS_Exception with record
		/// index 0 rather than being overwritten.
		/// </summary>
		public override void Build( [System.Runtime.InteropServices.In]string _path , [System.Runtime.InteropServices.In]TGIS_Extent _extent , [System.Runtime.InteropServices.In]TGIS_ShapeType _type ) 
		{
			base.Build( _path , _extent , _type ) ;
			if ( System.IO.File.Exists(_path) )
				 {
				throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEEXIST, _path, 0);
			}
			// The new file is filled by ImportLayer with this layer as its source, the whole-world
			// extent, an unknown shape type and an empty string argument.
			ImportLayer( this , LorlaRel.NDK.Units.GisDefs.GisWholeWorld() , TGIS_ShapeType.gisShapeTypeUnknown , "" , false ) ;
		}
		#endregion Public
	}
	#endregion TGIS_LayerDXF
}
