/*
 * Three unit classes, one for each of the SDTS, SHP and TAB file formats. Each static constructor
 * forces the static constructors of the units it depends on, in a fixed order, and then calls its
 * own empty Initialize method. GisFileSDTS also carries byte-order helpers that
 * FormatAttributeValue combines to turn a raw attribute string into decimal text, with the
 * conversion chosen by a type code. Nested static classes declare private static fields typed with
 * each format's record and file classes.
 */
using System;
using System.Runtime.CompilerServices;
namespace LorlaRel.NDK.Units {
    public sealed class GisFileSDTS  {
        /// <summary>
        /// Each RunClassConstructor call makes sure the named unit's static initialisation has run
        /// before InitializeSdtsUnit, in the order listed.
        /// </summary>
        static GisFileSDTS() { RuntimeHelpers.RunClassConstructor(typeof(GisFileSDTS).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle); InitializeSdtsUnit(); }
        /// <summary>
        /// Reverses the four bytes of value. Example on a little-endian machine: 0x11223344 gives
        /// bytes 44 33 22 11, reversed to 11 22 33 44, and these are reassembled as 0x44332211.
        /// </summary>
        internal static int SwapInt32ByteOrder([System.Runtime.InteropServices.In]int value)
{
    int result = default(int);
    byte swap = default(byte);
    byte[] swapped = new byte[4];
    byte[] source = BitConverter.GetBytes(value);
    {
        // BitConverter.GetBytes of an int yields four bytes, so at most four are copied into
        // swapped.
        int count = source.Length;
        if ( count > 4 )
        count = 4;
        Array.Copy( source, swapped, count );
    }
    // Swaps the outer pair (0 and 3), then the inner pair (1 and 2).
    swap = swapped[0];
    swapped[0] = swapped[3];
    swapped[3] = swap;
    swap = swapped[1];
    swapped[1] = swapped[2];
    swapped[2] = swap;
    // Rebuilds the int with swapped[0] as the lowest byte and swapped[3] as the highest.
    result = (swapped[0]|(((swapped[1]|(((swapped[2]|((swapped[3])<<8)))<<8)))<<8));
    return result;


}

/// <summary>
/// Swaps the two bytes, so 0x1234 becomes 0x3412.
/// </summary>
internal static ushort SwapUInt16ByteOrder([System.Runtime.InteropServices.In]ushort value)
{
    ushort result = default(ushort);
    result = (ushort)((value >> 8) | ((byte)value << 8));
    return result;


}

/// <summary>
/// Reads the low bytes of the first four chars as a little-endian int. For example, chars 01 02 03
/// 04 give 0x04030201.
/// </summary>
internal static int PackFourBytesToInt([System.Runtime.InteropServices.In]string bytes)
{
    int result = default(int);
    result = 0;
    // A first char of 0 makes the result 0 whatever follows and needs only one char. Otherwise at
    // least four chars are required, and an empty string throws IndexOutOfRangeException at
    // bytes[0].
    if (bytes[0] != 0)
    {
        result = ((byte)bytes[3]<<24)|(((byte)bytes[2]<<16)|(((byte)bytes[1]<<8)|((byte)bytes[0])));
    }
    return result;


}

/// <summary>
/// Compares typeCode with each code in turn through bdb. The first comparison that returns 0
/// selects how value is turned into text.
/// </summary>
internal static string FormatAttributeValue([System.Runtime.InteropServices.In]string value, [System.Runtime.InteropServices.In]string typeCode)
{
    string result = default(string);
    int packed = default(int);
    // The first codes return value unchanged.
    if ( Elrevia.Delphi.Units.System.bdb( typeCode, TextHelpers.DecodeBase64Unicode("SQA=")) == 0 )
    {
        result = value;
    }
    else
    {
        if (( Elrevia.Delphi.Units.System.bdb( typeCode, TextHelpers.DecodeBase64Unicode("UgA=")) == 0 )||( Elrevia.Delphi.Units.System.bdb( typeCode, TextHelpers.DecodeBase64Unicode("UwA=")) == 0 ))
        {
            result = value;
        }
        else
        {
            if (( Elrevia.Delphi.Units.System.bdb( typeCode, @"") == 0 )||( Elrevia.Delphi.Units.System.bdb( typeCode, TextHelpers.DecodeBase64Unicode("QgBVAEkAOAA=")) == 0 ))
            {
                // Converts only the first char, through bdz.
                result = Elrevia.Delphi.Units.System.bdz(value[0]);
            }
            else
            {
                if (( Elrevia.Delphi.Units.System.bdb(typeCode, TextHelpers.DecodeBase64Unicode("QgBJADEANgA=")) == 0 )||( Elrevia.Delphi.Units.System.bdb( typeCode, TextHelpers.DecodeBase64Unicode("QgBVAEkAMQA2AA==")) == 0 ))
                {
                    // Treats the first char as a 16-bit value with its bytes swapped, so char
                    // 0x0100 prints as 1.
                    result = Convert.ToString(SwapUInt16ByteOrder(value[0]));
                }
                else
                {
                    if (( Elrevia.Delphi.Units.System.bdb(typeCode, TextHelpers.DecodeBase64Unicode("QgBJADIANAA=")) == 0 )||( Elrevia.Delphi.Units.System.bdb( typeCode, @"") == 0 ))
                    {
                        // Packs the low bytes of three chars little-endian. The swap and the
                        // arithmetic shift right by 8 then read them big-endian: bytes 01 02 03
                        // give 0x030201, swapped to 0x01020300, shifted to 0x010203, which prints
                        // 66051. A first byte of 0x80 or more gives a negative number.
                        packed = (byte)value[0]|((byte)value[1]<<8)|((byte)value[2]<<16);
                        result = Convert.ToString(SwapInt32ByteOrder(packed)>>8);
                    }
                    else
                    {
                        if ((((( Elrevia.Delphi.Units.System.bdb( typeCode, TextHelpers.DecodeBase64Unicode("QgBVAEkA")) == 0 )||( Elrevia.Delphi.Units.System.bdb(typeCode, TextHelpers.DecodeBase64Unicode("QgBJADMAMgA=")) == 0 ))||( Elrevia.Delphi.Units.System.bdb( typeCode, @"") == 0 ))||( Elrevia.Delphi.Units.System.bdb( typeCode, TextHelpers.DecodeBase64Unicode("QgBGAFAAMwAyAA==")) == 0 )))
                        {
                            // The first char's code becomes a 32-bit int that is byte-swapped, so
                            // char 0x0001 prints as 16777216.
                            result = Convert.ToString(SwapInt32ByteOrder(value[0]));
                        }
                        else
                        {
                            if ( Elrevia.Delphi.Units.System.bdb( typeCode, TextHelpers.DecodeBase64Unicode("QgA=")) == 0 )
                            {
                                // Prints the four-byte little-endian integer built by
                                // PackFourBytesToInt.
                                result = Convert.ToString(PackFourBytesToInt( value ));
                            }
                            else
                            {
                                // Substring(1, 8) skips the first char and keeps the next eight,
                                // so value needs at least nine chars.
                                if ( Elrevia.Delphi.Units.System.bdb( typeCode, @"") == 0 )
                                result = value.Substring( 1 , 8 );
                            }
                        }
                    }
                }
            }
        }
    }
    // Stays null when no code matched.
    return result;
}

/// <summary>
/// The body is empty, so a call has no effect.
/// </summary>
internal static void EmptyStub3([System.Runtime.InteropServices.In]int dataType, [System.Runtime.InteropServices.In]int spatialType, [System.Runtime.InteropServices.In]int rasterType)
{

}

    /// <summary>
    /// Runs last in the static constructor and has nothing to set up.
    /// </summary>
    public static void InitializeSdtsUnit() { }
    /// <summary>
    /// One private static field per SDTS structure and file class. Nothing in this file assigns
    /// them, so they keep their default values.
    /// </summary>
    private static class SdtsFileState  {
    private static TGIS_FileSDTS_DirEntryMap dirEntryMap;
    private static TGIS_FileSDTS_DDRLeader ddrLeader;
    private static TGIS_FileSDTS_DirEntry dirEntry;
    private static TGIS_FileSDTS_DirEntry[] dirEntries;
    private static TGIS_FileSDTS_DDAField ddaField;
    private static TGIS_FileSDTS_DDAField[] ddaFields;
    private static TGIS_FileSDTS_DDAEntry ddaEntry;
    private static TGIS_FileSDTS_DDAEntry[] ddaEntries;
    private static TGIS_FileSDTS_ISO8211 iso8211;
    private static TGIS_FileSDTS_ExtRef extRef;
    private static TGIS_FileSDTS_SpatialAddr spatialAddr;
    private static TGIS_FileSDTS_AttribDef attribDef;
    private static TGIS_FileSDTS_AttribDef[] attribDefs;
    private static TGIS_FileSDTS_Ident ident;
    private static TGIS_FileSDTS_CatDir catDir;
    private static TGIS_FileSDTS_CatSpat catSpat;
    private static TGIS_FileSDTS_IntRef intRef;
    private static TGIS_FileSDTS_VertAttrb vertAttrb;
    private static TGIS_FileSDTS_SoundAttrb soundAttrb;
    private static TGIS_FileSDTS_ExtSpRef extSpRef;
    private static TGIS_FileSDTS_SpDomain spDomain;
    private static TGIS_FileSDTS_DataDirDef dataDirDef;
    private static TGIS_FileSDTS_DataDirDom dataDirDom;
    private static TGIS_FileSDTS_DataDirSch dataDirSch;
    private static TGIS_FileSDTS_RasterDimExt rasterDimExt;
    private static TGIS_FileSDTS_RasterDef rasterDef;
    private static TGIS_FileSDTS_LayerDimExt layerDimExt;
    private static TGIS_FileSDTS_LayerDef layerDef;
    private static TGIS_FileSDTS_Cell cell;
    private static TGIS_FileSDTS_Point point;
    private static TGIS_FileSDTS_Line line;
    private static TGIS_FileSDTS_Polygon polygon;
    private static TGIS_FileSDTS_AttrbPrim attrbPrim;
    private static TGIS_FileSDTS_AttrbSec attrbSec;
    private static TGIS_FileSDTS_ModulesType modulesType;
    private static TGIS_FileSDTS_Point_TVP pointTvp;
    private static TGIS_FileSDTS file;
    private static TGIS_FileSDTS_DSpDataType dspDataType;
    private static TGIS_FileSDTS_RPE rpe;
    private static TGIS_FileSDTS_TVP tvp;
}
    }
}
namespace LorlaRel.NDK.Units {
    public sealed class GisFileSHP  {
        /// <summary>
        /// Forces the viewer, vector layer and resource units as well as the base units before
        /// InitializeShpUnit.
        /// </summary>
        static GisFileSHP() { RuntimeHelpers.RunClassConstructor(typeof(GisFileSHP).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle); InitializeShpUnit(); }
        public static void InitializeShpUnit() { }
    /// <summary>
    /// Private static fields of the SHP and SHX record and file classes, left at their defaults
    /// here.
    /// </summary>
    private static class ShpFileState  {
    private static TGIS_RecordSHP shpRecord;
    private static TGIS_RecordSHX shxRecord;
    private static TGIS_FileSHPInternal shpInternal;
    private static TGIS_FileSHP shpFile;
    private static TGIS_FileSHX shxFile;
}
    }
}
namespace LorlaRel.NDK.Units {
    public sealed class GisFileTAB  {
        /// <summary>
        /// Besides the base units, forces the GDI interop, Math, Types, pixel layer, resource and
        /// viewer units before InitializeTabUnit.
        /// </summary>
        static GisFileTAB() { RuntimeHelpers.RunClassConstructor(typeof(GisFileTAB).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(global::GdiInterop.GdiNative).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixel).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle); RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle); InitializeTabUnit(); }
        public static void InitializeTabUnit() { }
    /// <summary>
    /// Private static fields of the TAB, MAP and ID record, style definition and file classes, left
    /// at their defaults here.
    /// </summary>
    private static class TabFileState  {
    private static TGIS_RecordTAB_MAP mapRecord;
    private static TGIS_RecordTAB_ID idRecord;
    private static TGIS_TABPenDef penDef;
    private static TGIS_TABBrushDef brushDef;
    private static TGIS_TABSymbolDef symbolDef;
    private static TGIS_FileTAB_MAPInternal mapInternal;
    private static TGIS_FileTAB tabFile;
    private static TGIS_FileTAB_MAP mapFile;
    private static TGIS_FileTAB_ID idFile;
}
    }
}
