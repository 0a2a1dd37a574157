/*
 * Defines the numeric codes the rest of the program passes around for field types, drawing styles,
 * shapes, units, layers and file formats. Plain enums number their choices explicitly. The [Flags]
 * enums give each member its own bit so members can be OR-ed together. Three set enums are tied by
 * TSetElementType to an element enum, and each bit there is 1 shifted left by the element's value,
 * so any mapping between the two depends on both numberings staying in step. Several enums add
 * second names with the same value, and Enum.ToString or Enum.GetName may return either name for a
 * shared value, so compare values, not name strings.
 */
using Elrevia.Vcl;
using Elrevia.Delphi;

using System;

namespace LorlaRel.NDK
{
    /// <summary>
    /// Values run from 0 to 37 without gaps, so casting a byte gives a named member only for 0..37;
    /// any other byte still casts without error but matches no name.
    /// </summary>
    public enum TFieldType : byte
    {
       ftUnknown = 0,
       ftString = 1,
       ftSmallint = 2,
       ftInteger = 3,
       ftWord = 4,
       ftBoolean = 5,
       ftFloat = 6,
       ftCurrency = 7,
       ftBCD = 8,
       ftDate = 9,
       ftTime = 10,
       ftDateTime = 11,
       ftBytes = 12,
       ftVarBytes = 13,
       ftAutoInc = 14,
       ftBlob = 15,
       ftMemo = 16,
       ftGraphic = 17,
       ftFmtMemo = 18,
       ftParadoxOle = 19,
       ftDBaseOle = 20,
       ftTypedBinary = 21,
       ftCursor = 22,
       ftFixedChar = 23,
       ftWideString = 24,
       ftLargeint = 25,
       ftADT = 26,
       ftArray = 27,
       ftReference = 28,
       ftDataSet = 29,
       ftOraBlob = 30,
       ftOraClob = 31,
       ftVariant = 32,
       ftInterface = 33,
       ftIDispatch = 34,
       ftGuid = 35,
       ftTimeStamp = 36,
       ftFMTBcd = 37,
    }

    /// <summary>
    /// The numbers do not follow declaration order: Horizontal is 2, Vertical 3, FDiagonal 4 and
    /// BDiagonal 5. Enum.GetValues returns members sorted by value, not in the order written here.
    /// </summary>
    public enum TGIS_BrushStyle : byte
    {
       gisBsSolid = 0,
       gisBsClear = 1,
       gisBsBDiagonal = 5,
       gisBsFDiagonal = 4,
       gisBsCross = 6,
       gisBsDiagCross = 7,
       gisBsHorizontal = 2,
       gisBsVertical = 3,
       // Names the application code uses for the members above.
       Solid = gisBsSolid,
       Clear = gisBsClear,
    }

    public enum TGIS_ChartStyle : byte
    {
       gisChartStylePie = 0,
       gisChartStyleBar = 1,
    }

    public enum TGIS_CompressionType : byte
    {
       gisCompressionTypeNone = 0,
       gisCompressionTypeJPEG = 1,
       gisCompressionTypePNG = 2,
       gisCompressionTypePackBits = 3,
       gisCompressionTypeRLE = 4,
       gisCompressionTypeCCITTHuffmanRLE = 5,
       gisCompressionTypeLZW = 6,
       gisCompressionTypeCCITTFaxGroup3 = 7,
       gisCompressionTypeCCITTFaxGroup4 = 8,
    }

    /// <summary>
    /// Each option is its own bit from 1 to 16, so options combine with | and are tested with
    /// &amp;; all five together make 31, and 0 means no option.
    /// </summary>
    [Flags]
    public enum TGIS_ControlLegendOptions : byte
    {
       gisControlLegendAllowMove = 1,
       gisControlLegendAllowActive = 2,
       gisControlLegendAllowExpand = 4,
       gisControlLegendAllowParams = 8,
       gisControlLegendAllowSelect = 16,
    }

    public enum TGIS_DatumType : byte
    {
       gisDatumTypeWGS84 = 0,
       gisDatumTypeWGS72 = 1,
       gisDatumTypeDATUM3 = 2,
       gisDatumTypeDATUM7 = 3,
    }

    /// <summary>
    /// Five single bits, so kernels combine with | and are tested with &amp;; for example VCL | NET
    /// is 1 + 8 = 9.
    /// </summary>
    [Flags]
    public enum TGIS_DeveloperKernelTypes : byte
    {
       gisDeveloperKernelVCL = 1,
       gisDeveloperKernelVCLNET = 2,
       gisDeveloperKernelACTIVEX = 4,
       gisDeveloperKernelNET = 8,
       gisDeveloperKernelSERVER = 16,
    }

    public enum TGIS_Device : byte
    {
       gisDeviceUnknown = 0,
       gisDeviceWindow = 1,
       gisDeviceDC = 2,
       gisDeviceBitmap = 3,
       gisDeviceGhost = 4,
       gisDeviceGhostLabel = 5,
       gisDeviceGhostChart = 6,
       gisDeviceTransparent = 7,
       gisDeviceBigImage = 8,
       gisDeviceMetafile = 9,
    }

    public enum TGIS_DrawMode : byte
    {
       gisDrawAll = 0,
       gisDrawAllExceptTop = 1,
       gisDrawTop = 2,
    }

    public enum TGIS_EditorAction : byte
    {
       gisEditorAdd = 0,
       gisEditorMove = 1,
       gisEditorDelete = 2,
       gisEditorLocate = 3,
    }

    public enum TGIS_EditorMode : byte
    {
       gisEditorModeDefault = 0,
       gisEditorModeReversed = 1,
       gisEditorModeNearestPoint = 2,
       gisEditorModeAfterActivePoint = 3,
    }

    public enum TGIS_EditorSnapType : byte
    {
       gisEditorSnapTypePoint = 0,
       gisEditorSnapTypeLine = 1,
    }

    /// <summary>
    /// The gis-prefixed members take 0..4 in declaration order, and the short names reuse those
    /// numbers, so String is 0, which is also what a zero-initialised field of this type holds.
    /// </summary>
    public enum TGIS_FieldType : byte
    {
       gisFieldTypeString = 0,
       gisFieldTypeNumber = 1,
       gisFieldTypeFloat = 2,
       gisFieldTypeBoolean = 3,
       gisFieldTypeDate = 4,
       // Names the application code uses for the members above.
       Number = gisFieldTypeNumber,
       String = gisFieldTypeString,
       Float = gisFieldTypeFloat,
       Boolean = gisFieldTypeBoolean,
       Date = gisFieldTypeDate,
    }

    public enum TGIS_FileSDTS_DSpDataType : byte
    {
       gisFileSDTS_dspNil = 0,
       gisFileSDTS_dspUInt8 = 1,
       gisFileSDTS_dspUInt16 = 2,
       gisFileSDTS_dspUInt32 = 3,
       gisFileSDTS_dspInt8 = 4,
       gisFileSDTS_dspInt16 = 5,
       gisFileSDTS_dspInt32 = 6,
       gisFileSDTS_dspInt64 = 7,
       gisFileSDTS_dspFloat32 = 8,
       gisFileSDTS_dspFloat64 = 9,
    }

    public enum TGIS_FileSDTS_ModulesType : byte
    {
       gisFileSDTS_IDEN = 0,
       gisFileSDTS_CATS = 1,
       gisFileSDTS_CATX = 2,
       gisFileSDTS_IREF = 3,
       gisFileSDTS_XREF = 4,
       gisFileSDTS_SPDM = 5,
       gisFileSDTS_DDDF = 6,
       gisFileSDTS_DDOM = 7,
       gisFileSDTS_DDSH = 8,
       gisFileSDTS_STAT = 9,
       gisFileSDTS_RSDF = 10,
       gisFileSDTS_LDEF = 11,
       gisFileSDTS_CELL = 12,
       gisFileSDTS_PNTS = 13,
       gisFileSDTS_LINE = 14,
       gisFileSDTS_POLY = 15,
       gisFileSDTS_ATPR = 16,
       gisFileSDTS_ATSC = 17,
    }

    /// <summary>
    /// This is the element enum for TGIS_FileTypes: each value here is the shift that gives the
    /// matching bit there, e.g. gisFileTypeGrid 4 gives 1 &lt;&lt; 4 = 16.
    /// </summary>
    public enum TGIS_FileType : byte
    {
       gisFileTypeAll = 0,
       gisFileTypeProject = 1,
       gisFileTypeVector = 2,
       gisFileTypePixel = 3,
       gisFileTypeGrid = 4,
    }

    /// <summary>
    /// Unlike in TGIS_FileType, gisFileTypeAll here is a bit (1), not zero, so a set can hold All
    /// alongside other kinds; the empty set is 0 and has no named member.
    /// </summary>
    [Serializable]
    [TSetElementType(typeof(TGIS_FileType))]
    [Flags]
    public enum TGIS_FileTypes : byte
    {
       gisFileTypeAll = 1,
       gisFileTypeProject = 2,
       gisFileTypeVector = 4,
       gisFileTypePixel = 8,
       gisFileTypeGrid = 16,
    }

    public enum TGIS_InsideType : byte
    {
       gisInsideTypeFull = 0,
       gisInsideTypeCentroid = 1,
       gisInsideTypePartial = 2,
    }

    public enum TGIS_LabelAlignment : byte
    {
       gisLabelAlignmentSingle = 0,
       gisLabelAlignmentLeftJustify = 1,
       gisLabelAlignmentCenter = 2,
       gisLabelAlignmentRightJustify = 3,
       gisLabelAlignmentFollow = 4,
       // Names the application code uses for the members above.
       Follow = gisLabelAlignmentFollow,
    }

    /// <summary>
    /// The base type is short because the bits reach 512, past a byte, and Undefined is -1. In
    /// two's complement -1 has every bit set, so HasFlag and (value &amp; flag) != 0 are true for
    /// each position when the value is Undefined; compare with gisLabelPositionUndefined first.
    /// </summary>
    [Flags]
    public enum TGIS_LabelPositions : short
    {
       gisLabelPositionUndefined = -1,
       gisLabelPositionUpLeft = 1,
       gisLabelPositionUpCenter = 2,
       gisLabelPositionUpRight = 4,
       gisLabelPositionMiddleLeft = 8,
       gisLabelPositionMiddleCenter = 16,
       gisLabelPositionMiddleRight = 32,
       gisLabelPositionDownLeft = 64,
       gisLabelPositionDownCenter = 128,
       gisLabelPositionDownRight = 256,
       gisLabelPositionFlow = 512,
       // A symbol centred on its point (lines, markers): no offset.
       gisLabelPositionMiddle = gisLabelPositionMiddleCenter,
       /// <summary>
       /// AutoTopMost is also 16, so once stored it cannot be told apart from MiddleCenter or
       /// Middle, and a switch can use only one of the three as a case label.
       /// </summary>
       gisLabelPositionAutoTopMost = gisLabelPositionMiddleCenter,
       // Names the application code uses for the members above.
       UpCenter = gisLabelPositionUpCenter,
    }

    public enum TGIS_LayerDormantMode : byte
    {
       gisLayerDormantOff = 0,
       gisLayerDormantStandard = 1,
       gisLayerDormantAgressive = 2,
    }

    public enum TGIS_LayerECW_CellSizeUnits : byte
    {
       ECW_CELL_UNITS_INVALID = 0,
       ECW_CELL_UNITS_METERS = 1,
       ECW_CELL_UNITS_DEGREES = 2,
       ECW_CELL_UNITS_FEET = 3,
       ECW_CELL_UNITS_UNKNOWN = 4,
    }

    public enum TGIS_LayerECW_NCSEcwReadStatus : byte
    {
       NCSECW_READ_OK = 0,
       NCSECW_READ_FAILED = 1,
       NCSECW_READ_CANCELLED = 2,
    }

    /// <summary>
    /// Three single bits, so all three data types together make 7.
    /// </summary>
    [Serializable]
    [Flags]
    [TSetElementType(typeof(TGIS_LayerGPXDataTypeElement))]
    public enum TGIS_LayerGPXDataType : byte
    {
       gisLayerGPXDataTypeWPT = 1,
       gisLayerGPXDataTypeRTE = 2,
       gisLayerGPXDataTypeTRK = 4,
    }

    /// <summary>
    /// The stored flags use bits 1, 2, 4 and 128, and the kinds Vector 8 and Image 16 use two other
    /// bits, so kinds and flags never overlap; for example Persistent | Edit is 129, the highest
    /// bit a byte allows being 128.
    /// </summary>
    [Serializable]
    [Flags]
    [TSetElementType(typeof(TGIS_LayerSubTypeElement))]
    public enum TGIS_LayerSubType : byte
    {
       gisLayerSubTypePersistent = 1,
       gisLayerSubTypeExportable = 2,
       gisLayerSubTypeInMemory = 4,
       // The layer's shapes may be edited and saved; a read-only SQL layer clears it.
       gisLayerSubTypeEdit = 128,
       // Layer kinds that TGIS_LayerAbstract.SubType answers (the flags above stay in FSubType):
       // a vector layer, or an image (pixel) layer under each name the application code gives it.
       Vector = 8,
       Image = 16,
       /// <summary>
       /// ImageAux and LayerImageAttribute both equal Image (16), so a test against any of the
       /// three names matches the same value.
       /// </summary>
       ImageAux = Image,
       LayerImageAttribute = Image,
    }

    public enum TGIS_LayerWMSImage : byte
    {
       gisLayerWMSImageJPEG = 0,
       gisLayerWMSImagePNG = 1,
       gisLayerWMSImageGIF = 2,
    }

    public enum TGIS_Lock : byte
    {
       gisLockNone = 0,
       gisLockExtent = 1,
       gisLockProjection = 2,
       gisLockInternal = 3,
       gisLockInternal2 = 4,
       // Names the application code uses for the members above.
       Extent = gisLockExtent,
    }

    public enum TGIS_MarkerStyle : byte
    {
       gisMarkerStyleBox = 0,
       gisMarkerStyleCircle = 1,
       gisMarkerStyleCross = 2,
       gisMarkerStyleDiagCross = 3,
       gisMarkerStyleTriangleUp = 4,
       gisMarkerStyleTriangleDown = 5,
       gisMarkerStyleTriangleLeft = 6,
       gisMarkerStyleTriangleRight = 7,
       // Names the application code uses for the members above.
       Box = gisMarkerStyleBox,
       Circle = gisMarkerStyleCircle,
       TriangleLeft = gisMarkerStyleTriangleLeft,
    }

    /// <summary>
    /// Sixteen modes fill every value from 0 to 15, so any 4-bit number casts to a named member.
    /// </summary>
    public enum TGIS_PenMode : byte
    {
       gisPmBlack = 0,
       gisPmWhite = 1,
       gisPmNop = 2,
       gisPmNot = 3,
       gisPmCopy = 4,
       gisPmNotCopy = 5,
       gisPmMergePenNot = 6,
       gisPmMaskPenNot = 7,
       gisPmMergeNotPen = 8,
       gisPmMaskNotPen = 9,
       gisPmMerge = 10,
       gisPmNotMerge = 11,
       gisPmMask = 12,
       gisPmNotMask = 13,
       gisPmXor = 14,
       gisPmNotXor = 15,
    }

    public enum TGIS_PenStyle : byte
    {
       gisPsSolid = 0,
       gisPsDash = 1,
       gisPsDot = 2,
       gisPsDashDot = 3,
       gisPsDashDotDot = 4,
       gisPsClear = 5,
       gisPsInsideFrame = 6,
       gisPsUserStyle = 7,
       // Names the application code uses for the members above.
       Solid = gisPsSolid,
       Dot = gisPsDot,
    }

    public enum TGIS_PixelStoreType2 : byte
    {
       gisPixelStoreTypeBMP = 0,
       gisPixelStoreTypeJPEG24 = 1,
       gisPixelStoreTypeJPEG8 = 2,
       gisPixelStoreTypePNG24 = 3,
       gisPixelStoreTypePNG8 = 4,
       gisPixelStoreTypePNG1 = 5,
       gisPixelStoreTypeGRID = 6,
    }

    /// <summary>
    /// This is the element enum for TGIS_ProjectionParameterSet; each name here has a namesake
    /// there whose bit is 1 &lt;&lt; this value.
    /// </summary>
    public enum TGIS_ProjectionParameter : byte
    {
       gppCentralMeridian = 0,
       gppOriginLatitude = 1,
       gppFalseEasting = 2,
       gppFalseNorthing = 3,
       gppStandardParallel_1 = 4,
       gppStandardParallel_2 = 5,
       gppZone = 6,
       gppScaleFactor = 7,
       gppCenter = 8,
       gppAzimuth = 9,
       gppPoint_1 = 10,
       gppPoint_2 = 11,
    }

    /// <summary>
    /// The base type is ushort because twelve bits are needed: element values 0..11 become bits 1
    /// &lt;&lt; 0 through 1 &lt;&lt; 11, and gppPoint_2 (11) gives 2048, past a byte's limit of
    /// 255.
    /// </summary>
    [Serializable]
    [Flags]
    [TSetElementType(typeof(TGIS_ProjectionParameter))]
    public enum TGIS_ProjectionParameterSet : ushort
    {
       gppCentralMeridian = 1,
       gppOriginLatitude = 2,
       gppFalseEasting = 4,
       gppFalseNorthing = 8,
       gppStandardParallel_1 = 16,
       gppStandardParallel_2 = 32,
       gppZone = 64,
       gppScaleFactor = 128,
       gppCenter = 256,
       gppAzimuth = 512,
       gppPoint_1 = 1024,
       gppPoint_2 = 2048,
    }

    /// <summary>
    /// Holds one bit for each TGIS_ShapeType value from 0 to 6; for example gisShapeTypePolygon 5
    /// maps to 1 &lt;&lt; 5 = 32.
    /// </summary>
    [Serializable]
    [Flags]
    [TSetElementType(typeof(TGIS_ShapeType))]
    public enum TGIS_ShapeSet : byte
    {
       gisShapeTypeUnknown = 1,
       gisShapeTypeDeleted = 2,
       gisShapeTypePoint = 4,
       gisShapeTypeMultiPoint = 8,
       gisShapeTypeArc = 16,
       gisShapeTypePolygon = 32,
       gisShapeTypeNull = 64,
    }

    /// <summary>
    /// gisShapeTypeUnknown is 0, so a new or zeroed shape-type field reads as Unknown until
    /// assigned.
    /// </summary>
    public enum TGIS_ShapeType : byte
    {
       gisShapeTypeUnknown = 0,
       gisShapeTypeDeleted = 1,
       gisShapeTypePoint = 2,
       gisShapeTypeMultiPoint = 3,
       gisShapeTypeArc = 4,
       gisShapeTypePolygon = 5,
       gisShapeTypeNull = 6,
       // No shape of this kernel has the multipatch type; a comparison with it is never true.
       gisShapeTypeMultiPatch = 7,
       // Names the application code uses for the members above.
       Unknown = gisShapeTypeUnknown,
       Point = gisShapeTypePoint,
       MultiPoint = gisShapeTypeMultiPoint,
       Arc = gisShapeTypeArc,
       Polygon = gisShapeTypePolygon,
       /// <summary>
       /// MultiPatch, like gisShapeTypeMultiPatch, is 7, and TGIS_ShapeSet has no bit for it.
       /// </summary>
       MultiPatch = gisShapeTypeMultiPatch,
    }

    public enum TGIS_SpinEditMode : byte
    {
       spinVALUE = 0,
       spinUNITS = 1,
       spinSCALE = 2,
    }

    public enum TGIS_SpinEditUnits : byte
    {
       spinTWIPS = 0,
       spinPX = 1,
       spinMM = 2,
       spinIN = 3,
       spinPT = 4,
    }

    public enum TGIS_TopologyCombineType : byte
    {
       gisTopologyCombineTypeUnion = 0,
       gisTopologyCombineTypeIntersection = 1,
       gisTopologyCombineTypeDifference = 2,
       gisTopologyCombineTypeSymmetricalDifference = 3,
       // Names the application code uses for the members above.
       Union = gisTopologyCombineTypeUnion,
    }

    /// <summary>
    /// Undefined is 0, so a new or zeroed units field reads as undefined until set; the numbers run
    /// without gaps to 24.
    /// </summary>
    public enum TGIS_UnitsType : byte
    {
       gisUnitsTypeUndefined = 0,
       gisUnitsTypeLinear = 1,
       gisUnitsTypeMeter = 2,
       gisUnitsTypeKilometer = 3,
       gisUnitsTypeFoot = 4,
       gisUnitsTypeFootUS = 5,
       gisUnitsTypeFootModifiedAmerican = 6,
       gisUnitsTypeFootClarkes = 7,
       gisUnitsTypeFootIndian = 8,
       gisUnitsTypeLink = 9,
       gisUnitsTypeLinkBenoit = 10,
       gisUnitsTypeLinkSears = 11,
       gisUnitsTypeChainBenoit = 12,
       gisUnitsTypeChainSears = 13,
       gisUnitsTypeYardIndian = 14,
       gisUnitsTypeYardSears = 15,
       gisUnitsTypeFathom = 16,
       gisUnitsTypeMileNautical = 17,
       gisUnitsTypeAngular = 18,
       gisUnitsTypeRadian = 19,
       gisUnitsTypeDegreeDecimal = 20,
       gisUnitsTypeMinuteDecimal = 21,
       gisUnitsTypeSecondDecimal = 22,
       gisUnitsTypeGon = 23,
       gisUnitsTypeGrad = 24,
       // Names the application code uses for the members above.
       Meters = gisUnitsTypeMeter,
    }

    /// <summary>
    /// Each of the six gis-prefixed modes has a short twin of the same value from 0 to 5, so either
    /// spelling compares equal.
    /// </summary>
    public enum TGIS_ViewerMode : byte
    {
       gisSelect = 0,
       gisDrag = 1,
       gisZoom = 2,
       gisEdit = 3,
       gisZoomEx = 4,
       gisUserDefined = 5,
       // Names the application code uses for the members above.
       Select = gisSelect,
       Drag = gisDrag,
       Zoom = gisZoom,
       Edit = gisEdit,
       ZoomEx = gisZoomEx,
       UserDefined = gisUserDefined,
    }

    /// <summary>
    /// Levels are numbered in the order written, zcNone 0 to zcMax 3, so any comparison of levels
    /// with &lt; or &gt; relies on that order.
    /// </summary>
    public enum TZCompressionLevel : byte
    {
       zcNone = 0,
       zcFastest = 1,
       zcDefault = 2,
       zcMax = 3,
    }

    /// <summary>
    /// Twelve codes numbered 0..11 in declaration order; a cast from any other byte gives a value
    /// with no name.
    /// </summary>
    public enum T_IMGPixelType : byte
    {
       imgU1 = 0,
       imgU2 = 1,
       imgU4 = 2,
       imgU8 = 3,
       imgS8 = 4,
       imgU16 = 5,
       imgS16 = 6,
       imgU32 = 7,
       imgS32 = 8,
       imgF32 = 9,
       imgF64 = 10,
       imgc64 = 11,
    }
}
