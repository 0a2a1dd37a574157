/*
 * Reads a map file laid out as chained 512-byte blocks and turns its stored integers into map
 * coordinates, extents and drawing-tool definitions. ReadHeader must run first: it fills the
 * public header fields from fixed byte offsets and computes Bounds. Those fields include the
 * scale, displacement and origin quadrant that ReadCoordinate later applies. It then makes the
 * abstract ReadAllToolDefs walk the tool block chain. TGIS_FileTAB_MAP supplies that walk and a
 * set of typed readers, each of which calls NextBlock so that a value never straddles a block end.
 * RecordTab holds the current record's centre, which ReadRecord, ReadCenter and
 * ReadCenterFromBlock set and compressed ReadCoordinate calls add to.
 */
using System ;
using System.ComponentModel ;
using System.Drawing ;
using System.Runtime.InteropServices ;
using System.Windows.Forms ;
using System.Xml.Serialization ;
using Elrevia.Delphi ;
using Elrevia.Vcl ;
using Elrevia.Delphi.Classes ;
using Elrevia.Delphi.Exceptions ;
using Elrevia.Delphi.SysUtils ;
using LorlaRel.NDK;


using LorlaRel.NDK.Units;
namespace LorlaRel.NDK {
/// <summary>
/// Concrete reader that follows block links while reading values, records, coordinates and tool
/// definitions.
/// </summary>
[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileTAB")]
public class TGIS_FileTAB_MAP : TGIS_FileTAB_MAPInternal {
    /// <summary>
    /// Shared per-record state: ReadRecord zeroes its centre, ReadCenter and ReadCenterFromBlock
    /// set it, and compressed ReadCoordinate adds it to every 16-bit offset.
    /// </summary>
    internal TGIS_RecordTAB_MAP RecordTab;

    /// <summary>
    /// Forces the GisFileTAB unit's class constructor to run before this type is used.
    /// </summary>
    static TGIS_FileTAB_MAP( ) {
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisFileTAB ).TypeHandle ) ;
    }

#region sys
    /// <summary>
    /// Factory whose CreateEmpty builds a TGIS_FileTAB_MAP; it records the instance type handle and
    /// names the internal factory as its parent.
    /// </summary>
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)  ]
    public class MapFactory : TGIS_FileTAB_MAPInternal.InternalFactory {
        public static MapFactory DefaultMapFactory ;
    /// <summary>
    /// Creates the shared default factory, then makes sure TGIS_FileTAB_MAP's own static setup has
    /// run.
    /// </summary>
    static MapFactory( ) { DefaultMapFactory = new MapFactory(); System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof ( TGIS_FileTAB_MAP ).TypeHandle); }
        public MapFactory() : base() {
            FInstanceTypeHandle = typeof(TGIS_FileTAB_MAP).TypeHandle ;
            FClassParent = TGIS_FileTAB_MAPInternal.InternalFactory.DefaultFactory;
        }
         public override Object CreateEmpty([System.Runtime.InteropServices.In]String _path ,[System.Runtime.InteropServices.In]Boolean _write ) {
            Object ttmp = (Object) new TGIS_FileTAB_MAP ((System.String) _path, (Boolean) _write) ;
            return ttmp;
        }
    }
#endregion sys

    public TGIS_FileTAB_MAP([System.Runtime.InteropServices.In]System.String _path ,[System.Runtime.InteropServices.In]System.Boolean _write ) : base ( _path, _write) {
    }

    /// <summary>
    /// Moves Position across block links: a positive _offset is the byte count about to be read, a
    /// negative one is a check after a read, and zero forces a jump to the linked block.
    /// </summary>
    public  void NextBlock([System.Runtime.InteropServices.In]System.Int32 _offset ) {
        System.UInt32 poss    ;
        System.Int32  tmpdeleteme    ;
        poss = (System.UInt32)(this.Position);
        // Example: at 508 with 4 bytes, (508+4)&511 is 0, so the value ends exactly on the
        // boundary and is read in place; at 510, (514&511)=2 is not above 4, so the value would
        // cross and the link is followed instead.
        if ( _offset >  0 ) {
            tmpdeleteme = ((System.Int32)(poss) + _offset) & 511;
            // A remainder above _offset means start and end lie in the same block, so no jump is
            // needed.
            if ( tmpdeleteme  ==  0 || tmpdeleteme  >   _offset )
                return ;
        }
        else
        {
            if ( _offset <  0 )
            {
                // After a read, only a position landing exactly on a 512 boundary means the block
                // is used up; anywhere else is left alone.
                if ( (this.Position & 511) == 0 ) {
                    this.NextBlock( 0);
                }
                else
                {
                    return ;
                }
            }
        }
        // Goes to byte 4 of the block holding byte poss-1, so position 512 counts as the end of
        // block 0 and its link at byte 4 is read, not the link of block 1.
        this.Position = (System.Int64)((((poss - 1) >> 9) << 9) + 4);
        this.Read( ref poss  ,  4);
        // A link with either of the top two bits set is not followed; the code steps 512 bytes
        // into the next physical block and repeats the link lookup there.
        if ( ( poss & 3221225472) != 0 ) {
            this.Position = this.Position + 512;
            this.NextBlock( 0);
        }
        else
        {
            // A zero link or one beyond the file size leaves Position just after the link; a valid
            // link skips that block's 8-byte header.
            if ( (System.Int64)(poss) <=  this.Size && poss != 0 )
            {
                this.Position = (System.Int64)(poss + 8);
            }
        }
    }

    /// <summary>
    /// Advances Position by _offset data bytes, jumping over block ends; zero or negative offsets
    /// do nothing.
    /// </summary>
    public  void Move([System.Runtime.InteropServices.In]System.Int32 _offset ) {
        System.Int32  move    ;
        System.Int32  free    ;
        move = _offset;
        if ( move >  0 ) {
            do {
                free = (System.Int32)((this.Position) - ((this.Position) / 512
                    ) * 512);
                // Example: at 1000, free is 488; moving 30 gives 518 ≥ 512, so 24 bytes (the block
                // rest, rounded down to a multiple of 4) are consumed, NextBlock(0) jumps, and the
                // remaining 6 are added in the linked block.
                if ( (move + free) >=  512 ) {
                    move = move - ((512 - free) / 4 << 2);
                    this.NextBlock( 0);
                }
                else
                {
                    this.Position = this.Position + move;
                    move = 0;
                }
            }
            while (!( move <=  0)) ;
        }
    }

    /// <summary>
    /// Typed readers share one pattern: NextBlock with the value size so the bytes come from one
    /// block, a read that throws the bad-format error on a short read, then NextBlock(-1) to hop on
    /// if the block was used up.
    /// </summary>
    public  System.Byte ReadByte() {
        System.Byte ReadByte = 0 ;

        this.NextBlock( 1);
        if ( this.Read( ref ReadByte  ,  1) != 1 ) {
            throw new EGIS_Exception(((System.String)(global::LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEBADFORMAT)), ((System.String)(this.Path)), 0);
        }
        this.NextBlock( -1);
        return ReadByte;
    }

    public  System.UInt32 ReadLongword() {
        System.UInt32 ReadLongword = 0 ;

        this.NextBlock( 4);
        if ( this.Read( ref ReadLongword  ,  4) != 4 ) {
            throw new EGIS_Exception(((System.String)(global::LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEBADFORMAT)), ((System.String)(this.Path)), 0);
        }
        this.NextBlock( -1);
        return ReadLongword;
    }

    public  System.UInt16 ReadWord() {
        System.UInt16 ReadWord = 0 ;

        this.NextBlock( 2);
        if ( this.Read( ref ReadWord  ,  2) != 2 ) {
            throw new EGIS_Exception(((System.String)(global::LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEBADFORMAT)), ((System.String)(this.Path)), 0);
        }
        this.NextBlock( -1);
        return ReadWord;
    }

    public  System.Int32 ReadLongint() {
        System.Int32  ReadLongint = 0 ;

        this.NextBlock( 4);
        if ( this.Read( ref ReadLongint  ,  4) != 4 ) {
            throw new EGIS_Exception(((System.String)(global::LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEBADFORMAT)), ((System.String)(this.Path)), 0);
        }
        this.NextBlock( -1);
        return ReadLongint;
    }

    public  System.Int16 ReadSmallint() {
        System.Int16  ReadSmallint = 0 ;

        this.NextBlock( 2);
        if ( this.Read( ref ReadSmallint  ,  2) != 2 ) {
            throw new EGIS_Exception(((System.String)(global::LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEBADFORMAT)), ((System.String)(this.Path)), 0);
        }
        this.NextBlock( -1);
        return ReadSmallint;
    }

    /// <summary>
    /// Reads the record type byte and 32-bit record number, and resets the centre so later
    /// compressed coordinates are relative to zero until a centre is read.
    /// </summary>
    public  LorlaRel.NDK.TGIS_RecordTAB_MAP ReadRecord() {
        LorlaRel.NDK.TGIS_RecordTAB_MAP ReadRecord    ;

        this.RecordTab.RecordType = this.ReadByte();
        this.RecordTab.RecordNumber = (System.Int32)(this.ReadLongword());
        this.RecordTab.CenterX = 0;
        this.RecordTab.CenterY = 0;
        ReadRecord = this.RecordTab;
        return ReadRecord;
    }

    /// <summary>
    /// Decodes one point: compressed form is two 16-bit offsets added to the record centre,
    /// otherwise two 32-bit values; both then go through the header's displacement, scale and
    /// quadrant.
    /// </summary>
    public  TGIS_Point ReadCoordinate([System.Runtime.InteropServices.In]System.Boolean _compression ) {
        System.Int32  mx    ;
        System.Int32  my    ;
        TGIS_Point    ReadCoordinate    ;

        if ( _compression ) {
            mx = (System.Int32)(this.ReadSmallint() + this.RecordTab.CenterX);
            my = (System.Int32)(this.ReadSmallint() + this.RecordTab.CenterY);
        }
        else
        {
            mx = this.ReadLongint();
            my = this.ReadLongint();
        }
        // Quadrants 0, 2 and 3 negate X; e.g. XScale 1000, XDispl 500, mx 12345 gives 11.845
        // normally and -(12345+500)/1000 = -12.845 here.
        if ( ( this.CoordOriginQuadrant == 2 ) || ( this.CoordOriginQuadrant == 3 ) || ( this.CoordOriginQuadrant == 0 ) ) {
            ReadCoordinate.X = -(mx + this.XDispl) / this.XScale ;
        }
        else
        {
            ReadCoordinate.X = (mx - this.XDispl) / this.XScale ;
        }
        // Y uses its own set: quadrants 0, 3 and 4 negate it.
        if ( ( this.CoordOriginQuadrant == 3 ) || ( this.CoordOriginQuadrant == 4 ) || ( this.CoordOriginQuadrant == 0 ) ) {
            ReadCoordinate.Y = -(my + this.YDispl) / this.YScale ;
        }
        else
        {
            ReadCoordinate.Y = (my - this.YDispl) / this.YScale ;
        }
        return ReadCoordinate;
    }

    /// <summary>
    /// Reads two 32-bit values into the record centre so that following compressed coordinates use
    /// them as their base.
    /// </summary>
    public  TPoint ReadCenter() {
        TPoint ReadCenter    ;

        this.RecordTab.CenterX = this.ReadLongint();
        this.RecordTab.CenterY = this.ReadLongint();
        ReadCenter.X = this.RecordTab.CenterX;
        ReadCenter.Y = this.RecordTab.CenterY;
        return ReadCenter;
    }

    /// <summary>
    /// Loads the centre from the header of the block holding the byte just before Position and
    /// restores Position afterwards, so the data stream is left where it was.
    /// </summary>
    public  TPoint ReadCenterFromBlock() {
        System.Int64  poss    ;
        TPoint        ReadCenterFromBlock    ;

        poss = this.Position;
        // Points at byte 2 of that block; the word read there is discarded, and bytes 4 to 11 hold
        // the centre X and Y.
        this.Position = ((((System.Int32)(poss) - 1) / 512) << 9) + 2;
        this.ReadWord();
        this.RecordTab.CenterX = this.ReadLongint();
        this.RecordTab.CenterY = this.ReadLongint();
        this.Position = poss;
        ReadCenterFromBlock.X = this.RecordTab.CenterX;
        ReadCenterFromBlock.Y = this.RecordTab.CenterY;
        return ReadCenterFromBlock;
    }

    /// <summary>
    /// Reads two points as min and max in file order; unlike ReadHeader, the pair is not swapped
    /// when a negating quadrant reverses them.
    /// </summary>
    public  TGIS_Extent ReadExtent([System.Runtime.InteropServices.In]System.Boolean _compression ) {
        TGIS_Extent  ReadExtent    ;
        TGIS_Point   p             ;

        p = this.ReadCoordinate( (System.Boolean)(_compression));
        ReadExtent.XMin = p.X;
        ReadExtent.YMin = p.Y;
        p = this.ReadCoordinate( (System.Boolean)(_compression));
        ReadExtent.XMax = p.X;
        ReadExtent.YMax = p.Y;
        return ReadExtent;
    }
    /// <summary>
    /// Reads tagged entries until a tag other than 1 to 4 appears: 1 pen, 2 brush, 3 skipped entry,
    /// 4 symbol. Each kept entry grows its array by one, and the typed readers let the list
    /// continue across chained blocks.
    /// </summary>
    public override  void ReadAllToolDefs() {
        System.Byte  tool       ;
        System.Byte  r          ;
        System.Byte  g          ;
        System.Byte  b          ;
        System.Int32 curnum     ;
        System.Byte[]   temp = null ;

        while ( true ) {
            tool = this.ReadByte();
            switch (tool)
            {
                case 1:
                    curnum = (System.Int32)( (this.TabPenDef) != null ? (this.TabPenDef).Length : 0 ) ;
                    System.Array.Resize( ref this.TabPenDef, curnum + 1 );
                    this.TabPenDef[curnum].nRefCount   = this.ReadLongint();
                    this.TabPenDef[curnum].nPixelWidth = this.ReadByte();
                    this.TabPenDef[curnum].nLinePattern = this.ReadByte();
                    this.TabPenDef[curnum].nPointWidth = this.ReadByte();
                    b = this.ReadByte();
                    g = this.ReadByte();
                    r = this.ReadByte();
                    // Colours are stored blue, green, red; e.g. r=0x12, g=0x34, b=0x56 packs to
                    // 0x123456.
                    this.TabPenDef[curnum].rgbColor   = (System.Int32)(((r << (int)8 ) << (int)8 ) + ((g << (int)8 )) + b);
                    // A pixel-width byte above 7 is reset to 1 after nPointWidth is updated.
                    if ( this.TabPenDef[curnum].nPixelWidth >  7 ) {
                        this.TabPenDef[curnum].nPointWidth = unchecked((System.Byte)(this.TabPenDef[curnum].nPointWidth + ((this.TabPenDef[curnum].nPixelWidth - 8 ) << (int)8 )));
                        this.TabPenDef[curnum].nPixelWidth = 1;
                    }
                    break;
                case 2:
                    curnum = (System.Int32)( (this.TabBrushDef) != null ? (this.TabBrushDef).Length : 0 ) ;
                    System.Array.Resize( ref this.TabBrushDef, curnum + 1 );
                    this.TabBrushDef[curnum].nRefCount   = this.ReadLongint();
                    this.TabBrushDef[curnum].nFillPattern = this.ReadByte();
                    this.TabBrushDef[curnum].bTransparentFill = this.ReadByte();
                    b = this.ReadByte();
                    g = this.ReadByte();
                    r = this.ReadByte();
                    this.TabBrushDef[curnum].rgbFGColor = (System.Int32)(((r << (int)8 ) << (int)8 ) + ((g << (int)8 )) + b);
                    b = this.ReadByte();
                    g = this.ReadByte();
                    r = this.ReadByte();
                    this.TabBrushDef[curnum].rgbBGColor = (System.Int32)(((r << (int)8 ) << (int)8 ) + ((g << (int)8 )) + b);
                    break;
                case 3:
                    // Tag 3 entries are consumed but not kept: a 32-bit count and 32 bytes go into
                    // a scratch buffer.
                    System.Array.Resize( ref temp, 32 );
                    this.ReadLongint();
                    this.ReadBuffer( (System.Byte[])(temp),  32);
                    break;
                case 4:
                    curnum = (System.Int32)( (this.TabSymbolDef) != null ? (this.TabSymbolDef).Length : 0 ) ;
                    System.Array.Resize( ref this.TabSymbolDef, curnum + 1 );
                    this.TabSymbolDef[curnum].nRefCount = this.ReadLongint();
                    this.TabSymbolDef[curnum].nSymbolNo = this.ReadWord();
                    this.TabSymbolDef[curnum].nPointSize = this.ReadWord();
                    this.ReadByte();
                    b = this.ReadByte();
                    g = this.ReadByte();
                    r = this.ReadByte();
                    this.TabSymbolDef[curnum].rgbColor = (System.Int32)(((r << (int)8 ) << (int)8 ) + ((g << (int)8 )) + b);
                    break;
                // Any other tag ends the walk, leaving Position just past that byte.
                default:
                    return;
            }
        }
    }
}
} // end of namespace LorlaRel.NDK

namespace LorlaRel.NDK {

/// <summary>
/// Base reader for the file header and the tool chain; subclasses must supply ReadAllToolDefs.
/// </summary>
[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileTAB")]
public abstract class TGIS_FileTAB_MAPInternal : TGIS_BufferedFileStream {
    internal TGIS_Extent Bounds;


    /// <summary>
    /// Parent factory for the abstract base; its CreateEmpty returns null, so usable instances come
    /// from MapFactory.
    /// </summary>
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)  ]
    public class InternalFactory : TGIS_BufferedFileStream.BufferedFileStreamFactory {
        public static InternalFactory DefaultFactory ;
    static InternalFactory( ) { DefaultFactory = new InternalFactory(); System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof ( TGIS_FileTAB_MAPInternal ).TypeHandle); }
        public InternalFactory() : base() {
            FInstanceTypeHandle = typeof(TGIS_FileTAB_MAPInternal).TypeHandle ;
            FClassParent = TGIS_BufferedFileStream.BufferedFileStreamFactory.Instance13;
        }
         public override Object CreateEmpty([System.Runtime.InteropServices.In]String _path ,[System.Runtime.InteropServices.In]Boolean _write ) {
            Object ttmp = (Object)null;
            return ttmp;
        }
    }


    public  System.UInt16 VersionNumber  ;
    public  System.UInt16 BlockSize  ;
    public  System.Double Coord2DistUnits  ;
    public  System.Int32  XMin  ;
    public  System.Int32  YMin  ;
    public  System.Int32  XMax  ;
    public  System.Int32  YMax  ;
    public  System.UInt32 FirstIndexBlock  ;
    public  System.UInt32 FirstGarbageBlock  ;
    public  System.UInt32 FirstToolBlock  ;
    // object type counts
    public  System.UInt32 NumPointObjects  ;
    public  System.UInt32 NumLineObjects  ;
    public  System.UInt32 NumRegionObjects  ;
    public  System.UInt32 NumTextObjects  ;
    // buffer requirements
    public  System.UInt32 MaxCoordBufSize  ;
    // coordinate packing specs
    public  System.Byte DistUnitsCode  ;
    public  System.Byte MaxSpIndexDepth  ;
    public  System.Byte CoordPrecision  ;
    /// <summary>
    /// Selects sign handling: 0, 2 and 3 negate X, and 0, 3 and 4 negate Y, both in ReadHeader and
    /// in ReadCoordinate.
    /// </summary>
    public  System.Byte CoordOriginQuadrant  ;
    public  System.Byte ReflectXAxisCoord  ;
    // Max object length ID
    public  System.Byte MaxObjLenArrayId  ;
    // Number of tool definitions
    public  System.Byte NumPenDefs  ;
    public  System.Byte NumBrushDefs  ;
    public  System.Byte NumSymbolDefs  ;
    public  System.Byte NmFontDefs  ;
    /// <summary>
    /// A value above zero is what lets ReadPenDef and ReadBrushDef walk the tool chain at all.
    /// </summary>
    public  System.UInt16 NumMapToolBlocks  ;
    public  TGIS_TABPenDef[] TabPenDef  ;
    public  TGIS_TABBrushDef[] TabBrushDef  ;
    public  TGIS_TABSymbolDef[] TabSymbolDef  ;
    public  System.Byte CurrentBrushDefIndex  ;
    public  System.Byte CurrentPenDefIndex  ;
    // projection parameters
    public  System.Byte ProjId ;
    public  System.Byte EllipsoidId ;
    public  System.Byte UnitsId ;
    /// <summary>
    /// A stored integer v maps to (v - XDispl) / XScale, or to its negated form, depending on the
    /// quadrant.
    /// </summary>
    public  System.Double XScale  ;
    public  System.Double YScale  ;
    public  System.Double XDispl  ;
    public  System.Double YDispl  ;
    // projection parameters
    public  System.Double[] ProjParams = new System.Double[ 6 ];
    public  System.Double[] DatumParams = new System.Double[ 5 ];
     //datum shift
    public  System.Double DatumShiftX  ;
    public  System.Double DatumShiftY  ;
    public  System.Double DatumShiftZ  ;
    public TGIS_FileTAB_MAPInternal(
         [System.Runtime.InteropServices.In]System.String _path ,
         [System.Runtime.InteropServices.In]System.Boolean _write
    ) : base(
          _path, _write, null, null ) {

    }

    static TGIS_FileTAB_MAPInternal( ) {
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisFileTAB ).TypeHandle ) ;
    }

    /// <summary>
    /// Fills every header field, derives Bounds, then reads the tool definitions; later coordinate
    /// reads depend on the scale, displacement and quadrant set here.
    /// </summary>
    public  virtual  void ReadHeader() {
        int     i    ;
        System.Double e    ;
        System.Double f    ;
        System.Double mm    ;

        // Fields are read at fixed offsets 260, 304, 350 and 365; the gaps between these groups
        // are skipped.
        this.Position = 260;
        this.Read( ref this.VersionNumber  ,  2);
        this.Read( ref this.BlockSize  ,  2);
        this.Read( ref this.Coord2DistUnits  ,  8);
        this.Read( ref this.XMin  ,  4);
        this.Read( ref this.YMin  ,  4);
        this.Read( ref this.XMax  ,  4);
        this.Read( ref this.YMax  ,  4);
        this.Position = 304;
        this.Read( ref this.FirstIndexBlock  ,  4);
        this.Read( ref this.FirstGarbageBlock  ,  4);
        this.Read( ref this.FirstToolBlock  ,  4);
        // object type counts
        this.Read( ref this.NumPointObjects  ,  4);
        this.Read( ref this.NumLineObjects  ,  4);
        this.Read( ref this.NumRegionObjects  ,  4);
        this.Read( ref this.NumTextObjects  ,  4);
        // buffer requirements
        this.Read( ref this.MaxCoordBufSize  ,  4);
        // coordinate packing specs
        this.Position = 350;
        this.Read( ref this.DistUnitsCode  ,  1);
        this.Read( ref this.MaxSpIndexDepth  ,  1);
        this.Read( ref this.CoordPrecision  ,  1);
        this.Read( ref this.CoordOriginQuadrant  ,  1);
        this.Read( ref this.ReflectXAxisCoord  ,  1);
        // Max object length ID
        this.Read( ref this.MaxObjLenArrayId  ,  1);
        this.Read( ref this.NumPenDefs  ,  1);
        this.Read( ref this.NumBrushDefs  ,  1);
        this.Read( ref this.NumSymbolDefs  ,  1);
        this.Read( ref this.NmFontDefs  ,  1);
        this.Read( ref this.NumMapToolBlocks  ,  2);
        this.Position = 365;
        // projection parameters
        this.Read( ref this.ProjId  ,  1);
        this.Read( ref this.EllipsoidId  ,  1);
        this.Read( ref this.UnitsId  ,  1);
        this.Read( ref this.XScale  ,  8);
        this.Read( ref this.YScale  ,  8);
        this.Read( ref this.XDispl  ,  8);
        this.Read( ref this.YDispl  ,  8);
        // Version 100 or lower uses no stored scale: precision 3 gives XScale = YScale = 10^3 =
        // 1000, and both displacements become 0.
        if ( this.VersionNumber <= 100 ) {
            e    = ((System.UInt32)(this.CoordPrecision));
            f    = System.Math.Pow( 10,e);
            this.XScale = f;
            this.YScale = this.XScale;
            this.XDispl = 0.0f;
            this.YDispl = this.XDispl;
        }
        // projection parameters
        i = 0;
        do {
            this.Read( ref this.ProjParams[i]  ,  8);
            i++;
        }
        while (!( i == 6));
        // datum shifting
        this.Read( ref this.DatumShiftX  ,  8);
        this.Read( ref this.DatumShiftY  ,  8);
        this.Read( ref this.DatumShiftZ  ,  8);
        i = 0;
        do {
            this.Read( ref this.DatumParams[i]  ,  8);
            // Datum parameters are still read for version 200 or lower so the position advances,
            // but they are then zeroed.
            if ( this.VersionNumber <= 200 ) {
                this.DatumParams[i] = 0;
            }
            i++;
        }
        while (!( i == 5));
        if ( ( this.CoordOriginQuadrant == 2 ) || ( this.CoordOriginQuadrant == 3 ) || ( this.CoordOriginQuadrant == 0 ) ) {
            this.Bounds.XMin = -(this.XMin + this.XDispl) / this.XScale ;
            this.Bounds.XMax = -(this.XMax + this.XDispl) / this.XScale ;
        }
        else
        {
            this.Bounds.XMin = (this.XMin - this.XDispl) / this.XScale ;
            this.Bounds.XMax = (this.XMax - this.XDispl) / this.XScale ;
        }
        // A negating quadrant can reverse min and max; e.g. quadrant 3, XMin 100, XMax 200, scale
        // 10 gives -10 and -20, swapped to -20 and -10.
        if ( this.Bounds.XMax <  this.Bounds.XMin ) {
            mm   = this.Bounds.XMax;
            this.Bounds.XMax = this.Bounds.XMin;
            this.Bounds.XMin = mm;
        }
        if ( ( this.CoordOriginQuadrant == 3 ) || ( this.CoordOriginQuadrant == 4 ) || ( this.CoordOriginQuadrant == 0 ) ) {
            this.Bounds.YMin = -(this.YMin + this.YDispl) / this.YScale ;
            this.Bounds.YMax = -(this.YMax + this.YDispl) / this.YScale ;
        }
        else
        {
            this.Bounds.YMin = (this.YMin - this.YDispl) / this.YScale ;
            this.Bounds.YMax = (this.YMax - this.YDispl) / this.YScale ;
        }
        if ( this.Bounds.YMax <  this.Bounds.YMin ) {
            mm   = this.Bounds.YMax;
            this.Bounds.YMax = this.Bounds.YMin;
            this.Bounds.YMin = mm;
        }
        // An all-zero header extent and displacement means no usable bounds, so the library's
        // no-world extent is used.
        if ( this.XDispl == 0 && this.XMin == 0 && this.XMax == 0 && this.YDispl == 0 && this.YMin == 0 && this.YMax == 0 ) {
            this.Bounds = LorlaRel.NDK.Units.GisDefs.GisNoWorld();
        }
        // read pen definition
        this.ReadPenDef();
        // read brush definition
        this.TabPenDef = null;
        this.TabBrushDef = null;
        this.TabSymbolDef = null;
        // ReadAllToolDefs appends to the arrays, so they are cleared just above; this second walk
        // of the same chain then rebuilds pens, brushes and symbols without duplicates.
        this.ReadBrushDef();
    }

    /// <summary>
    /// Jumps past the 8-byte header of the first tool block and reads all tool definitions; nothing
    /// is read when there are no tool blocks.
    /// </summary>
    public  void ReadPenDef() {
        System.Int64 poss    ;

        if ( this.NumMapToolBlocks  >   0 ) {
            poss = this.Position;
            try {
                this.Position = (System.Int64)(this.FirstToolBlock + 8);
                this.ReadAllToolDefs();
            }
            finally
            {
                // Position is restored even if the walk throws, so header parsing can continue
                // from where it was.
                this.Position = poss;
            }
        }
    }

    public  void ReadBrushDef() {
        System.Int64 poss    ;

        if ( this.NumMapToolBlocks  >   0 ) {
            poss = this.Position;
            try {
                this.Position = (System.Int64)(this.FirstToolBlock + 8);
                this.ReadAllToolDefs();
            }
            finally
            {
                this.Position = poss;
            }
        }
    }

    abstract public  void ReadAllToolDefs() ;

    /// <summary>
    /// Guards so base disposal runs only once however often Dispose is called.
    /// </summary>
    public override void Dispose() {
        if ( !Disposed_ ) {
            base.Dispose() ;
            Disposed_ = true;
        }
    }

    /// <summary>
    /// Returns the Bounds computed by ReadHeader; before that call it holds the field's default
    /// value.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public TGIS_Extent Extent {
       get { return Bounds ; }
    }
}
} // end of namespace LorlaRel.NDK
