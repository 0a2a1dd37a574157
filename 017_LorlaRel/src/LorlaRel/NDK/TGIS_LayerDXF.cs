//==============================================================================
//   Unit:           GisLayerDXF
//   Description:    Native DXF format support.
//==============================================================================

using System;
using LorlaRel.NDK.Units;
using static LorlaRel.NDK.Units.GisDefs;
using static LorlaRel.NDK.Units.GisLayerDXF;

namespace LorlaRel.NDK
{
    /// <summary>
    /// <para>
    ///   Dxf native file format support.
    /// </para>
    /// <para>
    ///   This type is <b>NOT</b> thread safe.
    /// </para>
    /// </summary>
    public partial class TGIS_LayerDXF : TGIS_LayerVector
    {
      /// <summary>
      /// Sorted name list whose object slot holds 1 or 0; SetLayerFlag writes it and GetLayerFlag
      /// reads it back as a bool.
      /// </summary>
      internal Elrevia.Vcl.TStringList layerFlags                   ;
      internal bool                    cropToExtent                 ;
      /// <summary>
      /// Names recorded by MarkVisited, each added with object 1 on first sight; ShouldHide reads
      /// that object to decide visibility.
      /// </summary>
      internal Elrevia.Vcl.TStringList itemNames                    ;
      /// <summary>
      /// Its Position is cast to int and stored as block offsets and return offsets, so
      /// ProcessInsert can seek away into a block and come back.
      /// </summary>
      internal TGIS_BufferedFileStream FileReader                   ;
      internal bool                    isBinary                     ;
      internal bool                    EndOfFile                    ;
      internal bool                    lastLookupFound              ;
      internal int                     RecordIndex                  ;
      internal int                     groupCode                    ;
      internal int                     layerIndex                   ;
      internal int                     ReadMode                     ;
      /// <summary>
      /// Value of the token that ReadToken last read; every reader parses it right after an
      /// IsTokenCode match, before the next ReadToken replaces it.
      /// </summary>
      internal String                  currentValue                 ;
      /// <summary>
      /// Shape being filled by the entity readers; ReadAttributeField writes fields into it, so a
      /// reader must have created it first.
      /// </summary>
      internal TGIS_Shape              currentShape                 ;
      /// <summary>
      /// Maps each block name to the file offset IndexBlockOffsets saw at the block's start;
      /// ProcessInsert seeks to that offset to read the block body.
      /// </summary>
      internal Elrevia.Vcl.TStringList blocks                       ;
      internal Elrevia.Vcl.TStringList filters                      ;
      internal Elrevia.Vcl.TStringList lineWidths                   ;
      internal Elrevia.Vcl.TStringList layerWeights                 ;
      internal Elrevia.Vcl.TStringList blockNames                   ;
      /// <summary>
      /// Matrix used by TransformPoint for every output vertex, with the point as a row vector and
      /// the translation in row 3; SetExtrusionTransform rebuilds it for each entity.
      /// </summary>
      internal double[,]               currentTransform             ;
      /// <summary>
      /// Placement of the insert being expanded; it is folded into currentTransform only while
      /// insertDepth is above zero, and ProcessInsert restores the outer value on exit.
      /// </summary>
      internal double[,]               baseTransform                ;
      /// <summary>
      /// Count of block expansions currently open in ProcessInsert; zero means entities are read at
      /// top level with no insert placement.
      /// </summary>
      internal int                     insertDepth                  ;
      /// <summary>
      /// Bounds filled by ReadExtentMin and ReadExtentMax from group codes 10, 20 and 30.
      /// </summary>
      internal TGIS_Extent3D           extent                       ;
      internal TGIS_Point3D[]          pointBuffer                  ;
      internal int[][]                 indexBuffers                 ;
      internal String                  acadVersion                  ;
      /// <summary>
      /// Insertion point filled from codes 10/20/30 in ProcessInsert and passed to
      /// ApplyInsertTransform.
      /// </summary>
      internal TGIS_Point3D            insertPoint                  ;
      internal TGIS_Point3D            insertScale                  ;
      /// <summary>
      /// Stack of block names now being expanded; ProcessInsert will not enter a name already on
      /// it, so a block that inserts itself, directly or through other blocks, does not recurse
      /// without end.
      /// </summary>
      private readonly System.Collections.Generic.List<String> expandingBlocks =
        new System.Collections.Generic.List<String>() ;

      /// <summary>
      /// Create and initialize internal structures.
      /// </summary>
      public TGIS_LayerDXF()
      {
        // Both matrices are 4x4 so that every Array.Copy of 16 elements into them fills them
        // exactly.
        currentTransform = new double[4, 4];
        baseTransform = new double[4, 4];

        FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent |
                    TGIS_LayerSubType.gisLayerSubTypeExportable |
                    TGIS_LayerSubType.gisLayerSubTypeInMemory;

        // Each list is sorted so that Find can locate a name, and set to ignore duplicates so that
        // adding a name already present leaves the first entry in place; for blocks this keeps the
        // first offset found for a repeated name.
        blocks = new Elrevia.Vcl.TStringList();
        blocks.Sorted = true;
        blocks.Duplicates = Elrevia.Vcl.TDuplicates.dupIgnore;

        blockNames = new Elrevia.Vcl.TStringList();
        blockNames.Sorted = true;
        blockNames.Duplicates = Elrevia.Vcl.TDuplicates.dupIgnore;

        filters = new Elrevia.Vcl.TStringList();
        filters.Sorted = true;
        filters.Duplicates = Elrevia.Vcl.TDuplicates.dupIgnore;

        lineWidths = new Elrevia.Vcl.TStringList();
        lineWidths.Sorted = true;
        lineWidths.Duplicates = Elrevia.Vcl.TDuplicates.dupIgnore;

        layerWeights = new Elrevia.Vcl.TStringList();
        layerWeights.Sorted = true;
        layerWeights.Duplicates = Elrevia.Vcl.TDuplicates.dupIgnore;

        itemNames = new Elrevia.Vcl.TStringList();
        itemNames.Sorted = true;
        itemNames.Duplicates = Elrevia.Vcl.TDuplicates.dupIgnore;

        layerFlags = new Elrevia.Vcl.TStringList();
        layerFlags.Sorted = true;
        layerFlags.Duplicates = Elrevia.Vcl.TDuplicates.dupIgnore;

        // Starting at zero means entities read outside any block use only their own extrusion
        // transform.
        insertDepth = 0;
      }

      /// <summary>
      /// Returns true only when the name is listed with object 1, and sets lastLookupFound so a
      /// caller can tell an unknown name (false, not found) from one stored as 0 (false, found).
      /// </summary>
      internal bool GetLayerFlag( String _l )
      {
        bool result ;

        result   = false ;
        lastLookupFound = false ;
        int ik = default( int ) ;
        if( layerFlags.Find( _l, out ik ) )
        {
          result = (int)layerFlags.get_Objects(ik) == 1 ;
          lastLookupFound = true ;
        }
        return result;
      }

      /// <summary>
      /// Overwrites the stored 1/0 for a known name and adds the name otherwise, so each name
      /// appears once.
      /// </summary>
      internal void SetLayerFlag( String _l, bool _v )
      {
        int ik = default( int ) ;
        if( layerFlags.Find( _l, out ik ) )
        {
          layerFlags.set_Objects(ik, (object )(_v ? 1 : 0));
        }
        else
        {
          layerFlags.AddObject( _l, (object )(_v ? 1 : 0 ));
        }
      }

      /// <summary>
      /// Returns whether an entity on this name should be read; callers skip the entity on false.
      /// On first sight the name is stored with 1 and true is returned. For a known name, the value
      /// of this[_l] decides if that lookup left lastLookupFound set; otherwise the stored object
      /// decides, with any nonzero value giving true.
      /// </summary>
      internal bool MarkVisited( String _l )
      {
        bool result ;
        bool lvf ;
        result = true ;
        int ik = default( int ) ;
        if( itemNames.Find( _l, out ik ) )
        {
          lvf = this[_l] ;
          if( lastLookupFound )
            result = lvf ;
          else
            result = (int)itemNames.get_Objects(ik) != 0 ;
        }
        else
        {
          result = true;
          itemNames.AddObject( _l,  (object )1 ) ;
        }
        return result;
      }

      /// <summary>
      /// False for names never seen by MarkVisited. For a known name the shape is hidden only when
      /// the stored object is not 1, this[_l] is false and lastLookupFound is true.
      /// </summary>
      internal bool ShouldHide( String _l )
      {
        bool result ;
        result = false ;
        int ik = default( int ) ;
        if( itemNames.Find( _l, out ik ) )
          result = ((int)itemNames.get_Objects(ik) == 1 ||
                    this[_l] || !lastLookupFound) ? false : true;
        return result;
      }

      /// <summary>
      /// Builds an orthonormal frame from the entity normal. When the normal lies within 1/64 of
      /// the Z axis in X and Y, the first axis is Y cross normal, otherwise Z cross normal.
      /// Example: normal (0,0,-1) gives d1 = (-1,0,0) and d2 = normal cross d1 = (0,1,0), so X is
      /// mirrored. A normal equal to (0,0,1) keeps the identity.
      /// </summary>
      internal void SetExtrusionTransform( TGIS_Point3D _norm )
      {
        Array.Copy( MatrixIdentity(), currentTransform, 16 ) ;
        if( !GisIsSamePoint3D( _norm, GisPoint3D(0, 0, 1, 0)) )
        {
          TGIS_Point3D d1 =default( TGIS_Point3D ) ;
          if (
               ( Math.Abs( _norm.X ) < (1.0 / 64.0)) &&
               ( Math.Abs( _norm.Y ) < (1.0 / 64.0))
             )
             d1 = GisNormalizePoint3D( GisCrossProduct( GisPoint3D( 0, 1, 0, 0 ), _norm)) ;
          else
            d1 = GisNormalizePoint3D( GisCrossProduct( GisPoint3D( 0, 0, 1, 0 ), _norm)) ;
          TGIS_Point3D d2 = GisNormalizePoint3D( GisCrossProduct( _norm, d1)) ;
          Array.Copy( GisRotationMatrix3D( d1, d2, _norm), currentTransform, 16 ) ;
        }
        // Inside a block the insert placement is multiplied in after the extrusion frame, so block
        // content lands where the INSERT put it.
        if( insertDepth > 0 )
          Array.Copy( MatrixMultiply( currentTransform, baseTransform ), currentTransform, 16 ) ;
      }

      /// <summary>
      /// Rebuilds baseTransform from scratch; _rotation must be in radians, as ProcessInsert
      /// converts from degrees. The frame axes are chosen with the same 1/64 test as
      /// SetExtrusionTransform.
      /// </summary>
      internal void ApplyInsertTransform( TGIS_Point3D _norm, TGIS_Point3D _scale,
                                  double _rotation, TGIS_Point3D _insertion
                                )
      {
        Array.Copy( MatrixIdentity(), baseTransform, 16 ) ;
        TGIS_Point3D d1  ;
        if(
            ( Math.Abs( _norm.X ) < (1.0 / 64.0)) &&
            ( Math.Abs( _norm.Y ) < (1.0 / 64.0))
          )
          d1 = GisNormalizePoint3D( GisCrossProduct( GisPoint3D( 0, 1, 0, 0 ), _norm))  ;
        else
          d1 = GisNormalizePoint3D( GisCrossProduct( GisPoint3D( 0, 0, 1, 0 ), _norm)) ;
        TGIS_Point3D dmy = GisNormalizePoint3D( GisCrossProduct( _norm, d1)) ;

        // Composed left to right from the rotation (from the cosine and sine of the negated
        // angle), the scale, the translation and the normal frame. Reordering these products
        // changes where scaled or rotated blocks land.
        Array.Copy( MatrixMultiply(
                                   baseTransform, MatrixRotateZ( Math.Cos( -_rotation ),
                                   Math.Sin( -_rotation ))
                                  ), baseTransform, 16 ) ;
        Array.Copy( MatrixMultiply( baseTransform, MatrixScale( _scale ) ), baseTransform, 16 );
        Array.Copy( MatrixMultiply( baseTransform, MatrixTranslate( _insertion ) ), baseTransform, 16 );
        Array.Copy( MatrixMultiply( baseTransform, GisRotationMatrix3D( d1, dmy, _norm)
                  ), baseTransform, 16 );
      }

      /// <summary>
      /// Multiplies the point as a row vector by currentTransform and keeps M unchanged. Example:
      /// with an identity matrix and row 3 set to (5,7,0), the point (1,2,3) becomes (6,9,3).
      /// </summary>
      internal TGIS_Point3D TransformPoint( TGIS_Point3D _pt )
      {
        TGIS_Point3D result;
        result.X =  _pt.X * currentTransform[0, 0] + _pt.Y * currentTransform[1, 0] +
                    _pt.Z * currentTransform[2, 0] + currentTransform[3, 0];
        result.Y =  _pt.X * currentTransform[0, 1] + _pt.Y * currentTransform[1, 1] +
                    _pt.Z * currentTransform[2, 1] +currentTransform[3, 1];
        result.Z =  _pt.X * currentTransform[0, 2] + _pt.Y * currentTransform[1, 2] +
                    _pt.Z * currentTransform[2, 2] + currentTransform[3, 2];
        result.M = _pt.M ;
        return result;
      }

      /// <summary>
      /// Stops right after the 30 code without reading further, so that token stays current for the
      /// caller; it also stops at the next group-0 token or at end of file, leaving any unread
      /// coordinates unchanged.
      /// </summary>
      internal void ReadExtentMin(  )
      {
        ReadToken() ;
        while ( (!EndOfFile) && (!IsTokenCode( 0, "" ) ) )
        {
          if (IsTokenCode( 10, "" ) ) {
            extent.XMin = GisDefs.DotStrToFloat( currentValue ) ;
          }
          else
          if (IsTokenCode( 20, "" ) ) {
            extent.YMin = GisDefs.DotStrToFloat( currentValue ) ;
          }
          else
          if (IsTokenCode( 30, "" ) ) {
            extent.ZMin = GisDefs.DotStrToFloat( currentValue ) ;
            break ;
          }
          ReadToken() ;
        }
      }

      /// <summary>
      /// Same scan as ReadExtentMin, filling the maximum corner.
      /// </summary>
      internal void ReadExtentMax(  )
      {
        ReadToken() ;
        while ( (!EndOfFile) && (!IsTokenCode( 0, "" ) ) )
        {
          if (IsTokenCode( 10, "" ) ) {
            extent.XMax = GisDefs.DotStrToFloat( currentValue ) ;
          }
          else
          if (IsTokenCode( 20, "" ) ) {
            extent.YMax = GisDefs.DotStrToFloat( currentValue ) ;
          }
          else
          if (IsTokenCode( 30, "" ) ) {
            extent.ZMax = GisDefs.DotStrToFloat( currentValue ) ;
            break ;
          }
          ReadToken() ;
        }
      }

      /// <summary>
      /// Saves the stream position from before the scan as the block's offset, then reads until a
      /// group-0 or group-1 token matching the encoded terminator. Only the first code-2 token
      /// names the block, and the token already current on entry is checked too.
      /// </summary>
      internal void IndexBlockOffsets(  )
      {
        bool first_one;
        int DxfSectionPos = (int)FileReader.Position;
        first_one = true;
        while ( (!EndOfFile) && (!IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("RQBOAEQAQgBMAEsA" ) ) &&
               (!IsTokenCode( 1, TextHelpers.DecodeBase64Unicode("RQBOAEQAQgBMAEsA" ) ) ))
              ) {
          if ( (first_one) && (IsTokenCode( 2, "") ))
          {
            blocks.AddObject( currentValue, (object )DxfSectionPos ) ;
            first_one = false;
          }
          ReadToken() ;
        }
      }

      /// <summary>
      /// Expands one INSERT entity by reading its parameters, seeking to the indexed block,
      /// dispatching every entity inside it with the insert's placement applied, then seeking back.
      /// _layout_name is the name of the block that contains this insert, and a nested call passes
      /// its own block name.
      /// </summary>
      internal void ProcessInsert( String _layout_name = "" )
      {
        int DxfEntityPos ;
        int DxfBlockPos ;
        bool origin_applied;
        double angle;
        int return_pos ;
        String next_tag = null;
        TGIS_Point3D normal;
        int block_index = 0 ;
        bool block_entered = false ;
        double[,] prev_mtrx = new double[4, 4];
        double[,] tmp_mtrx = new double[4, 4];
        // The outer placement is saved here and restored in the finally block, so a nested insert
        // cannot leave its transform on the remaining entities of the enclosing block.
        Array.Copy( baseTransform, tmp_mtrx, 16 ) ;
        try {
          normal=GisPoint3D(0,0,1,0);
          insertScale=GisPoint3D(1, 1, 1, 0);
          angle=0;
          TGIS_Point3D ip=GisPoint3D(0,0,0,0);
          origin_applied=false;
          ReadToken() ;
          // Only a layer code in the very first token is checked; if MarkVisited rejects that
          // layer, the whole insert is skipped, and the finally block still runs.
          if (
               ( IsTokenCode( 8, "" ) ) &&
               (!MarkVisited(currentValue))
             ) {
            return;
          }
          // The position is taken before each ReadToken, so after the loop it marks where the
          // terminating group-0 token was read; seeking back there and reading again makes that
          // token current once more for the caller.
          DxfEntityPos = (int)FileReader.Position;
          while ( (!EndOfFile) && (!IsTokenCode( 0, ""  ) ) )
          {
            if ( IsTokenCode( 2, "" ) )
              next_tag = currentValue;
            else
            if ( IsTokenCode( 10, "") )
              insertPoint.X = GisDefs.DotStrToFloat( currentValue ) ;
            else
            if ( IsTokenCode( 20, "") )
              insertPoint.Y = GisDefs.DotStrToFloat( currentValue ) ;
            else
            if ( IsTokenCode( 30, "") )
              insertPoint.Z = GisDefs.DotStrToFloat( currentValue ) ;
            else
            if ( IsTokenCode( 41, "") )
              insertScale.X = GisDefs.DotStrToFloat( currentValue ) ;
            else
            if ( IsTokenCode( 42, "") )
              insertScale.Y = GisDefs.DotStrToFloat( currentValue ) ;
            else
            if ( IsTokenCode( 43, "") )
              insertScale.Z = GisDefs.DotStrToFloat( currentValue ) ;
            else
            if ( IsTokenCode( 50, "") ) {
              // Code 50 is in degrees and converted to radians, so 90 becomes π/2.
              double _d = GisDefs.DotStrToFloat( currentValue );
              double dgv = _d * ( Math.PI / 180 );
              angle = dgv;
            }
            else
            if ( IsTokenCode( 210, "") )
              normal.X = GisDefs.DotStrToFloat( currentValue ) ;
            else
            if ( IsTokenCode( 220, "") )
              normal.Y = GisDefs.DotStrToFloat( currentValue ) ;
            else
            if ( IsTokenCode( 230, "") )
              normal.Z = GisDefs.DotStrToFloat( currentValue ) ;
            DxfEntityPos = (int)FileReader.Position;
            ReadToken() ;
          }
          // The insert's own placement is multiplied by the saved outer one, so points in a nested
          // block pass through the inner placement and then the outer.
          ApplyInsertTransform( normal, insertScale, angle, insertPoint );
          Array.Copy( MatrixMultiply( baseTransform, tmp_mtrx ), baseTransform, 16 ) ;
          return_pos=DxfEntityPos;
          // The block is entered only when its name differs from the enclosing block's name, is
          // not already being expanded and was indexed; otherwise only the parameters are consumed
          // and the stream stays after the insert.
          if ( ( String.CompareOrdinal( next_tag ?? "", _layout_name ?? "" ) != 0 ) &&
               ( String.CompareOrdinal( next_tag ?? "", _layout_name ?? "" ) != 0 ) &&
               ( !expandingBlocks.Contains( next_tag ) ) &&
               ( blocks.Find( next_tag, out block_index ) ) ) {
            DxfBlockPos = (int)blocks.get_Objects(block_index);
            FileReader.Position = DxfBlockPos;
            ReadToken() ;
            // Raising the depth makes SetExtrusionTransform fold baseTransform into every entity
            // read inside the block.
            insertDepth++;
            expandingBlocks.Add( next_tag ) ;
            block_entered = true ;
            while ( (!EndOfFile) && (!IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("RQBOAEQAQgBMAEsA" ) ) ) )
            {
              // The block's base point is read once, from its header codes 10/20/30, before the
              // first entity. When it is nonzero, the matching translation is subtracted from
              // baseTransform so a block point at the base point is placed at the insertion point.
              if (!origin_applied)
              {
                if ( IsTokenCode( 10, "") )
                  ip.X = GisDefs.DotStrToFloat( currentValue ) ;
                else
                if ( IsTokenCode( 20, "") )
                  ip.Y = GisDefs.DotStrToFloat( currentValue ) ;
                else
                if ( IsTokenCode( 30, "") ) {
                  ip.Z = GisDefs.DotStrToFloat( currentValue ) ;
                  if( (ip.X != 0) || (ip.Y != 0) || (ip.Z != 0) )
                  {
                    Array.Copy( MatrixIdentity(), prev_mtrx, 16 ) ;
                    Array.Copy( MatrixTranslate( ip ), prev_mtrx, 16 );
                    // The diagonal is cleared so that the subtraction changes only the other
                    // entries and leaves the scale and rotation of baseTransform as they were.
                    prev_mtrx[0, 0] = 0;
                    prev_mtrx[1, 1] = 0;
                    prev_mtrx[2, 2] = 0;
                    Array.Copy( MatrixSubtract( baseTransform, prev_mtrx ), baseTransform, 16 ) ;
                    origin_applied = true;
                  }
                } else
                if ( IsTokenCode( 0, "" ) ) {
                  ip.Z = 0;
                  if ( (ip.X != 0) || (ip.Y != 0) || (ip.Z != 0) )
                  {
                    Array.Copy( MatrixIdentity(), prev_mtrx, 16 ) ;
                    Array.Copy( MatrixTranslate( ip ), prev_mtrx, 16 );
                    prev_mtrx[0, 0] = 0;
                    prev_mtrx[1, 1] = 0;
                    prev_mtrx[2, 2] = 0;
                    Array.Copy( MatrixSubtract( baseTransform, prev_mtrx ), baseTransform, 16 ) ;
                    origin_applied = true;
                  }
                }
              }
              // Dispatches on the entity type token. Each reader consumes its entity and leaves
              // the next group-0 token current, and anything unmatched just advances one token.
              // Nested inserts pass this block's name as their enclosing name.
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("UABPAEkATgBUAA==" ) ) )
                ReadPoint(  ) ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("SQBOAFMARQBSAFQA" ) ) )
                ProcessInsert(next_tag  ) ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("VABFAFgAVAA=" ) ) ) {
                ReadText() ;
              }
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("TQBUAEUAWABUAA==" ) ) ) {
                ReadText() ;
              }
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("UwBPAEwASQBEAA==" ) ) )
                ReadSolid(  ) ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("TABJAE4ARQA=" ) ) )
                ReadLineEntity() ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("TQBMAEkATgBFAA==" ) ) )
                ReadMLineType(  ) ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("QQBSAEMA" ) ) )
                ReadArc() ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("QwBJAFIAQwBMAEUA" ) ) )
                ReadCircle() ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("UABPAEwAWQBMAEkATgBFAA==" ) ) )
                readPolyline() ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("TABXAFAATwBMAFkATABJAE4ARQA=" ) ) )
                readLwPolyline() ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("SABBAFQAQwBIAA==" ) ) )
                ReadHatch() ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("MwBEAEYAQQBDAEUA" ) ) )
                Read3DFace(  ) ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("UwBQAEwASQBOAEUA" ) ) )
                readSpline() ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("RQBMAEwASQBQAFMARQA=" ) ) )
                ReadEllipse() ;
              else
              if( IsTokenCode( 0, TextHelpers.DecodeBase64Unicode("TQBQAE8ATABZAEcATwBOAA==" ) ) )
                readFlatPolyline() ;
              else
                ReadToken() ;
            }
            // Undoes the depth increase, seeks back to the token that ended the INSERT and reads
            // it again, so the caller's loop continues with the entity after the insert.
            insertDepth--;
            FileReader.Position = return_pos ;
            ReadToken() ;
          }
        }
        finally {
          // Pops the name only if this call pushed it, and restores the outer placement even on
          // early return or exception.
          if ( block_entered )
            expandingBlocks.RemoveAt( expandingBlocks.Count - 1 ) ;
          Array.Copy( tmp_mtrx, baseTransform, 16 ) ;
        }
      }

      /// <summary>
      /// Reads extended data until a code-1002 token matching the encoded terminator. Each
      /// code-1000 value is split on '=', and only values giving exactly two parts become a field
      /// name and its value; the field is added as a string on first use, then set on currentShape
      /// after code page conversion.
      /// </summary>
      internal void ReadAttributeField(  )
      {
        ReadToken() ;
        while ( (!EndOfFile) && (!IsTokenCode( 1002, TextHelpers.DecodeBase64Unicode("fQA=") ) ) )
        {
          if (IsTokenCode( 1000, "" ) ) {
            TGIS_Tokenizer tok = new TGIS_Tokenizer();
            try {
              TGIS_Tokenizer vvt_kja  = tok;
              String vvf_kja  = currentValue ;
              char[] vv_kja =new char[1];
              vv_kja[0] = '=';
              vvt_kja.Execute( vvf_kja, vv_kja , false);
              if( tok.Result.Count == 2 ) {
                try {
                  // Any failure while adding or setting the field is swallowed, so one bad pair
                  // does not stop the rest of the data from being read.
                  if( FindField( tok.Result.get_Strings(0) ) < 0 )
                    AddFieldInternal( tok.Result.get_Strings(0), TGIS_FieldType.gisFieldTypeString, 1, 0, true, 0 ) ;
                  currentShape.SetField( tok.Result.get_Strings(0),
                                      GisDefs.ConvertStr2StrCP(
                                        tok.Result.get_Strings(1),
                                        CodePage, OutCodePage
                                      )
                                    );
                }
                catch (Exception) {
                }
              }
            }
            finally {
              // The tokenizer is freed in finally for each value, whether or not the pair was
              // usable.
              tok.Free();
            }
          }
          ReadToken() ;
        }
      }

      /// <summary>
      /// Builds a closed polygon from a SOLID entity unless its first token names a layer that
      /// MarkVisited rejects. Corner codes 10 to 13 each raise vert_count, so the count assumes the
      /// corners arrive in that order.
      /// </summary>
      internal void ReadSolid(  )
      {
        int vert_count;
        TGIS_Point3D npt = default( TGIS_Point3D );
        TGIS_Point3D sidept1 = default( TGIS_Point3D );
        TGIS_Point3D sidept2 = default( TGIS_Point3D );
        TGIS_Point3D sidept3 = default( TGIS_Point3D );
        TGIS_Point3D norm = GisPoint3D(0, 0, 1, 0);
        vert_count=0;
        ReadToken() ;
        if (!IsTokenCode( 8, ""  ) || MarkVisited(currentValue ))
        {
        currentShape=CreateShape(TGIS_ShapeType.gisShapeTypePolygon ) ;
        currentShape.Lock(TGIS_Lock.gisLockProjection ) ;
        currentShape.AddPart(  ) ;
        currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBUAFkAUABFAA=="), TextHelpers.DecodeBase64Unicode(
          "UwBPAEwASQBEAA=="));
        while ( (!EndOfFile) && (!IsTokenCode( 0, ""  ) ) )
        {
          if (IsTokenCode( 5, ""  ) ) {
            currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBIAEEATgBEAEwARQA="), currentValue);
          }
          else
          if (IsTokenCode( 8, ""  ) ) {
            currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAWQBFAFIA"),
                                GisDefs.ConvertStr2StrCP(
                                  currentValue ,
                                  CodePage, OutCodePage
                                )
                               );
            // Visibility and layer colour are set from the layer name; a later code 62 then
            // overrides the colour through ApplyColor.
            currentShape.IsHidden = ShouldHide( currentValue );
            ApplyColor( currentValue, 0 ) ;
          }
          else
          if (IsTokenCode( 62, ""  ) ) {
            currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBDAE8ATABPAFIA"),
                                Convert.ToInt32( currentValue )
                              );
            ApplyColor( "", Convert.ToInt32( currentValue ) ) ;
          }
          else
          if (IsTokenCode( 10, ""  ) ) {
            npt.X = GisDefs.DotStrToFloat( currentValue ) ;
            vert_count=vert_count + 1;
          }
          else
          if (IsTokenCode( 20, ""  ) )
            npt.Y = GisDefs.DotStrToFloat( currentValue ) ;
          else
          if (IsTokenCode( 30, ""  ) ) {
            npt.Z = GisDefs.DotStrToFloat( currentValue ) ;
            // The elevation field takes the Z of the first corner.
            currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBFAEwARQBWAEEAVABJAE8ATgA="), npt.Z);
          }
          else
          if (IsTokenCode( 11, ""  ) ) {
            sidept1.X = GisDefs.DotStrToFloat( currentValue ) ;
            vert_count=vert_count + 1;
          }
          else
          if (IsTokenCode( 21, ""  ) )
            sidept1.Y = GisDefs.DotStrToFloat( currentValue ) ;
          else
          if (IsTokenCode( 31, ""  ) )
            sidept1.Z = GisDefs.DotStrToFloat( currentValue ) ;
          else
          if (IsTokenCode( 12, ""  ) ) {
            sidept2.X = GisDefs.DotStrToFloat( currentValue ) ;
            vert_count=vert_count + 1;
          }
          else
          if (IsTokenCode( 22, ""  ) )
            sidept2.Y = GisDefs.DotStrToFloat( currentValue ) ;
          else
          if (IsTokenCode( 32, ""  ) )
            sidept2.Z = GisDefs.DotStrToFloat( currentValue ) ;
          else
          if (IsTokenCode( 13, ""  ) ) {
            sidept3.X = GisDefs.DotStrToFloat( currentValue ) ;
            vert_count=vert_count + 1;
          }
          else
          if (IsTokenCode( 23, ""  ) )
            sidept3.Y = GisDefs.DotStrToFloat( currentValue ) ;
          else
          if (IsTokenCode( 33, ""  ) )
            sidept3.Z = GisDefs.DotStrToFloat( currentValue ) ;
          else
          if (IsTokenCode( 210, ""  ) )
            norm.X = GisDefs.DotStrToFloat( currentValue ) ;
          else
          if (IsTokenCode( 220, ""  ) )
            norm.Y = GisDefs.DotStrToFloat( currentValue ) ;
          else
          if (IsTokenCode( 230, ""  ) )
            norm.Z = GisDefs.DotStrToFloat( currentValue ) ;

          ReadToken() ;
        }
        // The normal from codes 210/220/230 sets the extrusion frame, together with the insert
        // placement when nested, before any point is transformed.
        SetExtrusionTransform( norm );
        // Corners are added as 10, 11, 13, 12 and then 10 again to close the ring. With four
        // corners the ring is npt, sidept1, sidept3, sidept2, npt; with three it is npt, sidept1,
        // sidept2, npt.
        if (vert_count >= 1)
          currentShape.AddPoint3D( TransformPoint( npt ) );
        if (vert_count >= 2)
          currentShape.AddPoint3D( TransformPoint( sidept1 ) );
        if (vert_count >= 4)
          currentShape.AddPoint3D( TransformPoint( sidept3 ) );
        if (vert_count >= 3)
          currentShape.AddPoint3D( TransformPoint( sidept2 ) );
        if (vert_count >= 1)
          currentShape.AddPoint3D(  TransformPoint( npt ) );
        currentShape.Unlock(  ) ;
        }
      }

      /// <summary>
      /// Builds an arc-type shape from a 3DFACE entity unless its first token names a layer that
      /// MarkVisited rejects. numberasf counts the corner X codes 10 to 13, and code 70 holds the
      /// flags.
      /// </summary>
      internal void Read3DFace(  )
      {
        int numberasf;
        numberasf=0;
        ReadToken() ;
        int flags=0;
        TGIS_Point3D stp = default( TGIS_Point3D ); ;
        TGIS_Point3D enp = default( TGIS_Point3D ); ;
        TGIS_Point3D cpt = default( TGIS_Point3D ); ;
        TGIS_Point3D brdpt = default( TGIS_Point3D ); ;
        // norm is never read from the entity, so SetExtrusionTransform keeps the identity and only
        // the insert placement applies when nested.
        TGIS_Point3D norm = GisPoint3D(0, 0, 1, 0);
        if (!IsTokenCode( 8, ""  ) || MarkVisited(currentValue ))
        {
          currentShape=CreateShape(TGIS_ShapeType.gisShapeTypeArc ) ;
          currentShape.Lock(TGIS_Lock.gisLockProjection ) ;
          currentShape.AddPart(  ) ;
          currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBUAFkAUABFAA=="), TextHelpers.DecodeBase64Unicode(
            "MwBEAEYAQQBDAEUA"));
          while ( (!EndOfFile) && (!IsTokenCode( 0, ""  ) ) )
          {
            if (IsTokenCode( 5, ""  ) ) {
              currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBIAEEATgBEAEwARQA="), currentValue);
            }
            else
            if (IsTokenCode( 8, ""  ) ) {
              currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAWQBFAFIA"),
                                GisDefs.ConvertStr2StrCP(
                                  currentValue ,
                                  CodePage, OutCodePage
                                )
                               );
              currentShape.IsHidden =
                  ShouldHide( currentValue );
              ApplyColor( currentValue, 0 ) ;
            }
            else
            if (IsTokenCode( 62, ""  ) ) {
              currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBDAE8ATABPAFIA"),
                  Convert.ToInt32( currentValue )
                );
              ApplyColor( "", Convert.ToInt32( currentValue ) ) ;
            }
            else
            if (IsTokenCode( 10, ""  ) ) {
              cpt.X = GisDefs.DotStrToFloat( currentValue  ) ;
              ++numberasf;
            }
            else
            if (IsTokenCode( 20, ""  ) )
              cpt.Y = GisDefs.DotStrToFloat( currentValue  ) ;
            else
            if (IsTokenCode( 30, ""  ) ) {
              cpt.Z = GisDefs.DotStrToFloat( currentValue  ) ;
              currentShape.SetField( TextHelpers.DecodeBase64Unicode("RABYAEYAXwBFAEwARQBWAEEAVABJAE8ATgA="), cpt.Z);
            }
            else
            if (IsTokenCode( 11, ""  ) ) {
              stp.X = GisDefs.DotStrToFloat( currentValue  ) ;
              ++numberasf;
            }
            else
            if (IsTokenCode( 21, ""  ) )
              stp.Y = GisDefs.DotStrToFloat( currentValue  ) ;
            else
            if (IsTokenCode( 31, ""  ) )
              stp.Z = GisDefs.DotStrToFloat( currentValue  ) ;
            else
            if (IsTokenCode( 12, ""  ) ) {
              enp.X = GisDefs.DotStrToFloat( currentValue  ) ;
              numberasf=numberasf + 1;
            }
            else
            if (IsTokenCode( 22, ""  ) )
              enp.Y = GisDefs.DotStrToFloat( currentValue  ) ;
            else
            if (IsTokenCode( 32, ""  ) )
              enp.Z = GisDefs.DotStrToFloat( currentValue  ) ;
            else
            if (IsTokenCode( 13, ""  ) ) {
              brdpt.X = GisDefs.DotStrToFloat( currentValue  ) ;
              ++numberasf;
            }
            else
            if (IsTokenCode( 23, ""  ) )
              brdpt.Y = GisDefs.DotStrToFloat( currentValue  ) ;
            else
            if (IsTokenCode( 33, ""  ) )
              brdpt.Z = GisDefs.DotStrToFloat( currentValue  ) ;
            else
            if (IsTokenCode( 70, ""  ) )
              flags = Convert.ToInt32( currentValue ) ;

            ReadToken() ;
          }
          SetExtrusionTransform( norm );
          // A corner is left out only when flags equals exactly 1, 2, 4 or 8, so combined values
          // such as 3 leave out none. Example: flags 4 with four corners gives cpt, stp, brdpt,
          // cpt. The first corner is repeated at the end unless flags is 1.
          if( numberasf >= 1 && flags != 1)
            currentShape.AddPoint3D( TransformPoint( cpt ) );
          if( numberasf >= 2  && flags != 2)
            currentShape.AddPoint3D( TransformPoint( stp ) );
          if( numberasf >= 3  && flags != 4)
            currentShape.AddPoint3D( TransformPoint( enp ) );
          if( numberasf >= 4  && flags != 8)
            currentShape.AddPoint3D( TransformPoint( brdpt ) );
          if( numberasf >= 1  && flags != 1)
            currentShape.AddPoint3D( TransformPoint( cpt ) );
          currentShape.Unlock(  ) ;
        }
      }
    }
}
