/*
 * Loads a file of fixed-width 80-character records into an in-memory vector layer, choosing a
 * reader for each line by its first two characters. setUp walks the file once. A header section
 * fills lookup lists for attribute names, field names, translations and column widths. Each data
 * block that follows is read in two passes: the first indexes the byte positions of point and arc
 * records by id, and the second builds multipoint and arc shapes by seeking back to those
 * positions and reading coordinates. Every field is read through ReadString or ReadInt64, which
 * move a column cursor and follow continuation lines. Attribute values are not loaded up front;
 * getFieldInternal rereads them from offsets kept after loading.
 */
using System;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Math = System.Math;
using LorlaRel.NDK.Units;
#pragma warning disable 1591

namespace LorlaRel.NDK
{
   /// <summary>
   /// Vector layer whose shapes come from 80-column text records. Only setUp fills the layer. The
   /// stream and the lists that getFieldInternal needs stay alive until Dispose, while the position
   /// indexes and per-record state objects are freed as soon as setUp finishes.
   /// </summary>
   [Elrevia.Delphi.TUnitName( "LorlaRel.NDK.GisLayerGDF" )]
   public class TGIS_LayerGDF : TGIS_LayerVector
   {
      /// <summary>
      /// Returns the live list that ReadAttributeField fills, not a copy, so changing it changes
      /// what the AttributeNameByType indexer returns.
      /// </summary>
      [System.ComponentModel.Browsable(false)]
      public TStringList AttributeNames
      {
         get { return AttributeNameMap; }
      }
      /// <summary>
      /// Looks up the description stored for an attribute code through the Values lookup of
      /// AttributeNameMap.
      /// </summary>
      [System.Runtime.CompilerServices.IndexerNameAttribute( "AttributeNameByType" )]
      [System.ComponentModel.Browsable(false)]
      public string this[[System.Runtime.InteropServices.In]string _tname]
      {
         get { return this.GetAttributeNameByType(_tname); }
      }
      /// <summary>
      /// Opened in setUp and kept open after loading, because getFieldInternal seeks back into it
      /// to read attribute records on demand; it is freed only in Dispose.
      /// </summary>
      internal TGIS_BufferedFileStream DataStream;
      /// <summary>
      /// Set by ReadLine once the position reaches the stream size. While it is true, ReadLine
      /// leaves CurrentLine unchanged. setUp's finally block resets it.
      /// </summary>
      internal bool EndOfFile;
      /// <summary>
      /// RecordIndex counts every line read, including lines reread after a seek, and is the record
      /// number put into structure errors. ProgressCounter tracks the highest such count for the
      /// busy callback.
      /// </summary>
      internal int RecordIndex, ProgressCounter;
      /// <summary>
      /// Stream position just before the most recent main-loop ReadLine; it is the progress value
      /// passed to BusyShake.
      /// </summary>
      internal Int64 LastPosition;
      /// <summary>
      /// Text of the last record read. Every field reader slices it by column, and IsRecordTag and
      /// IsLineContinued inspect its first two characters and its character at index 79.
      /// </summary>
      internal string CurrentLine;
      /// <summary>
      /// Number of CR/LF bytes that follow each 80-byte record, counted once in setUp. ReadLine
      /// skips that many bytes, and line starts are computed as Position - 80 - LineEndLength.
      /// </summary>
      internal int LineEndLength;
      internal TGIS_Shape CurrentShape;
      /// <summary>
      /// Summary text built by ReadHeaderRecord and copied into FFileInfo at the end of setUp.
      /// </summary>
      internal string InfoText;
      /// <summary>
      /// Maps a point record id to the start offset of its line. It is filled by StorePointPosition
      /// and cleared after each data block, so ids only resolve within their own block.
      /// </summary>
      internal TGIS_HashList PointIdPositions;
      /// <summary>
      /// Maps a second id to a point line offset already held in PointIdPositions.
      /// LinkPointPosition fills it; multipoint items and arc end references are resolved through
      /// it.
      /// </summary>
      internal TGIS_HashList PointReferences;
      /// <summary>
      /// Maps a multipoint record's tag to a point line offset, so that ReadShapeSequence can
      /// rebuild that multipoint through LoadMultiPoint.
      /// </summary>
      internal TGIS_HashList MultiPointPositions;
      /// <summary>
      /// Maps an arc entry name to the offset of its line; ReadArcEntry seeks there to find the
      /// entry's point references.
      /// </summary>
      internal TGIS_HashList ArcPositions;
      /// <summary>
      /// Maps an arc record id to the offset of its first line, so that LoadArc can reparse the
      /// record when a shape sequence refers to it.
      /// </summary>
      internal TGIS_HashList ShapePositions;
      /// <summary>
      /// AttributeRecords, Translations, LayerOffsets and ShapeParts are set to Sorted in
      /// InitializeCollections because they are searched with Find. ShapeParts and AttributeRecords
      /// own the objects attached to their entries, and Dispose frees those objects before the
      /// lists.
      /// </summary>
      internal TStringList AttributeNameMap, LayerOffsets, Translations, ShapeParts, FieldNameMap, TextValues, CompositeValues, AttributeRecords;
      /// <summary>
      /// Scratch record objects created in InitializeCollections and overwritten by each matching
      /// reader, so their contents only describe the most recent record of that kind.
      /// </summary>
      internal object MultiPointState;
      internal object ArcState;
      internal object SpareState;
      internal object SequenceState;
      internal object DefinitionState;
      /// <summary>
      /// CurrentPoint is refilled for every coordinate triple. PointBuffer collects a reversed
      /// edge's points so they can be added to the shape in reverse order.
      /// </summary>
      internal TGIS_Point3D CurrentPoint;
      internal TGIS_Point3DList PointBuffer;
      /// <summary>
      /// Column widths from settings records. Because ReadString and ReadInt64 use the second
      /// argument when it is nonzero, a nonzero width here overrides a reader's default width.
      /// ReadPointsAt may widen X, Y and Z, and ReadArcRecord may widen CountWidth by 5.
      /// </summary>
      internal int XWidth, YWidth, ZWidth, CountWidth, FieldWidth;
      /// <summary>
      /// True until the first ReadPointsAt call has probed the coordinate column widths; the probe
      /// runs only once per load.
      /// </summary>
      internal bool HeaderPending;
      /// <summary>
      /// Source and target code pages applied to every string that ReadString returns; both are
      /// copied from the layer in setUp.
      /// </summary>
      internal int InputCodePage, TargetCodePage;
      /// <summary>
      /// Set by ReadAttributeRecord when it finds a matching version record; it makes
      /// ReadCompositeValue skip three extra columns before the value.
      /// </summary>
      internal bool HasExtendedHeader;
      public TGIS_LayerGDF() : 
            base()
      {
         // Marks the layer as persistent and as held in memory, since setUp builds all shapes when
         // the layer is loaded.
         this.FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent | TGIS_LayerSubType.gisLayerSubTypeInMemory;
         this.PointBuffer = new TGIS_Point3DList();
         return;
      }
      /// <summary>
      /// Forces the unit-level class constructor to run before any instance is used.
      /// </summary>
      static TGIS_LayerGDF()
      {
         System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerGDF).TypeHandle);
         return;
      }
      /// <summary>
      /// Parses the attribute record in CurrentLine into DefinitionState. If ReadAttributeRecord
      /// stored a matching column layout, the fields are read in the layout's order. Otherwise a
      /// fixed order and fixed widths are used. getFieldInternal calls it after seeking to a stored
      /// layer offset and reading that line.
      /// </summary>
      internal void ReadShapeDefinition()
      {
         int n = default(int);
         int b;
         GdfSettings.GdfLayerSettings c;
         // The cursor starts at column 1 here, unlike the tag-based readers, which start at 3.
         int i = 1;
         b = 0;
         LayerGdfModels.GdfLayerData p =
               (LayerGdfModels.GdfLayerData) this.DefinitionState;
         // AttributeRecords is filled only by ReadAttributeRecord, so a hit here returns a layout
         // parsed from this file's own header.
         if (this.AttributeRecords.Find( TextHelpers.DecodeBase64Unicode("NAA0AA=="), ref n ))
         {
            c = this.AttributeRecords.get_Objects(n) as GdfSettings.GdfLayerSettings;
            // A null field list gives zero iterations. A layout name that matches none of the
            // branches reads no columns, so the cursor stays where it is for the next name.
            while( b < (c.Fields == null ? 0 : c.Fields.Length) )
            {
               if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                         TextHelpers.DecodeBase64Unicode("UgBFAEMAXwBEAEUAUwBDAFIA") ) == 0 )
               {
                  p.FirstIndex = (int) this.ReadInt64( ref i, 0, 2 );
               }
               else if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                         TextHelpers.DecodeBase64Unicode("UwBBAFQAVABfAEkARAA=") ) == 0 )
               {
                  p.Flags = (System.UInt32) this.ReadInt64( ref i, 0, 10 );
               }
               else if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                         TextHelpers.DecodeBase64Unicode("RgBSAE8ATQA=") ) == 0 )
               {
                  p.Offset = (int) this.ReadInt64( ref i, 0, 5 );
               }
               else if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                         TextHelpers.DecodeBase64Unicode("VABPAA==") ) == 0 )
               {
                  p.Length = (int) this.ReadInt64( ref i, 0, 5 );
               }
               else if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                         TextHelpers.DecodeBase64Unicode("QQBCAFMAXwBSAEUATAA=") ) == 0 )
               {
                  p.Name = this.ReadString( ref i, 0, 1 );
               }
               else if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                         TextHelpers.DecodeBase64Unicode("QQBUAFQAXwBEAEkAUgA=") ) == 0 )
               {
                  p.Title = this.ReadString( ref i, 0, 1 );
               }
               else if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                         TextHelpers.DecodeBase64Unicode("TgBVAE0AXwBBAFQAVAA=") ) == 0 )
               {
                  // The count is followed by a repeating group of up to three layout names. For
                  // example, with a count of 2, the index steps over the three group names for the
                  // first entry, drops back by 2 to reuse them for the second entry, and is left
                  // on the third name so the outer increment moves past the group.
                  p.Position = (int) this.ReadInt64( ref i, 0, 5 );
                  b = b + 1;
                  if( p.Position > 0 )
                  {
                     // The array is resized to exactly the entry count, so entries left over from
                     // an earlier, longer record are dropped.
                     Array.Resize<App.Interop.Gdf.GdfLayerInfo>(ref p.Fields, p.Position);
                     for( int k = 0 ; k <= p.Position - 1 ; k++ )
                     {
                        if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                                  TextHelpers.DecodeBase64Unicode("KABBAFQAVABfAFQAWQBQAEUAKQA=") ) == 0 )
                        {
                           p.Fields[k].FilePath = (string) this.ReadString( ref i, 0, 2 );
                           b = b + 1;
                        }
                        if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                                  TextHelpers.DecodeBase64Unicode("KABEAEUAUwBDAF8ASQBEACkA") ) == 0 )
                        {
                           p.Fields[k].Version = (int) this.ReadInt64( ref i, 0, 5 );
                           b = b + 1;
                        }
                        if( Elrevia.Delphi.Units.System.CompareStrings( c.Fields[b] ,
                                  TextHelpers.DecodeBase64Unicode("KABBAFQAVABfAFYAQQBMACkA") ) == 0 )
                        {
                           p.Fields[k].LayerName = (string) this.ReadString( ref i, 0, 10 );
                        }
                        // Rewinding by two only between entries leaves the index on the last group
                        // name after the final entry, which the outer step then skips.
                        if( k < p.Position - 1 )
                        {
                           b = b - 2;
                        }
                     }
                  }
               }
               b = b + 1;
            }
         }
         else
         {
            // Without a layout, the fields are read in a fixed order with fixed widths: 2, 10, 5,
            // 5, 1, 1 and 5, then 2, 5 and 10 for each entry.
            p.FirstIndex = (int) this.ReadInt64( ref i, 0, 2 );
            p.Flags = (System.UInt32) this.ReadInt64( ref i, 0, 10 );
            p.Offset = (int) this.ReadInt64( ref i, 0, 5 );
            p.Length = (int) this.ReadInt64( ref i, 0, 5 );
            p.Name = this.ReadString( ref i, 0, 1 );
            p.Title = this.ReadString( ref i, 0, 1 );
            p.Position = (int) this.ReadInt64( ref i, 0, 5 );
            if( p.Position > 0 )
            {
               Array.Resize<App.Interop.Gdf.GdfLayerInfo>(ref p.Fields, p.Position);
               for( int k = 0 ; k <= p.Position - 1 ; k++ )
               {
                  p.Fields[k].FilePath = (string) this.ReadString( ref i, 0, 2 );
                  p.Fields[k].Version = (int) this.ReadInt64( ref i, 0, 5 );
                  p.Fields[k].LayerName = (string) this.ReadString( ref i, 0, 10 );
               }
            }
         }
         return;
      }
      /// <summary>
      /// Records where the point line just read begins. ReadLine has already moved past the 80
      /// bytes and the line ending. For example, a line at offset 820 with a CRLF ending leaves
      /// Position at 902, and 902 - 80 - 2 = 820.
      /// </summary>
      internal void StorePointPosition()
      {
         long b;
         int c = 3;
         b = this.DataStream.Position - 80 - this.LineEndLength;
         // The key is the 10-column id at column 3. ReadPointsAt later seeks to the stored offset
         // and rereads that line.
         this.PointIdPositions.Add( VariantHelper.op_Implicit(this.ReadString( ref c, 0, 10 )) , (object) b );
         return;
      }
      internal void StoreArcPosition()
      {
         long b;
         int c = 3;
         b = this.DataStream.Position - 80 - this.LineEndLength;
         this.ArcPositions.Add( VariantHelper.op_Implicit(this.ReadString( ref c, 0, 10 )) , (object) b );
         return;
      }
      /// <summary>
      /// Links a second id to a point by copying the offset already indexed for the first id. A
      /// link to a point not yet indexed in this block is silently dropped, so point records must
      /// come before the records that link to them.
      /// </summary>
      internal void LinkPointPosition()
      {
         int b = 3;
         string c = (string) this.ReadString( ref b, 0, 10 );
         string e = (string) this.ReadString( ref b, 0, 10 );
         object f;
         if( this.PointIdPositions.Find( VariantHelper.op_Implicit(e) , out f ) )
         {
            this.PointReferences.Add( VariantHelper.op_Implicit(c) , f );
         }
         return;
      }
      /// <summary>
      /// Keeps the line offset of a record under its 10-column id. getFieldInternal later seeks
      /// back there to read attribute values for shapes that list this id.
      /// </summary>
      internal void StoreLayerOffset()
      {
         long b;
         int c = 3;
         string e = (string) this.ReadString( ref c, 0, 10 );
         b = this.DataStream.Position - 80 - this.LineEndLength;
         this.LayerOffsets.AddObject( e, (object) b );
         return;
      }
      /// <summary>
      /// Registers an attribute: the 2-column code at column 3 becomes the name of a new string
      /// field, and the text from column 44 to the end of the line is its description in
      /// AttributeNameMap.
      /// </summary>
      internal void ReadAttributeField()
      {
         int b = 3;
         string c = (string) this.ReadString( ref b, 2, -1 );
         // The value starts at a fixed column 44, whatever the cursor position is. Because a width
         // of 80 runs past the record, ReadFieldText trims it to the line end unless the line is
         // continued.
         b = 44;
         string e = (string) this.ReadString( ref b, 80, -1 );
         this.AttributeNameMap.Add( c );
         this.AttributeNameMap.set_Values( c, e );
         // The field is created as a string with width 1. Its values are later supplied by
         // getFieldInternal, which matches field names against these codes.
         this.AddFieldInternal( c, TGIS_FieldType.gisFieldTypeString, 1, 0, true, 0 );
         return;
      }
      /// <summary>
      /// Stores a 10-column text under a 2-column key in TextValues, through its Values lookup.
      /// </summary>
      internal void ReadTextValue()
      {
         int b = 3;
         string c = (string) this.ReadString( ref b, 0, 2 );
         string e = (string) this.ReadString( ref b, 0, 10 );
         this.TextValues.set_Values( c, e );
         return;
      }
      /// <summary>
      /// Builds a key from a 2-column code followed by a 10-column value. This is the same
      /// concatenation TranslateName looks up, so a stored value can replace a raw attribute value.
      /// </summary>
      internal void ReadCompositeValue()
      {
         int b = 3;
         string c = (string) this.ReadString( ref b, 0, 2 ) +
             (string) this.ReadString( ref b, 0, 10 )
             ;
         if( this.HasExtendedHeader )
         {
            // When the file declared an extended header, three more columns lie between the key
            // and the value.
            b = b + 3;
         }
         string e = (string) this.ReadString( ref b, 0, 80 );
         this.CompositeValues.Add( c );
         this.CompositeValues.set_Values( c, e );
         return;
      }
      /// <summary>
      /// Maps a 4-column feature code to a 20-column display name. SetShapeName uses the map and
      /// falls back to the code itself when no name is stored.
      /// </summary>
      internal void ReadFieldName()
      {
         int b = 3;
         string c = (string) this.ReadString( ref b, 0, 4 );
         string e = (string) this.ReadString( ref b, 0, 20 );
         this.FieldNameMap.Add( c );
         this.FieldNameMap.set_Values( c, e );
         return;
      }
      /// <summary>
      /// Reads a setting name and its value and stores the value in the matching column-width
      /// field. A setting name that matches none of the branches is ignored.
      /// </summary>
      internal void ReadSettingsRecord()
      {
         int b;
         int c = 3;
         string e = SysUtils.Trim( this.ReadString( ref c, 10, -1 ) );
         string f = (string) this.ReadString( ref c, 2, -1 );
         // A value that equals the placeholder literal gives a width of 0, which makes later reads
         // use each reader's own default width. Any other non-numeric value makes StrToInt throw,
         // and setUp reports that as a structure error.
         if( Elrevia.Delphi.Units.System.CompareStrings(SysUtils.Trim(f) ,
                  TextHelpers.DecodeBase64Unicode("KgA=") ) != 0 )
         {
            b = SysUtils.StrToInt( f );
         }
         else
         {
            b = 0;
         }
         if( Elrevia.Delphi.Units.System.CompareStrings(e ,
                  TextHelpers.DecodeBase64Unicode("WABfAEMATwBPAFIARAA=") ) == 0 )
         {
            this.XWidth = b;
         }
         else if( Elrevia.Delphi.Units.System.CompareStrings(e ,
                      TextHelpers.DecodeBase64Unicode("WQBfAEMATwBPAFIARAA=") ) == 0 )
         {
            this.YWidth = b;
         }
         else if( Elrevia.Delphi.Units.System.CompareStrings(e ,
                      TextHelpers.DecodeBase64Unicode("WgBfAEMATwBPAFIARAA=") ) == 0 )
         {
            this.ZWidth = b;
         }
         else if( Elrevia.Delphi.Units.System.CompareStrings(e ,
                      TextHelpers.DecodeBase64Unicode("TABFAE4ARwBUAEgA") ) == 0 )
         {
            this.CountWidth = b;
         }
         else if( Elrevia.Delphi.Units.System.CompareStrings(e ,
                      TextHelpers.DecodeBase64Unicode("QQBCAFMAXwBSAEUATAA=") ) == 0 )
         {
            this.FieldWidth = b;
         }
      }
      /// <summary>
      /// Builds one multipoint shape from the record at CurrentLine. Each listed item id is
      /// resolved through PointReferences to a point line, whose coordinates are added to a single
      /// part. The record's attribute ids are then kept under the shape's Uid for getFieldInternal.
      /// </summary>
      internal void ReadMultiPointShape()
      {
         DelphiObjects.DelphiObject c;
         // ReadPointsAt seeks elsewhere, so the position after this record's first line is saved
         // here and restored in the finally block. This lets the main loop continue with the next
         // line.
         long i = this.DataStream.Position;
         c = (DelphiObjects.DelphiObject) this.MultiPointState;
         try
         {
            this.ReadMultiPointRecord();
            this.StartShape( TGIS_ShapeType.gisShapeTypeMultiPoint );
            try
            {
               for( int k = 0 ; k <= c.Kind - 1 ; k++ )
               {
                  object n;
                  // Items whose id has no link in the current block are skipped, so the multipoint
                  // can end up with fewer points than listed.
                  if( this.PointReferences.Find( VariantHelper.op_Implicit(c.Items[k]) , out n ) )
                  {
                     this.ReadPointsAt( (Int64) n, false );
                     // Keeps the offset under the record's tag, so that a later shape sequence can
                     // rebuild this multipoint through LoadMultiPoint.
                     this.MultiPointPositions.Add( VariantHelper.op_Implicit(c.Tag) , n );
                  }
               }
            }
            finally
            {
               this.UnlockShape();
            }
            this.SetShapeName( c.Caption );
            // The attribute id list is saved only when there is at least one id. ShapeParts owns
            // the list object, and Dispose frees it.
            if( c.Ordinal > 0 )
            {
               App.Layers.LayerNameList p = new App.Layers.LayerNameList();
               Array.Resize<string>(ref p.Names, c.Ordinal);
               for( int k = 0 ; k <= c.Ordinal - 1 ; k++ )
               {
                  p.Names[k] = (string) c.Aliases[k];
               }
               int r = this.CurrentShape.Uid;
               string s = System.Convert.ToString(r);
               this.ShapeParts.AddObject( s, (object) p );
            }
         }
         finally
         {
            this.DataStream.Position = i;
         }
         return;
      }
      /// <summary>
      /// Parses a multipoint record into MultiPointState. The column widths are 10, 5, 4 and 5,
      /// then 10 per item, then a 5-column count and 10 per alias.
      /// </summary>
      internal void ReadMultiPointRecord()
      {
         DelphiObjects.DelphiObject f;
         int i = 3;
         f = (DelphiObjects.DelphiObject) this.MultiPointState;
         f.Tag = (string) this.ReadString( ref i, 0, 10 );
         f.Index = (int) this.ReadInt64( ref i, 0, 5 );
         f.Caption = (string) this.ReadString( ref i, 0, 4 );
         f.Kind = (int) this.ReadInt64( ref i, 0, 5 );
         // The arrays are resized only for a positive count. A zero count leaves the previous
         // record's array in place, but Kind and Ordinal still limit every loop that reads it.
         if( f.Kind > 0 )
         {
            Array.Resize<string>(ref f.Items, f.Kind);
            for( int k = 0 ; k <= f.Kind - 1 ; k++ )
            {
               f.Items[k] = (string) this.ReadString( ref i, 0, 10 );
            }
         }
         f.Ordinal = (int) this.ReadInt64( ref i, 0, 5 );
         if( f.Ordinal > 0 )
         {
            Array.Resize<string>(ref f.Aliases, f.Ordinal);
            for( int k = 0 ; k <= f.Ordinal - 1 ; k++ )
            {
               f.Aliases[k] = (string) this.ReadString( ref i, 0, 10 );
            }
         }
         return;
      }
      /// <summary>
      /// Builds one arc shape from the record at CurrentLine. Each edge's entry is resolved to
      /// three point lines: a start reference, intermediate points and an end reference. Their
      /// points are appended to a single part, in forward or reverse order.
      /// </summary>
      internal void ReadArcShape()
      {
         GdfArcs.ArcRecord c;
         long i = default(long), n = default(long), p = default(long);
         long r = this.DataStream.Position;
         c = (GdfArcs.ArcRecord) this.ArcState;
         try
         {
            this.ReadArcRecord();
            this.StartShape( TGIS_ShapeType.gisShapeTypeArc );
            try
            {
               for( int k = 0 ; k <= c.EdgeCount - 1 ; k++ )
               {
                  // On success, i holds the intermediate point line offset from PointIdPositions,
                  // and n and p hold the two end offsets from PointReferences. Any of them is 0
                  // when its id was not found, and ReadPointsAt skips offset 0.
                  if( this.ReadArcEntry( c.Edges[k].Name, ref i, ref n, ref p ) )
                  {
                     // A direction value of 0 reads start, intermediate, end. Any other value
                     // reads end, then the intermediate points reversed, then start, so the edge
                     // is walked backwards.
                     if( c.Edges[k].Count == 0 )
                     {
                        this.ReadPointsAt( n, false );
                        this.ReadPointsAt( i, false );
                        this.ReadPointsAt( p, false );
                     }
                     else
                     {
                        this.ReadPointsAt( p, false );
                        this.ReadPointsAt( i, true );
                        this.ReadPointsAt( n, false );
                     }
                  }
               }
            }
            finally
            {
               this.UnlockShape();
            }
            this.SetShapeName( c.FeatureCode );
            if( c.AttributeCount > 0 )
            {
               App.Layers.LayerNameList t = new App.Layers.LayerNameList();
               Array.Resize<string>(ref t.Names, c.AttributeCount);
               for( int k = 0 ; k <= c.AttributeCount - 1 ; k++ )
               {
                  t.Names[k] = (string) c.AttributeIds[k];
               }
               int w = this.CurrentShape.Uid;
               string x = System.Convert.ToString(w);
               this.ShapeParts.AddObject( x, (object) t );
            }
         }
         finally
         {
            // After the saved position is restored, Position - 80 - LineEndLength is the start of
            // this arc record's first line. That offset is stored under the arc id so that LoadArc
            // can reparse the record for shape sequences.
            this.DataStream.Position = r;
            long y = this.DataStream.Position - 80 - this.LineEndLength;
            this.ShapePositions.Add( VariantHelper.op_Implicit(c.Id) , (object) y );
         }
         return;
      }
      /// <summary>
      /// Parses an arc record into ArcState: id, level, feature code, a one-column flag, the edge
      /// count, each edge's name and direction, and finally the attribute ids.
      /// </summary>
      internal void ReadArcRecord()
      {
         int f;
         int i = 3;
         GdfArcs.ArcRecord n = (GdfArcs.ArcRecord) this.ArcState;
         n.Id = (string) this.ReadString( ref i, 0, 10 );
         n.Level = (int) this.ReadInt64( ref i, 0, 5 );
         n.FeatureCode = (string) this.ReadString( ref i, 0, 4 );
         n.Flag = (int) this.ReadInt64( ref i, 0, 1 );
         // The edge count is read with CountWidth when it is nonzero, and with 5 otherwise.
         string p = SysUtils.Trim( this.ReadString( ref i, this.CountWidth, 5 ) );
         if( Elrevia.Delphi.Units.System.CompareStrings(p ,
                  "" ) != 0 )
         {
            f = SysUtils.StrToInt( p );
         }
         else
         {
            // A blank count field means the count lies further right. CountWidth grows by 5 for
            // all later records, and the next 5 columns are read as the count.
            this.CountWidth = this.CountWidth + 5;
            f = (int) this.ReadInt64( ref i, 5, 5 );
         }
         // A count larger than the file's byte size cannot be real, so it is treated as a broken
         // file structure.
         if( f > this.DataStream.Size )
         {
            throw new EGIS_Exception( GisResource.GIS_RS_ERR_TXTFILESTRUCT ,
              this.Path, this.RecordIndex );
         }
         // The edge array only grows. EdgeCount, not the array length, bounds the loops, so unused
         // slots left over from a longer record are ignored.
         if( f > n.EdgeCount )
         {
            Array.Resize<LayerRecords.LayerRecord>(ref n.Edges, f);
         }
         n.EdgeCount = f;
         for( int k = 0 ; k <= n.EdgeCount - 1 ; k++ )
         {
            n.Edges[k].Name = (string) this.ReadString( ref i, 0, 10 );
            n.Edges[k].Count = (int) this.ReadInt64( ref i, 0, 2 );
         }
         n.AttributeCount = (int) this.ReadInt64( ref i, 0, 5 );
         if( n.AttributeCount > 0 )
         {
            Array.Resize<string>(ref n.AttributeIds, n.AttributeCount);
            for( int k = 0 ; k <= n.AttributeCount - 1 ; k++ )
            {
               n.AttributeIds[k] = (string) this.ReadString( ref i, 0, 10 );
            }
         }
         return;
      }
      /// <summary>
      /// Turns a sequence record into one shape per component. Handle 1 rebuilds a multipoint
      /// through MultiPointPositions. Handles 2 and 3 rebuild an arc through ShapePositions. Handle
      /// 4 ends the sequence early. The stream position is restored afterwards, whatever path the
      /// method leaves by.
      /// </summary>
      internal void ReadShapeSequence()
      {
         GisLayers.GisLayer b;
         long f = this.DataStream.Position;
         try
         {
            b = (GisLayers.GisLayer) this.SequenceState;
            this.ReadShapeRecord();
            for( int k = 0 ; k <= b.Depth - 1 ; k++ )
            {
               switch( b.Fields[k].Handle )
               {
                  case 1 :
                     this.StartShape( TGIS_ShapeType.gisShapeTypeMultiPoint );
                     try
                     {
                        this.LoadMultiPoint( b.Fields[k].Label );
                     }
                     finally
                     {
                        this.UnlockShape();
                     }

                     break;
                  case 2 :
                     this.StartShape( TGIS_ShapeType.gisShapeTypeArc );
                     try
                     {
                        this.LoadArc( b.Fields[k].Label );
                     }
                     finally
                     {
                        this.UnlockShape();
                     }

                     break;
                  case 3 :
                     this.StartShape( TGIS_ShapeType.gisShapeTypeArc );
                     try
                     {
                        this.LoadArc( b.Fields[k].Label );
                     }
                     finally
                     {
                        this.UnlockShape();
                     }

                     break;
                  case 4 :
                     Elrevia.Delphi.Units.System.CurrentException = null;
                     // Returning here skips the remaining components and the name for this one,
                     // but the finally block still restores the stream position.
                     return;
               }
               // Every component shape gets the sequence record's title as its feature name,
               // mapped through FieldNameMap.
               this.SetShapeName( b.Title );
            }
         }
         finally
         {
            this.DataStream.Position = f;
         }
         return;
      }
      /// <summary>
      /// Parses a sequence record into SequenceState: flags, offset, a 4-column title, height and
      /// depth, then a 2-column handle and a 10-column label for each component, then a 5-column
      /// tag count and 10 columns per tag.
      /// </summary>
      internal void ReadShapeRecord()
      {
         GisLayers.GisLayer f;
         int i = 3;
         f = (GisLayers.GisLayer) this.SequenceState;
         f.Flags = (System.UInt32) this.ReadInt64( ref i, 0, 10 );
         f.Offset = (int) this.ReadInt64( ref i, 0, 5 );
         f.Title = this.ReadString( ref i, 0, 4 );
         f.Height = (int) this.ReadInt64( ref i, 0, 1 );
         f.Depth = (int) this.ReadInt64( ref i, 0, 5 );
         if( f.Depth > 0 )
         {
            Array.Resize<Layers.LayerRecord>(ref f.Fields, f.Depth);
            for( int k = 0 ; k <= f.Depth - 1 ; k++ )
            {
               f.Fields[k].Handle = (int) this.ReadInt64( ref i, 2, -1 );
               f.Fields[k].Label = (string) this.ReadString( ref i, 0, 10 );
            }
         }
         f.Priority = (int) this.ReadInt64( ref i, 5, -1 );
         if( f.Priority > 0 )
         {
            Array.Resize<string>(ref f.Tags, f.Priority);
            for( int k = 0 ; k <= f.Priority - 1 ; k++ )
            {
               f.Tags[k] = (string) this.ReadString( ref i, 0, 10 );
            }
         }
         return;
      }
      /// <summary>
      /// Reads the header line from column 1, tag included, into a local record, and builds
      /// InfoText from four of its fields. Any parse failure is swallowed, so a malformed header
      /// leaves InfoText unset but does not stop loading.
      /// </summary>
      internal void ReadHeaderRecord()
      {
         GdfLayers.GdfState b;
         int c = 1;
         try
         {
            b.RecordId = (int) this.ReadInt64( ref c, 2, -1 );
            b.Name = (string) this.ReadString( ref c, 20, -1 );
            b.Description = (string) this.ReadString( ref c, 10, -1 );
            b.Path = (string) this.ReadString( ref c, 4, -1 );
            b.Extension = (string) this.ReadString( ref c, 6, -1 );
            b.Source = (string) this.ReadString( ref c, 10, -1 );
            b.Width = (int) this.ReadInt64( ref c, 10, -1 );
            b.Height = (int) this.ReadInt64( ref c, 4, -1 );
            b.Depth = (int) this.ReadInt64( ref c, 4, -1 );
            b.Label = (string) this.ReadString( ref c, 10, -1 );
            // Joins description, path, extension and name with fixed separator literals; this text
            // later becomes the layer's file info.
            this.InfoText = b.Description + TextHelpers.DecodeBase64Unicode("IAA=") + b.Path + TextHelpers.DecodeBase64Unicode("IAAoACAA") + b.Extension + TextHelpers.DecodeBase64Unicode("IAA=") + b.Name + TextHelpers.DecodeBase64Unicode("IAApAA==");
         }
         catch( System.Exception ex )
         {
            // Unwraps non-CLR exceptions into the runtime's current-exception slot, then clears
            // it. The error is dropped.
            object E = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
            Elrevia.Delphi.Units.System.CurrentException = E;
            Elrevia.Delphi.Units.System.CurrentException = null;
         }
         return;
      }
      /// <summary>
      /// Reads the next 80-byte record into CurrentLine and moves past its line ending. It also
      /// updates the line count and the end-of-file flag, and reports progress.
      /// </summary>
      internal void ReadLine()
      {
         int b, c, e;
         bool f;
         byte[] i = default(byte[]);
         if( !this.EndOfFile )
         {
            // Normally reads a full 80 bytes. A shorter final record is read up to the end of the
            // file, so CurrentLine can then be shorter than 80 characters.
            if( this.DataStream.Position + 80 <= this.DataStream.Size )
            {
               Array.Resize<byte>(ref i, 80);
               this.DataStream.ReadBuffer( i, 80 );
            }
            else
            {
               Array.Resize<byte>(ref i, (int) Math.Min(Int32.MaxValue, this.DataStream.Size - this.DataStream.Position));
               this.DataStream.ReadBuffer( i, (int)(this.DataStream.Size - this.DataStream.Position) );
            }
            this.CurrentLine = Elrevia.Delphi.Units.System.BytesToString(i);
            // Skipping LineEndLength bytes keeps the next read aligned on a record start. On the
            // final record this can move Position past Size, which still sets EndOfFile.
            this.DataStream.Position = this.DataStream.Position + this.LineEndLength;
            this.RecordIndex = this.RecordIndex + 1;
            this.EndOfFile = this.DataStream.Position >= this.DataStream.Size;
         }
         // ProgressCounter takes the larger of itself and RecordIndex, so it never moves
         // backwards.
         b = this.ProgressCounter;
         c = this.RecordIndex;
         e = Math.Max(b, c);
         this.ProgressCounter = e;
         // The busy callback fires only when the counter is a multiple of 1000 and a viewer is
         // attached. It passes LastPosition against the file size, both cast to int.
         if( this.ProgressCounter % 1000 == 0 && this.Viewer != null )
         {
            f = false;
            this.Viewer.BusyShake( this, (int) this.LastPosition, (int) this.DataStream.Size, ref f );
         }
         return;
      }
      /// <summary>
      /// Ends the internal lock taken in StartShape. Every caller pairs the two in try/finally, so
      /// the lock is released even when reading points fails.
      /// </summary>
      internal void UnlockShape()
      {
         this.CurrentShape.Unlock();
         return;
      }
      /// <summary>
      /// Adds the single string field that SetShapeName writes the feature name into; setUp adds it
      /// before any record is read.
      /// </summary>
      internal void AddDefaultFields()
      {
         this.AddFieldInternal( TextHelpers.DecodeBase64Unicode("RgBFAEEAVABVAFIARQA=") ,
                 TGIS_FieldType.gisFieldTypeString, 1, 0, true, 0 );
         return;
      }
      /// <summary>
      /// Consumes consecutive lines that carry the block-start tag that ended the header loop, so
      /// the index pass starts on the first line without it.
      /// </summary>
      internal void SkipUntilDataBlock()
      {
         if( this.IsRecordTag( TextHelpers.DecodeBase64Unicode("MQA2AA==") ,
                 this.CurrentLine ) )
         {
            do
            {
               this.ReadLine();
            }
            while( this.IsRecordTag( TextHelpers.DecodeBase64Unicode("MQA2AA==") ,
                    this.CurrentLine ) );
         }
         return;
      }
      /// <summary>
      /// Creates every list, hash index and state object used while loading. It runs before the
      /// first ReadLine.
      /// </summary>
      internal void InitializeCollections()
      {
         this.FieldNameMap = new TStringList();
         this.TextValues = new TStringList();
         this.CompositeValues = new TStringList();
         this.AttributeRecords = new TStringList();
         // These lists are searched with Find, which needs sorted lists. The lists read only
         // through Values stay unsorted.
         this.AttributeRecords.Sorted = true;
         this.AttributeNameMap = new TStringList();
         this.Translations = new TStringList();
         this.Translations.Sorted = true;
         this.LayerOffsets = new TStringList();
         this.LayerOffsets.Sorted = true;
         this.ShapeParts = new TStringList();
         this.ShapeParts.Sorted = true;
         this.PointIdPositions = new TGIS_HashList();
         this.PointIdPositions.HashLevel = 16;
         this.PointReferences = new TGIS_HashList();
         this.PointReferences.HashLevel = 16;
         this.ArcPositions = new TGIS_HashList();
         this.ArcPositions.HashLevel = 16;
         this.MultiPointPositions = new TGIS_HashList();
         this.MultiPointPositions.HashLevel = 16;
         this.ShapePositions = new TGIS_HashList();
         this.ShapePositions.HashLevel = 16;
         this.MultiPointState = new DelphiObjects.DelphiObject();
         this.ArcState = new GdfArcs.ArcRecord();
         this.SequenceState = new GisLayers.GisLayer();
         this.DefinitionState = new LayerGdfModels.GdfLayerData();
         // Pads or cuts CurrentLine to exactly 80 characters, so that the tag and continuation
         // checks can index it before any line has been read.
         string b = this.CurrentLine;
         if( b == null )
         {
            b = string.Empty;
         }
         if( 80 > b.Length )
         {
            b = b.PadRight(80);
         }
         else
         {
            b = b.Substring(0, 80);
         }
         this.CurrentLine = b;
         return;
      }
      /// <summary>
      /// Frees the loading-only structures once setUp finishes: the field-name and text maps, the
      /// five position indexes and the state objects. The stream and the lists that
      /// getFieldInternal uses are kept until Dispose.
      /// </summary>
      internal void FreeCollections()
      {
         object b = this.FieldNameMap;
         GisDefs.FreeObject( ref b );
         this.FieldNameMap = b as TStringList;
         object c = this.TextValues;
         GisDefs.FreeObject( ref c );
         this.TextValues = c as TStringList;
         object e = this.PointIdPositions;
         GisDefs.FreeObject( ref e );
         this.PointIdPositions = e as TGIS_HashList;
         object f = this.PointReferences;
         GisDefs.FreeObject( ref f );
         this.PointReferences = f as TGIS_HashList;
         object i = this.ArcPositions;
         GisDefs.FreeObject( ref i );
         this.ArcPositions = i as TGIS_HashList;
         object n = this.MultiPointPositions;
         GisDefs.FreeObject( ref n );
         this.MultiPointPositions = n as TGIS_HashList;
         object p = this.ShapePositions;
         GisDefs.FreeObject( ref p );
         this.ShapePositions = p as TGIS_HashList;
         object r = this.MultiPointState;
         GisDefs.FreeObject( ref r );
         this.MultiPointState = r;
         object s = this.ArcState;
         GisDefs.FreeObject( ref s );
         this.ArcState = s;
         object t = this.SpareState;
         GisDefs.FreeObject( ref t );
         this.SpareState = t;
         object w = this.SequenceState;
         GisDefs.FreeObject( ref w );
         this.SequenceState = w;
         return;
      }
      /// <summary>
      /// Handles two kinds of attribute-related record, chosen by the 2-column number after the
      /// tag. One kind stores a column layout for ReadShapeDefinition. The other only decides
      /// whether the file uses the extended header. Any other number is ignored.
      /// </summary>
      internal void ReadAttributeRecord()
      {
         int e, f;
         GdfSettings.GdfLayerSettings i;
         int n = 3;
         e = (int) this.ReadInt64( ref n, 2, -1 );
         if( e == 44 )
         {
            i = new GdfSettings.GdfLayerSettings();
            try
            {
               i.Version = e;
               i.Flags = (int) this.ReadInt64( ref n, 2, -1 );
               i.FilePath = SysUtils.Trim( this.ReadString( ref n, 10, -1 ) );
               GdfSettings.GdfLayerSettings p = i;
               // The layout's name array is sized by a 2-column count, and each name is a trimmed
               // 10-column text.
               Array.Resize<string>(ref p.Fields, (int) this.ReadInt64( ref n, 2, -1 ));
               for( int k = 0 ; k <= i.Fields.Length - 1 ; k++ )
               {
                  i.Fields[k] = SysUtils.Trim( this.ReadString( ref n, 10, -1 ) );
               }
               f = i.Version;
               string r = System.Convert.ToString(f);
               // The layout is keyed by its version number as a string. Because the list is
               // sorted, ReadShapeDefinition can locate it with Find.
               this.AttributeRecords.AddObject( r, (object) i );
            }
            catch( System.Exception ex )
            {
               // On a parse failure, the partly built layout is released and the error is dropped,
               // so that layout is simply missing.
               object E = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
               Elrevia.Delphi.Units.System.CurrentException = E;
               i.Release();
               Elrevia.Delphi.Units.System.CurrentException = null;
            }
         }
         else if( e == 18 )
         {
            // The first two fields are read only to move the cursor. The third decides the header
            // flag: a value greater than 4 sets it.
            this.ReadInt64( ref n, 2, -1 );
            this.ReadString( ref n, 10, -1 );
            int p2 = (int) this.ReadInt64( ref n, 2, -1 );
            if( p2 > 4 )
            {
               this.HasExtendedHeader = true;
            }
         }
         return;
      }
      /// <summary>
      /// Returns the value of one attribute for a shape, reading it on demand from the file. For
      /// each attribute id saved under the shape's Uid, it seeks to that record's stored offset and
      /// parses the definition. The value comes from the entry whose code equals the field name,
      /// passed through TranslateName.
      /// </summary>
      [return:Elrevia.Vcl.Variant()]
      protected internal override object getFieldInternal([System.Runtime.InteropServices.In]int _uid, [System.Runtime.InteropServices.In]string _field)
      {
         LayerGdfModels.GdfLayerData c;
         object i = Variants.Null();
         int p = default(int), r = default(int);
         // Shapes without a ShapeParts entry, or without a matching entry, return a null variant.
         if( this.ShapeParts.Find( System.Convert.ToString(_uid, System.Globalization.CultureInfo.InvariantCulture) , ref p ) )
         {
            App.Layers.LayerNameList s = this.ShapeParts.get_Objects(p) as App.Layers.LayerNameList;
            for( int k = 0 ; k <= (s.Names == null ? 0 : s.Names.Length) - 1 ; k++ )
            {
               if( this.LayerOffsets.Find( s.Names[k], ref r ) )
               {
                  // Reading moves the shared stream, so this call must not run while another
                  // stream read is in progress.
                  this.DataStream.Position = (Int64) this.LayerOffsets.get_Objects(r);
                  c = (LayerGdfModels.GdfLayerData) this.DefinitionState;
                  this.ReadLine();
                  this.ReadShapeDefinition();
                  for( int j = 0 ; j <= c.Position - 1 ; j++ )
                  {
                     if( Elrevia.Delphi.Units.System.CompareStrings( _field ,
                               c.Fields[j].FilePath ) == 0 )
                     {
                        i = VariantHelper.op_Implicit( this.TranslateName( c.Fields[j].FilePath, c.Fields[j].LayerName ) );
                        // The break leaves only the inner loop, so if several attribute ids carry
                        // the same code, the last one read decides the value.
                        break;
                     }
                  }
               }
            }
         }
         return i;
      }
      /// <summary>
      /// Looks up the description that ReadAttributeField stored for the given attribute code.
      /// </summary>
      internal string GetAttributeNameByType([System.Runtime.InteropServices.In]string b)
      {
         string c = this.AttributeNameMap.get_Values(b);
         return c;
      }
      /// <summary>
      /// Appends the points of the multipoint stored under this tag to CurrentShape. An unknown tag
      /// adds nothing.
      /// </summary>
      internal void LoadMultiPoint([System.Runtime.InteropServices.In]string b)
      {
         object c;
         if( this.MultiPointPositions.Find( VariantHelper.op_Implicit(b) , out c ) )
         {
            this.ReadPointsAt( (Int64) c, false );
         }
         return;
      }
      /// <summary>
      /// Rebuilds an arc from its stored record offset. It rereads the record into ArcState and
      /// appends each edge's start, intermediate and end points, always in forward order.
      /// </summary>
      internal void LoadArc([System.Runtime.InteropServices.In]string b)
      {
         GdfArcs.ArcRecord f;
         long i;
         object n;
         long p = default(long), r = default(long), s = default(long);
         if( this.ShapePositions.Find( VariantHelper.op_Implicit(b) , out n ) )
         {
            i = (Int64) n;
            // Seeking resets the stream to the arc record's first line. The following ReadLine and
            // ReadArcRecord parse that record exactly as during the first pass.
            this.DataStream.Position = i;
            f = (GdfArcs.ArcRecord) this.ArcState;
            this.ReadLine();
            this.ReadArcRecord();
            for( int k = 0 ; k <= f.EdgeCount - 1 ; k++ )
            {
               if( this.ReadArcEntry( f.Edges[k].Name, ref p, ref r, ref s ) )
               {
                  this.ReadPointsAt( r, false );
                  this.ReadPointsAt( p, false );
                  this.ReadPointsAt( s, false );
               }
            }
         }
         return;
      }
      /// <summary>
      /// Finds the line of a named arc entry and returns true. The three 10-column ids from column
      /// 13 are resolved to line offsets: the first through PointIdPositions, the other two through
      /// PointReferences. Any id not found gives 0.
      /// </summary>
      internal bool ReadArcEntry([System.Runtime.InteropServices.In]string b, ref long c, ref long e, ref long f)
      {
         bool i = false;
         object n;
         if( this.ArcPositions.Find( VariantHelper.op_Implicit(b) , out n ) )
         {
            this.DataStream.Position = (Int64) n;
            this.ReadLine();
            // Leaves the stream positioned after the entry line, so callers that continue the main
            // loop must restore the position themselves.
            int p = 13;
            string r, s;
            string t = (string) this.ReadString( ref p, 0, 10 );
            r = (string) this.ReadString( ref p, 0, 10 );
            s = (string) this.ReadString( ref p, 0, 10 );
            if( this.PointIdPositions.Find( VariantHelper.op_Implicit(t) , out n ) )
            {
               c = (Int64) n;
            }
            else
            {
               c = 0;
            }
            if( this.PointReferences.Find( VariantHelper.op_Implicit(r) , out n ) )
            {
               e = (Int64) n;
            }
            else
            {
               e = 0;
            }
            if( this.PointReferences.Find( VariantHelper.op_Implicit(s) , out n ) )
            {
               f = (Int64) n;
            }
            else
            {
               f = 0;
            }
            i = true;
         }
         return i;
      }
      /// <summary>
      /// Writes the feature-name field of CurrentShape. A code with a display name in FieldNameMap
      /// gets that name; otherwise the code itself is written.
      /// </summary>
      internal void SetShapeName([System.Runtime.InteropServices.In]string b)
      {
         string c = this.FieldNameMap.get_Values(b);
         if( Elrevia.Delphi.Units.System.CompareStrings(c, "") == 0 )
         {
            c = b;
         }
         this.CurrentShape.SetField( TextHelpers.DecodeBase64Unicode("RgBFAEEAVABVAFIARQA=") , VariantHelper.op_Implicit(c) );
         return;
      }
      /// <summary>
      /// Adds the points stored at a point line offset to CurrentShape. Offset 0 is treated as no
      /// point and adds nothing. The point count is at column 21, followed by X, Y, Z triples, each
      /// parsed as a whole number.
      /// </summary>
      internal void ReadPointsAt([System.Runtime.InteropServices.In]long b, [System.Runtime.InteropServices.DefaultParameterValue(false)][System.Runtime.InteropServices.In]bool c)
      {
         if( b != 0 )
         {
            this.DataStream.Position = b;
            this.ReadLine();
            int n;
            int p = 21;
            int r = (int) this.ReadInt64( ref p, 0, 5 );
            // On the first call only, it probes the coordinate width. It tries X and Y at the
            // current widths, and if either fails to parse as a number, it widens X, Y and Z by
            // one and retries from the same column. With the default width of 10, it tries widths
            // 10 through 21 and keeps the last one tried if none works.
            if( this.HeaderPending )
            {
               n = p;
               while( true )
               {
                  string s = (string) this.ReadString( ref p, this.XWidth, 10 );
                  string t = (string) this.ReadString( ref p, this.YWidth, 10 );
                  bool valid = true;
                  try
                  {
                     SysUtils.StrToFloat( s );
                     SysUtils.StrToFloat( t );
                     Elrevia.Delphi.Units.System.CurrentException = null;
                  }
                  catch( System.Exception ex )
                  {
                     object E = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
                     Elrevia.Delphi.Units.System.CurrentException = E;
                     Elrevia.Delphi.Units.System.CurrentException = null;
                     valid = false;
                  }
                  if( valid )
                  {
                     break;
                  }
                  if( this.XWidth > 20 )
                  {
                     break;
                  }
                  p = n;
                  this.XWidth = this.XWidth + 1;
                  this.YWidth = this.YWidth + 1;
                  this.ZWidth = this.ZWidth + 1;
               }
               // The cursor goes back to just after the count, so the probe consumes no columns.
               p = n;
               this.HeaderPending = false;
            }
            if( !c )
            {
               // ReadInt64 follows continuation lines, so a count larger than one line can hold
               // still reads from the following lines.
               for( int k = 0 ; k <= r - 1 ; k++ )
               {
                  this.CurrentPoint.X = this.ReadInt64( ref p, this.XWidth, 10 );
                  this.CurrentPoint.Y = this.ReadInt64( ref p, this.YWidth, 10 );
                  this.CurrentPoint.Z = this.ReadInt64( ref p, this.ZWidth, 10 );
                  this.CurrentShape.AddPoint3D( this.CurrentPoint );
               }
            }
            else
            {
               // Reversed edges are collected first and then added from last to first, so the
               // shape runs from the edge's end to its start.
               this.PointBuffer.Clear();
               for( int k = 0 ; k <= r - 1 ; k++ )
               {
                  this.CurrentPoint.X = this.ReadInt64( ref p, this.XWidth, 10 );
                  this.CurrentPoint.Y = this.ReadInt64( ref p, this.YWidth, 10 );
                  this.CurrentPoint.Z = this.ReadInt64( ref p, this.ZWidth, 10 );
                  this.PointBuffer.Add( this.CurrentPoint );
               }
               for( int k = this.PointBuffer.Count - 1 ; k >= 0 ; k-- )
               {
                  this.CurrentShape.AddPoint3D( this.PointBuffer[k] );
               }
            }
         }
         return;
      }
      /// <summary>
      /// Creates a shape of the given type as the current shape, locks it for internal editing and
      /// opens one part. All points added before UnlockShape go into that single part.
      /// </summary>
      internal void StartShape([System.Runtime.InteropServices.In]TGIS_ShapeType b)
      {
         this.CurrentShape = this.CreateShape( b );
         this.CurrentShape.Lock( TGIS_Lock.gisLockInternal );
         this.CurrentShape.AddPart();
         return;
      }
      /// <summary>
      /// A record is continued on the next line when its last character, at index 79, is '1'.
      /// </summary>
      internal bool IsLineContinued([System.Runtime.InteropServices.In]string b)
      {
         bool c = b[79] == '1';
         return c;
      }
      /// <summary>
      /// Compares only the first two characters. Both strings must have at least two characters, or
      /// the indexing throws.
      /// </summary>
      internal bool IsRecordTag([System.Runtime.InteropServices.In]string b, [System.Runtime.InteropServices.In]string c)
      {
         int f;
         if( b[0] != c[0] || b[1] != c[1] )
         {
            f = 0;
         }
         else
         {
            f = 1;
         }
         bool e = f != 0;
         return e;
      }
      /// <summary>
      /// Returns the trimmed text of a field starting at column b with width c, and updates c to
      /// the width actually used on the line the field ends on. With b = 75, c = 10 and the line
      /// continued, it takes 5 characters, reads the next line, sets c = 5 and b = 3, and appends 5
      /// characters from column 3, so the caller advances to column 8.
      /// </summary>
      internal string ReadFieldText(ref int b, ref int c)
      {
         string e, f;
         if( b + c > 80 && this.IsLineContinued(this.CurrentLine) )
         {
            f = Elrevia.Delphi.Units.System.CopyString(this.CurrentLine, b, 80 - b);
            this.ReadLine();
            c = c - ( 80 - b );
            b = 3;
            // If the part taken from the first line is blank, only the continued text is returned,
            // so leading blanks do not carry across the line break.
            if( Elrevia.Delphi.Units.System.CompareStrings(SysUtils.Trim(f), "") == 0 )
            {
               e = SysUtils.Trim( Elrevia.Delphi.Units.System.CopyString(this.CurrentLine, b, c) );
            }
            else
            {
               e = SysUtils.Trim( f + Elrevia.Delphi.Units.System.CopyString(this.CurrentLine, b, c) )
                  ;
            }
         }
         else if( b + c == 80 || b + c > 80 && !this.IsLineContinued(this.CurrentLine) )
         {
            // A field that ends at or beyond column 80, on a line that is not continued, is cut to
            // end at the record's edge. c is updated, so the caller's cursor stops there.
            c = 80 - b;
            e = SysUtils.Trim( Elrevia.Delphi.Units.System.CopyString(this.CurrentLine, b, c) );
         }
         else
         {
            e = SysUtils.Trim( Elrevia.Delphi.Units.System.CopyString(this.CurrentLine, b, c) );
         }
         return e;
      }
      /// <summary>
      /// Reads a text field and converts it between the configured code pages. A nonzero second
      /// argument is the width; zero falls back to the default third argument. The cursor then
      /// moves by the width used, which may be on a continuation line.
      /// </summary>
      internal string ReadString(ref int b, [System.Runtime.InteropServices.In]int c, [System.Runtime.InteropServices.DefaultParameterValue(-1)][System.Runtime.InteropServices.In]int e)
      {
         string f;
         int i;
         if( c == 0 )
         {
            i = e;
         }
         else
         {
            i = c;
         }
         f = GisDefs.ConvertStr2StrCP( this.ReadFieldText(ref b, ref i) , this.InputCodePage ,
                 this.TargetCodePage );
         b = b + i;
         return f;
      }
      /// <summary>
      /// Reads a whole-number field with the same width rule and cursor movement as ReadString.
      /// </summary>
      internal Int64 ReadInt64(ref int b, [System.Runtime.InteropServices.In]int c, [System.Runtime.InteropServices.DefaultParameterValue(-1)][System.Runtime.InteropServices.In]int e)
      {
         Int64 f;
         string i;
         int n;
         if( c == 0 )
         {
            n = e;
         }
         else
         {
            n = c;
         }
         i = this.ReadFieldText(ref b, ref n);
         // A blank field reads as 0. Non-numeric text makes StrToInt64 throw, and setUp reports
         // that as a structure error with the record number.
         if( Elrevia.Delphi.Units.System.CompareStrings(i ,
               "") != 0 )
         {
            f = SysUtils.StrToInt64( i );
         }
         else
         {
            f = 0;
         }
         b = b + n;
         return f;
      }
      /// <summary>
      /// Turns a raw attribute value into display text. A value whose first character, after
      /// upper-casing, is a Latin capital letter is returned unchanged. Any other value is looked
      /// up first in Translations by value, then in CompositeValues by the code joined with the
      /// value. If neither lookup finds text, the value itself is returned.
      /// </summary>
      internal string TranslateName([System.Runtime.InteropServices.In]string b, [System.Runtime.InteropServices.In]string c)
      {
         string e;
         int f = default(int);
         try
         {
            string i, n;
            if( !System.String.Equals(c, null) )
            {
               n = c.ToUpper();
            }
            else
            {
               n = "";
            }
            // An empty value makes this indexing throw. The catch block then returns the value
            // unchanged.
            AnsiChar p = (AnsiChar)(byte) n[0];
            // For example, code AB with value 12 begins with '1', outside 65 to 90, so
            // Translations is tried for 12 and CompositeValues for AB12.
            if( (byte) p < 65 || (byte) p >= 91 )
            {
               e = this.Translations.get_Values(c);
               if( Elrevia.Delphi.Units.System.CompareStrings(e, "") == 0 )
               {
                  i = b + c;
                  if( this.CompositeValues.Find( i, ref f ) )
                  {
                     e = this.CompositeValues.get_Values(i);
                  }
                  if( Elrevia.Delphi.Units.System.CompareStrings(e, "") == 0 )
                  {
                     e = c;
                  }
               }
            }
            else
            {
               e = c;
            }
         }
         catch( System.Exception ex )
         {
            // Any failure in the lookups is dropped, and the raw value is returned, so attribute
            // reads never fail here.
            object E = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
            Elrevia.Delphi.Units.System.CurrentException = E;
            e = c;
            Elrevia.Delphi.Units.System.CurrentException = null;
         }
         return e;
      }
      /// <summary>
      /// Counts the CR and LF bytes that follow the first 80-byte record; this is the terminator
      /// length that ReadLine skips after every record. The stream position is restored afterwards,
      /// so the first ReadLine still starts at the beginning.
      /// </summary>
      internal int CountHeaderLineBreaks()
      {
         int b = 0;
         int c = (int) this.DataStream.Position;
         char e = default(char);
         try
         {
            // The jump is made only when more than 82 bytes remain. In a shorter file, counting
            // starts at the current position instead.
            if( this.DataStream.Position + 80 + 2 < this.DataStream.Size )
            {
               this.DataStream.Position = this.DataStream.Position + 80;
            }
            while( true )
            {
               this.DataStream.ReadBuffer( ref e, 1 );
               if( e == '\r' || e == '\n' )
               {
                  b = b + 1;
               }
               else
               {
                  break;
               }
            }
         }
         finally
         {
            this.DataStream.Position = c;
         }
         return b;
      }
      /// <summary>
      /// Stores a translation under its 10-column key at column 3. The text starts at column 21 and
      /// runs to the line end unless the line is continued. Key and text are joined by a literal
      /// into one entry, which TranslateName reads through Values.
      /// </summary>
      internal void ReadTranslation()
      {
         int b = 3;
         string c = (string) this.ReadString( ref b, 0, 10 );
         b = 21;
         string e = (string) this.ReadString( ref b, 0, 80 );
         this.Translations.Add( c + TextHelpers.DecodeBase64Unicode("PQA=") + e );
         return;
      }
      /// <summary>
      /// Frees everything that loading kept alive, and guards against running twice through
      /// Disposed_.
      /// </summary>
      public override void Dispose()
      {
         if( !this.Disposed_ )
         {
            // The objects attached to ShapeParts and AttributeRecords entries belong to those
            // lists, so they are freed before the lists themselves.
            if( this.ShapeParts != null )
            for( int k = 0 ; k <= this.ShapeParts.Count - 1 ; k++ )
            {
               Elrevia.Delphi.TObjectHelper.Free( this.ShapeParts.get_Objects(k) );
            }
            if( this.AttributeRecords != null )
            for( int k = 0 ; k <= this.AttributeRecords.Count - 1 ; k++ )
            {
               Elrevia.Delphi.TObjectHelper.Free( this.AttributeRecords.get_Objects(k) );
            }
            object b = this.ShapeParts;
            GisDefs.FreeObject( ref b );
            this.ShapeParts = b as TStringList;
            object c = this.LayerOffsets;
            GisDefs.FreeObject( ref c );
            this.LayerOffsets = c as TStringList;
            object e = this.DataStream;
            GisDefs.FreeObject( ref e );
            this.DataStream = e as TGIS_BufferedFileStream;
            object f = this.DefinitionState;
            GisDefs.FreeObject( ref f );
            this.DefinitionState = f;
            object i = this.CompositeValues;
            GisDefs.FreeObject( ref i );
            this.CompositeValues = i as TStringList;
            object n = this.AttributeRecords;
            GisDefs.FreeObject( ref n );
            this.AttributeRecords = n as TStringList;
            object p = this.AttributeNameMap;
            GisDefs.FreeObject( ref p );
            this.AttributeNameMap = p as TStringList;
            object r = this.Translations;
            GisDefs.FreeObject( ref r );
            this.Translations = r as TStringList;
            object r2 = this.PointBuffer;
            GisDefs.FreeObject( ref r2 );
            this.PointBuffer = r2 as TGIS_Point3DList;
            base.Dispose();
            this.Disposed_ = true;
         }
         return;
      }
      /// <summary>
      /// Loads the whole file into shapes. It opens the stream, measures the line ending and sets
      /// default widths. It then reads header records until a block or point tag appears. After
      /// that it indexes and builds shapes block by block until the end of the file.
      /// </summary>
      protected internal override void setUp()
      {
         base.setUp();
         // The stream is kept open after loading, because getFieldInternal reads from it later.
         this.DataStream = new TGIS_BufferedFileStream(this.Path, false, null, null);
         if( this.Viewer != null )
         {
            this.Viewer.BusyPrepare( this, SysUtils.Format(
               GisResource.GIS_RS_BUSY_READ,
               new object[] { this.Name }) );
         }
         this.InitializeCollections();
         try
         {
            this.RecordIndex = 0;
            this.ProgressCounter = 0;
            this.LastPosition = 0;
            this.EndOfFile = this.DataStream.Position >= this.DataStream.Size;
            // This must run before the first ReadLine, because ReadLine uses LineEndLength to step
            // over each line ending.
            this.LineEndLength = this.CountHeaderLineBreaks();
            // The default widths apply until settings records or the first ReadPointsAt probe
            // change them.
            this.XWidth = 10;
            this.YWidth = 10;
            this.ZWidth = 10;
            this.CountWidth = 5;
            this.FieldWidth = 0;
            this.HeaderPending = true;
            this.InputCodePage = this.CodePage;
            this.TargetCodePage = this.OutCodePage;
            this.HasExtendedHeader = false;
            // Reads the first record, so that the loop tests below see a real line rather than the
            // padded blank one.
            this.ReadLine();
            this.AddDefaultFields();
            try
            {
               while( !this.EndOfFile )
               {
                  // Header pass: each line is sent to its reader by tag, until a block-start tag
                  // or a point tag appears. Unknown tags and continuation lines are skipped by the
                  // ReadLine at the end of each turn.
                  while( !this.IsRecordTag( TextHelpers.DecodeBase64Unicode("MQA2AA==") ,
                               this.CurrentLine ) && !this.IsRecordTag(
                          TextHelpers.DecodeBase64Unicode("MgAzAA==") , this.CurrentLine ) && !this.EndOfFile )
                  {
                     if( this.IsRecordTag( TextHelpers.DecodeBase64Unicode("MAAxAA==") ,
                                 this.CurrentLine ) )
                     {
                        this.ReadHeaderRecord();
                     }
                     else if( this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("MAAzAA==") , this.CurrentLine
                             ) )
                     {
                        this.ReadSettingsRecord();
                     }
                     else if( this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("MAA0AA==") , this.CurrentLine
                             ) )
                     {
                        this.ReadAttributeRecord();
                     }
                     else if( this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("MAA1AA==") , this.CurrentLine
                             ) )
                     {
                        this.ReadAttributeField();
                     }
                     else if( this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("MAA3AA==") , this.CurrentLine
                             ) )
                     {
                        this.ReadFieldName();
                     }
                     else if( this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("MQA1AA==") , this.CurrentLine
                             ) )
                     {
                        this.ReadTextValue();
                     }
                     else if( this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("MQA4AA==") , this.CurrentLine
                             ) )
                     {
                        this.ReadCompositeValue();
                     }
                     // LastPosition is recorded before the next read, so progress reports the
                     // start of the line about to be read.
                     this.LastPosition = this.DataStream.Position;
                     this.ReadLine();
                  }
                  this.SkipUntilDataBlock();
                  // The header pass runs only once. From here on, the file is treated as a series
                  // of data blocks until the end.
                  while( !this.EndOfFile )
                  {
                     // Index pass: point, link and arc entry lines have their offsets stored,
                     // until the first shape record appears. Each offset is resolved in the shape
                     // pass that follows.
                     while( !this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("NQAxAA==") , this.CurrentLine
                             ) && !this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("NQAyAA==") , this.CurrentLine
                             ) && !this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("NQAzAA==") , this.CurrentLine
                             ) && !this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("NQA0AA==") , this.CurrentLine
                             ) && !this.EndOfFile )
                     {
                        if( this.IsRecordTag(
                                TextHelpers.DecodeBase64Unicode("MgAzAA==") , this.CurrentLine
                                ) )
                        {
                           this.StorePointPosition();
                        }
                        else if( this.IsRecordTag(
                                TextHelpers.DecodeBase64Unicode("MgA1AA==") , this.CurrentLine
                                ) )
                        {
                           this.LinkPointPosition();
                        }
                        else if( this.IsRecordTag(
                                TextHelpers.DecodeBase64Unicode("MgA0AA==") , this.CurrentLine
                                ) )
                        {
                           this.StoreArcPosition();
                        }
                        this.LastPosition = this.DataStream.Position;
                        this.ReadLine();
                     }
                     // Shape pass: shape, translation and layer-offset records are handled until a
                     // block-end or block-start tag appears. Readers that seek restore the
                     // position, so this loop continues in order.
                     while( !this.EndOfFile && (!this.IsRecordTag(
                             TextHelpers.DecodeBase64Unicode("MQA3AA==") , this.CurrentLine ) && !this.IsRecordTag(
                                TextHelpers.DecodeBase64Unicode("MQA2AA==") , this.CurrentLine )) )
                     {
                        if( this.IsRecordTag( TextHelpers.DecodeBase64Unicode("NQAxAA==") ,
                                    this.CurrentLine ) )
                        {
                           this.ReadMultiPointShape();
                        }
                        else if( this.IsRecordTag(
                                TextHelpers.DecodeBase64Unicode("NQAyAA==") , this.CurrentLine
                                ) )
                        {
                           this.ReadArcShape();
                        }
                        else if( this.IsRecordTag(
                                TextHelpers.DecodeBase64Unicode("NQA0AA==") , this.CurrentLine
                                ) )
                        {
                           this.ReadShapeSequence();
                        }
                        else if( this.IsRecordTag(
                                TextHelpers.DecodeBase64Unicode("NAAxAA==") , this.CurrentLine
                                ) )
                        {
                           this.ReadTranslation();
                        }
                        else if( this.IsRecordTag(
                                TextHelpers.DecodeBase64Unicode("NAA0AA==") , this.CurrentLine
                                ) )
                        {
                           this.StoreLayerOffset();
                        }
                        this.LastPosition = this.DataStream.Position;
                        this.ReadLine();
                     }
                     // The position indexes are cleared between blocks, because ids are resolved
                     // only within their own block.
                     this.PointIdPositions.Clear();
                     this.PointReferences.Clear();
                     this.ArcPositions.Clear();
                     this.MultiPointPositions.Clear();
                     this.ShapePositions.Clear();
                  }
               }
            }
            catch( System.Exception ex )
            {
               // Any failure during parsing becomes one structure error naming the file and the
               // record count reached.
               object E = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
               Elrevia.Delphi.Units.System.CurrentException = E;
               throw new EGIS_Exception( GisResource.GIS_RS_ERR_TXTFILESTRUCT ,
                 this.Path, this.RecordIndex );
            }
         }
         finally
         {
            // This runs on success and on failure: it releases the busy state and frees the
            // loading-only structures.
            this.isTouched = false;
            this.EndOfFile = false;
            if( this.Viewer != null )
            {
               this.Viewer.BusyRelease( this );
            }
            this.FreeCollections();
         }
         // File info is set only when loading succeeds, from the text built in ReadHeaderRecord.
         this.FFileInfo = System.Convert.ToString( TextHelpers.DecodeBase64Unicode("") + this.InfoText ,
            System.Globalization.CultureInfo.InvariantCulture);
      }
      /// <summary>
      /// Registers TGIS_LayerGDF with the vector-layer class registry and creates new instances on
      /// request.
      /// </summary>
      [System.CLSCompliant(false)]
      [System.Runtime.InteropServices.ComVisible(false)]
      public new class LayerFactory : TGIS_LayerVector.LayerVectorClassInfo
      {
         /// <summary>
         /// Shared registration instance; its static constructor runs the layer's own class
         /// constructor first.
         /// </summary>
         static public TGIS_LayerGDF.LayerFactory Instance =
                       new TGIS_LayerGDF.LayerFactory();
         public LayerFactory()
         {
            // Records the layer type and the vector-layer class info as parent, linking this entry
            // into the registry hierarchy.
            this.FInstanceTypeHandle = typeof(TGIS_LayerGDF).TypeHandle;
            this.FClassParent = TGIS_LayerVector.LayerVectorClassInfo.Instance;
            return;
         }
         static LayerFactory()
         {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerGDF).TypeHandle);
            return;
         }
         public override object CreateInstance()
         {
            // Returns a new, unloaded layer; shapes appear only once its setUp runs.
            object b = new TGIS_LayerGDF();
            return b;
         }
      }
   }
}
#pragma warning restore 1591
