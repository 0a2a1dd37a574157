/*
 * Reads a data set spread over several module files, each opened through a TGIS_FileSDTS_ISO8211
 * parser on a path built from FRoot. Open reads the catalog, then the module holding per-module
 * record counts, then the other catalog-listed modules. Every reader works the same way: take the
 * parser's DDA entries, give each recognised field name or entry tag a fixed Offset, size the
 * target array, then call ReadNextRecord until it returns false, pairing directory entry k + 1
 * with DDA entry k for ExtractFieldValues and parseSingle. Results land in the F-prefixed arrays
 * and FIden, and several readers set a bit in FModules.
 */
namespace LorlaRel.NDK
{
	using System;
	using System.ComponentModel;
	using LorlaRel.NDK.Units;

	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileSDTS")]
	public partial class TGIS_FileSDTS: System.IDisposable
	{
		#region declarations

		/// <summary>
		/// Folder prefix that module file names are appended to. Open sets it twice: once before
		/// readCATD and again to the absolute folder before any other reader runs. ModuleFilePath
		/// rejects names that resolve outside it.
		/// </summary>
		protected internal string FRoot;
		/// <summary>
		/// Bit set of modules that have been read. Open clears it right after readCATD, so the
		/// catalog itself never sets a bit. readRSDF, readIREF and readXREF set their bit only when
		/// at least one record was read; readLDEF, readSTAT, readIDEN, readCATS and readCELL set
		/// theirs unconditionally.
		/// </summary>
		protected internal FileSdtsEnums.ModuleFlags FModules;
		/// <summary>
		/// Filled from the one record readIDEN reads. IsSRPE, IsSTVP and GetFullInfo read it
		/// without checking FModules, so before readIDEN they see default values.
		/// </summary>
		protected internal TGIS_FileSDTS_Ident FIden;
		/// <summary>
		/// Catalog entries built by readCATD, one per record. Open and readRSDF/readLDEF find each
		/// module's file through sNAME, sEXTR and sFIL here. readSTAT writes iNREC and iNSAD back
		/// into these entries, and later readers size their arrays from iNREC.
		/// </summary>
		protected internal TGIS_FileSDTS_CatDir[] FCatd;
		protected internal TGIS_FileSDTS_CatSpat[] FCats;
		protected internal TGIS_FileSDTS_IntRef[] FIref;
		protected internal TGIS_FileSDTS_ExtSpRef[] FXref;
		protected internal TGIS_FileSDTS_SpDomain[] FSpdm;
		protected internal TGIS_FileSDTS_DataDirDef[] FDddf;
		protected internal TGIS_FileSDTS_DataDirDom[] FDdom;
		protected internal TGIS_FileSDTS_DataDirSch[] FDdsh;
		/// <summary>
		/// Sized from the catalog's iNREC by readRSDF. readCELL reads sTIFT from entry 0, so
		/// readRSDF must have loaded at least one record before readCELL runs.
		/// </summary>
		protected internal TGIS_FileSDTS_RasterDef[] FRsdf;
		protected internal TGIS_FileSDTS_LayerDef[] FLdef;
		/// <summary>
		/// Point records. readPNTS appends after any existing entries instead of replacing them, so
		/// repeated calls accumulate.
		/// </summary>
		protected internal TGIS_FileSDTS_Point[] FPTNT;
		/// <summary>
		/// Line records. readLINE appends after existing entries and grows the array in steps of 10
		/// when the expected count runs out.
		/// </summary>
		protected internal TGIS_FileSDTS_Line[] FLINE;
		protected internal TGIS_FileSDTS_Polygon[] FPOLY;
		/// <summary>
		/// Primary attribute records. readATPR appends and grows this array the same way readLINE
		/// grows FLINE.
		/// </summary>
		protected internal TGIS_FileSDTS_AttrbPrim[] FATPR;
		protected internal TGIS_FileSDTS_AttrbSec[] FATSC;
		/// <summary>
		/// Set by Dispose so that a second Dispose call skips all the clearing work.
		/// </summary>
		protected internal bool Disposed_;
		#endregion

		#region StatRecord

		/// <summary>
		/// Counts for one module as read from the count module. ParseStatRecord fills RecordName
		/// from one named text field and the two counts from two named integer fields. readSTAT
		/// then copies ParsedCount and AddressCount into the catalog entry whose sNAME matches
		/// RecordName.
		/// </summary>
		[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
		internal struct StatRecord
		{
			public string RecordName;
			public int ParsedCount;
			public int AddressCount;
			/// <summary>
			/// Forces the GisFileSDTS unit's class constructor to run before StatRecord is first
			/// touched, so that unit's static state is ready. The outer class's static constructor
			/// does the same.
			/// </summary>
			static StatRecord()
			{
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
			}
		}
		#endregion StatRecord

		#region fixDDAField(PT)
		/// <summary>
		/// Prepares the fields of one DDA entry that hold a three-part coordinate. Three fixed
		/// one-letter names get Offsets e, e + 8 and e + 16, and their binary type codes are
		/// remapped. readRSDF passes 112 (giving 112, 120, 128); the point, line and cell readers
		/// pass 0 (giving 0, 8, 16). Running it twice on the same entry changes nothing more,
		/// because the remapped codes no longer match the tests.
		/// </summary>
		internal void SetBinaryFieldOffsets([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAEntry b, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.DefaultParameterValue(0)] int e)
		{
			int f = 0;
			int c;
			// i is the last field index; an entry with no Fields gives -1 and the loop body never
			// runs.
			int i = (b.Fields != null ? b.Fields.Length : 0) - 1;
			c = f;
			if (i >= c)
			{
				i ++;
				do 
				{
					// Type code 73 becomes 82 before the name tests, for every field of the entry
					// whatever its name. Elsewhere in this class 82 and 83 are handled as the
					// 8-byte numeric kind, so these fields are later read as that kind.
					if (b.Fields[c].DataType == ((Elrevia.Delphi.AnsiChar)73))
					{
						b.Fields[c].DataType = ((Elrevia.Delphi.AnsiChar)82);
					}
					// Names are compared one at a time and only the first match applies. A field
					// matching none of the three keeps its Offset, but the 73-to-82 change above
					// still applies to it.
					if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(b.Fields[c].Name), TextHelpers.DecodeBase64Unicode("WAA=")) == 0)
					{
						b.Fields[c].Offset = e;
						if (b.Fields[c].DataType == ((Elrevia.Delphi.AnsiChar)66))
						{
							b.Fields[c].DataType = ((Elrevia.Delphi.AnsiChar)72);
						}
					}
					else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(b.Fields[c].Name), TextHelpers.DecodeBase64Unicode("WQA=")) == 0)
					{
						b.Fields[c].Offset = e + 8;
						if (b.Fields[c].DataType == ((Elrevia.Delphi.AnsiChar)66))
						{
							b.Fields[c].DataType = ((Elrevia.Delphi.AnsiChar)72);
						}
					}
					else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(b.Fields[c].Name), TextHelpers.DecodeBase64Unicode("WgA=")) == 0)
					{
						b.Fields[c].Offset = (e + 16);
						if (b.Fields[c].DataType == ((Elrevia.Delphi.AnsiChar)66))
						{
							b.Fields[c].DataType = ((Elrevia.Delphi.AnsiChar)86);
						}
					}
					c ++;
				}
				while (c != i);
			}
		}
		#endregion fixDDAField

		#region getString
		/// <summary>
		/// Reads text from b starting at c, up to byte 31 (the ASCII unit separator) or up to the
		/// budget e. Both c and e are updated in place so the next call continues after the
		/// terminator. Example: b = {65, 66, 31, 67}, c = 0, e = 4. The terminator is found at
		/// index 2, so two bytes are copied, c becomes 3 and e becomes 1.
		/// </summary>
		internal string ReadTerminatedString([System.Runtime.InteropServices.In] byte[] b, ref int c, ref int e)
		{
			string r = default(string);
			int f;
			int i;
			int n;
			int coy = (-1);
			int cdj = c;
			i = (b != null ? b.Length : 0) - 1;
			f = cdj;
			// The scan runs to the end of b, not just to c + e, so a terminator beyond the budget
			// can still be found. The clamp below then limits the length.
			if (i >= f)
			{
				i ++;
				do 
				{
					if (b[f] == 31)
					{
						coy = (f - c);
						break;
					}
					f ++;
				}
				while (f != i);
			}
			// With no terminator anywhere after c, the length becomes e - 1. The byte after the
			// copied run is then stepped over as if it were the terminator.
			if (coy == (-1))
			{
				n = (e - 1);
			}
			else
			{
				n = coy;
			}
			// A terminator farther than e bytes away is treated like a missing one: the length
			// becomes e - 1, so the copy never exceeds the caller's budget.
			if (n > e)
			{
				n = (e - 1);
			}
			e -= (n + 1);
			byte[] s = new byte[(n < 0) ? 0 : n];
			System.Buffer.BlockCopy(((System.Array)(b)), c, ((System.Array)(s)), 0, n);
			r = Elrevia.Delphi.Units.System.bef(s);
			c += (n + 1);
			return r;
		}
		#endregion getString

		#region getNumber
		/// <summary>
		/// Copies exactly e bytes of b starting at c and converts them to a string. Unlike
		/// ReadTerminatedString, it does not look for a terminator and leaves c unchanged even
		/// though c is passed by ref. readATPR, its only caller here, reads once per record and
		/// does not reuse the position.
		/// </summary>
		internal string ReadFixedString([System.Runtime.InteropServices.In] byte[] b, ref int c, [System.Runtime.InteropServices.In] int e)
		{
			string r = default(string);
			byte[] t = new byte[(e < 0) ? 0 : e];
			System.Buffer.BlockCopy(((System.Array)(b)), c, ((System.Array)(t)), 0, e);
			r = Elrevia.Delphi.Units.System.bef(t);
			return r;
		}
		#endregion getNumber

		#region getLexicalField
		/// <summary>
		/// Maps a format name to a bit width: 8, 16, 24, 32 or 64, depending on which group of
		/// fixed names matches first. Any other name gives 0. The groups are tested in that order,
		/// so a name present in two groups gets the smaller width.
		/// </summary>
		internal int GetBinaryWidth([System.Runtime.InteropServices.In] string b)
		{
			int c = 0;
			if ((Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("")) == 0) || (Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("QgBVAEkAOAA=")) == 0))
			{
				c = 8;
			}
			else if ((Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("QgBJADEANgA=")) == 0) || (Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("QgBVAEkAMQA2AA==")) == 0))
			{
				c = 16;
			}
			else if ((Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("QgBJADIANAA=")) == 0) || (Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("AA==")) == 0))
			{
				c = 24;
			}
			else if ((Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("QgA=")) == 0) || (Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("QgBJADMAMgA=")) == 0) || (Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("AA==")) == 0) || (Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("QgBGAFAAMwAyAA==")) == 0))
			{
				c = 32;
			}
			else if (Elrevia.Delphi.Units.System.bdb(b, TextHelpers.DecodeBase64Unicode("AA==")) == 0)
			{
				c = 64;
			}
			return c;
		}
		#endregion getLexicalField
		#region getNumberFields
		/// <summary>
		/// Returns how many repetitions of the field group c a directory entry holds. This count
		/// sizes every repeated array before the ParseRepeated and Parse helpers fill it. Two cases
		/// exist: variable-length groups (first field Length 0) are counted by terminators, and
		/// fixed-length groups by dividing the byte length.
		/// </summary>
		internal int CountElements([System.Runtime.InteropServices.In] TGIS_FileSDTS_DirEntry b, [System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] c)
		{
			int e;
			int f;
			int i;
			int n;
			int p;
			// Variable-length case. i starts at 1 and rises by one for each byte 31 found in Data
			// from Offset through Offset + Length, inclusive. The total is then divided by the
			// number of fields per group. Example: 3 terminators and 2 fields give (1 + 3) / 2 = 2
			// repetitions.
			if ((c[0].Length) == 0)
			{
				i = 1;
				e = (b.Offset);
				f = (b.Offset + b.Length);
				while (true)
				{
					if (e <= f)
					{
						do 
						{
							if (b.Data[e] == 31)
							{
								break;
							}
							e ++;
						}
						while (e <= f);
					}
					if (e > f)
					{
						break;
					}
					e ++;
					i ++;
				}
				// Integer division, so a partial last group is dropped: 5 items across 2 fields
				// give 2.
				i /= (c != null ? c.Length : 0);
			}
			else
			{
				// Fixed-length case. The group width is the sum of the field Lengths, and the
				// entry's Length divided by that width is the count. Example: fields of 4 and 6
				// bytes in a 30-byte entry give 30 / 10 = 3.
				i = 0;
				int t = 0;
				n = (c != null ? c.Length : 0) - 1;
				p = t;
				if (n >= p)
				{
					n ++;
					do 
					{
						i += c[p].Length;
						p ++;
					}
					while (p != n);
				}
				i = b.Length / i;
			}
			return i;
		}
		#endregion getNumberFields
		#region parseNumberFields
		/// <summary>
		/// Decodes f repetitions of the group c from entry b and packs the first field's value of
		/// each into the raw buffer e. Integer values (type 73) go as 4-byte ints at p * 4; values
		/// of type 82 or 83 go as 8-byte doubles at p * 8. readCELLRecord sizes e as count times
		/// that width, so each repetition has its slot.
		/// </summary>
		internal void ParseRepeatedRecord(ref TGIS_FileSDTS_DirEntry b, [System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] c, [System.Runtime.InteropServices.In] byte[] e, [System.Runtime.InteropServices.In] int f)
		{
			FieldSets.FieldHolder i;
			// The holder shares the array c, so the Value changes made by NormalizeHolderValues
			// are visible through c as well.
			i.Fields = c;
			int r = 0;
			int n = f - 1;
			int p = r;
			if (n >= p)
			{
				n ++;
				do 
				{
					ExtractFieldValues(ref b, i.Fields, p);
					NormalizeHolderValues(ref i);
					// Only the first field's type picks the packing. With any other type nothing
					// is written, matching readCELLRecord's zero width for such types, so the
					// buffer is never overrun.
					if (i.Fields[0].DataType == ((Elrevia.Delphi.AnsiChar)73))
					{
						// StrToIntDef with default 0 makes a blank or non-numeric value store 0
						// instead of throwing. Trim removes padding from fixed-width text first.
						System.Buffer.BlockCopy(new int[] { Elrevia.Vcl.Units.SysUtils.StrToIntDef(Elrevia.Vcl.Units.SysUtils.Trim(i.Fields[0].Value), 0) }, 0, e, p * 4, 4);
					}
					else if (((byte)i.Fields[0].DataType >= 82) && ((byte)i.Fields[0].DataType < 84))
					{
						System.Buffer.BlockCopy(new double[] { LorlaRel.NDK.Units.GisDefs.DotStrToFloat(i.Fields[0].Value) }, 0, e, p * 8, 8);
					}
					p ++;
				}
				while (p != n);
			}
		}
		#endregion parseNumberFields

		#region parseLongNumberFields
		/// <summary>
		/// Decodes f repetitions of group c from b and stores each first field's trimmed value as
		/// an integer in e[p]. Unparsable text gives 0. readCELLRecord uses it for an index list,
		/// sizing e with CountElements beforehand.
		/// </summary>
		internal void ParseRepeatedIntegers(ref TGIS_FileSDTS_DirEntry b, [System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] c, [System.Runtime.InteropServices.In] int[] e, [System.Runtime.InteropServices.In] int f)
		{
			IntFieldSets.SdtsFieldRecord i;
			i.Fields = c;
			int r = 0;
			int n = f - 1;
			int p = r;
			if (n >= p)
			{
				n ++;
				do 
				{
					ExtractFieldValues(ref b, i.Fields, p);
					NormalizeIntValues(ref i);
					e[p] = Elrevia.Vcl.Units.SysUtils.StrToIntDef(Elrevia.Vcl.Units.SysUtils.Trim(i.Fields[0].Value), 0);
					p ++;
				}
				while (p != n);
			}
		}
		#endregion parseLongNumberFields

		#region parseDoubleNumberFields
		/// <summary>
		/// Decodes f repetitions and stores each first field's value as a double in e[p] via
		/// DotStrToFloat. readRSDF uses it for three coordinate lists, each sized with
		/// CountElements first.
		/// </summary>
		internal void ParseRepeatedDoubles(ref TGIS_FileSDTS_DirEntry b, [System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] c, [System.Runtime.InteropServices.In] double[] e, [System.Runtime.InteropServices.In] int f)
		{
			DoubleFieldSets.FieldList i;
			i.Fields = c;
			int r = 0;
			int n = f - 1;
			int p = r;
			if (n >= p)
			{
				n ++;
				do 
				{
					ExtractFieldValues(ref b, i.Fields, p);
					NormalizeDoubleValues(ref i);
					e[p] = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(i.Fields[0].Value);
					p ++;
				}
				while (p != n);
			}
		}
		#endregion parseDoubleNumberFields

		#region fillNumberFields

		/// <summary>
		/// For each i from 0 to f - 1, extracts repetition i of entry b into the field array c and
		/// hands c to e[i].parseSingle. Every caller passes e's own length as f, after sizing e
		/// with CountElements, so one element is filled per repetition. c is reused for each
		/// repetition, so each parseSingle sees that repetition's values.
		/// </summary>
		internal void ParseExtRefs(TGIS_FileSDTS_DirEntry b, TGIS_FileSDTS_DDAField[] c, TGIS_FileSDTS_ExtRef[] e, [System.Runtime.InteropServices.In] int f)
		{
			int p = 0;
			int i;
			int n = f - 1;
			i = p;
			if (n >= i)
			{
				n ++;
				do 
				{
					ExtractFieldValues(ref b, c, i);
					e[i].parseSingle(c);
					i ++;
				}
				while (i != n);
			}
		}
		#endregion fillNumberFields

		#region fillNumberFieldsV
		/// <summary>
		/// Same loop as ParseExtRefs, filling vertical attribute elements; readXREF is the caller.
		/// </summary>
		internal void ParseVertAttribs(TGIS_FileSDTS_DirEntry b, TGIS_FileSDTS_DDAField[] c, TGIS_FileSDTS_VertAttrb[] e, [System.Runtime.InteropServices.In] int f)
		{
			int p = 0;
			int i;
			int n = f - 1;
			i = p;
			if (n >= i)
			{
				n ++;
				do 
				{
					ExtractFieldValues(ref b, c, i);
					e[i].parseSingle(c);
					i ++;
				}
				while (i != n);
			}
		}
		#endregion fillNumberFieldsV

		#region fillNumberFieldsS
		/// <summary>
		/// Same loop as ParseExtRefs, filling sounding attribute elements; readXREF is the caller.
		/// </summary>
		internal void ParseSoundAttribs(TGIS_FileSDTS_DirEntry b, TGIS_FileSDTS_DDAField[] c, TGIS_FileSDTS_SoundAttrb[] e, [System.Runtime.InteropServices.In] int f)
		{
			int p = 0;
			int i;
			int n = f - 1;
			i = p;
			if (n >= i)
			{
				n ++;
				do 
				{
					ExtractFieldValues(ref b, c, i);
					e[i].parseSingle(c);
					i ++;
				}
				while (i != n);
			}
		}
		#endregion fillNumberFieldsS

		#region fillNumberFieldS

		/// <summary>
		/// Same loop as ParseExtRefs, filling spatial address elements; readSPDM uses it for the
		/// repeated second entry of each record.
		/// </summary>
		internal void ParseSpatialAddrs(TGIS_FileSDTS_DirEntry b, TGIS_FileSDTS_DDAField[] c, TGIS_FileSDTS_SpatialAddr[] e, [System.Runtime.InteropServices.In] int f)
		{
			int p = 0;
			int i;
			int n = f - 1;
			i = p;
			if (n >= i)
			{
				n ++;
				do 
				{
					ExtractFieldValues(ref b, c, i);
					e[i].parseSingle(c);
					i ++;
				}
				while (i != n);
			}
		}
		#endregion fillNumberFieldS

		#region fillNumberFieldRD

		/// <summary>
		/// Same loop as ParseExtRefs, filling raster dimension extents for one readRSDF record.
		/// </summary>
		internal void ParseRasterDimExts(TGIS_FileSDTS_DirEntry b, TGIS_FileSDTS_DDAField[] c, TGIS_FileSDTS_RasterDimExt[] e, [System.Runtime.InteropServices.In] int f)
		{
			int p = 0;
			int i;
			int n = f - 1;
			i = p;
			if (n >= i)
			{
				n ++;
				do 
				{
					ExtractFieldValues(ref b, c, i);
					e[i].parseSingle(c);
					i ++;
				}
				while (i != n);
			}
		}
		#endregion fillNumberFieldRD

		#region fillNumberFieldLE

		/// <summary>
		/// Same loop as ParseExtRefs, filling layer dimension extents for one readLDEF record.
		/// </summary>
		internal void ParseLayerDimExts(TGIS_FileSDTS_DirEntry b, TGIS_FileSDTS_DDAField[] c, TGIS_FileSDTS_LayerDimExt[] e, [System.Runtime.InteropServices.In] int f)
		{
			int p = 0;
			int i;
			int n = f - 1;
			i = p;
			if (n >= i)
			{
				n ++;
				do 
				{
					ExtractFieldValues(ref b, c, i);
					e[i].parseSingle(c);
					i ++;
				}
				while (i != n);
			}
		}
		#endregion fillNumberFieldLE

		#region readCATD

		/// <summary>
		/// Loads the catalog into FCatd, one entry per record. It must run first, because Open
		/// finds every other module file through these entries. The file is opened as FRoot plus a
		/// fixed name, without going through ModuleFilePath.
		/// </summary>
		protected internal void readCATD()
		{
			int b;
			int c;
			int e;
			TGIS_FileSDTS_DirEntry[] i = default(TGIS_FileSDTS_DirEntry[]);
			TGIS_FileSDTS_DDAEntry[] n;
			byte[] p = new byte[4];
			TGIS_FileSDTS_ISO8211 f = new TGIS_FileSDTS_ISO8211((FRoot + TextHelpers.DecodeBase64Unicode("QwBBAFQARAAuAGQAZABmAA==")));
			try
			{
				// Fields of DDA entry 0 get Offsets 0 to 36 in steps of 4 by name; unmatched
				// fields keep theirs.
				n = f.DDA;
				try
				{
					int bd = 0;
					TGIS_FileSDTS_DDAField[] r = n[0].Fields;
					e = (r != null ? r.Length : 0) - 1;
					c = bd;
					if (e >= c)
					{
						e ++;
						do 
						{
							if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
							{
								n[0].Fields[c].Offset = 0;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
							{
								n[0].Fields[c].Offset = 4;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TgBBAE0ARQA=")) == 0)
							{
								n[0].Fields[c].Offset = 8;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("VABZAFAARQA=")) == 0)
							{
								n[0].Fields[c].Offset = 12;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("VgBPAEwATQA=")) == 0)
							{
								n[0].Fields[c].Offset = 16;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RgBJAEwARQA=")) == 0)
							{
								n[0].Fields[c].Offset = 20;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBFAEMARAA=")) == 0)
							{
								// For this field the type is forced to code 65. The bytes 1 and 65
								// are placed in s and given to bde with p. p is later given to bde
								// again with each record's sRECDType.
								n[0].Fields[c].Offset = 24;
								n[0].Fields[c].DataType = ((Elrevia.Delphi.AnsiChar)65);
								byte[] s = new byte[2];
								s[1] = ((byte)((n[0].Fields[c].DataType)));
								s[0] = 1;
								Elrevia.Delphi.Units.System.bde(ref p, s, 3);
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RQBYAFQAUgA=")) == 0)
							{
								n[0].Fields[c].Offset = 28;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBWAEUAUgA=")) == 0)
							{
								n[0].Fields[c].Offset = 32;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=")) == 0)
							{
								n[0].Fields[c].Offset = 36;
							}
							c ++;
						}
						while (c != e);
					}
				}
				catch (System.Exception dx)
				{
					// An exception while assigning Offsets is caught; i is set to null and baf is
					// set and then cleared. Reading still goes ahead, because i is recreated on
					// the next line.
					object by = dx is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)dx).WrappedException : dx;
					Elrevia.Delphi.Units.System.baf = by;
					i = null;
					Elrevia.Delphi.Units.System.baf = null;
				}
				// Two directory slots per record: slot 1 holds the single data field paired with
				// DDA entry 0.
				i = ResizeArray(i, 2);
				b = 0;
				try
				{
					while (true)
					{
						if (!f.ReadNextRecord(ref i))
						{
							break;
						}
						// FCatd is resized to exactly b + 1 entries per record. Only slots beyond
						// the old length get new TGIS_FileSDTS_CatDir objects. Objects already
						// present at lower indices, for example from an earlier Open, are kept and
						// parsed again.
						TGIS_FileSDTS_CatDir[] z = FCatd;
						int ci = b + 1;
						TGIS_FileSDTS_CatDir[] cx = ResizeArray(z, ci);
						int coy = (z != null ? z.Length : 0);
						if (coy > ci)
						{
							coy = ci;
						}
						while (coy < ci)
						{
							cx[coy] = new TGIS_FileSDTS_CatDir();
							coy ++;
						}
						FCatd = cx;
						ExtractFieldValues(ref i[1], n[0].Fields, 0);
						FCatd[b].parseSingle(n[0].Fields);
						Elrevia.Delphi.Units.System.bde(ref FCatd[b].sRECDType, p, 3);
						// An empty sEXTR is replaced by a fixed one-letter value. Open only reads
						// entries whose sEXTR equals that same value, so entries that gave none
						// are still read.
						if (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, "") == 0)
						{
							FCatd[b].sEXTR = TextHelpers.DecodeBase64Unicode("TgA=");
						}
						b ++;
					}
				}
				catch (System.Exception dy)
				{
					// Any exception while reading a record ends the loop. Entries already added
					// stay in FCatd, so a damaged catalog yields a shorter list instead of an
					// error.
					object cfi = dy is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)dy).WrappedException : dy;
					Elrevia.Delphi.Units.System.baf = cfi;
					i = null;
					Elrevia.Delphi.Units.System.baf = null;
				}
			}
			finally
			{
				// The parser is freed on every path, including when an exception escapes.
				i = null;
				f.Free();
			}
		}
		#endregion readCATD

		#region readRSDF

		/// <summary>
		/// Reads the raster definition module into FRsdf. The module's file and record count come
		/// from the first catalog entry with a fixed sNAME. Each record fills one FRsdf entry: its
		/// scalar fields from DDA entry 0, and sub-records and repeated lists from the tagged
		/// entries after it. Open does not call this method.
		/// </summary>
		protected internal void readRSDF()
		{
			int buf = 0;
			int b;
			int c;
			int e;
			int f;
			int i;
			int s;
			int t;
			int w;
			int x;
			int y;
			int z;
			TGIS_FileSDTS_DirEntry[] p = default(TGIS_FileSDTS_DirEntry[]);
			TGIS_FileSDTS_CatDir[] @as = FCatd;
			s = (@as != null ? @as.Length : 0) - 1;
			b = buf;
			if (s >= b)
			{
				s ++;
				do 
				{
					// b stops at the first catalog entry with this name and is used as the index
					// right below.
					if (Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("UgBTAEQARgA=")) == 0)
					{
						break;
					}
					b ++;
				}
				while (b != s);
			}
			TGIS_FileSDTS_ISO8211 n = new TGIS_FileSDTS_ISO8211(ModuleFilePath(FCatd[b].sFIL));
			// iNREC is what readSTAT copied from the count module, so FRsdf is sized by it and
			// readSTAT must already have run.
			i = FCatd[b].iNREC;
			try
			{
				TGIS_FileSDTS_DDAEntry[] r = n.DDA;
				int buf2 = 0;
				TGIS_FileSDTS_DDAField[] bc = r[0].Fields;
				t = (bc != null ? bc.Length : 0) - 1;
				c = buf2;
				if (t >= c)
				{
					t ++;
					do 
					{
						// DDA entry 0 fields get Offsets 0 to 88 in steps of 4. The last
						// recognised name jumps to 96.
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							r[0].Fields[c].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							r[0].Fields[c].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TwBCAFIAUAA=")) == 0)
						{
							r[0].Fields[c].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBTAEMARAA=")) == 0)
						{
							r[0].Fields[c].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBRAE0ARAA=")) == 0)
						{
							r[0].Fields[c].Offset = 16;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBRAEQAVAA=")) == 0)
						{
							r[0].Fields[c].Offset = 20;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=")) == 0)
						{
							r[0].Fields[c].Offset = 24;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RABFAEYASQA=")) == 0)
						{
							r[0].Fields[c].Offset = 28;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBNAFAAUgA=")) == 0)
						{
							r[0].Fields[c].Offset = 32;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBNAE0ARAA=")) == 0)
						{
							r[0].Fields[c].Offset = 36;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RABDAE8ATQA=")) == 0)
						{
							r[0].Fields[c].Offset = 40;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBFAFQASAA=")) == 0)
						{
							r[0].Fields[c].Offset = 44;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBXAFgAVAA=")) == 0)
						{
							r[0].Fields[c].Offset = 48;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBMAFgAVAA=")) == 0)
						{
							r[0].Fields[c].Offset = 52;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UABMAFgAVAA=")) == 0)
						{
							r[0].Fields[c].Offset = 56;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBDAE8AUgA=")) == 0)
						{
							r[0].Fields[c].Offset = 60;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBDAFAAVAA=")) == 0)
						{
							r[0].Fields[c].Offset = 64;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("VABJAEQAWAA=")) == 0)
						{
							r[0].Fields[c].Offset = 68;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("VABJAEYAVAA=")) == 0)
						{
							r[0].Fields[c].Offset = 72;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("VABJAEQAUwA=")) == 0)
						{
							r[0].Fields[c].Offset = 76;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBMAFQATgA=")) == 0)
						{
							r[0].Fields[c].Offset = 80;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RgBTAEMATgA=")) == 0)
						{
							r[0].Fields[c].Offset = 84;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBTAFAAUgA=")) == 0)
						{
							r[0].Fields[c].Offset = 88;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TgBMAEEAWQA=")) == 0)
						{
							r[0].Fields[c].Offset = 96;
						}
						c ++;
					}
					while (c != t);
				}
				TGIS_FileSDTS_DDAField[] bd;
				int buf3 = 1;
				w = (r != null ? r.Length : 0) - 1;
				b = buf3;
				if (w >= b)
				{
					w ++;
					do 
					{
						// Tagged entries after entry 0: the first tag places its two identifier
						// fields at 100 and 104. Three other tags place the same two names at 0
						// and 4, and one tag places its two fields at 0 and 4.
						if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("SQBTAEkARAA=")) == 0)
						{
							int cmd = 0;
							bd = r[b].Fields;
							x = (bd != null ? bd.Length : 0) - 1;
							c = cmd;
							if (x >= c)
							{
								x ++;
								do 
								{
									if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
									{
										r[b].Fields[c].Offset = 100;
									}
									else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
									{
										r[b].Fields[c].Offset = 104;
									}
									c ++;
								}
								while (c != x);
							}
						}
						else if ((Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("TABZAEkARAA=")) == 0) || (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("UgBBAFQAUAA=")) == 0) || (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("QwBQAEkARAA=")) == 0))
						{
							int cpc = 0;
							bd = r[b].Fields;
							y = (bd != null ? bd.Length : 0) - 1;
							c = cpc;
							if (y >= c)
							{
								y ++;
								do 
								{
									if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
									{
										r[b].Fields[c].Offset = 0;
									}
									else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
									{
										r[b].Fields[c].Offset = 4;
									}
									c ++;
								}
								while (c != y);
							}
						}
						else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("UgBEAFgAVAA=")) == 0)
						{
							int dcb = 0;
							bd = r[b].Fields;
							z = (bd != null ? bd.Length : 0) - 1;
							c = dcb;
							if (z >= c)
							{
								z ++;
								do 
								{
									if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RABFAFgAVAA=")) == 0)
									{
										r[b].Fields[c].Offset = 0;
									}
									else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RABTAEMATwA=")) == 0)
									{
										r[b].Fields[c].Offset = 4;
									}
									c ++;
								}
								while (c != z);
							}
						}
						else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("UwBBAEQAUgA=")) == 0)
						{
							// This tag holds a coordinate triple; SetBinaryFieldOffsets puts its
							// parts at 112, 120 and 128.
							SetBinaryFieldOffsets(r[b], 112);
						}
						else if ((Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("WABYAEwAQgA=")) == 0) || (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("WQBYAEwAQgA=")) == 0) || (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("SABNAEwAQgA=")) == 0))
						{
							// For the three coordinate-list tags only the first field gets an
							// Offset. ParseRepeatedDoubles reads nothing but Fields[0].
							r[b].Fields[0].Offset = 0;
						}
						b ++;
					}
					while (b != w);
				}
				// One directory slot more than DDA entries, so DDA entry b pairs with slot b + 1.
				p = ResizeArray(p, (r != null ? r.Length : 0) + 1);
				// ResizeArray keeps existing entries up to i, so earlier data is truncated or
				// padded to the catalog count.
				FRsdf = ResizeArray(FRsdf, i);
				f = 0;
				while (true)
				{
					if (!n.ReadNextRecord(ref p))
					{
						break;
					}
					//per record
					ExtractFieldValues(ref p[1], r[0].Fields, 0);
					FRsdf[f].parseSingle(r[0].Fields);
					int fjg = 1;
					e = (r != null ? r.Length : 0) - 1;
					b = fjg;
					if (e >= b)
					{
						e ++;
						do 
						{
							// Single-valued tags are parsed straight into sub-records of FRsdf[f].
							// Repeated tags are first counted with CountElements on the same slot,
							// then filled by a ParseRepeated or Parse helper.
							if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("SQBTAEkARAA=")) == 0)
							{
								ExtractFieldValues(ref p[b + 1], r[b].Fields, 0);
								FRsdf[f].erISID.parseSingle(r[b].Fields);
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("UgBEAFgAVAA=")) == 0)
							{
								FRsdf[f].rdeRDXT = ResizeArray(FRsdf[f].rdeRDXT, CountElements(p[b + 1], r[b].Fields));
								TGIS_FileSDTS_RasterDimExt[] fs = FRsdf[f].rdeRDXT;
								ParseRasterDimExts(p[b + 1], r[b].Fields, fs, (fs != null ? fs.Length : 0));
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("UwBBAEQAUgA=")) == 0)
							{
								ExtractFieldValues(ref p[b + 1], r[b].Fields, 0);
								FRsdf[f].saSADR.parseSingle(r[b].Fields);
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("WABYAEwAQgA=")) == 0)
							{
								FRsdf[f].dXXLB = ResizeArray(FRsdf[f].dXXLB, CountElements(p[b + 1], r[b].Fields));
								double[] @in = FRsdf[f].dXXLB;
								ParseRepeatedDoubles(ref p[b + 1], r[b].Fields, @in, (@in != null ? @in.Length : 0));
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("WQBYAEwAQgA=")) == 0)
							{
								FRsdf[f].dYXLB = ResizeArray(FRsdf[f].dYXLB, CountElements(p[b + 1], r[b].Fields));
								double[] lt = FRsdf[f].dYXLB;
								ParseRepeatedDoubles(ref p[b + 1], r[b].Fields, lt, (lt != null ? lt.Length : 0));
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("SABNAEwAQgA=")) == 0)
							{
								FRsdf[f].dZXLB = ResizeArray(FRsdf[f].dZXLB, CountElements(p[b + 1], r[b].Fields));
								double[] @or = FRsdf[f].dZXLB;
								ParseRepeatedDoubles(ref p[b + 1], r[b].Fields, @or, (@or != null ? @or.Length : 0));
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("TABZAEkARAA=")) == 0)
							{
								FRsdf[f].erLYID = ResizeArray(FRsdf[f].erLYID, CountElements(p[b + 1], r[b].Fields));
								TGIS_FileSDTS_ExtRef[] pt = FRsdf[f].erLYID;
								ParseExtRefs(p[b + 1], r[b].Fields, pt, (pt != null ? pt.Length : 0));
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("UgBBAFQAUAA=")) == 0)
							{
								FRsdf[f].erRATP = ResizeArray(FRsdf[f].erRATP, CountElements(p[b + 1], r[b].Fields));
								TGIS_FileSDTS_ExtRef[] tl = FRsdf[f].erRATP;
								ParseExtRefs(p[b + 1], r[b].Fields, tl, (tl != null ? tl.Length : 0));
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("QwBQAEkARAA=")) == 0)
							{
								FRsdf[f].erCPID = ResizeArray(FRsdf[f].erCPID, CountElements(p[b + 1], r[b].Fields));
								TGIS_FileSDTS_ExtRef[] @and = FRsdf[f].erCPID;
								ParseExtRefs(p[b + 1], r[b].Fields, @and, (@and != null ? @and.Length : 0));
							}
							b ++;
						}
						while (b != e);
					}
					f ++;
				}
				// The raster bit is set only when at least one record was read, so an empty module
				// leaves FModules unchanged.
				if (f > 0)
				{
					FModules |= FileSdtsEnums.ModuleFlags.Rsdf;
				}
			}
			finally
			{
				p = null;
				n.Free();
			}
		}
		#endregion readRSDF

		#region readLDEF

		/// <summary>
		/// Reads the layer definition module into FLdef, mirroring readRSDF: locate the catalog
		/// entry, size by its iNREC, assign Offsets, then one entry per record with a repeated
		/// extent list. Open does not call it.
		/// </summary>
		protected internal void readLDEF()
		{
			int dy = 0;
			int b;
			int c;
			int e;
			int f;
			int i;
			int s;
			int t;
			int w;
			int x;
			int y;
			TGIS_FileSDTS_DirEntry[] p = default(TGIS_FileSDTS_DirEntry[]);
			TGIS_FileSDTS_CatDir[] z = FCatd;
			s = (z != null ? z.Length : 0) - 1;
			b = dy;
			if (s >= b)
			{
				s ++;
				do 
				{
					if (Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("TABEAEUARgA=")) == 0)
					{
						break;
					}
					b ++;
				}
				while (b != s);
			}
			TGIS_FileSDTS_ISO8211 n = new TGIS_FileSDTS_ISO8211(ModuleFilePath(FCatd[b].sFIL));
			i = FCatd[b].iNREC;
			try
			{
				TGIS_FileSDTS_DDAEntry[] r = n.DDA;
				int bl = 0;
				TGIS_FileSDTS_DDAField[] @as = r[0].Fields;
				t = (@as != null ? @as.Length : 0) - 1;
				c = bl;
				if (t >= c)
				{
					t ++;
					do 
					{
						// DDA entry 0 fields get Offsets 0 to 64 in steps of 4. Names are tested
						// in order, so the first matching branch wins.
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							r[0].Fields[c].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							r[0].Fields[c].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBNAE4ATQA=")) == 0)
						{
							r[0].Fields[c].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TABMAEIATAA=")) == 0)
						{
							r[0].Fields[c].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBPAEQARQA=")) == 0)
						{
							r[0].Fields[c].Offset = 16;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QgBNAFMASwA=")) == 0)
						{
							r[0].Fields[c].Offset = 20;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("AA==")) == 0)
						{
							r[0].Fields[c].Offset = 24;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TgBDAE8ATAA=")) == 0)
						{
							r[0].Fields[c].Offset = 28;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TgBQAEwAQQA=")) == 0)
						{
							r[0].Fields[c].Offset = 32;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBPAFIASQA=")) == 0)
						{
							r[0].Fields[c].Offset = 36;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBPAEMASQA=")) == 0)
						{
							r[0].Fields[c].Offset = 40;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBPAFAASQA=")) == 0)
						{
							r[0].Fields[c].Offset = 44;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBXAE8ATwA=")) == 0)
						{
							r[0].Fields[c].Offset = 48;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("AA==")) == 0)
						{
							r[0].Fields[c].Offset = 52;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UABMAE8ATwA=")) == 0)
						{
							r[0].Fields[c].Offset = 56;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("SQBOAFQAUgA=")) == 0)
						{
							r[0].Fields[c].Offset = 60;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=")) == 0)
						{
							r[0].Fields[c].Offset = 64;
						}
						c ++;
					}
					while (c != t);
				}
				TGIS_FileSDTS_DDAField[] bc;
				TGIS_FileSDTS_DDAField[] bd;
				// The tagged-entry pass only runs when the module defines more than one DDA entry.
				if ((r != null ? r.Length : 0) > 1)
				{
					int @if = 1;
					w = (r != null ? r.Length : 0) - 1;
					b = @if;
					if (w >= b)
					{
						w ++;
						do 
						{
							// The extent tag maps its four fields to 0, 4, 8 and 12. The other tag
							// maps its two identifier fields to 0 and 4.
							if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("TABEAFgAVAA=")) == 0)
							{
								int @is = 0;
								bc = r[b].Fields;
								x = (bc != null ? bc.Length : 0) - 1;
								c = @is;
								if (x >= c)
								{
									x ++;
									do 
									{
										if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RABFAFgAVAA=")) == 0)
										{
											r[b].Fields[c].Offset = 0;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBPAEQATQA=")) == 0)
										{
											r[b].Fields[c].Offset = 4;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RABUAE8ATwA=")) == 0)
										{
											r[b].Fields[c].Offset = 8;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("RABJAE4AUgA=")) == 0)
										{
											r[b].Fields[c].Offset = 12;
										}
										c ++;
									}
									while (c != x);
								}
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("TABBAFQAUAA=")) == 0)
							{
								int lb = 0;
								bd = r[b].Fields;
								y = (bd != null ? bd.Length : 0) - 1;
								c = lb;
								if (y >= c)
								{
									y ++;
									do 
									{
										if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
										{
											r[b].Fields[c].Offset = 0;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(r[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
										{
											r[b].Fields[c].Offset = 4;
										}
										c ++;
									}
									while (c != y);
								}
							}
							b ++;
						}
						while (b != w);
					}
				}
				p = ResizeArray(p, (r != null ? r.Length : 0) + 1);
				FLdef = ResizeArray(FLdef, i);
				e = 0;
				while (true)
				{
					if (!n.ReadNextRecord(ref p))
					{
						break;
					}
					//per record
					ExtractFieldValues(ref p[1], r[0].Fields, 0);
					FLdef[e].parseSingle(r[0].Fields);
					if ((r != null ? r.Length : 0) > 1)
					{
						int pt = 1;
						f = (r != null ? r.Length : 0) - 1;
						b = pt;
						if (f >= b)
						{
							f ++;
							do 
							{
								if (Elrevia.Delphi.Units.System.bdb(r[b].Tag, TextHelpers.DecodeBase64Unicode("TABEAFgAVAA=")) == 0)
								{
									// Only the extent tag is read per record; the second tag's
									// Offsets are set above but no field of it is parsed here.
									FLdef[e].ldeLDXT = ResizeArray(FLdef[e].ldeLDXT, CountElements(p[b + 1], r[b].Fields));
									TGIS_FileSDTS_LayerDimExt[] dx = FLdef[e].ldeLDXT;
									ParseLayerDimExts(p[b + 1], r[b].Fields, dx, (dx != null ? dx.Length : 0));
								}
								b ++;
							}
							while (b != f);
						}
					}
					e ++;
				}
				// Unlike readRSDF, the layer bit is set even when no record was read.
				FModules |= FileSdtsEnums.ModuleFlags.Ldef;
			}
			finally
			{
				p = null;
				n.Free();
			}
		}
		#endregion readLDEF

		#region readSTAT

		/// <summary>
		/// Reads the count module at _fn. Each record names a module and gives two counts, which
		/// are copied into the matching catalog entries as iNREC and iNSAD. Open runs this before
		/// the other module readers, because readIREF, readCATS and the rest size their arrays from
		/// iNREC.
		/// </summary>
		protected internal void readSTAT([System.Runtime.InteropServices.In] string _fn)
		{
			int b;
			int c;
			int e;
			int f;
			TGIS_FileSDTS_ISO8211 i = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] n = default(TGIS_FileSDTS_DirEntry[]);
			TGIS_FileSDTS.StatRecord[] r = default(TGIS_FileSDTS.StatRecord[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] p = i.DDA;
				int bl = 0;
				int s;
				TGIS_FileSDTS_DDAField[] t = p[0].Fields;
				f = (t != null ? t.Length : 0) - 1;
				c = bl;
				if (f >= c)
				{
					f ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBOAFIARgA=")) == 0)
						{
							p[0].Fields[c].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TgBSAEUAQwA=")) == 0)
						{
							p[0].Fields[c].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TgBTAEEARAA=")) == 0)
						{
							p[0].Fields[c].Offset = 8;
						}
						else
						{
							// Every field except the three known names gets type code 88.
							// ParseStatRecord only acts on types 65 and 73, so these fields are
							// decoded but never stored.
							p[0].Fields[c].DataType = ((Elrevia.Delphi.AnsiChar)88);
						}
						c ++;
					}
					while (c != f);
				}
				TGIS_FileSDTS_CatDir[] w = FCatd;
				e = (w != null ? w.Length : 0);
				n = ResizeArray(n, 2);
				// One slot per catalog entry. A count module with more records than catalog
				// entries makes r[b] raise inside the try below; those extra records are dropped.
				r = ResizeArray(r, e);
				b = 0;
				while (true)
				{
					if (!i.ReadNextRecord(ref n))
					{
						break;
					}
					//per record
					try
					{
						// Each record is read under its own try, so one bad record leaves its slot
						// at default and the next record still goes to the next slot.
						ExtractFieldValues(ref n[1], p[0].Fields, 0);
						r[b] = ParseStatRecord(p[0].Fields);
					}
					catch (System.Exception dx)
					{
						object cy = dx is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)dx).WrappedException : dx;
						Elrevia.Delphi.Units.System.baf = cy;
						Elrevia.Delphi.Units.System.baf = null;
					}
					b ++;
				}
				int ch2 = 0;
				s = e - 1;
				c = ch2;
				if (s >= c)
				{
					s ++;
					do 
					{
						b = 0;
						// The search stops at e - 1 at the latest. A catalog entry whose name
						// matches no earlier slot receives the counts held in the last slot.
						for (; b < e - 1 && Elrevia.Delphi.Units.System.bdb(r[b].RecordName, FCatd[c].sNAME) != 0; b ++)
						{
						}
						FCatd[c].iNREC = r[b].ParsedCount;
						FCatd[c].iNSAD = r[b].AddressCount;
						c ++;
					}
					while (c != s);
				}
				// The temporary array is discarded; only the copied counts in FCatd remain.
				r = null;
				FModules |= FileSdtsEnums.ModuleFlags.Stat;
			}
			finally
			{
				n = null;
				i.Free();
			}
		}
		#endregion readSTAT

		#region readIDEN

		/// <summary>
		/// Reads the identification module at _fn into FIden. Only the first record is read, from
		/// two or three DDA entries: entry 0 and entry 1 are parsed into FIden in turn. When a
		/// third entry exists, it is read as a repeated list of external references.
		/// </summary>
		protected internal void readIDEN([System.Runtime.InteropServices.In] string _fn)
		{
			int b;
			int c;
			int e;
			TGIS_FileSDTS_DDAEntry[] f;
			TGIS_FileSDTS_ISO8211 i = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] n = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				f = i.DDA;
				int bl = 0;
				int p;
				TGIS_FileSDTS_DDAField[] r = f[0].Fields;
				c = (r != null ? r.Length : 0) - 1;
				b = bl;
				if (c >= b)
				{
					c ++;
					do 
					{
						// Entry 0 fields get Offsets 0 to 56 in steps of 4; entry 1 fields
						// continue from 60 to 88 on the next loop, so both sets share one
						// numbering in FIden.
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							f[0].Fields[b].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							f[0].Fields[b].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UwBUAEkARAA=")) == 0)
						{
							f[0].Fields[b].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UwBUAFYAUwA=")) == 0)
						{
							f[0].Fields[b].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABPAEMAVQA=")) == 0)
						{
							f[0].Fields[b].Offset = 16;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UABSAEkARAA=")) == 0)
						{
							f[0].Fields[b].Offset = 20;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UABSAFYAUwA=")) == 0)
						{
							f[0].Fields[b].Offset = 24;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UABEAE8AQwA=")) == 0)
						{
							f[0].Fields[b].Offset = 28;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("VABJAFQATAA=")) == 0)
						{
							f[0].Fields[b].Offset = 32;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABBAEkARAA=")) == 0)
						{
							f[0].Fields[b].Offset = 36;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABBAFMAVAA=")) == 0)
						{
							f[0].Fields[b].Offset = 40;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBQAEQAVAA=")) == 0)
						{
							f[0].Fields[b].Offset = 44;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABDAEQAVAA=")) == 0)
						{
							f[0].Fields[b].Offset = 48;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UwBDAEEATAA=")) == 0)
						{
							f[0].Fields[b].Offset = 52;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=")) == 0)
						{
							f[0].Fields[b].Offset = 56;
						}
						b ++;
					}
					while (b != c);
				}
				int ch = 0;
				TGIS_FileSDTS_DDAField[] s = f[1].Fields;
				e = (s != null ? s.Length : 0) - 1;
				b = ch;
				if (e >= b)
				{
					e ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("AA==")) == 0)
						{
							f[1].Fields[b].Offset = 60;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("AA==")) == 0)
						{
							f[1].Fields[b].Offset = 64;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("AA==")) == 0)
						{
							f[1].Fields[b].Offset = 68;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("AA==")) == 0)
						{
							f[1].Fields[b].Offset = 72;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RQBYAFMAUAA=")) == 0)
						{
							f[1].Fields[b].Offset = 76;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("AA==")) == 0)
						{
							f[1].Fields[b].Offset = 80;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("AA==")) == 0)
						{
							f[1].Fields[b].Offset = 84;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TgBHAEQATQA=")) == 0)
						{
							f[1].Fields[b].Offset = 88;
						}
						b ++;
					}
					while (b != e);
				}
				TGIS_FileSDTS_DDAField[] t;
				if (((f != null ? f.Length : 0) == 3) && (Elrevia.Delphi.Units.System.bdb(f[2].Tag, TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0))
				{
					int cx = 0;
					t = f[2].Fields;
					p = (t != null ? t.Length : 0) - 1;
					b = cx;
					if (p >= b)
					{
						p ++;
						do 
						{
							if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[2].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
							{
								f[2].Fields[b].Offset = 0;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(f[2].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
							{
								f[2].Fields[b].Offset = 4;
							}
							b ++;
						}
						while (b != p);
					}
				}
				// One directory slot per DDA entry plus one, so entry k pairs with slot k + 1.
				n = ResizeArray(n, (f != null ? f.Length : 0) + 1);
				i.ReadNextRecord(ref n);
				// CoordinateDimensionLevel and GridDatum are given defaults before parsing, so a
				// record without those fields still leaves known values in them.
				FIden.CoordinateDimensionLevel = 0;
				FIden.GridDatum = TextHelpers.DecodeBase64Unicode("TgA=");
				ExtractFieldValues(ref n[1], f[0].Fields, 0);
				FIden.parseSingle(f[0].Fields);
				ExtractFieldValues(ref n[2], f[1].Fields, 0);
				FIden.parseSingle(f[1].Fields);
				if ((f != null ? f.Length : 0) == 3)
				{
					// The repeated list is sized with CountElements on slot 3 and then filled
					// element by element.
					FIden.erATID = ResizeArray(FIden.erATID, CountElements(n[3], f[2].Fields));
					TGIS_FileSDTS_ExtRef[] bl2 = FIden.erATID;
					ParseExtRefs(n[3], f[2].Fields, bl2, (bl2 != null ? bl2.Length : 0));
				}
				FModules |= FileSdtsEnums.ModuleFlags.Iden;
			}
			finally
			{
				n = null;
				i.Free();
			}
		}

		#endregion readIDEN

		#region readPNTS

		/// <summary>
		/// Reads a point module at _fn and appends its records to FPTNT, reserving _nrec new slots
		/// (at least one). Offsets are assigned over every field of every DDA entry by name and by
		/// tag. Each record fills its scalar fields and optional sub-records. No FModules bit is
		/// set here.
		/// </summary>
		protected internal void readPNTS([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			int f;
			int i;
			int n;
			bool p;
			int r = _nrec;
			TGIS_FileSDTS_ISO8211 s = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] t = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] w = s.DDA;
				p = false;
				int cc = 0;
				int buf12 = (w != null ? w.Length : 0) - 1;
				TGIS_FileSDTS_DDAField[] x;
				b = cc;
				if (buf12 >= b)
				{
					buf12 ++;
					do 
					{
						int ch = 0;
						x = w[b].Fields;
						e = (x != null ? x.Length : 0) - 1;
						c = ch;
						if (e >= c)
						{
							e ++;
							do 
							{
								if (Elrevia.Delphi.Units.System.bdb(w[b].Tag, TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
								{
									p = true;
								}
								// Field names are tested before entry tags. A field of a
								// coordinate entry that matches a name above keeps that name's
								// Offset, and SetBinaryFieldOffsets is only reached for fields
								// that match none.
								if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
								{
									w[b].Fields[c].Offset = 0;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
								{
									w[b].Fields[c].Offset = 4;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TwBCAFIAUAA=")) == 0)
								{
									w[b].Fields[c].Offset = 8;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBBAEQAUgA=")) == 0)
								{
									w[b].Fields[c].Offset = 12;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TABOAEkARAA=")) == 0)
								{
									w[b].Fields[c].Offset = 64;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBQAEkARAA=")) == 0)
								{
									w[b].Fields[c].Offset = 72;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBQAEkARAA=")) == 0)
								{
									w[b].Fields[c].Offset = 76;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TwBTAEEARAA=")) == 0)
								{
									w[b].Fields[c].Offset = 124;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UABBAEkARAA=")) == 0)
								{
									w[b].Fields[c].Offset = 128;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBUAEwAQgA=")) == 0)
								{
									w[b].Fields[c].Offset = 132;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(w[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBTAEEARAA=")) == 0)
								{
									w[b].Fields[c].Offset = 180;
								}
								else if (Elrevia.Delphi.Units.System.bdb(w[b].Tag, TextHelpers.DecodeBase64Unicode("UwBBAEQAUgA=")) == 0)
								{
									// Called once per unmatched field of the coordinate entry;
									// later calls change nothing, so the Offsets are 0, 8 and 16.
									SetBinaryFieldOffsets(w[b], 0);
								}
								else if (Elrevia.Delphi.Units.System.bdb(w[b].Tag, TextHelpers.DecodeBase64Unicode("QQBSAEkARAA=")) == 0)
								{
									w[b].Fields[c].Offset = 68;
									p = true;
								}
								c ++;
							}
							while (c != e);
						}
						b ++;
					}
					while (b != buf12);
				}
				i = 0;
				TGIS_FileSDTS_Point[] z = FPTNT;
				n = z != null ? z.Length : 0;
				// A _nrec of zero still reserves one slot, so the first record always has a place.
				if (r == 0)
				{
					r = 1;
				}
				// New slots start at n, the old length, so points from earlier calls are kept and
				// indices n + i address this call's records.
				FPTNT = ResizeArray(FPTNT, n + r);
				while (true)
				{
					if (p)
					{
						t = ResizeArray(t, (w != null ? w.Length : 0));
					}
					else
					{
						t = ResizeArray(t, (w != null ? w.Length : 0) + 1);
					}
					if (!s.ReadNextRecord(ref t))
					{
						break;
					}
					ExtractFieldValues(ref t[1], w[0].Fields, 0);
					FPTNT[n + i].parseSingle(w[0].Fields);
					if (p)
					{
						t = ResizeArray(t, (w != null ? w.Length : 0) + 1);
					}
					int buf13 = 1;
					f = (w != null ? w.Length : 0) - 1;
					b = buf13;
					if (f >= b)
					{
						f ++;
						do 
						{
							if (Elrevia.Delphi.Units.System.bdb(w[b].Tag, TextHelpers.DecodeBase64Unicode("UwBBAEQAUgA=")) == 0)
							{
								ExtractFieldValues(ref t[b + 1], w[b].Fields, 0);
								FPTNT[n + i].saSADR.parseSingle(w[b].Fields);
							}
							else if (Elrevia.Delphi.Units.System.bdb(w[b].Tag, TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
							{
								// An attribute reference is parsed only when its data exists and
								// byte 1 is not 32 (a space), so blank references leave erATID at
								// default.
								if ((t[b + 1].Data != null) && (t[b + 1].Data[1] != 32))
								{
									ExtractFieldValues(ref t[b + 1], w[b].Fields, 0);
									FPTNT[n + i].erATID.parseSingle(w[b].Fields);
								}
							}
							b ++;
						}
						while (b != f);
					}
					i ++;
				}
			}
			finally
			{
				t = null;
				s.Free();
			}
		}
		#endregion readPNTS

		#region readLINE

		/// <summary>
		/// Reads a line module at _fn and appends its records to FLINE, starting with _nrec extra
		/// slots and growing as needed. Each record fills its scalar fields, a list of spatial
		/// addresses and an optional attribute reference. No FModules bit is set here.
		/// </summary>
		protected internal void readLINE([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			int f;
			int i;
			int n;
			int p;
			int r;
			int s = _nrec;
			TGIS_FileSDTS_ISO8211 t = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] w = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] x = t.DDA;
				int dc = 0;
				int buf16 = (x != null ? x.Length : 0) - 1;
				b = dc;
				int y;
				TGIS_FileSDTS_DDAField[] z;
				if (buf16 >= b)
				{
					buf16 ++;
					do 
					{
						int buf17 = 0;
						z = x[b].Fields;
						y = (z != null ? z.Length : 0) - 1;
						i = buf17;
						if (y >= i)
						{
							y ++;
							do 
							{
								if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
								{
									x[b].Fields[i].Offset = 0;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
								{
									x[b].Fields[i].Offset = 4;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("TwBCAFIAUAA=")) == 0)
								{
									x[b].Fields[i].Offset = 8;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
								{
									x[b].Fields[i].Offset = 12;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("UABJAEQATAA=")) == 0)
								{
									x[b].Fields[i].Offset = 16;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("UABJAEQAUgA=")) == 0)
								{
									x[b].Fields[i].Offset = 20;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("UwBOAEkARAA=")) == 0)
								{
									x[b].Fields[i].Offset = 24;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("RQBOAEkARAA=")) == 0)
								{
									x[b].Fields[i].Offset = 28;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("QwBDAEkARAA=")) == 0)
								{
									x[b].Fields[i].Offset = 32;
								}
								else if (Elrevia.Delphi.Units.System.bdb(x[b].Tag, TextHelpers.DecodeBase64Unicode("UwBBAEQAUgA=")) == 0)
								{
									SetBinaryFieldOffsets(x[b], 0);
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("QwBQAEkARAA=")) == 0)
								{
									x[b].Fields[i].Offset = 80;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(x[b].Fields[i].Name), TextHelpers.DecodeBase64Unicode("UgBQAEkARAA=")) == 0)
								{
									x[b].Fields[i].Offset = 84;
								}
								i ++;
							}
							while (i != y);
						}
						b ++;
					}
					while (b != buf16);
				}
				r = 0;
				p = FLINE != null ? FLINE.Length : 0;
				FLINE = ResizeArray(FLINE, p + s);
				while (true)
				{
					// When the expected count is used up, FLINE grows by 10 and the limit by 9, so
					// there is always room for index r. Trace with no earlier lines and _nrec = 2:
					// at r = 2 the array grows to 12 and s becomes 11; at r = 11 it grows to 22
					// and s becomes 20.
					if (r >= s)
					{
						TGIS_FileSDTS_Line[] cc = FLINE;
						p = cc != null ? cc.Length : 0;
						FLINE = ResizeArray(FLINE, p + 10);
						s += 9;
						p = 0;
					}
					w = ResizeArray(w, x != null ? x.Length : 0);
					if (!t.ReadNextRecord(ref w))
					{
						break;
					}
					//per record
					ExtractFieldValues(ref w[1], x[0].Fields, 0);
					FLINE[p + r].parseSingle(x[0].Fields);
					// Tagged entries are visited from the last DDA index down to 1. Each is
					// checked through the directory slot one above it.
					b = (x != null ? x.Length : 0) - 1;
					if (b >= 1)
					{
						do 
						{
							if (Elrevia.Delphi.Units.System.bdb(w[b + 1].Tag, TextHelpers.DecodeBase64Unicode("UwBBAEQAUgA=")) == 0)
							{
								// The address count is the slot's byte length divided by 8; for
								// example, 48 bytes give 6 addresses.
								n = w[b + 1].Length / 8;
								FLINE[p + r].saSADR = ResizeArray(FLINE[p + r].saSADR, n);
								c = (x != null ? x.Length : 0) - 1;
								// c searches downward for the DDA entry whose tag equals the
								// slot's tag, so the field list used for the addresses comes from
								// the matching entry. If no tag matches, c ends at 0.
								if (c >= 1)
								{
									do 
									{
										if (Elrevia.Delphi.Units.System.bdb(x[c].Tag, w[b + 1].Tag) == 0)
										{
											break;
										}
										c --;
									}
									while (c != 0);
								}
								int pl2 = 0;
								e = n - 1;
								f = pl2;
								if (e >= f)
								{
									e ++;
									do 
									{
										ExtractFieldValues(ref w[b + 1], x[c].Fields, 0);
										FLINE[p + r].saSADR[f].parseSingle(x[c].Fields);
										f ++;
									}
									while (f != e);
								}
							}
							else if (Elrevia.Delphi.Units.System.bdb(w[b + 1].Tag, TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
							{
								// The attribute reference is parsed only when the slot has data;
								// otherwise erATID keeps its default.
								if (w[b + 1].Data != null)
								{
									ExtractFieldValues(ref w[b + 1], x[b].Fields, 0);
									FLINE[p + r].erATID.parseSingle(x[b].Fields);
								}
							}
							b --;
						}
						while (b != 0);
					}
					r ++;
				}
			}
			finally
			{
				w = null;
				t.Free();
			}
		}
		#endregion readLINE

		#region readPOLY

		/// <summary>
		/// Reads a polygon module at _fn and appends its records to FPOLY after any existing
		/// entries, reserving _nrec slots. Each record fills its scalar fields and up to five
		/// single reference sub-records selected by directory tag. No FModules bit is set here.
		/// </summary>
		protected internal void readPOLY([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			int f;
			int i;
			int n;
			TGIS_FileSDTS_ISO8211 p = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] r = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] s = p.DDA;
				int bc = 0;
				int buf31 = (s != null ? s.Length : 0) - 1;
				TGIS_FileSDTS_DDAField[] t;
				b = bc;
				if (buf31 >= b)
				{
					buf31 ++;
					do 
					{
						int bd = 0;
						t = s[b].Fields;
						e = (t != null ? t.Length : 0) - 1;
						c = bd;
						if (e >= c)
						{
							e ++;
							do 
							{
								// The same name-to-Offset table, 0 to 28 in steps of 4, is applied
								// to the fields of every DDA entry, not just entry 0.
								if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(s[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
								{
									s[b].Fields[c].Offset = 0;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(s[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
								{
									s[b].Fields[c].Offset = 4;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(s[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TwBCAFIAUAA=")) == 0)
								{
									s[b].Fields[c].Offset = 8;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(s[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
								{
									s[b].Fields[c].Offset = 12;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(s[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBGAEkARAA=")) == 0)
								{
									s[b].Fields[c].Offset = 16;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(s[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBIAEkARAA=")) == 0)
								{
									s[b].Fields[c].Offset = 20;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(s[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBQAEkARAA=")) == 0)
								{
									s[b].Fields[c].Offset = 24;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(s[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBQAEkARAA=")) == 0)
								{
									s[b].Fields[c].Offset = 28;
								}
								c ++;
							}
							while (c != e);
						}
						b ++;
					}
					while (b != buf31);
				}
				i = 0;
				n = FPOLY != null ? FPOLY.Length : 0;
				FPOLY = ResizeArray(FPOLY, n + _nrec);
				while (true)
				{
					r = ResizeArray(r, s != null ? s.Length : 0);
					if (!p.ReadNextRecord(ref r))
					{
						break;
					}
					//per record
					ExtractFieldValues(ref r[1], s[0].Fields, 0);
					FPOLY[n + i].parseSingle(s[0].Fields);
					int ps = 1;
					int pt = (s != null ? s.Length : 0) - 1;
					f = ps;
					if (pt >= f)
					{
						pt ++;
						do 
						{
							// Directory slot f + 1 is matched to DDA entry f by position, and its
							// tag picks which reference sub-record receives the values.
							if (Elrevia.Delphi.Units.System.bdb(r[f + 1].Tag, TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
							{
								// An empty attribute reference slot is skipped; the other four
								// references are parsed whenever their tag appears.
								if (r[f + 1].Data != null)
								{
									ExtractFieldValues(ref r[f + 1], s[f].Fields, 0);
									FPOLY[n + i].erATID.parseSingle(s[f].Fields);
								}
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[f + 1].Tag, TextHelpers.DecodeBase64Unicode("UgBGAEkARAA=")) == 0)
							{
								ExtractFieldValues(ref r[f + 1], s[f].Fields, 0);
								FPOLY[n + i].erRFID.parseSingle(s[f].Fields);
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[f + 1].Tag, TextHelpers.DecodeBase64Unicode("QwBIAEkARAA=")) == 0)
							{
								ExtractFieldValues(ref r[f + 1], s[f].Fields, 0);
								FPOLY[n + i].erCHID.parseSingle(s[f].Fields);
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[f + 1].Tag, TextHelpers.DecodeBase64Unicode("QwBQAEkARAA=")) == 0)
							{
								ExtractFieldValues(ref r[f + 1], s[f].Fields, 0);
								FPOLY[n + i].erCPID.parseSingle(s[f].Fields);
							}
							else if (Elrevia.Delphi.Units.System.bdb(r[f + 1].Tag, TextHelpers.DecodeBase64Unicode("UgBQAEkARAA=")) == 0)
							{
								ExtractFieldValues(ref r[f + 1], s[f].Fields, 0);
								FPOLY[n + i].erRPID.parseSingle(s[f].Fields);
							}
							f ++;
						}
						while (f != pt);
					}
					i ++;
				}
			}
			finally
			{
				r = null;
				p.Free();
			}
		}
		#endregion readPOLY

		#region readCATS

		/// <summary>
		/// Reads the spatial catalog module at _fn into FCats. It has one flat DDA entry whose
		/// fields get Offsets 0 to 36. FCats is sized to _nrec, the catalog's count from readSTAT,
		/// and one entry is parsed per record.
		/// </summary>
		protected internal void readCATS([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			TGIS_FileSDTS_ISO8211 f = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] i = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] n = f.DDA;
				int z = 0;
				TGIS_FileSDTS_DDAField[] p = n[0].Fields;
				c = (p != null ? p.Length : 0) - 1;
				b = z;
				if (c >= b)
				{
					c ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							n[0].Fields[b].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							n[0].Fields[b].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TgBBAE0ARQA=")) == 0)
						{
							n[0].Fields[b].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("VABZAFAARQA=")) == 0)
						{
							n[0].Fields[b].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABPAE0ATgA=")) == 0)
						{
							n[0].Fields[b].Offset = 16;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBBAFAA")) == 0)
						{
							n[0].Fields[b].Offset = 20;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("VABIAEUATQA=")) == 0)
						{
							n[0].Fields[b].Offset = 24;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBHAE8AQgA=")) == 0)
						{
							n[0].Fields[b].Offset = 28;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBHAFQAUAA=")) == 0)
						{
							n[0].Fields[b].Offset = 32;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=")) == 0)
						{
							n[0].Fields[b].Offset = 36;
						}
						b ++;
					}
					while (b != c);
				}
				// Two directory slots suffice because the module defines a single DDA entry, read
				// from slot 1.
				i = ResizeArray(i, 2);
				FCats = ResizeArray(FCats, _nrec);
				e = 0;
				while (true)
				{
					if (!f.ReadNextRecord(ref i))
					{
						break;
					}
					//per record
					ExtractFieldValues(ref i[1], n[0].Fields, 0);
					FCats[e].parseSingle(n[0].Fields);
					e ++;
				}
				FModules |= FileSdtsEnums.ModuleFlags.Cats;
			}
			finally
			{
				i = null;
				f.Free();
			}
		}
		#endregion readCATS

		#region readIREF

		/// <summary>
		/// Reads the internal reference module at _fn into FIref. Each record's scalar fields are
		/// parsed under a try. A second DDA entry, when present, is read as a repeated list of
		/// external references. The module bit is set once at least one record was read.
		/// </summary>
		protected internal void readIREF([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			TGIS_FileSDTS_ISO8211 f = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] i = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] n = f.DDA;
				int bd = 0;
				int p;
				TGIS_FileSDTS_DDAField[] r = n[0].Fields;
				e = (r != null ? r.Length : 0) - 1;
				b = bd;
				if (e >= b)
				{
					e ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							n[0].Fields[b].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							n[0].Fields[b].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=")) == 0)
						{
							n[0].Fields[b].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UwBBAFQAUAA=")) == 0)
						{
							n[0].Fields[b].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WABMAEIATAA=")) == 0)
						{
							n[0].Fields[b].Offset = 16;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WQBMAEIATAA=")) == 0)
						{
							n[0].Fields[b].Offset = 20;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("SABGAE0AVAA=")) == 0)
						{
							n[0].Fields[b].Offset = 24;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("VgBGAE0AVAA=")) == 0)
						{
							n[0].Fields[b].Offset = 28;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UwBGAEEAWAA=")) == 0)
						{
							// From this field on the Offset step widens from 4 to 8, giving 32,
							// 40, 48 up to 96.
							n[0].Fields[b].Offset = 32;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UwBGAEEAWQA=")) == 0)
						{
							n[0].Fields[b].Offset = 40;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UwBGAEEAWgA=")) == 0)
						{
							n[0].Fields[b].Offset = 48;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WABPAFIARwA=")) == 0)
						{
							n[0].Fields[b].Offset = 56;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WQBPAFIARwA=")) == 0)
						{
							n[0].Fields[b].Offset = 64;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WgBPAFIARwA=")) == 0)
						{
							n[0].Fields[b].Offset = 72;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WABIAFIAUwA=")) == 0)
						{
							n[0].Fields[b].Offset = 80;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WQBIAFIAUwA=")) == 0)
						{
							n[0].Fields[b].Offset = 88;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("VgBSAEUAUwA=")) == 0)
						{
							n[0].Fields[b].Offset = 96;
						}
						b ++;
					}
					while (b != e);
				}
				TGIS_FileSDTS_DDAField[] s;
				// The second entry's two identifier fields get Offsets only when there are exactly
				// two entries and its tag matches.
				if (((n != null ? n.Length : 0) == 2) && (Elrevia.Delphi.Units.System.bdb(n[1].Tag, TextHelpers.DecodeBase64Unicode("RABNAEkARAA=")) == 0))
				{
					int cy = 0;
					s = n[1].Fields;
					p = (s != null ? s.Length : 0) - 1;
					b = cy;
					if (p >= b)
					{
						p ++;
						do 
						{
							if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
							{
								n[1].Fields[b].Offset = 0;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
							{
								n[1].Fields[b].Offset = 4;
							}
							b ++;
						}
						while (b != p);
					}
				}
				i = ResizeArray(i, (n != null ? n.Length : 0) + 1);
				FIref = ResizeArray(FIref, _nrec);
				c = 0;
				while (true)
				{
					if (!f.ReadNextRecord(ref i))
					{
						break;
					}
					//per record
					try
					{
						ExtractFieldValues(ref i[1], n[0].Fields, 0);
						FIref[c].parseSingle(n[0].Fields);
					}
					catch (System.Exception on2)
					{
						object buf50 = on2 is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)on2).WrappedException : on2;
						Elrevia.Delphi.Units.System.baf = buf50;
						Elrevia.Delphi.Units.System.baf = null;
					}
					// The repeated list is read whenever two DDA entries exist, using directory
					// slot 2.
					if ((n != null ? n.Length : 0) == 2)
					{
						FIref[c].erDMID = ResizeArray(FIref[c].erDMID, CountElements(i[2], n[1].Fields));
						TGIS_FileSDTS_ExtRef[] ti = FIref[c].erDMID;
						ParseExtRefs(i[2], n[1].Fields, ti, (ti != null ? ti.Length : 0));
					}
					c ++;
				}
				if (c > 0)
				{
					FModules |= FileSdtsEnums.ModuleFlags.Iref;
				}
			}
			finally
			{
				i = null;
				f.Free();
			}
		}
		#endregion readIREF

		#region readXREF

		/// <summary>
		/// Reads the external spatial reference module at _fn into FXref. The flat fields come from
		/// DDA entry 0, parsed under a try. Up to three repeated lists come from the later tagged
		/// entries, each sized with CountElements and filled by the matching Parse helper. The
		/// module bit is set once at least one record was read.
		/// </summary>
		protected internal void readXREF([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			int f;
			TGIS_FileSDTS_ISO8211 i = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] n = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] p = i.DDA;
				int bd = 0;
				int r;
				int s;
				int t;
				int w;
				int x;
				TGIS_FileSDTS_DDAField[] y = p[0].Fields;
				r = (y != null ? y.Length : 0) - 1;
				c = bd;
				if (r >= c)
				{
					r ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							p[0].Fields[c].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							p[0].Fields[c].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=")) == 0)
						{
							p[0].Fields[c].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBEAE8AQwA=")) == 0)
						{
							p[0].Fields[c].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBTAE4ATQA=")) == 0)
						{
							p[0].Fields[c].Offset = 16;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("VgBEAEEAVAA=")) == 0)
						{
							p[0].Fields[c].Offset = 20;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBEAEEAVAA=")) == 0)
						{
							p[0].Fields[c].Offset = 24;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("SABEAEEAVAA=")) == 0)
						{
							p[0].Fields[c].Offset = 28;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("WgBPAE4ARQA=")) == 0)
						{
							p[0].Fields[c].Offset = 32;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[0].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UABSAE8ASgA=")) == 0)
						{
							p[0].Fields[c].Offset = 36;
						}
						c ++;
					}
					while (c != r);
				}
				TGIS_FileSDTS_DDAField[] z;
				TGIS_FileSDTS_DDAField[] @as;
				TGIS_FileSDTS_DDAField[] bc;
				if ((p != null ? p.Length : 0) > 1)
				{
					int mi = 1;
					s = (p != null ? p.Length : 0) - 1;
					b = mi;
					if (s >= b)
					{
						s ++;
						do 
						{
							// Three tags get their own tables: identifier fields at 0 and 4, and
							// two attribute tags whose four fields each map to 0, 4, 8 and 12.
							if (Elrevia.Delphi.Units.System.bdb(p[b].Tag, TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
							{
								int cy = 0;
								z = p[b].Fields;
								t = (z != null ? z.Length : 0) - 1;
								c = cy;
								if (t >= c)
								{
									t ++;
									do 
									{
										if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
										{
											p[b].Fields[c].Offset = 0;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
										{
											p[b].Fields[c].Offset = 4;
										}
										c ++;
									}
									while (c != t);
								}
							}
							else if (Elrevia.Delphi.Units.System.bdb(p[b].Tag, TextHelpers.DecodeBase64Unicode("VgBBAFQAVAA=")) == 0)
							{
								int buf45 = 0;
								@as = p[b].Fields;
								w = (@as != null ? @as.Length : 0) - 1;
								c = buf45;
								if (w >= c)
								{
									w ++;
									do 
									{
										if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("VgBEAEEAVAA=")) == 0)
										{
											p[b].Fields[c].Offset = 0;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("VgBFAE0A")) == 0)
										{
											p[b].Fields[c].Offset = 4;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBUAEwAQgA=")) == 0)
										{
											p[b].Fields[c].Offset = 8;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBVAFQASAA=")) == 0)
										{
											p[b].Fields[c].Offset = 12;
										}
										c ++;
									}
									while (c != w);
								}
							}
							else if (Elrevia.Delphi.Units.System.bdb(p[b].Tag, TextHelpers.DecodeBase64Unicode("UwBBAFQAVAA=")) == 0)
							{
								int bl = 0;
								bc = p[b].Fields;
								x = (bc != null ? bc.Length : 0) - 1;
								c = bl;
								if (x >= c)
								{
									x ++;
									do 
									{
										if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBEAEEAVAA=")) == 0)
										{
											p[b].Fields[c].Offset = 0;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UwBFAE0A")) == 0)
										{
											p[b].Fields[c].Offset = 4;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBUAEwAQgA=")) == 0)
										{
											p[b].Fields[c].Offset = 8;
										}
										else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(p[b].Fields[c].Name), TextHelpers.DecodeBase64Unicode("QQBVAFQASAA=")) == 0)
										{
											p[b].Fields[c].Offset = 12;
										}
										c ++;
									}
									while (c != x);
								}
							}
							b ++;
						}
						while (b != s);
					}
				}
				n = ResizeArray(n, (p != null ? p.Length : 0) + 1);
				FXref = ResizeArray(FXref, _nrec);
				e = 0;
				while (true)
				{
					if (!i.ReadNextRecord(ref n))
					{
						break;
					}
					//per record
					try
					{
						ExtractFieldValues(ref n[1], p[0].Fields, 0);
						FXref[e].parseSingle(p[0].Fields);
					}
					catch (System.Exception fjp)
					{
						object fjr = fjp is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)fjp).WrappedException : fjp;
						Elrevia.Delphi.Units.System.baf = fjr;
						Elrevia.Delphi.Units.System.baf = null;
					}
					// Each later DDA entry b is read from slot b + 1; entries with none of the
					// three tags are skipped.
					if ((p != null ? p.Length : 0) > 1)
					{
						int fjs = 1;
						f = (p != null ? p.Length : 0) - 1;
						b = fjs;
						if (f >= b)
						{
							f ++;
							do 
							{
								if (Elrevia.Delphi.Units.System.bdb(p[b].Tag, TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
								{
									FXref[e].erATID = ResizeArray(FXref[e].erATID, CountElements(n[b + 1], p[b].Fields));
									TGIS_FileSDTS_ExtRef[] hs = FXref[e].erATID;
									ParseExtRefs(n[b + 1], p[b].Fields, hs, (hs != null ? hs.Length : 0));
								}
								else if (Elrevia.Delphi.Units.System.bdb(p[b].Tag, TextHelpers.DecodeBase64Unicode("VgBBAFQAVAA=")) == 0)
								{
									FXref[e].vaVATT = ResizeArray(FXref[e].vaVATT, CountElements(n[b + 1], p[b].Fields));
									TGIS_FileSDTS_VertAttrb[] ig = FXref[e].vaVATT;
									ParseVertAttribs(n[b + 1], p[b].Fields, ig, (ig != null ? ig.Length : 0));
								}
								else if (Elrevia.Delphi.Units.System.bdb(p[b].Tag, TextHelpers.DecodeBase64Unicode("UwBBAFQAVAA=")) == 0)
								{
									FXref[e].saSATT = ResizeArray(FXref[e].saSATT, CountElements(n[b + 1], p[b].Fields));
									TGIS_FileSDTS_SoundAttrb[] @in2 = FXref[e].saSATT;
									ParseSoundAttribs(n[b + 1], p[b].Fields, @in2, (@in2 != null ? @in2.Length : 0));
								}
								b ++;
							}
							while (b != f);
						}
					}
					e ++;
				}
				if (e > 0)
				{
					FModules |= FileSdtsEnums.ModuleFlags.Xref;
				}
			}
			finally
			{
				n = null;
				i.Free();
			}
		}
		#endregion readXREF

		#region readSPDM

		/// <summary>
		/// Reads the spatial domain module at _fn into FSpdm, sized to _nrec. A second DDA entry,
		/// when present, holds a repeated list of coordinate triples. No FModules bit is set here.
		/// </summary>
		protected internal void readSPDM([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			TGIS_FileSDTS_ISO8211 f = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] i = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] n = f.DDA;
				int bd = 0;
				int p;
				TGIS_FileSDTS_DDAField[] r = n[0].Fields;
				e = (r != null ? r.Length : 0) - 1;
				b = bd;
				if (e >= b)
				{
					e ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							n[0].Fields[b].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							n[0].Fields[b].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABUAFkAUAA=")) == 0)
						{
							n[0].Fields[b].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABTAFQAUAA=")) == 0)
						{
							n[0].Fields[b].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=")) == 0)
						{
							n[0].Fields[b].Offset = 16;
						}
						b ++;
					}
					while (b != e);
				}
				TGIS_FileSDTS_DDAField[] s;
				if ((n != null ? n.Length : 0) == 2)
				{
					int cy = 0;
					s = n[1].Fields;
					p = (s != null ? s.Length : 0) - 1;
					b = cy;
					if (p >= b)
					{
						p ++;
						do 
						{
							// These are the same three one-letter names and 0, 8, 16 spacing that
							// SetBinaryFieldOffsets uses, but without its type remapping.
							if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WAA=")) == 0)
							{
								n[1].Fields[b].Offset = 0;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WQA=")) == 0)
							{
								n[1].Fields[b].Offset = 8;
							}
							else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[1].Fields[b].Name), TextHelpers.DecodeBase64Unicode("WgA=")) == 0)
							{
								n[1].Fields[b].Offset = 16;
							}
							b ++;
						}
						while (b != p);
					}
				}
				i = ResizeArray(i, (n != null ? n.Length : 0) + 1);
				FSpdm = ResizeArray(FSpdm, _nrec);
				c = 0;
				while (true)
				{
					if (!f.ReadNextRecord(ref i))
					{
						break;
					}
					//per record
					try
					{
						ExtractFieldValues(ref i[1], n[0].Fields, 0);
						FSpdm[c].parseSingle(n[0].Fields);
						if ((n != null ? n.Length : 0) > 1)
						{
							FSpdm[c].saddrDMSA = ResizeArray(FSpdm[c].saddrDMSA, CountElements(i[2], n[1].Fields));
							TGIS_FileSDTS_SpatialAddr[] ti = FSpdm[c].saddrDMSA;
							ParseSpatialAddrs(i[2], n[1].Fields, ti, (ti != null ? ti.Length : 0));
						}
					}
					catch (System.Exception cfi)
					{
						object cfi2 = cfi is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)cfi).WrappedException : cfi;
						Elrevia.Delphi.Units.System.baf = cfi2;
						Elrevia.Delphi.Units.System.baf = null;
					}
					c ++;
				}
			}
			finally
			{
				i = null;
				f.Free();
			}
		}
		#endregion readSPDM

		#region readDDDF

		/// <summary>
		/// Reads the data dictionary definition module at _fn into FDddf, one flat entry per
		/// record. Fields get Offsets 0 to 28 in steps of 4, and the array is sized to _nrec.
		/// </summary>
		protected internal void readDDDF([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			TGIS_FileSDTS_ISO8211 f = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] i = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] n = f.DDA;
				int z = 0;
				TGIS_FileSDTS_DDAField[] p = n[0].Fields;
				c = (p != null ? p.Length : 0) - 1;
				b = z;
				if (c >= b)
				{
					c ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							n[0].Fields[b].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							n[0].Fields[b].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RQBPAFIAQQA=")) == 0)
						{
							n[0].Fields[b].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RQBBAEwAQgA=")) == 0)
						{
							n[0].Fields[b].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UwBSAEMARQA=")) == 0)
						{
							n[0].Fields[b].Offset = 16;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABGAEkATgA=")) == 0)
						{
							n[0].Fields[b].Offset = 20;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBVAFQASAA=")) == 0)
						{
							n[0].Fields[b].Offset = 24;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBEAFMAQwA=")) == 0)
						{
							n[0].Fields[b].Offset = 28;
						}
						b ++;
					}
					while (b != c);
				}
				i = ResizeArray(i, 2);
				FDddf = ResizeArray(FDddf, _nrec);
				e = 0;
				while (true)
				{
					if (!f.ReadNextRecord(ref i))
					{
						break;
					}
					//per record
					ExtractFieldValues(ref i[1], n[0].Fields, 0);
					FDddf[e].parseSingle(n[0].Fields);
					e ++;
				}
			}
			finally
			{
				i = null;
				f.Free();
			}
		}
		#endregion readDDDF

		#region readDDOM

		/// <summary>
		/// Reads the data dictionary domain module at _fn into FDdom, one flat entry per record.
		/// findDDOMIndexByDVDF and findDDOMIndexByRAVA search the result.
		/// </summary>
		protected internal void readDDOM([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			TGIS_FileSDTS_ISO8211 f = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] i = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] n = f.DDA;
				int z = 0;
				TGIS_FileSDTS_DDAField[] p = n[0].Fields;
				c = (p != null ? p.Length : 0) - 1;
				b = z;
				if (c >= b)
				{
					c ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							n[0].Fields[b].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							n[0].Fields[b].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBUAEwAQgA=")) == 0)
						{
							n[0].Fields[b].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBVAFQASAA=")) == 0)
						{
							n[0].Fields[b].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBUAFkAUAA=")) == 0)
						{
							n[0].Fields[b].Offset = 16;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBEAFYARgA=")) == 0)
						{
							n[0].Fields[b].Offset = 20;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBEAE0AVQA=")) == 0)
						{
							n[0].Fields[b].Offset = 24;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBBAFYAQQA=")) == 0)
						{
							n[0].Fields[b].Offset = 28;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABWAEEATAA=")) == 0)
						{
							// This field gets an 8-wide slot, 32 up to 40, and is given a fixed
							// Format. The formatting step applied to fields with a Format then
							// changes its Value.
							n[0].Fields[b].Offset = 32;
							n[0].Fields[b].Format = TextHelpers.DecodeBase64Unicode("UgA=");
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RABWAEQARgA=")) == 0)
						{
							n[0].Fields[b].Offset = 40;
						}
						b ++;
					}
					while (b != c);
				}
				i = ResizeArray(i, 2);
				FDdom = ResizeArray(FDdom, _nrec);
				e = 0;
				while (true)
				{
					if (!f.ReadNextRecord(ref i))
					{
						break;
					}
					//per record
					ExtractFieldValues(ref i[1], n[0].Fields, 0);
					FDdom[e].parseSingle(n[0].Fields);
					e ++;
				}
			}
			finally
			{
				i = null;
				f.Free();
			}
		}
		#endregion readDDOM

		#region readDDSH

		/// <summary>
		/// Reads the data dictionary schema module at _fn into FDdsh, one flat entry per record.
		/// findDDSHIndex and getUnitType read the result, and getUnitType uses only entry 0.
		/// </summary>
		protected internal void readDDSH([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			TGIS_FileSDTS_ISO8211 f = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DirEntry[] i = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] n = f.DDA;
				int z = 0;
				TGIS_FileSDTS_DDAField[] p = n[0].Fields;
				c = (p != null ? p.Length : 0) - 1;
				b = z;
				if (c >= b)
				{
					c ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
						{
							n[0].Fields[b].Offset = 0;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
						{
							n[0].Fields[b].Offset = 4;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TgBBAE0ARQA=")) == 0)
						{
							n[0].Fields[b].Offset = 8;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("VABZAFAARQA=")) == 0)
						{
							n[0].Fields[b].Offset = 12;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RQBUAEwAQgA=")) == 0)
						{
							n[0].Fields[b].Offset = 16;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RQBVAFQASAA=")) == 0)
						{
							n[0].Fields[b].Offset = 20;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBUAEwAQgA=")) == 0)
						{
							n[0].Fields[b].Offset = 24;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QQBVAFQASAA=")) == 0)
						{
							n[0].Fields[b].Offset = 28;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("RgBNAFQA")) == 0)
						{
							n[0].Fields[b].Offset = 32;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("VQBOAEkAVAA=")) == 0)
						{
							n[0].Fields[b].Offset = 36;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UABSAEUAQwA=")) == 0)
						{
							// This field gets an 8-wide slot, 40 up to 48, and the fields after it
							// continue from 48.
							n[0].Fields[b].Offset = 40;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBYAEwATgA=")) == 0)
						{
							n[0].Fields[b].Offset = 48;
						}
						else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("AA==")) == 0)
						{
							n[0].Fields[b].Offset = 52;
						}
						b ++;
					}
					while (b != c);
				}
				i = ResizeArray(i, 2);
				FDdsh = ResizeArray(FDdsh, _nrec);
				e = 0;
				while (true)
				{
					if (!f.ReadNextRecord(ref i))
					{
						break;
					}
					//per record
					ExtractFieldValues(ref i[1], n[0].Fields, 0);
					FDdsh[e].parseSingle(n[0].Fields);
					e ++;
				}
			}
			finally
			{
				i = null;
				f.Free();
			}
		}
		#endregion readDDSH

		#region readATPR

		/// <summary>
		/// Reads the primary attribute module at _fn and appends its records to FATPR, growing the
		/// array like readLINE. Each record's identifier fields come from DDA entry 0. The
		/// attribute values come from one fixed-width directory slot and are cut into name, format,
		/// length and text per field.
		/// </summary>
		protected internal void readATPR([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
			int b;
			int c;
			int e;
			int f;
			int i;
			string n;
			int p = _nrec;
			TGIS_FileSDTS_ISO8211 r = new TGIS_FileSDTS_ISO8211(_fn);
			i = 0;
			TGIS_FileSDTS_DirEntry[] s = default(TGIS_FileSDTS_DirEntry[]);
			try
			{
				TGIS_FileSDTS_DDAEntry[] t = r.DDA;
				int be = 0;
				int buf32 = (t != null ? t.Length : 0) - 1;
				int x;
				int y;
				int z;
				int @as;
				TGIS_FileSDTS_DDAField[] bc;
				if (buf32 >= be)
				{
					buf32 ++;
					do 
					{
						// i becomes the field count of the DDA entry with the attribute tag. If
						// several match, the last one wins; if none match, i stays 0.
						if (Elrevia.Delphi.Units.System.bdb(t[be].Tag, TextHelpers.DecodeBase64Unicode("QQBUAFQAUAA=")) == 0)
						{
							bc = t[be].Fields;
							i = (bc != null ? bc.Length : 0) - 1 + 1;
						}
						be ++;
					}
					while (be != buf32);
				}
				int bd = 0;
				x = (t != null ? t.Length : 0) - 1;
				be = bd;
				TGIS_FileSDTS_DDAField[] bf;
				if (x >= be)
				{
					x ++;
					do 
					{
						int bi = 0;
						bf = t[be].Fields;
						y = (bf != null ? bf.Length : 0) - 1;
						c = bi;
						if (y >= c)
						{
							y ++;
							do 
							{
								if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(t[be].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
								{
									t[be].Fields[c].Offset = 0;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(t[be].Fields[c].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
								{
									t[be].Fields[c].Offset = 4;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(t[be].Fields[c].Name), TextHelpers.DecodeBase64Unicode("TwBCAEkARAA=")) == 0)
								{
									t[be].Fields[c].Offset = 8;
								}
								c ++;
							}
							while (c != y);
						}
						be ++;
					}
					while (be != x);
				}
				e = 0;
				f = FATPR != null ? FATPR.Length : 0;
				FATPR = ResizeArray(FATPR, f + p);
				s = ResizeArray(s, t != null ? t.Length : 0);
				while (true)
				{
					// The same growth rule as readLINE: add 10 slots when the count runs out and
					// raise the limit by 9.
					if (e >= p)
					{
						TGIS_FileSDTS_AttrbPrim[] cy = FATPR;
						f = cy != null ? cy.Length : 0;
						FATPR = ResizeArray(FATPR, f + 10);
						p += 9;
						f = 0;
					}
					if (!r.ReadNextRecord(ref s))
					{
						break;
					}
					//per record
					ExtractFieldValues(ref s[1], t[0].Fields, 0);
					FATPR[f + e].parseSingle(t[0].Fields);
					// One attribute slot is reserved per field of the tagged entry, even for
					// records whose slot 2 has another tag.
					FATPR[f + e].adATTP = ResizeArray(FATPR[f + e].adATTP, i);
					c = 0;
					// Only slot 2 is checked. The field widths below are taken from DDA entry 1,
					// so the tagged entry is expected at index 1.
					if (Elrevia.Delphi.Units.System.bdb(s[2].Tag, TextHelpers.DecodeBase64Unicode("QQBUAFQAUAA=")) == 0)
					{
						int cah = 0;
						z = i - 1;
						b = cah;
						if (z >= b)
						{
							z ++;
							do 
							{
								// c becomes the total width of all fields, and that many bytes are
								// read as one string from slot 2's Offset.
								c += t[1].Fields[b].Length;
								b ++;
							}
							while (b != z);
						}
						n = ReadFixedString(s[2].Data, ref s[2].Offset, c);
						// c restarts at 1 and advances by each field's Length, giving the start
						// position of each field in n. For example, lengths 3 and 5 give positions
						// 1 and 4.
						c = 1;
						int cai = 0;
						@as = i - 1;
						b = cai;
						if (@as >= b)
						{
							@as ++;
							do 
							{
								FATPR[f + e].adATTP[b].sNAME = Elrevia.Vcl.Units.SysUtils.Trim(Elrevia.Delphi.Units.System.bef(t[1].Fields[b].Name));
								FATPR[f + e].adATTP[b].sFMT = Elrevia.Delphi.Units.System.bdx(t[1].Fields[b].DataType);
								FATPR[f + e].adATTP[b].iLEN = t[1].Fields[b].Length;
								FATPR[f + e].adATTP[b].sDATA = Elrevia.Delphi.Units.System.bdn(n, c, t[1].Fields[b].Length);
								c += t[1].Fields[b].Length;
								b ++;
							}
							while (b != @as);
						}
					}
					e ++;
				}
			}
			finally
			{
				s = null;
				r.Free();
			}
		}
		#endregion readATPR

		#region readATSC

		protected internal void readATSC([System.Runtime.InteropServices.In] string _fn, [System.Runtime.InteropServices.In] int _nrec)
		{
		}
		#endregion readATSC

		#region readCELL

		/// <summary>
		/// Opens the cell module at _fn, assigns Offsets to its DDA entries and returns the open
		/// parser. readCELLRecord then reads one record per call from it. The caller owns the
		/// returned parser and must free it. FRsdf must hold at least one record first, because one
		/// field's Format is copied from FRsdf[0].
		/// </summary>
		protected internal TGIS_FileSDTS_ISO8211 readCELL([System.Runtime.InteropServices.In] string _fn)
		{
			int b;
			int c;
			int e;
			int f;
			TGIS_FileSDTS_ISO8211 i = new TGIS_FileSDTS_ISO8211(_fn);
			TGIS_FileSDTS_DDAEntry[] n = i.DDA;
			int buf18 = 0;
			int p;
			TGIS_FileSDTS_DDAField[] r = n[0].Fields;
			e = (r != null ? r.Length : 0) - 1;
			b = buf18;
			if (e >= b)
			{
				e ++;
				do 
				{
					if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
					{
						n[0].Fields[b].Offset = 0;
					}
					else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
					{
						n[0].Fields[b].Offset = 4;
					}
					else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TgBDAEUATAA=")) == 0)
					{
						n[0].Fields[b].Offset = 8;
					}
					else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBPAFcASQA=")) == 0)
					{
						n[0].Fields[b].Offset = 12;
					}
					else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("QwBPAEwASQA=")) == 0)
					{
						n[0].Fields[b].Offset = 16;
					}
					else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UABMAEEASQA=")) == 0)
					{
						n[0].Fields[b].Offset = 20;
					}
					else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[0].Fields[b].Name), TextHelpers.DecodeBase64Unicode("VABJAE4ARAA=")) == 0)
					{
						n[0].Fields[b].Offset = 24;
						// A binary-typed field (code 66) takes its Format from the first raster
						// definition's sTIFT.
						if (n[0].Fields[b].DataType == ((Elrevia.Delphi.AnsiChar)66))
						{
							n[0].Fields[b].Format = FRsdf[0].sTIFT;
						}
					}
					b ++;
				}
				while (b != e);
			}
			int buf8 = 1;
			f = (n != null ? n.Length : 0) - 1;
			c = buf8;
			if (f >= c)
			{
				f ++;
				do 
				{
					if (Elrevia.Delphi.Units.System.bdb(n[c].Tag, TextHelpers.DecodeBase64Unicode("RABOAEQAWAA=")) == 0)
					{
						// Index and value tags hold repeated single fields, so only Fields[0]
						// needs an Offset.
						n[c].Fields[0].Offset = 0;
					}
					else if (Elrevia.Delphi.Units.System.bdb(n[c].Tag, TextHelpers.DecodeBase64Unicode("UwBBAEQAUgA=")) == 0)
					{
						SetBinaryFieldOffsets(n[c], 0);
					}
					else if (Elrevia.Delphi.Units.System.bdb(n[c].Tag, TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
					{
						int z = 0;
						TGIS_FileSDTS_DDAField[] buf21 = n[c].Fields;
						p = (buf21 != null ? buf21.Length : 0) - 1;
						b = z;
						if (p >= b)
						{
							p ++;
							do 
							{
								if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[c].Fields[b].Name), TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=")) == 0)
								{
									n[c].Fields[b].Offset = 0;
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(n[c].Fields[b].Name), TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=")) == 0)
								{
									n[c].Fields[b].Offset = 4;
								}
								b ++;
							}
							while (b != p);
						}
					}
					else if (Elrevia.Delphi.Units.System.bdb(n[c].Tag, TextHelpers.DecodeBase64Unicode("QwBWAEwAUwA=")) == 0)
					{
						n[c].Fields[0].Offset = 0;
					}
					c ++;
				}
				while (c != f);
			}
			// The cell bit is set as soon as the parser is prepared, before any record is read.
			FModules |= FileSdtsEnums.ModuleFlags.Cell;
			return i;
		}

		#endregion readCELL

		#region readCELLRecord

		/// <summary>
		/// Reads the next cell record from a parser returned by readCELL. It fills identifier
		/// fields, the coordinate sub-record, an index list, attribute references and the cell
		/// value buffer pCVLS with its size. When no record is left, it returns a marker cell
		/// instead of throwing, so callers can loop until row and column are -1.
		/// </summary>
		protected internal TGIS_FileSDTS_Cell readCELLRecord([System.Runtime.InteropServices.In] TGIS_FileSDTS_ISO8211 _parser)
		{
			TGIS_FileSDTS_Cell result = default(TGIS_FileSDTS_Cell);
			TGIS_FileSDTS_DirEntry[] d = default(TGIS_FileSDTS_DirEntry[]);
			int b;
			int c;
			int n;
			int p;
			TGIS_FileSDTS_DDAEntry[] e = null;
			// The directory array is sized from the parser's DREntries, so slot b + 1 exists for
			// every DDA entry b.
			d = ResizeArray(d, _parser.DREntries);
			if (!_parser.ReadNextRecord(ref d))
			{
				// End of data: a fixed module name, RCID 0, and row and column -1 mark the result
				// as empty.
				result.sMODN = TextHelpers.DecodeBase64Unicode("TgBVAEwATAA=");
				result.iRCID = 0;
				result.iROWI = (-1);
				result.iCOLI = (-1);
			}
			else
			{
				e = _parser.DDA;
				ExtractFieldValues(ref d[1], e[0].Fields, 0);
				result.parseSingle(e[0].Fields);
				int pd = 1;
				c = (e != null ? e.Length : 0) - 1;
				b = pd;
				if (c >= b)
				{
					c ++;
					do 
					{
						if (Elrevia.Delphi.Units.System.bdb(e[b].Tag, TextHelpers.DecodeBase64Unicode("RABOAEQAWAA=")) == 0)
						{
							result.iDNDX = ResizeArray(result.iDNDX, CountElements(d[b + 1], e[b].Fields));
							int[] ti = result.iDNDX;
							ParseRepeatedIntegers(ref d[b + 1], e[b].Fields, ti, (ti != null ? ti.Length : 0));
						}
						else if (Elrevia.Delphi.Units.System.bdb(e[b].Tag, TextHelpers.DecodeBase64Unicode("UwBBAEQAUgA=")) == 0)
						{
							ExtractFieldValues(ref d[b + 1], e[b].Fields, 0);
							// The coordinate entry is parsed into the same result as entry 0, so
							// its values join the cell's own fields.
							result.parseSingle(e[b].Fields);
						}
						else if (Elrevia.Delphi.Units.System.bdb(e[b].Tag, TextHelpers.DecodeBase64Unicode("QQBUAEkARAA=")) == 0)
						{
							result.erATID = ResizeArray(result.erATID, CountElements(d[b + 1], e[b].Fields));
							TGIS_FileSDTS_ExtRef[] cci = result.erATID;
							ParseExtRefs(d[b + 1], e[b].Fields, cci, (cci != null ? cci.Length : 0));
						}
						else if (Elrevia.Delphi.Units.System.bdb(e[b].Tag, TextHelpers.DecodeBase64Unicode("QwBWAEwAUwA=")) == 0)
						{
							// Binary values (type 66) are copied raw: the slot's length minus its
							// last byte, starting at the slot's Offset.
							if (e[b].Fields[0].DataType == ((Elrevia.Delphi.AnsiChar)66))
							{
								result.iCVLSSize = (d[b + 1].Length - 1);
								result.pCVLS = ResizeArray(result.pCVLS, result.iCVLSSize);
								System.Buffer.BlockCopy(((System.Array)(d[b + 1].Data)), d[b + 1].Offset, ((System.Array)(result.pCVLS)), 0, result.iCVLSSize);
								// Field Length selects the sample width for byte swapping. Lengths
								// 16 and 32 swap each 2-byte or 4-byte group; any other length
								// leaves the bytes as read.
								switch (e[b].Fields[0].Length)
								{
									case 16:
									{
										SwapBytes16(result.pCVLS, result.iCVLSSize / 2);
										break;
									}
									case 32:
									{
										SwapBytes32(result.pCVLS, result.iCVLSSize / 4);
										break;
									}
								}
							}
							else
							{
								// Text values are converted to numbers. The per-item width is 4
								// for type 73, 8 for types 82 and 83, and 0 otherwise.
								// ParseRepeatedRecord writes nothing for the zero-width types, so
								// the empty buffer is never indexed.
								Elrevia.Delphi.AnsiChar cqr = e[b].Fields[0].DataType;
								if (cqr == ((Elrevia.Delphi.AnsiChar)73))
								{
									p = 4;
								}
								else if (((byte)cqr >= 82) && ((byte)cqr < 84))
								{
									p = 8;
								}
								else
								{
									p = 0;
								}
								n = CountElements(d[b + 1], e[b].Fields);
								// Buffer size is items times width; for example, 5 repetitions of
								// type 82 give 40 bytes.
								result.iCVLSSize = (n * p);
								result.pCVLS = ResizeArray(result.pCVLS, result.iCVLSSize);
								ParseRepeatedRecord(ref d[b + 1], e[b].Fields, result.pCVLS, n);
							}
						}
						b ++;
					}
					while (b != c);
				}
			}
			return result;
		}

		#endregion readCELLRecord

		#region findRCIDIndex


		/// <summary>
		/// Returns the index of the first layer definition whose iRCID equals _rcid, or -1 when
		/// none matches or _a is null. The search runs over a copy of the array.
		/// </summary>
		protected internal int findRCIDIndex(TGIS_FileSDTS_LayerDef[] _a, [System.Runtime.InteropServices.In] int _rcid)
		{
			if (_a != null)
			{
				_a = (TGIS_FileSDTS_LayerDef[])_a.Clone();
			}
			int b;
			int c;
			int e = (-1);
			int f = 0;
			c = (_a != null ? _a.Length : 0) - 1;
			b = f;
			if (c >= b)
			{
				c ++;
				do 
				{
					if (_rcid == _a[b].iRCID)
					{
						e = b;
						break;
					}
					b ++;
				}
				while (b != c);
			}
			return e;
		}
		#endregion findRCIDIndex

		#region findRCIDIndex
		/// <summary>
		/// Returns the index of the first internal reference whose iRCID equals _rcid, or -1 when
		/// none matches or _a is null. The search runs over a copy of the array.
		/// </summary>
		protected internal int findRCIDIndex(TGIS_FileSDTS_IntRef[] _a, [System.Runtime.InteropServices.In] int _rcid)
		{
			if (_a != null)
			{
				_a = (TGIS_FileSDTS_IntRef[])_a.Clone();
			}
			int b;
			int c;
			int e = (-1);
			int f = 0;
			c = (_a != null ? _a.Length : 0) - 1;
			b = f;
			if (c >= b)
			{
				c ++;
				do 
				{
					if (_rcid == _a[b].iRCID)
					{
						e = b;
						break;
					}
					b ++;
				}
				while (b != c);
			}
			return e;
		}
		#endregion findRCIDIndex

		#region findDDSHIndex

		/// <summary>
		/// Returns the index of the first schema entry in FDdsh whose sNAME compares equal to _nm,
		/// or -1 when none does or FDdsh is empty.
		/// </summary>
		protected internal int findDDSHIndex([System.Runtime.InteropServices.In] string _nm)
		{
			int b;
			int c;
			int e = (-1);
			int f = 0;
			TGIS_FileSDTS_DataDirSch[] i = FDdsh;
			c = (i != null ? i.Length : 0) - 1;
			b = f;
			if (c >= b)
			{
				c ++;
				do 
				{
					if (Elrevia.Delphi.Units.System.bdb(FDdsh[b].sNAME, _nm) == 0)
					{
						e = b;
						break;
					}
					b ++;
				}
				while (b != c);
			}
			return e;
		}
		#endregion findDDSHIndex

		#region findDDOMIndexByDVDF

		/// <summary>
		/// Returns the first FDdom index whose uppercased sDVDF contains _nm, using Pos, or -1. _nm
		/// is not uppercased here, so the caller must pass it in upper case for it to match.
		/// </summary>
		protected internal int findDDOMIndexByDVDF([System.Runtime.InteropServices.In] string _nm)
		{
			int b;
			int c;
			int e = (-1);
			int p = 0;
			string f;
			string i;
			TGIS_FileSDTS_DataDirDom[] n = FDdom;
			c = (n != null ? n.Length : 0) - 1;
			b = p;
			if (c >= b)
			{
				c ++;
				do 
				{
					f = FDdom[b].sDVDF;
					// When sDVDF compares equal to null, an empty string is searched instead, so
					// ToUpper is never called on it.
					if (Elrevia.Delphi.Units.System.bdb(f, null) != 0)
					{
						i = f.ToUpper();
					}
					else
					{
						i = "";
					}
					if (Elrevia.Delphi.Units.System.Pos(_nm, i) > 0)
					{
						e = b;
						break;
					}
					b ++;
				}
				while (b != c);
			}
			return e;
		}
		#endregion findDDOMIndexByDVDF

		#region findDDOMIndexByRAVA

		/// <summary>
		/// Returns the first FDdom index whose uppercased sRAVA compares equal to _nm, or -1. As
		/// with findDDOMIndexByDVDF, _nm must already be upper case.
		/// </summary>
		protected internal int findDDOMIndexByRAVA([System.Runtime.InteropServices.In] string _nm)
		{
			int b;
			int c;
			int e = (-1);
			int p = 0;
			string f;
			string i;
			TGIS_FileSDTS_DataDirDom[] n = FDdom;
			c = (n != null ? n.Length : 0) - 1;
			b = p;
			if (c >= b)
			{
				c ++;
				do 
				{
					f = FDdom[b].sRAVA;
					if (Elrevia.Delphi.Units.System.bdb(f, null) != 0)
					{
						i = f.ToUpper();
					}
					else
					{
						i = "";
					}
					if (Elrevia.Delphi.Units.System.bdb(i, _nm) == 0)
					{
						e = b;
						break;
					}
					b ++;
				}
				while (b != c);
			}
			return e;
		}
		#endregion findDDOMIndexByRAVA

		#region getUnitType

		/// <summary>
		/// Maps the Units text of FDdsh[0] to a units type: one fixed name gives US feet, another
		/// gives meters, anything else Undefined. Only the first schema entry is used, and FDdsh
		/// must hold at least one entry.
		/// </summary>
		protected internal TGIS_UnitsType getUnitType()
		{
			TGIS_UnitsType result = default(TGIS_UnitsType);
			if (Elrevia.Delphi.Units.System.bdb(FDdsh[0].Units, TextHelpers.DecodeBase64Unicode("RgBFAEUAVAA=")) == 0)
			{
				result = TGIS_UnitsType.gisUnitsTypeFootUS;
			}
			else if (Elrevia.Delphi.Units.System.bdb(FDdsh[0].Units, TextHelpers.DecodeBase64Unicode("TQBFAFQARQBSAFMA")) == 0)
			{
				result = TGIS_UnitsType.gisUnitsTypeMeter;
			}
			else
			{
				result = TGIS_UnitsType.gisUnitsTypeUndefined;
			}
			return result;
		}

		#endregion getUnitType

		#region Public

		#region Open

		/// <summary>
		/// Loads a data set from the catalog file path _fn. It reads the catalog first, then the
		/// count module so that each catalog entry has its record count. Next it reads the internal
		/// reference module, then every identification, spatial catalog, external reference,
		/// spatial domain and data dictionary module listed. Rasters, layers, geometry, attributes
		/// and cells are left for their own readers.
		/// </summary>
		public void Open([System.Runtime.InteropServices.In] string _fn)
		{
			// The first FRoot is built from _fn through bdn, using the position of the last
			// delimiter plus 4. readCATD appends its fixed file name to this value.
			FRoot = Elrevia.Delphi.Units.System.bdn(_fn, 1, ((Elrevia.Vcl.Units.SysUtils.LastDelimiter(TextHelpers.DecodeBase64Unicode("XAA="), _fn) + 4)));
			//read the catd file
			readCATD();
			//read other modules
			FModules = ((FileSdtsEnums.ModuleFlags)(0u));
			// After the catalog, FModules is cleared and FRoot is reset to _fn's absolute folder
			// plus the delimiter. Every later path goes through ModuleFilePath against this
			// folder.
			FRoot = (LorlaRel.NDK.Units.GisDefs.GetFileDir(LorlaRel.NDK.Units.GisDefs.GetPathAbsolute("", _fn)) + TextHelpers.DecodeBase64Unicode("XAA="));
			int r = 0;
			int b;
			int c;
			int e;
			int f;
			TGIS_FileSDTS_CatDir[] i = FCatd;
			c = (i != null ? i.Length : 0) - 1;
			b = r;
			if (c >= b)
			{
				c ++;
				do 
				{
					// Only the first count module listed is read, and only when its sEXTR has the
					// value readCATD gives empty entries. It must come before the other readers,
					// because they size their arrays from the iNREC it fills.
					if ((Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("UwBUAEEAVAA=")) == 0) && (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, TextHelpers.DecodeBase64Unicode("TgA=")) == 0))
					{
						readSTAT(ModuleFilePath(FCatd[b].sFIL));
						break;
					}
					b ++;
				}
				while (b != c);
			}
			int t = 0;
			TGIS_FileSDTS_CatDir[] n = FCatd;
			e = (n != null ? n.Length : 0) - 1;
			b = t;
			if (e >= b)
			{
				e ++;
				do 
				{
					// Only the first internal reference module listed is read. Its record count
					// comes from the iNREC that readSTAT just set.
					if ((Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("SQBSAEUARgA=")) == 0) && (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, TextHelpers.DecodeBase64Unicode("TgA=")) == 0))
					{
						readIREF(ModuleFilePath(FCatd[b].sFIL), FCatd[b].iNREC);
						break;
					}
					b ++;
				}
				while (b != e);
			}
			int x = 0;
			TGIS_FileSDTS_CatDir[] p = FCatd;
			f = (p != null ? p.Length : 0) - 1;
			b = x;
			if (f >= b)
			{
				f ++;
				do 
				{
					// In this last pass every matching catalog entry is read, so two entries of
					// the same kind load that module twice and the second load overwrites the
					// array.
					if ((Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("SQBEAEUATgA=")) == 0) && (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, TextHelpers.DecodeBase64Unicode("TgA=")) == 0))
					{
						readIDEN(ModuleFilePath(FCatd[b].sFIL));
					}
					else if ((Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("QwBBAFQAUwA=")) == 0) && (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, TextHelpers.DecodeBase64Unicode("TgA=")) == 0))
					{
						readCATS(ModuleFilePath(FCatd[b].sFIL), FCatd[b].iNREC);
					}
					else if ((Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("WABSAEUARgA=")) == 0) && (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, TextHelpers.DecodeBase64Unicode("TgA=")) == 0))
					{
						readXREF(ModuleFilePath(FCatd[b].sFIL), FCatd[b].iNREC);
					}
					else if ((Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("UwBQAEQATQA=")) == 0) && (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, TextHelpers.DecodeBase64Unicode("TgA=")) == 0))
					{
						readSPDM(ModuleFilePath(FCatd[b].sFIL), FCatd[b].iNREC);
					}
					else if ((Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("RABEAEQARgA=")) == 0) && (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, TextHelpers.DecodeBase64Unicode("TgA=")) == 0))
					{
						readDDDF(ModuleFilePath(FCatd[b].sFIL), FCatd[b].iNREC);
					}
					else if ((Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("RABEAE8ATQA=")) == 0) && (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, TextHelpers.DecodeBase64Unicode("TgA=")) == 0))
					{
						readDDOM(ModuleFilePath(FCatd[b].sFIL), FCatd[b].iNREC);
					}
					else if ((Elrevia.Delphi.Units.System.bdb(FCatd[b].sNAME, TextHelpers.DecodeBase64Unicode("RABEAFMASAA=")) == 0) && (Elrevia.Delphi.Units.System.bdb(FCatd[b].sEXTR, TextHelpers.DecodeBase64Unicode("TgA=")) == 0))
					{
						readDDSH(ModuleFilePath(FCatd[b].sFIL), FCatd[b].iNREC);
					}
					b ++;
				}
				while (b != f);
			}
		}
		#endregion Open
		#region Dispose
		/// <summary>
		/// Clears the nested arrays inside each record and then the arrays themselves, and sets
		/// Disposed_ so a later call does nothing. No parser is held between calls, so nothing else
		/// needs freeing here.
		/// </summary>
		public virtual void Dispose()
		{
			if (!Disposed_)
			{
				FIden.erATID = null;
				//arrays
				FCatd = null;
				FCats = null;
				int bl = 0;
				int b;
				int c;
				int e;
				int f;
				int i;
				int n;
				int p;
				int r;
				int s;
				TGIS_FileSDTS_IntRef[] t = FIref;
				c = (t != null ? t.Length : 0) - 1;
				b = bl;
				if (c >= b)
				{
					c ++;
					do 
					{
						FIref[b].erDMID = null;
						b ++;
					}
					while (b != c);
				}
				FIref = null;
				int cb = 0;
				TGIS_FileSDTS_ExtSpRef[] w = FXref;
				e = (w != null ? w.Length : 0) - 1;
				b = cb;
				if (e >= b)
				{
					e ++;
					do 
					{
						FXref[b].erATID = null;
						FXref[b].vaVATT = null;
						FXref[b].saSATT = null;
						b ++;
					}
					while (b != e);
				}
				FXref = null;
				int ch = 0;
				TGIS_FileSDTS_SpDomain[] x = FSpdm;
				f = (x != null ? x.Length : 0) - 1;
				b = ch;
				if (f >= b)
				{
					f ++;
					do 
					{
						FSpdm[b].saddrDMSA = null;
						b ++;
					}
					while (b != f);
				}
				FSpdm = null;
				FDdom = null;
				FDdsh = null;
				int cp = 0;
				TGIS_FileSDTS_RasterDef[] y = FRsdf;
				i = (y != null ? y.Length : 0) - 1;
				b = cp;
				if (i >= b)
				{
					i ++;
					do 
					{
						FRsdf[b].rdeRDXT = null;
						FRsdf[b].dXXLB = null;
						FRsdf[b].dYXLB = null;
						FRsdf[b].dZXLB = null;
						FRsdf[b].erLYID = null;
						FRsdf[b].erRATP = null;
						FRsdf[b].erCPID = null;
						b ++;
					}
					while (b != i);
				}
				FRsdf = null;
				int cy = 0;
				TGIS_FileSDTS_LayerDef[] z = FLdef;
				n = (z != null ? z.Length : 0) - 1;
				b = cy;
				if (n >= b)
				{
					n ++;
					do 
					{
						FLdef[b].ldeLDXT = null;
						FLdef[b].erLATP = null;
						b ++;
					}
					while (b != n);
				}
				FLdef = null;
				FPTNT = null;
				int @do = 0;
				TGIS_FileSDTS_Line[] @as = FLINE;
				p = (@as != null ? @as.Length : 0) - 1;
				b = @do;
				if (p >= b)
				{
					p ++;
					do 
					{
						FLINE[b].saSADR = null;
						b ++;
					}
					while (b != p);
				}
				FLINE = null;
				FPOLY = null;
				int dy = 0;
				TGIS_FileSDTS_AttrbPrim[] bc = FATPR;
				r = (bc != null ? bc.Length : 0) - 1;
				b = dy;
				if (r >= b)
				{
					r ++;
					do 
					{
						FATPR[b].adATTP = null;
						b ++;
					}
					while (b != r);
				}
				FATPR = null;
				int hi = 0;
				TGIS_FileSDTS_AttrbSec[] bd = FATSC;
				s = (bd != null ? bd.Length : 0) - 1;
				b = hi;
				if (s >= b)
				{
					s ++;
					do 
					{
						FATSC[b].adATTS = null;
						b ++;
					}
					while (b != s);
				}
				FATSC = null;
				Disposed_ = true;
			}
		}
		#endregion Dispose

		#region IsSRPLE

		/// <summary>
		/// True only when sFFYN, VectorGeometryFlag and GeometryFlag all equal the one-letter value
		/// Open requires of sEXTR, and sRCYN equals the other one-letter value that IsSTVP tests
		/// the flags against.
		/// </summary>
		public bool IsSRPE()
		{
			int c;
			if (((((Elrevia.Delphi.Units.System.bdb(FIden.sFFYN, TextHelpers.DecodeBase64Unicode("TgA=")) != 0) || (Elrevia.Delphi.Units.System.bdb(FIden.VectorGeometryFlag, TextHelpers.DecodeBase64Unicode("TgA=")) != 0)) || (Elrevia.Delphi.Units.System.bdb(FIden.GeometryFlag, TextHelpers.DecodeBase64Unicode("TgA=")) != 0)) || (Elrevia.Delphi.Units.System.bdb(FIden.sRCYN, TextHelpers.DecodeBase64Unicode("WQA=")) != 0)))
			{
				c = 0;
			}
			else
			{
				c = 1;
			}
			bool result = (c != 0);
			return result;
		}

		#endregion IsSRPLE

		#region IsSTVP

		/// <summary>
		/// False when neither geometry flag equals the one-letter value that IsSRPE expects of
		/// sRCYN, or when sRCYN differs from the value IsSRPE expects of the flags; true otherwise.
		/// It uses the two values the opposite way round from IsSRPE.
		/// </summary>
		public bool IsSTVP()
		{
			int c;
			if (((((Elrevia.Delphi.Units.System.bdb(FIden.VectorGeometryFlag, TextHelpers.DecodeBase64Unicode("WQA=")) != 0) && (Elrevia.Delphi.Units.System.bdb(FIden.GeometryFlag, TextHelpers.DecodeBase64Unicode("WQA=")) != 0)) || (Elrevia.Delphi.Units.System.bdb(FIden.sRCYN, TextHelpers.DecodeBase64Unicode("TgA=")) != 0))))
			{
				c = 0;
			}
			else
			{
				c = 1;
			}
			bool result = (c != 0);
			return result;
		}

		#endregion IsSTVP

		#region GetFullInfo

		/// <summary>
		/// Joins six identification strings from FIden with a fixed separator after each.
		/// ProductVersion and sDAST are joined by a different separator.
		/// </summary>
		public string GetFullInfo()
		{
			string result = FIden.sSTID + TextHelpers.DecodeBase64Unicode("DQAKAA==") + FIden.sPRID + TextHelpers.DecodeBase64Unicode("DQAKAA==") + FIden.ProductVersion + TextHelpers.DecodeBase64Unicode("IAA=") + FIden.sDAST + TextHelpers.DecodeBase64Unicode("DQAKAA==") + FIden.sTITL + TextHelpers.DecodeBase64Unicode("DQAKAA==") + FIden.sDAID + TextHelpers.DecodeBase64Unicode("DQAKAA==");
			return result;
		}

		#endregion GetFullInfo

		#endregion Public

		#region Properties

		/// <summary>
		/// Recomputed from getUnitType on every read, so it reflects FDdsh as it is now and needs
		/// readDDSH to have run first.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public TGIS_UnitsType TransferUnit
		{
			get
			{
				TGIS_UnitsType result = getUnitType();
				return result;
			}
		}

		#endregion Properties

		#region Class related code ported (occurently) from Elrevia.Delphi.BaseObj)
		#region VCL private
		/// <summary>
		/// Delegates to TObjectHelper.Free, called with this instance.
		/// </summary>
		public void Free()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}

		/// <summary>
		/// Returns this instance's class reference through TObjectHelper.
		/// </summary>
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		#endregion

		#region class
		/// <summary>
		/// The static class methods below take the class reference Self and pass it straight to the
		/// same-named TObjectHelper method.
		/// </summary>
		[Elrevia.Delphi.TMethod(4u)]
		public static string ClassName(TGIS_FileSDTS.FileSDTSClassRef Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}

		[Elrevia.Delphi.TMethod(4u)]
		public static bool ClassNameIs(TGIS_FileSDTS.FileSDTSClassRef Self, [System.Runtime.InteropServices.In] string Name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}

		[Elrevia.Delphi.TMethod(4u)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TGIS_FileSDTS.FileSDTSClassRef Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}

		[Elrevia.Delphi.TMethod(4u)]
		public static System.Type ClassInfo(TGIS_FileSDTS.FileSDTSClassRef Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}

		[Elrevia.Delphi.TMethod(4u)]
		public static bool InheritsFrom(TGIS_FileSDTS.FileSDTSClassRef Self, Elrevia.Delphi.ClassRef AClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}

		[Elrevia.Delphi.TMethod(4u)]
		public static System.Reflection.MemberInfo MethodAddress(TGIS_FileSDTS.FileSDTSClassRef Self, [System.Runtime.InteropServices.In] string AName)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}

		[Elrevia.Delphi.TMethod(4u)]
		public static string MethodName(TGIS_FileSDTS.FileSDTSClassRef Self, System.Reflection.MemberInfo ACode)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
		}
		#endregion

		#region Not in Delphi
		/// <summary>
		/// Looks up a field by name through TObjectHelper and returns whatever that call gives.
		/// </summary>
		public object FieldAddress([System.Runtime.InteropServices.In] string AName)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
		}
		#endregion
		#region VCL private
		/// <summary>
		/// Passes the message to TObjectHelper.Dispatch by reference, so the helper can replace it.
		/// </summary>
		public void Dispatch(ref object Message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		}
		#endregion
		#endregion

		#region field value helpers

		/// <summary>
		/// Builds one StatRecord from the decoded fields of a count record. Fields with a Format
		/// are first reformatted through FormatAttributeValue. Blank integer or real fields are
		/// skipped, and text fields are trimmed. The name and the two counts are then taken from
		/// the three known fields by type.
		/// </summary>
		private static TGIS_FileSDTS.StatRecord ParseStatRecord([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] b)
		{
			TGIS_FileSDTS.StatRecord f = default(TGIS_FileSDTS.StatRecord);
			int s = 0;
			int c;
			int e = (b != null ? b.Length : 0) - 1;
			c = s;
			if (e >= c)
			{
				e ++;
				do 
				{
					bool skip = false;
					// The skip and trim rules only apply to fields without a Format; a formatted
					// field always goes on to the type checks.
					if (Elrevia.Delphi.Units.System.bdb(b[c].Format, "") != 0)
					{
						b[c].Value = LorlaRel.NDK.Units.GisFileSDTS.FormatAttributeValue(b[c].Value, b[c].Format);
					}
					else
					{
						Elrevia.Delphi.AnsiChar n = b[c].DataType;
						// An integer or real field whose trimmed value is empty is skipped. This
						// keeps StrToInt from seeing blanks, so missing counts stay 0.
						if (((n == ((Elrevia.Delphi.AnsiChar)73)) || (((byte)n >= 82) && ((byte)n < 84))) && (Elrevia.Delphi.Units.System.bdb(Elrevia.Vcl.Units.SysUtils.Trim(b[c].Value), "") == 0))
						{
							skip = true;
						}
						else if (n == ((Elrevia.Delphi.AnsiChar)65))
						{
							b[c].Value = Elrevia.Vcl.Units.SysUtils.Trim(b[c].Value);
						}
					}
					if (!skip)
					{
						if (b[c].DataType == ((Elrevia.Delphi.AnsiChar)65))
						{
							if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(b[c].Name), TextHelpers.DecodeBase64Unicode("TQBOAFIARgA=")) == 0)
							{
								f.RecordName = b[c].Value;
							}
						}
						else if (b[c].DataType == ((Elrevia.Delphi.AnsiChar)73))
						{
							// StrToInt failures on non-numeric counts are caught and swallowed,
							// leaving that count at 0 and the loop going.
							try
							{
								if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(b[c].Name), TextHelpers.DecodeBase64Unicode("TgBSAEUAQwA=")) == 0)
								{
									f.ParsedCount = Elrevia.Vcl.Units.SysUtils.StrToInt(b[c].Value);
								}
								else if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bef(b[c].Name), TextHelpers.DecodeBase64Unicode("TgBTAEEARAA=")) == 0)
								{
									f.AddressCount = Elrevia.Vcl.Units.SysUtils.StrToInt(b[c].Value);
								}
							}
							catch (System.Exception x)
							{
								object w = x is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)x).WrappedException : x;
								Elrevia.Delphi.Units.System.baf = w;
								Elrevia.Delphi.Units.System.baf = null;
							}
						}
					}
					c ++;
				}
				while (c != e);
			}
			return f;
		}

		/// <summary>
		/// Swaps each adjacent byte pair in place for c pairs, starting at index 0. For example,
		/// with c = 3, {1,2,3,4,5,6} becomes {2,1,4,3,6,5}. A c of zero or less changes nothing.
		/// </summary>
		private static void SwapBytes16([System.Runtime.InteropServices.In] byte[] b, int c)
		{
			int e = 0;
			int f = c - 1;
			byte i;
			int r = f;
			f ++;
			if (r >= 0)
			{
				do 
				{
					i = b[e];
					b[e] = b[e + 1];
					b[e + 1] = i;
					e += 2;
					f --;
				}
				while (f != 0);
			}
		}

		/// <summary>
		/// Reverses each 4-byte group in place for c groups, starting at index 0. For example,
		/// {1,2,3,4} becomes {4,3,2,1}. A c of zero or less changes nothing.
		/// </summary>
		private static void SwapBytes32([System.Runtime.InteropServices.In] byte[] b, int c)
		{
			int e = 0;
			byte f;
			int i = c - 1;
			int r = i;
			i ++;
			if (r >= 0)
			{
				do 
				{
					f = b[e];
					b[e] = b[e + 3];
					b[e + 3] = f;
					f = b[e + 1];
					b[e + 1] = b[e + 2];
					b[e + 2] = f;
					e += 4;
					i --;
				}
				while (i != 0);
			}
		}

		/// <summary>
		/// Passes every field that has a Format through FormatAttributeValue. The holder's array is
		/// the caller's array, so the rewritten Values are seen by the caller after the call.
		/// </summary>
		private static void NormalizeHolderValues([System.Runtime.InteropServices.In] ref FieldSets.FieldHolder b)
		{
			int r = 0;
			int c;
			int e;
			TGIS_FileSDTS_DDAField[] f = b.Fields;
			e = (f != null ? f.Length : 0) - 1;
			c = r;
			if (e >= c)
			{
				e ++;
				do 
				{
					if (Elrevia.Delphi.Units.System.bdb(b.Fields[c].Format, "") != 0)
					{
						b.Fields[c].Value = LorlaRel.NDK.Units.GisFileSDTS.FormatAttributeValue(b.Fields[c].Value, b.Fields[c].Format);
					}
					c ++;
				}
				while (c != e);
			}
		}

		/// <summary>
		/// Same Format pass as NormalizeHolderValues, for the record type used by
		/// ParseRepeatedIntegers.
		/// </summary>
		private static void NormalizeIntValues([System.Runtime.InteropServices.In] ref IntFieldSets.SdtsFieldRecord b)
		{
			int r = 0;
			int c;
			int e;
			TGIS_FileSDTS_DDAField[] f = b.Fields;
			e = (f != null ? f.Length : 0) - 1;
			c = r;
			if (e >= c)
			{
				e ++;
				do 
				{
					if (Elrevia.Delphi.Units.System.bdb(b.Fields[c].Format, "") != 0)
					{
						b.Fields[c].Value = LorlaRel.NDK.Units.GisFileSDTS.FormatAttributeValue(b.Fields[c].Value, b.Fields[c].Format);
					}
					c ++;
				}
				while (c != e);
			}
		}

		/// <summary>
		/// Same Format pass as NormalizeHolderValues, for the list type used by
		/// ParseRepeatedDoubles.
		/// </summary>
		private static void NormalizeDoubleValues([System.Runtime.InteropServices.In] ref DoubleFieldSets.FieldList b)
		{
			int r = 0;
			int c;
			int e;
			TGIS_FileSDTS_DDAField[] f = b.Fields;
			e = (f != null ? f.Length : 0) - 1;
			c = r;
			if (e >= c)
			{
				e ++;
				do 
				{
					if (Elrevia.Delphi.Units.System.bdb(b.Fields[c].Format, "") != 0)
					{
						b.Fields[c].Value = LorlaRel.NDK.Units.GisFileSDTS.FormatAttributeValue(b.Fields[c].Value, b.Fields[c].Format);
					}
					c ++;
				}
				while (c != e);
			}
		}

		/// <summary>
		/// Builds FRoot + name and throws IOException when its full path does not lie under FRoot's
		/// full path. The comparison is case-insensitive. The unresolved joined path is what gets
		/// returned.
		/// </summary>
		private string ModuleFilePath(string name)
		{
			string path = FRoot + name;
			// The root gets a trailing separator before the comparison, so a sibling folder that
			// merely starts with the same characters does not pass the prefix test.
			string root = System.IO.Path.GetFullPath(string.IsNullOrEmpty(FRoot) ? "." : FRoot);
			if (!root.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) && !root.EndsWith(System.IO.Path.AltDirectorySeparatorChar.ToString()))
			{
				root += System.IO.Path.DirectorySeparatorChar;
			}
			string full = System.IO.Path.GetFullPath(string.IsNullOrEmpty(path) ? "." : path);
			if (!full.StartsWith(root, System.StringComparison.OrdinalIgnoreCase))
			{
				throw new System.IO.IOException("Module file is outside the data set folder: " + name);
			}
			return path;
		}

		/// <summary>
		/// Returns a new array of length n (0 if n is negative), holding the first min(a.Length, n)
		/// elements of a. The rest are default values. a is never changed, so callers must assign
		/// the result back.
		/// </summary>
		private static T[] ResizeArray<T>(T[] a, int n)
		{
			T[] result = new T[(n < 0) ? 0 : n];
			if (n > 0 && a != null)
			{
				int k = a.Length;
				if (k > n)
				{
					k = n;
				}
				if (k > 0)
				{
					System.Array.Copy(((System.Array)(a)), ((System.Array)(result)), k);
				}
			}
			return result;
		}

		#endregion field value helpers

		#region obligatory constructors
		/// <summary>
		/// Forces the GisFileSDTS unit's class constructor to run before this class is used, so
		/// that unit's static state is ready.
		/// </summary>
		static TGIS_FileSDTS()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
		}

		/// <summary>
		/// Class reference for this type. Instance is created once by the static constructor below,
		/// and CreateInstance builds new objects through the parameterless constructor.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class FileSDTSClassRef: Elrevia.Delphi.ClassRef
		{
			public static TGIS_FileSDTS.FileSDTSClassRef Instance;

			public FileSDTSClassRef()
			{
				FInstanceTypeHandle = typeof(TGIS_FileSDTS).TypeHandle;
			}

			/// <summary>
			/// Creates the shared Instance, then runs TGIS_FileSDTS's class constructor so the
			/// outer type is ready before anything is created through the reference.
			/// </summary>
			static FileSDTSClassRef()
			{
				Instance = new TGIS_FileSDTS.FileSDTSClassRef();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_FileSDTS).TypeHandle);
			}

			/// <summary>
			/// Returns a fresh object with every array null and FModules at zero; Open must be
			/// called before any reader.
			/// </summary>
			public virtual object CreateInstance()
			{
				object result = new TGIS_FileSDTS();
				return result;
			}

		}

		/// <summary>
		/// Leaves every field at its default; Open fills the catalog and the module arrays.
		/// </summary>
		public TGIS_FileSDTS()
		{
		}
		#endregion obligatory constructors

	}
}
