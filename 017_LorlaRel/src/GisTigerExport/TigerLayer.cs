/*
 * Reads fixed-width line records in two layouts and turns each record into a two-point line shape
 * with a fixed set of attribute fields on a GIS vector layer. TigerLayer extends a file reader.
 * The base ReadRecord takes in a record, then this class's ReadRecord splits it into public fields
 * in order. ProcessShape copies those fields onto a shape under encoded field names and adds the
 * start and end points, and DefineLayerFields registers the matching fields on the layer. All
 * three methods branch on the reader's Version, so the layout decides which fields are filled and
 * written, and the nested factory creates TigerLayer instances through a prototype.
 */
namespace GisTigerExport
{
	using System;
	using System.IO;
	using LorlaRel.NDK;
	using Elrevia.Vcl;
	using Elrevia.Delphi;

	/// <summary>
	/// Holds the decoded values of the current record only. Each ReadRecord call overwrites them
	/// and ProcessShape reads whatever is stored at that moment, so a shape must be processed after
	/// its record is read and before the next record replaces the values.
	/// </summary>
	internal class TigerLayer : TigerReader.TigerFileReader
	{
		/// <summary>
		/// The first slot of the record, read before any other field; neither ProcessShape nor
		/// DefineLayerFields uses it.
		/// </summary>
		public char RecordCode;

		/// <summary>
		/// Read from a four-character slot but, like RecordCode, never written to a shape or
		/// defined as a layer field.
		/// </summary>
		public int FeatureCode;

		public string LineId;

		public int Direction;

		public char Side;

		public string NamePrefix;

		public string StreetName;

		public string NameType;

		public string NameSuffix;

		public string CountyCode;

		public string LeftFromAddress;

		public string LeftToAddress;

		public string RightFromAddress;

		public string RightToAddress;

		public bool ValidLeftAddress;

		public bool ValidRightAddress;

		public bool MultiLeft;

		public bool MultiRight;

		public string StartCensusTract;

		public string EndCensusTract;

		/// <summary>
		/// Filled only by the classic layout. The extended layout reads the same two five-character
		/// slots into FipsFromStart and FipsFromEnd instead, so each layout fills one pair and
		/// leaves the other pair untouched.
		/// </summary>
		public int FipsToStart;

		/// <summary>
		/// The extended-layout counterpart of FipsToStart, read from the same position in the
		/// record.
		/// </summary>
		public int FipsFromStart;

		public int FipsToEnd;

		public int FipsFromEnd;

		public char LeftSuffixCode;

		public char RightSuffixCode;

		public char LeftSpecial;

		public char RightSpecial;

		public int LeftCategory;

		public int RightCategory;

		public int LeftOffset;

		public int RightOffset;

		public string LeftCensusBlock;

		public string RightCensusBlock;

		public int LeftBlockGroup;

		public int RightBlockGroup;

		public string LeftPlace;

		public string RightPlace;

		public int LeftLandmark;

		public int RightLandmark;

		public string LeftZipCode;

		public string RightZipCode;

		/// <summary>
		/// The start and end coordinates become the shape's two vertices, start first. Longitudes
		/// are read with ReadCoordinate and latitudes with ReadShortCoordinate.
		/// </summary>
		public double StartLongitude;

		public double StartLatitude;

		public double EndLongitude;

		public double EndLatitude;

		/// <summary>
		/// Never taken from the record. ReadRecord sets these four to empty strings for every
		/// decoded record, yet ProcessShape writes them and DefineLayerFields defines them, with
		/// widths of 60 for the names and 4 for the extras.
		/// </summary>
		public string LeftFullName;

		public string RightFullName;

		public string LeftExtra;

		public string RightExtra;

		/// <summary>
		/// Forces the type initializer of GisLayerTiger to run before any TigerLayer member is
		/// used, so its static setup exists by the time records are read.
		/// </summary>
		static TigerLayer()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerTiger).TypeHandle);
		}

		/// <summary>
		/// Decides the fallback branch. Any Version whose underlying byte value is below 3, or that
		/// equals ClassicLayout exactly, counts as classic; for example, a value of 2 is classic,
		/// while a value of 5 that is not ClassicLayout is not. The extended values are caught by
		/// case labels first, so no method here ever passes them to this check.
		/// </summary>
		private static bool IsClassicFormat(CoreTypes.ReadState2 version)
		{
			return (byte)version < 3 || version == CoreTypes.ReadState2.ClassicLayout;
		}

		/// <summary>
		/// Decodes one record into the public fields. The base reader is called first, then each
		/// Read call takes the next slot in turn, so the order of the statements is the record
		/// layout itself: moving one line shifts every field after it.
		/// </summary>
		protected internal override void ReadRecord(
			[System.Runtime.InteropServices.In]StreamReader b)
		{
			// Called before any of the Read helpers below, which then take the record's slots one
			// after another.
			base.ReadRecord(b);
			{
				// ExtendedLayout and ExtendedLayoutAlt share one branch. Every other Version goes
				// to default, where a record is read only when IsClassicFormat accepts the
				// version.
				switch (Version)
				{
					case CoreTypes.ReadState2.ExtendedLayout:
					case CoreTypes.ReadState2.ExtendedLayoutAlt:
						{
							// Both layouts read identical widths in identical order. They differ
							// only in which FIPS pair receives the two five-character slots that
							// follow the census tracts.
							RecordCode = ReadChar();
							FeatureCode = ReadInt(4);
							LineId = ReadText(10);
							Direction = ReadInt(1);
							Side = ReadChar();
							NamePrefix = ReadText(2);
							StreetName = ReadText(30);
							NameType = ReadText(4);
							NameSuffix = ReadText(2);
							CountyCode = ReadText(3);
							// Four address slots of 11 characters each take 44 characters. The
							// widths given to ReadInt and ReadText before them add up to 4 + 10 +
							// 1 + 2 + 30 + 4 + 2 + 3 = 56, besides the two ReadChar calls.
							LeftFromAddress = ReadText(11);
							LeftToAddress = ReadText(11);
							RightFromAddress = ReadText(11);
							RightToAddress = ReadText(11);
							// Four flags are read in the order valid-left, valid-right,
							// multi-left, multi-right; swapping any two lines would silently
							// exchange their values.
							ValidLeftAddress = ReadFlag();
							ValidRightAddress = ReadFlag();
							MultiLeft = ReadFlag();
							MultiRight = ReadFlag();
							StartCensusTract = ReadText(5);
							EndCensusTract = ReadText(5);
							// The extended layout stores these two slots in the From pair; the
							// classic branch puts the same slots into the To pair.
							FipsFromStart = ReadInt(5);
							FipsFromEnd = ReadInt(5);
							LeftSuffixCode = ReadChar();
							RightSuffixCode = ReadChar();
							LeftSpecial = ReadChar();
							RightSpecial = ReadChar();
							LeftCategory = ReadInt(2);
							RightCategory = ReadInt(2);
							LeftOffset = ReadInt(3);
							RightOffset = ReadInt(3);
							LeftCensusBlock = ReadText(5);
							RightCensusBlock = ReadText(5);
							LeftBlockGroup = ReadInt(5);
							RightBlockGroup = ReadInt(5);
							LeftPlace = ReadText(5);
							RightPlace = ReadText(5);
							LeftLandmark = ReadInt(6);
							RightLandmark = ReadInt(6);
							LeftZipCode = ReadText(4);
							RightZipCode = ReadText(4);
							// Each endpoint is read as longitude, then latitude, the same order
							// ProcessShape passes them to GisPoint.
							StartLongitude = ReadCoordinate();
							StartLatitude = ReadShortCoordinate();
							EndLongitude = ReadCoordinate();
							EndLatitude = ReadShortCoordinate();
							// These values are not present in the layout, so they are set to empty
							// strings, giving ProcessShape a value to write for their fields.
							LeftFullName = "";
							RightFullName = "";
							LeftExtra = "";
							RightExtra = "";
						}
						break;

					default:
						// A version that is neither extended nor classic passes through without
						// reading anything, so the fields keep the values of the previous record.
						if (IsClassicFormat(Version))
						{
							RecordCode = ReadChar();
							FeatureCode = ReadInt(4);
							LineId = ReadText(10);
							Direction = ReadInt(1);
							Side = ReadChar();
							NamePrefix = ReadText(2);
							StreetName = ReadText(30);
							NameType = ReadText(4);
							NameSuffix = ReadText(2);
							CountyCode = ReadText(3);
							LeftFromAddress = ReadText(11);
							LeftToAddress = ReadText(11);
							RightFromAddress = ReadText(11);
							RightToAddress = ReadText(11);
							ValidLeftAddress = ReadFlag();
							ValidRightAddress = ReadFlag();
							MultiLeft = ReadFlag();
							MultiRight = ReadFlag();
							StartCensusTract = ReadText(5);
							EndCensusTract = ReadText(5);
							// The classic layout fills the To pair from the slots the extended
							// layout reads into the From pair.
							FipsToStart = ReadInt(5);
							FipsToEnd = ReadInt(5);
							LeftSuffixCode = ReadChar();
							RightSuffixCode = ReadChar();
							LeftSpecial = ReadChar();
							RightSpecial = ReadChar();
							LeftCategory = ReadInt(2);
							RightCategory = ReadInt(2);
							LeftOffset = ReadInt(3);
							RightOffset = ReadInt(3);
							LeftCensusBlock = ReadText(5);
							RightCensusBlock = ReadText(5);
							LeftBlockGroup = ReadInt(5);
							RightBlockGroup = ReadInt(5);
							LeftPlace = ReadText(5);
							RightPlace = ReadText(5);
							LeftLandmark = ReadInt(6);
							RightLandmark = ReadInt(6);
							LeftZipCode = ReadText(4);
							RightZipCode = ReadText(4);
							StartLongitude = ReadCoordinate();
							StartLatitude = ReadShortCoordinate();
							EndLongitude = ReadCoordinate();
							EndLatitude = ReadShortCoordinate();
							LeftFullName = "";
							RightFullName = "";
							LeftExtra = "";
							RightExtra = "";
						}
						break;
				}
			}
		}

		/// <summary>
		/// Copies the current record's fields onto the shape as attributes, then appends the start
		/// and end points to make a two-vertex line. The field names are the same encoded strings
		/// that DefineLayerFields registers, so adding, renaming or removing a field means changing
		/// both methods, and both branches in each.
		/// </summary>
		protected internal override void ProcessShape(
			[System.Runtime.InteropServices.In]LorlaRel.NDK.TGIS_Shape b)
		{
			{
				// Branches the same way as ReadRecord. For a version outside both branches the
				// shape is left as it arrived, with no attributes set and no points added.
				switch (Version)
				{
					case CoreTypes.ReadState2.ExtendedLayout:
					case CoreTypes.ReadState2.ExtendedLayoutAlt:
						{
							// Values are written in the same order in which DefineLayerFields adds
							// the fields. Each name goes through TextHelpers.DecodeBase64Unicode
							// again on every call, for every shape.
							b.SetField(TextHelpers.DecodeBase64Unicode("VABMAEkARAA="), LineId);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBJAEQARQAxAA=="), Direction);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBPAFUAUgBDAEUA"), Side);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBFAEQASQBSAFAA"), NamePrefix);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBFAE4AQQBNAEUA"), StreetName);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBFAFQAWQBQAEUA"), NameType);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBFAEQASQBSAFMA"), NameSuffix);
							b.SetField(TextHelpers.DecodeBase64Unicode("QwBGAEMAQwA="), CountyCode);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBSAEEARABEAEwA"), LeftFromAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABPAEEARABEAEwA"), LeftToAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBSAEEARABEAFIA"), RightFromAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABPAEEARABEAFIA"), RightToAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBSAEkAQQBEAEQATAA="), ValidLeftAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABPAEkAQQBEAEQATAA="), ValidRightAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBSAEkAQQBEAEQAUgA="), MultiLeft);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABPAEkAQQBEAEQAUgA="), MultiRight);
							b.SetField(TextHelpers.DecodeBase64Unicode("WgBJAFAATAA="), StartCensusTract);
							b.SetField(TextHelpers.DecodeBase64Unicode("WgBJAFAAUgA="), EndCensusTract);
							// The extended branch writes the From pair under names that differ
							// from those the classic branch uses for the To pair, so the two
							// layouts produce differently named columns for these slots.
							b.SetField(TextHelpers.DecodeBase64Unicode("QQBJAEEATgBIAEgARgBQAEwA"), FipsFromStart);
							b.SetField(TextHelpers.DecodeBase64Unicode("QQBJAEEATgBIAEgARgBQAFIA"), FipsFromEnd);
							b.SetField(TextHelpers.DecodeBase64Unicode("QQBJAEgASABUAEwASQBMAA=="), LeftSuffixCode);
							b.SetField(TextHelpers.DecodeBase64Unicode("QQBJAEgASABUAEwASQBSAA=="), RightSuffixCode);
							b.SetField(TextHelpers.DecodeBase64Unicode("QwBFAE4AUwBVAFMAMQA="), LeftSpecial);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), RightSpecial);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBUAEEAVABFAEwA"), LeftCategory);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBUAEEAVABFAFIA"), RightCategory);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), LeftOffset);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), RightOffset);
							b.SetField(TextHelpers.DecodeBase64Unicode("QwBPAFUAUwBVAEIATAA="), LeftCensusBlock);
							b.SetField(TextHelpers.DecodeBase64Unicode("QwBPAFUAUwBVAEIAUgA="), RightCensusBlock);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBVAEIATQBDAEQATAA="), LeftBlockGroup);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBVAEIATQBDAEQAUgA="), RightBlockGroup);
							b.SetField(TextHelpers.DecodeBase64Unicode("UABMAEEAQwBFAEwA"), LeftPlace);
							b.SetField(TextHelpers.DecodeBase64Unicode("UABMAEEAQwBFAFIA"), RightPlace);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABSAEEAQwBUAEwA"), LeftLandmark);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABSAEEAQwBUAFIA"), RightLandmark);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), LeftZipCode);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), RightZipCode);
							b.SetField(TextHelpers.DecodeBase64Unicode("TgBBAE0ARQBMAA=="), LeftFullName);
							b.SetField(TextHelpers.DecodeBase64Unicode("TgBBAE0ARQBSAA=="), RightFullName);
							b.SetField(TextHelpers.DecodeBase64Unicode("WgBJAFAANABMAA=="), LeftExtra);
							b.SetField(TextHelpers.DecodeBase64Unicode("WgBJAFAANABSAA=="), RightExtra);
							// The start point is added before the end point, so the shape's vertex
							// order follows the record's start-to-end order.
							b.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint(StartLongitude, StartLatitude));
							b.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint(EndLongitude, EndLatitude));
						}
						break;

					default:
						// Runs only for classic versions; any other version leaves the shape
						// unchanged.
						if (IsClassicFormat(Version))
						{
							b.SetField(TextHelpers.DecodeBase64Unicode("VABMAEkARAA="), LineId);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBJAEQARQAxAA=="), Direction);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBPAFUAUgBDAEUA"), Side);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBFAEQASQBSAFAA"), NamePrefix);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBFAE4AQQBNAEUA"), StreetName);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBFAFQAWQBQAEUA"), NameType);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBFAEQASQBSAFMA"), NameSuffix);
							b.SetField(TextHelpers.DecodeBase64Unicode("QwBGAEMAQwA="), CountyCode);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBSAEEARABEAEwA"), LeftFromAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABPAEEARABEAEwA"), LeftToAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBSAEEARABEAFIA"), RightFromAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABPAEEARABEAFIA"), RightToAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBSAEkAQQBEAEQATAA="), ValidLeftAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABPAEkAQQBEAEQATAA="), ValidRightAddress);
							b.SetField(TextHelpers.DecodeBase64Unicode("RgBSAEkAQQBEAEQAUgA="), MultiLeft);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABPAEkAQQBEAEQAUgA="), MultiRight);
							b.SetField(TextHelpers.DecodeBase64Unicode("WgBJAFAATAA="), StartCensusTract);
							b.SetField(TextHelpers.DecodeBase64Unicode("WgBJAFAAUgA="), EndCensusTract);
							// The classic branch writes the To pair here, under its own names.
							b.SetField(TextHelpers.DecodeBase64Unicode("QQBJAEEATgBIAEgATAA="), FipsToStart);
							b.SetField(TextHelpers.DecodeBase64Unicode("QQBJAEEATgBIAEgAUgA="), FipsToEnd);
							b.SetField(TextHelpers.DecodeBase64Unicode("QQBJAEgASABUAEwASQBMAA=="), LeftSuffixCode);
							b.SetField(TextHelpers.DecodeBase64Unicode("QQBJAEgASABUAEwASQBSAA=="), RightSuffixCode);
							b.SetField(TextHelpers.DecodeBase64Unicode("QwBFAE4AUwBVAFMAMQA="), LeftSpecial);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), RightSpecial);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBUAEEAVABFAEwA"), LeftCategory);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBUAEEAVABFAFIA"), RightCategory);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), LeftOffset);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), RightOffset);
							b.SetField(TextHelpers.DecodeBase64Unicode("QwBPAFUAUwBVAEIATAA="), LeftCensusBlock);
							b.SetField(TextHelpers.DecodeBase64Unicode("QwBPAFUAUwBVAEIAUgA="), RightCensusBlock);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBVAEIATQBDAEQATAA="), LeftBlockGroup);
							b.SetField(TextHelpers.DecodeBase64Unicode("UwBVAEIATQBDAEQAUgA="), RightBlockGroup);
							b.SetField(TextHelpers.DecodeBase64Unicode("UABMAEEAQwBFAEwA"), LeftPlace);
							b.SetField(TextHelpers.DecodeBase64Unicode("UABMAEEAQwBFAFIA"), RightPlace);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABSAEEAQwBUAEwA"), LeftLandmark);
							b.SetField(TextHelpers.DecodeBase64Unicode("VABSAEEAQwBUAFIA"), RightLandmark);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), LeftZipCode);
							b.SetField(TextHelpers.DecodeBase64Unicode(""), RightZipCode);
							b.SetField(TextHelpers.DecodeBase64Unicode("TgBBAE0ARQBMAA=="), LeftFullName);
							b.SetField(TextHelpers.DecodeBase64Unicode("TgBBAE0ARQBSAA=="), RightFullName);
							b.SetField(TextHelpers.DecodeBase64Unicode("WgBJAFAANABMAA=="), LeftExtra);
							b.SetField(TextHelpers.DecodeBase64Unicode("WgBJAFAANABSAA=="), RightExtra);
							// The same two-point geometry as the extended branch: the start point
							// first, then the end point.
							b.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint(StartLongitude, StartLatitude));
							b.AddPoint(LorlaRel.NDK.Units.GisDefs.GisPoint(EndLongitude, EndLatitude));
						}
						break;
				}
			}
		}

		/// <summary>
		/// Registers the attribute fields that ProcessShape fills, each with a type and a width,
		/// and zero as the last argument in every call. For most fields the width follows the read
		/// width, for example 30 for the street name read with ReadText(30) and 11 for each
		/// address; the four flags become boolean fields of width 1.
		/// </summary>
		protected internal void DefineLayerFields(
			[System.Runtime.InteropServices.In]LorlaRel.NDK.TGIS_LayerVector b)
		{
			{
				// Uses the same Version split as ReadRecord and ProcessShape; a version outside
				// both branches adds no fields to the layer.
				switch (Version)
				{
					case CoreTypes.ReadState2.ExtendedLayout:
					case CoreTypes.ReadState2.ExtendedLayoutAlt:
						{
							// The AddField calls follow the same order as the SetField calls in
							// ProcessShape, which keeps the two lists easy to compare.
							b.AddField(TextHelpers.DecodeBase64Unicode("VABMAEkARAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 10, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBJAEQARQAxAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBPAFUAUgBDAEUA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBFAEQASQBSAFAA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBFAE4AQQBNAEUA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 30, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBFAFQAWQBQAEUA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBFAEQASQBSAFMA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 2, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QwBGAEMAQwA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 3, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBSAEEARABEAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 11, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABPAEEARABEAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 11, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBSAEEARABEAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 11, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABPAEEARABEAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 11, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBSAEkAQQBEAEQATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeBoolean, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABPAEkAQQBEAEQATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeBoolean, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBSAEkAQQBEAEQAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeBoolean, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABPAEkAQQBEAEQAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeBoolean, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("WgBJAFAATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("WgBJAFAAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							// Numeric fields for the From pair, five wide to match ReadInt(5);
							// only the extended branch defines these names.
							b.AddField(TextHelpers.DecodeBase64Unicode("QQBJAEEATgBIAEgARgBQAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QQBJAEEATgBIAEgARgBQAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QQBJAEgASABUAEwASQBMAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QQBJAEgASABUAEwASQBSAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QwBFAE4AUwBVAFMAMQA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBUAEEAVABFAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 2, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBUAEEAVABFAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 2, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 3, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 3, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QwBPAFUAUwBVAEIATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QwBPAFUAUwBVAEIAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBVAEIATQBDAEQATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBVAEIATQBDAEQAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UABMAEEAQwBFAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UABMAEEAQwBFAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABSAEEAQwBUAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 6, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABSAEEAQwBUAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 6, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
							// The name fields are the widest here at 60, though ReadRecord only
							// ever stores empty strings in them.
							b.AddField(TextHelpers.DecodeBase64Unicode("TgBBAE0ARQBMAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 60, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("TgBBAE0ARQBSAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 60, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("WgBJAFAANABMAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("WgBJAFAANABSAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
						}
						break;

					default:
						if (IsClassicFormat(Version))
						{
							b.AddField(TextHelpers.DecodeBase64Unicode("VABMAEkARAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 10, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBJAEQARQAxAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBPAFUAUgBDAEUA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBFAEQASQBSAFAA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBFAE4AQQBNAEUA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 30, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBFAFQAWQBQAEUA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBFAEQASQBSAFMA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 2, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QwBGAEMAQwA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 3, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBSAEEARABEAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 11, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABPAEEARABEAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 11, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBSAEEARABEAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 11, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABPAEEARABEAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 11, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBSAEkAQQBEAEQATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeBoolean, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABPAEkAQQBEAEQATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeBoolean, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("RgBSAEkAQQBEAEQAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeBoolean, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABPAEkAQQBEAEQAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeBoolean, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("WgBJAFAATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("WgBJAFAAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							// The classic counterpart: the To pair's names, with the same type and
							// width as the extended From pair.
							b.AddField(TextHelpers.DecodeBase64Unicode("QQBJAEEATgBIAEgATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QQBJAEEATgBIAEgAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QQBJAEgASABUAEwASQBMAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QQBJAEgASABUAEwASQBSAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QwBFAE4AUwBVAFMAMQA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 1, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBUAEEAVABFAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 2, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBUAEEAVABFAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 2, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 3, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 3, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QwBPAFUAUwBVAEIATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("QwBPAFUAUwBVAEIAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBVAEIATQBDAEQATAA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UwBVAEIATQBDAEQAUgA="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UABMAEEAQwBFAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("UABMAEEAQwBFAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 5, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABSAEEAQwBUAEwA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 6, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("VABSAEEAQwBUAFIA"), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeNumber, 6, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode(""), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("TgBBAE0ARQBMAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 60, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("TgBBAE0ARQBSAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 60, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("WgBJAFAANABMAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
							b.AddField(TextHelpers.DecodeBase64Unicode("WgBJAFAANABSAA=="), LorlaRel.NDK.TGIS_FieldType.gisFieldTypeString, 4, 0);
						}
						break;
				}
			}
		}

		/// <summary>
		/// A class-reference style factory. It records the TigerLayer type handle, takes the base
		/// reader's prototype as its parent and gives out new TigerLayer objects through
		/// CreateInstance; the attributes hide it from COM and mark it as not CLS-compliant.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class TigerLayerFactory : TigerReader.TigerFileReader.ReaderClass
		{
			/// <summary>
			/// A shared factory instance, assigned once in the static constructor.
			/// </summary>
			public static TigerLayer.TigerLayerFactory Prototype2;
			public TigerLayerFactory()
			{
				// Ties this factory to the TigerLayer type and reads the base reader's static
				// Prototype as its parent each time a factory is constructed.
				FInstanceTypeHandle = typeof(TigerLayer).TypeHandle;
				FClassParent = TigerReader.TigerFileReader.ReaderClass.Prototype;
			}
			/// <summary>
			/// Creates Prototype2 first and then forces TigerLayer's type initializer, which also
			/// runs GisLayerTiger's, so both types are initialized once the factory type is first
			/// touched.
			/// </summary>
			static TigerLayerFactory()
			{
				Prototype2 = new TigerLayer.TigerLayerFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TigerLayer).TypeHandle);
			}
			/// <summary>
			/// Returns a new TigerLayer typed as object; each call gives a separate reader whose
			/// record fields start at their default values.
			/// </summary>
			public virtual object CreateInstance()
			{
				object b = new TigerLayer();
				return b;
			}
		}
	}

}
