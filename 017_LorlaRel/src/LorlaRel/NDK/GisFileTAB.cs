/*
 * Parses a text table-definition file in stages. Prerecognize loads and trims every line, then
 * drops lines until one begins with either of two keys. It then scans the remaining lines for
 * keyed lines that set the data file path, the table type, the code page, the table name and an
 * info line. For some types it moves a block of the following lines into FSection and records
 * FSectionLine. ReadFieldsStructure and ReadRaster then consume FSection, so Prerecognize must run
 * first. TGIS_FileTAB_ID is a separate buffered stream that reads fixed-size records by one-based
 * uid.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;
namespace LorlaRel.NDK
{
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileTAB")]
	public class TGIS_FileTAB : System.IDisposable
	{
		/// <summary>
		/// Trimmed file content after loading; parsing always reads index 0 and deletes it, so the
		/// front of the list is the next unread line.
		/// </summary>
		internal TStringList FLines;
		/// <summary>
		/// Lines handed from Prerecognize to ReadFieldsStructure or ReadRaster; those readers
		/// delete each line as they use it, so a section can be consumed only once.
		/// </summary>
		internal TStringList FSection;
		/// <summary>
		/// Starting value for the line counter of the section readers, copied from Prerecognize's
		/// counter when the section was cut; the readers add one per consumed line and report the
		/// total in errors.
		/// </summary>
		internal int FSectionLine;
		internal string FPath;
		/// <summary>
		/// Zero when readType matched none of its keys, otherwise 1 to 4; Prerecognize starts it at
		/// 1 and returns its final value.
		/// </summary>
		internal int FTabType;
		/// <summary>
		/// Holds the value obtained in the constructor until readType matches one of its two code
		/// page keys and replaces it with 1252 or 1250.
		/// </summary>
		internal int FCodePage;
		internal string FFilePath;
		internal string FInfo;
		internal string FTableName;
		protected internal bool Disposed_;
		/// <summary>
		/// Only creates the empty line lists and stores the path; the file is not read until
		/// Prerecognize.
		/// </summary>
		public TGIS_FileTAB([In] string _path,[In] bool _write)
		{
			FLines = new TStringList();
			FSection = new TStringList();
			FPath = _path;
			FCodePage = (int)WindowsUnitCalls.dq.bOGd8kWBV();
		}
		/// <summary>
		/// Runs the unit type's class constructor before this class is first used.
		/// </summary>
		static TGIS_FileTAB()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileTAB).TypeHandle);
		}
		/// <summary>
		/// Returns the table type found; reaching type 4 ends the scan early, leaving the remaining
		/// lines in FLines.
		/// </summary>
		public int Prerecognize()
		{
			FTabType = 1;
			UkOhINtaGIindsGxIcS.PrerecognizeState state = default;
			state.fcu = new TGIS_Tokenizer();
			int lastIndex;
			int result;
try {
				state.UinnsNh0Z = -1;
				// Loading is outside the inner catch, so a failure here propagates unchanged
				// instead of as EGIS_Exception.
				FLines.LoadFromFile(FPath);
try {
					int firstIndex = 0;
					lastIndex = FLines.Count - 1;
					state.UinnsNh0Z = firstIndex;
					// Skips trimming when the file is empty; otherwise lastIndex becomes an
					// exclusive bound, so 3 lines give lastIndex 3 and indices 0, 1 and 2 are
					// trimmed.
					if ( (lastIndex) >= (state.UinnsNh0Z) ) 
					{
						lastIndex ++;
						do 
						{
							FLines.set_Strings(state.UinnsNh0Z, Elrevia.Vcl.Units.SysUtils.Trim(FLines.get_Strings(state.UinnsNh0Z)));
							state.UinnsNh0Z = state.UinnsNh0Z + 1;
						} while ( (state.UinnsNh0Z) != (lastIndex) );
					}
					// From here UinnsNh0Z counts the lines removed from the front, and this
					// counter is the position reported on error.
					state.UinnsNh0Z = 0;
					// Discards lines until one begins with the first key, which stays in FLines; a
					// line beginning with the second key also ends the scan, but it has already
					// been deleted by then.
					while (FLines.Count > 0)
					{
						state.qKtPQjW3t = FLines.get_Strings(0);
						string keyFields;
						if (((cs.akt("RgBJAEUATABEAFMAOgA=")) != null))
						{
							keyFields = cs.akt("RgBJAEUATABEAFMAOgA=").ToUpper();
						}
						else
						{
							keyFields = "";
						}
						string lineFields;
						if (((state.qKtPQjW3t) != null))
						{
							lineFields = state.qKtPQjW3t.ToUpper();
						}
						else
						{
							lineFields = "";
						}
						// Both sides are upper-cased, so Pos returning 1 means the line starts
						// with the key regardless of case.
						if ( (Elrevia.Delphi.Units.System.Pos(keyFields, lineFields)) == (1) ) 
						{
							break;
						}
						FLines.Delete(0);
						state.UinnsNh0Z = state.UinnsNh0Z + 1;
						string keyDefinition;
						if (((cs.akt("RABlAGYAaQBuAGkAdABpAG8AbgAgAFQAYQBiAGwAZQA=")) != null))
						{
							keyDefinition = cs.akt("RABlAGYAaQBuAGkAdABpAG8AbgAgAFQAYQBiAGwAZQA=").ToUpper();
						}
						else
						{
							keyDefinition = "";
						}
						string lineDefinition;
						if (((state.qKtPQjW3t) != null))
						{
							lineDefinition = state.qKtPQjW3t.ToUpper();
						}
						else
						{
							lineDefinition = "";
						}
						if ( (Elrevia.Delphi.Units.System.Pos(keyDefinition, lineDefinition)) == (1) ) 
						{
							break;
						}
					}
					// Each line is deleted before dispatch, so any handler called below sees the
					// following lines at index 0.
					while (FLines.Count > 0)
					{
						state.qKtPQjW3t = FLines.get_Strings(0);
						FLines.Delete(0);
						state.UinnsNh0Z = state.UinnsNh0Z + 1;
						string keyFile;
						if (((cs.akt("")) != null))
						{
							keyFile = cs.akt("").ToUpper();
						}
						else
						{
							keyFile = "";
						}
						string lineFile;
						if (((state.qKtPQjW3t) != null))
						{
							lineFile = state.qKtPQjW3t.ToUpper();
						}
						else
						{
							lineFile = "";
						}
						if ( (Elrevia.Delphi.Units.System.Pos(keyFile, lineFile)) == (1) ) 
						{
							readFilePath(this, ref state, state.qKtPQjW3t);
						}
						else
						{
							string keyType;
							if (((cs.akt("VAB5AHAAZQA=")) != null))
							{
								keyType = cs.akt("VAB5AHAAZQA=").ToUpper();
							}
							else
							{
								keyType = "";
							}
							string lineType;
							if (((state.qKtPQjW3t) != null))
							{
								lineType = state.qKtPQjW3t.ToUpper();
							}
							else
							{
								lineType = "";
							}
							if ( (Elrevia.Delphi.Units.System.Pos(keyType, lineType)) == (1) ) 
							{
								// readType resets FTabType from this line; types 1 and 2 then read
								// a counted field section, type 3 reads control points and type 4
								// stops the scan.
								readType(ref state, this, state.qKtPQjW3t);
								if ( (FTabType) == (1) ) 
								{
									readFieldList(ref state, this);
								}
								else if ( (FTabType) == (2) ) 
								{
									readFieldList(ref state, this);
								}
								else if ( (FTabType) == (3) ) 
								{
									readControlPoints(ref state, this);
								}
								else if ( (FTabType) == (4) ) 
								{
									break;
								}
							}
							else
							{
								string keyFieldsNext;
								if (((cs.akt("RgBJAEUATABEAFMAOgA=")) != null))
								{
									keyFieldsNext = cs.akt("RgBJAEUATABEAFMAOgA=").ToUpper();
								}
								else
								{
									keyFieldsNext = "";
								}
								string lineFieldsNext;
								if (((state.qKtPQjW3t) != null))
								{
									lineFieldsNext = state.qKtPQjW3t.ToUpper();
								}
								else
								{
									lineFieldsNext = "";
								}
								if ( (Elrevia.Delphi.Units.System.Pos(keyFieldsNext, lineFieldsNext)) == (1) ) 
								{
									// The line is put back at the front because readFieldList
									// takes the line carrying the count from FLines itself.
									FLines.Insert(0, state.qKtPQjW3t);
									readFieldList(ref state, this);
								}
								else
								{
									string keyInfo;
									if (((cs.akt("")) != null))
									{
										keyInfo = cs.akt("").ToUpper();
									}
									else
									{
										keyInfo = "";
									}
									string lineInfo;
									if (((state.qKtPQjW3t) != null))
									{
										lineInfo = state.qKtPQjW3t.ToUpper();
									}
									else
									{
										lineInfo = "";
									}
									if ( (Elrevia.Delphi.Units.System.Pos(keyInfo, lineInfo)) == (1) ) 
									{
										// Each matching line overwrites FInfo, so the last one
										// wins.
										readInfo(this, state.qKtPQjW3t);
									}
								}
							}
						}
					}
				}
catch (System.Exception ex) {
					// A wrapped non-CLS exception is unwrapped and stored in
					// Elrevia.Delphi.Units.System.baf before EGIS_Exception is raised with the
					// path and the current line counter.
					object inner = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (ex as System.Runtime.CompilerServices.RuntimeWrappedException).WrappedException : ex;
					Elrevia.Delphi.Units.System.baf = inner;
					throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_TXTFILESTRUCT, FPath, state.UinnsNh0Z);
				}
			}
			finally {
				// The tokenizer is shared with the helpers through state and is freed here whether
				// or not parsing failed.
				state.fcu.Free();
				result = FTabType;
			}
			return result;
		}
		/// <summary>
		/// Replaces the layer's fields with one field per FSection line; tokens 0 to 3 are taken as
		/// name, type, width and decimals, missing tokens become empty, and a line whose type token
		/// matches none of the names adds no field.
		/// </summary>
		public void ReadFieldsStructure([In] TGIS_LayerVector _layer)
		{
			TabFieldList.FieldDef fieldDef;
			TGIS_Tokenizer tokenizer = new TGIS_Tokenizer();
try {
				int lineNo = FSectionLine;
try {
					_layer.Fields.Clear();
					while (FSection.Count > 0)
					{
						string fieldName;
						string line = FSection.get_Strings(0);
						FSection.Delete(0);
						lineNo = lineNo + 1;
						fieldName = "";
						fieldDef.dfs = "";
						fieldDef.UinnsNh0Z = "";
						fieldDef.qKtPQjW3t = "";
						// The separators are space, parentheses, comma and semicolon, so a width
						// and decimals written in parentheses after the type become tokens 2 and
						// 3.
						tokenizer.Execute(line, new char[] {' ', '(', ')', ',', ';'}, true);
						if ( (tokenizer.Result.Count) > (0) ) 
						{
							fieldName = tokenizer.Result.get_Strings(0);
						}
						else
						{
							fieldName = "";
						}
						if ( (tokenizer.Result.Count) > (1) ) 
						{
							fieldDef.dfs = tokenizer.Result.get_Strings(1);
						}
						else
						{
							fieldDef.dfs = "";
						}
						if ( (tokenizer.Result.Count) > (2) ) 
						{
							fieldDef.UinnsNh0Z = tokenizer.Result.get_Strings(2);
						}
						else
						{
							fieldDef.UinnsNh0Z = "";
						}
						if ( (tokenizer.Result.Count) > (3) ) 
						{
							fieldDef.qKtPQjW3t = tokenizer.Result.get_Strings(3);
						}
						else
						{
							fieldDef.qKtPQjW3t = "";
						}
						if (isFieldType(ref fieldDef, cs.akt("RABlAGMAaQBtAGEAbAA=")) == true) 
						{
							// Only this type and the width-based string type below take their
							// sizes from the line; each other type gets fixed width and decimals.
							_layer.AddFieldInternal(fieldName, TGIS_FieldType.gisFieldTypeNumber, fieldWidth(ref fieldDef), fieldDecimals(ref fieldDef), true, 0);
						}
						else if (isFieldType(ref fieldDef, cs.akt("")) == true) 
						{
							_layer.AddFieldInternal(fieldName, TGIS_FieldType.gisFieldTypeBoolean, 1, 0, true, 0);
						}
						else if (isFieldType(ref fieldDef, cs.akt("")) == true) 
						{
							_layer.AddFieldInternal(fieldName, TGIS_FieldType.gisFieldTypeNumber, 4, 0, true, 2);
						}
						else if (isFieldType(ref fieldDef, cs.akt("SQBuAHQAZQBnAGUAcgA=")) == true) 
						{
							_layer.AddFieldInternal(fieldName, TGIS_FieldType.gisFieldTypeNumber, 10, 0, true, 4);
						}
						else if (isFieldType(ref fieldDef, cs.akt("RgBsAG8AYQB0AA==")) == true) 
						{
							_layer.AddFieldInternal(fieldName, TGIS_FieldType.gisFieldTypeFloat, 20, 5, true, 8);
						}
						else if (isFieldType(ref fieldDef, cs.akt("QwBoAGEAcgA=")) == true) 
						{
							// Width comes from the line, with fieldWidth falling back to 10, and
							// decimals are always 0.
							_layer.AddFieldInternal(fieldName, TGIS_FieldType.gisFieldTypeString, fieldWidth(ref fieldDef), 0, true, 0);
						}
						else if (isFieldType(ref fieldDef, cs.akt("RABhAHQAZQA=")) == true) 
						{
							_layer.AddFieldInternal(fieldName, TGIS_FieldType.gisFieldTypeDate, 10, 0, true, 4);
						}
					}
				}
catch (System.Exception ex) {
					object inner = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (ex as System.Runtime.CompilerServices.RuntimeWrappedException).WrappedException : ex;
					Elrevia.Delphi.Units.System.baf = inner;
					// lineNo started at FSectionLine and grew by one per section line, so it
					// points at the line that failed.
					throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_TXTFILESTRUCT, FPath, lineNo);
				}
			}
			finally {
				tokenizer.Free();
			}
		}
		/// <summary>
		/// Each FSection line gives world X, world Y, pixel X and pixel Y. The method keeps the
		/// world coordinates at the smallest and largest pixel X and pixel Y, then scales the world
		/// span between them to the whole bitmap to set the layer extent.
		/// </summary>
		public void ReadRaster([In] TGIS_LayerPixel _layer)
		{
			TGIS_Tokenizer tokenizer = new TGIS_Tokenizer();
			int pixelX, pixelY, minPixelX;
			string line;
			int lineNo;
			double worldX, worldY, worldXAtMin, worldXAtMax;
			int maxPixelX;
			double worldYAtMin;
			int minPixelY;
			double worldYAtMax;
			int maxPixelY;
			double width, height;
			TGIS_Extent extent = default;
try {
				lineNo = FSectionLine;
try {
					pixelX = 0;
					pixelY = 0;
					worldX = 0.0;
					worldY = 0.0;
					worldXAtMin = 0.0;
					worldYAtMin = 0.0;
					worldXAtMax = 0.0;
					worldYAtMax = 0.0;
					// The extremes start at the far ends of the int range, so the first control
					// point sets both the minimum and the maximum.
					minPixelX = int.MaxValue;
					minPixelY = int.MaxValue;
					maxPixelX = -2147483647;
					maxPixelY = -2147483647;
					while (FSection.Count > 0)
					{
						line = FSection.get_Strings(0);
						FSection.Delete(0);
						lineNo = lineNo + 1;
						tokenizer.Execute(Elrevia.Delphi.Units.System.bdn(line, 2, 1024), new char[] {' ', '(', ')', ','}, true);
						// The coordinate variables are not reset per line, so a line with fewer
						// than four tokens reuses the values left by the previous line.
						if ( (tokenizer.Result.Count) > (0) ) 
						{
							worldX = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(tokenizer.Result.get_Strings(0));
						}
						if ( (tokenizer.Result.Count) > (1) ) 
						{
							worldY = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(tokenizer.Result.get_Strings(1));
						}
						if ( (tokenizer.Result.Count) > (2) ) 
						{
							// The pixel values are parsed as floats and rounded with Math.Round's
							// default to-even rule, so 2.5 becomes 2 and 3.5 becomes 4.
							pixelX = System.Convert.ToInt32(Math.Round(LorlaRel.NDK.Units.GisDefs.DotStrToFloat(tokenizer.Result.get_Strings(2))));
						}
						if ( (tokenizer.Result.Count) > (3) ) 
						{
							pixelY = System.Convert.ToInt32(Math.Round(LorlaRel.NDK.Units.GisDefs.DotStrToFloat(tokenizer.Result.get_Strings(3))));
						}
						if ( (pixelX) < (minPixelX) ) 
						{
							worldXAtMin = worldX;
							minPixelX = pixelX;
						}
						if ( (pixelX) > (maxPixelX) ) 
						{
							worldXAtMax = worldX;
							maxPixelX = pixelX;
						}
						if ( (pixelY) < (minPixelY) ) 
						{
							worldYAtMin = worldY;
							minPixelY = pixelY;
						}
						if ( (pixelY) > (maxPixelY) ) 
						{
							worldYAtMax = worldY;
							maxPixelY = pixelY;
						}
					}
					// Worked example: BitWidth 1000 with pixel X 100 at world X 10 and pixel X 900
					// at world X 50 gives width 1000/800*40 = 50, then XMin = 10 - 0.1*50 = 5 and
					// XMax = 55.
					width = (((_layer).BitWidth) / (1.0)) / ((maxPixelX) - (minPixelX)) * ((worldXAtMax) - (worldXAtMin));
					height = (((_layer).BitHeight) / (1.0)) / ((maxPixelY) - (minPixelY)) * ((worldYAtMax) - (worldYAtMin));
					extent.XMin = (worldXAtMin) - ((minPixelX) / (((_layer).BitWidth) / (1.0))) * (width);
					extent.XMax = (extent.XMin) + (width);
					// Y uses the same scaling, but YMin is YMax plus height, so the sign of height
					// follows the world Y difference between the smallest and largest pixel Y.
					extent.YMax = (worldYAtMin) - ((minPixelY) / (((_layer).BitHeight) / (1.0))) * (height);
					extent.YMin = (extent.YMax) + (height);
					_layer.Extent = extent;
				}
catch (System.Exception ex) {
					object inner = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (ex as System.Runtime.CompilerServices.RuntimeWrappedException).WrappedException : ex;
					Elrevia.Delphi.Units.System.baf = inner;
					throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_TXTFILESTRUCT, FPath, lineNo);
				}
			}
			finally {
				tokenizer.Free();
			}
		}
		/// <summary>
		/// Frees both lists through FreeObject and stores back whatever reference it leaves;
		/// Disposed_ makes repeated calls do nothing.
		/// </summary>
		public virtual void Dispose()
		{
			if (!Disposed_)
			{
				object lines = FLines;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref lines);
				FLines = lines as TStringList;
				object section = FSection;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref section);
				FSection = section as TStringList;
				Disposed_ = true;
			}
		}
		/// <summary>
		/// Set by readFilePath to the token at index 1 of the matching line, or empty when that
		/// line has fewer than two tokens.
		/// </summary>
		[Browsable(false)]
		public string FilePath
		{
			get
			{
				string result = FFilePath;
				return result;
			}
		}
		[Browsable(false)]
		public int CodePage
		{
			get
			{
				int result = FCodePage;
				return result;
			}
		}
		/// <summary>
		/// Set only on the type-4 path of readType, and because that line was upper-cased first,
		/// the name is stored in upper case.
		/// </summary>
		[Browsable(false)]
		public string TableName
		{
			get
			{
				string result = FTableName;
				return result;
			}
		}
		public void Free()
		{
			TObjectHelper.Free(this);
		}
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return TObjectHelper.ClassType(this);
		}
		/// <summary>
		/// These static members take the class reference Self instead of an instance and forward it
		/// to TObjectHelper.
		/// </summary>
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static string ClassName(TGIS_FileTABClass Self)
		{
			return TObjectHelper.ClassName(Self);
		}
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static bool ClassNameIs(TGIS_FileTABClass Self,[In] string Name)
		{
			return TObjectHelper.ClassNameIs(Self, Name);
		}
		[Elrevia.Delphi.TMethodAttribute(4u)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TGIS_FileTABClass Self)
		{
			return TObjectHelper.ClassParent(Self);
		}
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Type ClassInfo(TGIS_FileTABClass Self)
		{
			return TObjectHelper.ClassInfo(Self);
		}
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static bool InheritsFrom(TGIS_FileTABClass Self, Elrevia.Delphi.ClassRef AClass)
		{
			return TObjectHelper.InheritsFrom(Self, AClass);
		}
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Reflection.MemberInfo MethodAddress(TGIS_FileTABClass Self,[In] string AName)
		{
			return TObjectHelper.MethodAddress(Self, AName);
		}
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static string MethodName(TGIS_FileTABClass Self, System.Reflection.MemberInfo ACode)
		{
			return TObjectHelper.MethodName(Self, ACode);
		}
		public object FieldAddress([In] string AName)
		{
			return TObjectHelper.FieldAddress(this, AName);
		}
		public void Dispatch(ref object Message)
		{
			TObjectHelper.Dispatch(this, ref Message);
		}
		private static void readFilePath([In] TGIS_FileTAB tab,[In] ref UkOhINtaGIindsGxIcS.PrerecognizeState state,[In] string line)
		{
			// Reuses the shared tokenizer from state, splitting the line on spaces only.
			state.fcu.Execute(line, new char[] {' '}, true);
			if ( (state.fcu.Result.Count) < (2) ) 
			{
				tab.FFilePath = "";
			}
			else
			{
				tab.FFilePath = state.fcu.Result.get_Strings(1);
			}
		}
		/// <summary>
		/// Splits the upper-cased line on spaces, and token 1 selects the table type. For types
		/// other than 4, token 3 may set the code page; for type 4, a match on token 2 takes the
		/// table name from token 3 and the code page from token 5.
		/// </summary>
		private static void readType([In] ref UkOhINtaGIindsGxIcS.PrerecognizeState state,[In] TGIS_FileTAB tab,[In] string line)
		{
			tab.FTabType = 0;
			string upperLine;
			if (((line) != null))
			{
				upperLine = line.ToUpper();
			}
			else
			{
				upperLine = "";
			}
			state.fcu.Execute(upperLine, new char[] {' '}, true);
			if ( (state.fcu.Result.Count) >= (2) ) 
			{
				if ( (state.fcu.Result.get_Strings(1)) == (cs.akt("TgBBAFQASQBWAEUA")) ) 
				{
					tab.FTabType = 1;
				}
				else if ( (state.fcu.Result.get_Strings(1)) == (cs.akt("RABCAEYA")) ) 
				{
					tab.FTabType = 2;
				}
				else if ( (state.fcu.Result.get_Strings(1)) == (cs.akt("UgBBAFMAVABFAFIA")) ) 
				{
					tab.FTabType = 3;
				}
				else if ( (state.fcu.Result.get_Strings(1)) == (cs.akt("QQBDAEMARQBTAFMA")) ) 
				{
					tab.FTabType = 4;
				}
				// A line whose token 1 matched no key leaves FTabType at 0 and also takes this
				// branch.
				if ( (tab.FTabType) != (4) ) 
				{
					if ( (state.fcu.Result.Count) >= (4) ) 
					{
						if ( (state.fcu.Result.get_Strings(3)) == (cs.akt("VwBJAE4ARABPAFcAUwBMAEEAVABJAE4AMQA=")) ) 
						{
							tab.FCodePage = 1252;
						}
						else if ( (state.fcu.Result.get_Strings(3)) == (cs.akt("VwBJAE4ARABPAFcAUwBMAEEAVABJAE4AMgA=")) ) 
						{
							tab.FCodePage = 1250;
						}
					}
				}
				else if ( (state.fcu.Result.get_Strings(2)) == (cs.akt("VABBAEIATABFAA==")) ) 
				{
					tab.FTableName = state.fcu.Result.get_Strings(3);
					if ( (state.fcu.Result.Count) >= (6) ) 
					{
						if ( (state.fcu.Result.get_Strings(5)) == (cs.akt("VwBJAE4ARABPAFcAUwBMAEEAVABJAE4AMQA=")) ) 
						{
							tab.FCodePage = 1252;
						}
						else if ( (state.fcu.Result.get_Strings(5)) == (cs.akt("VwBJAE4ARABPAFcAUwBMAEEAVABJAE4AMgA=")) ) 
						{
							tab.FCodePage = 1250;
						}
					}
				}
			}
		}
		private static void readInfo([In] TGIS_FileTAB tab,[In] string line)
		{
			tab.FInfo = line;
		}
		/// <summary>
		/// Moves the run of lines at the front of FLines that begin with a fixed key into FSection
		/// and stops at the first line that doesn't; the moved lines do not advance the counter.
		/// </summary>
		private static void readControlPoints([In] ref UkOhINtaGIindsGxIcS.PrerecognizeState state,[In] TGIS_FileTAB tab)
		{
			tab.FSection.Clear();
			tab.FSectionLine = state.UinnsNh0Z;
			while (tab.FLines.Count > 0)
			{
				state.qKtPQjW3t = tab.FLines.get_Strings(0);
				if ( (Elrevia.Delphi.Units.System.Pos(cs.akt("KAA="), state.qKtPQjW3t)) != (1) ) 
				{
					break;
				}
				tab.FLines.Delete(0);
				tab.FSection.Add(state.qKtPQjW3t);
			}
		}
		/// <summary>
		/// Takes the next line as a count line, upper-cases it and splits it on space and colon,
		/// then parses token 1 as the count and moves up to that many following lines into
		/// FSection. Example: a count of 3 with only 2 lines left moves 2.
		/// </summary>
		private static void readFieldList([In] ref UkOhINtaGIindsGxIcS.PrerecognizeState state,[In] TGIS_FileTAB tab)
		{
			int count = 0;
			tab.FSection.Clear();
			// The loop body runs at most once, because every path leaves it through return or
			// break.
			while (tab.FLines.Count > 0)
			{
				state.qKtPQjW3t = tab.FLines.get_Strings(0);
				tab.FLines.Delete(0);
				string line = state.qKtPQjW3t;
				string upperLine;
				if (((line) != null))
				{
					upperLine = line.ToUpper();
				}
				else
				{
					upperLine = "";
				}
				state.fcu.Execute(upperLine, new char[] {' ', ':'}, false);
				// With fewer than two tokens the count line is still consumed, FSection stays
				// empty and FSectionLine keeps its earlier value.
				if ( (state.fcu.Result.Count) < (2) ) 
				{
					return;
				}
try {
					count = Elrevia.Vcl.Units.SysUtils.StrToInt(state.fcu.Result.get_Strings(1));
				}
catch (System.Exception ex) {
					object inner = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (ex as System.Runtime.CompilerServices.RuntimeWrappedException).WrappedException : ex;
					Elrevia.Delphi.Units.System.baf = inner;
					// A count that does not parse is handled by returning, so the stored exception
					// is cleared at once and FSection stays empty.
					Elrevia.Delphi.Units.System.baf = null;
					return;
				}
				break;
			}
			// Lines consumed inside this method do not advance the counter, so this is the counter
			// as it stood before the count line.
			tab.FSectionLine = state.UinnsNh0Z;
			for (; ((count) > (0)) && (tab.FLines.Count > 0); count --)
			{
				state.qKtPQjW3t = tab.FLines.get_Strings(0);
				tab.FLines.Delete(0);
				tab.FSection.Add(state.qKtPQjW3t);
			}
		}
		private static bool isFieldType([In] ref TabFieldList.FieldDef fieldDef,[In] string typeName)
		{
			// CompareText returns 0 on a case-insensitive match, so the type token matches in any
			// case.
			bool result = Elrevia.Vcl.Units.SysUtils.CompareText(fieldDef.dfs, typeName) == 0;
			return result;
		}
		/// <summary>
		/// Returns 10 when the width token is empty or fails StrToInt, otherwise the parsed value,
		/// so "12" gives 12 and "1x" gives 10.
		/// </summary>
		private static int fieldWidth([In] ref TabFieldList.FieldDef fieldDef)
		{
			int result;
try {
				if ( (fieldDef.UinnsNh0Z) == ("") ) 
				{
					result = 10;
				}
				else
				{
					result = Elrevia.Vcl.Units.SysUtils.StrToInt(fieldDef.UinnsNh0Z);
				}
			}
catch (System.Exception ex) {
				object inner = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (ex as System.Runtime.CompilerServices.RuntimeWrappedException).WrappedException : ex;
				Elrevia.Delphi.Units.System.baf = inner;
				result = 10;
				Elrevia.Delphi.Units.System.baf = null;
			}
			return result;
		}
		/// <summary>
		/// Same scheme as fieldWidth with a default of 2, so a missing or non-numeric decimals
		/// token yields 2.
		/// </summary>
		private static int fieldDecimals([In] ref TabFieldList.FieldDef fieldDef)
		{
			int result;
try {
				if ( (fieldDef.qKtPQjW3t) == ("") ) 
				{
					result = 2;
				}
				else
				{
					result = Elrevia.Vcl.Units.SysUtils.StrToInt(fieldDef.qKtPQjW3t);
				}
			}
catch (System.Exception ex) {
				object inner = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (ex as System.Runtime.CompilerServices.RuntimeWrappedException).WrappedException : ex;
				Elrevia.Delphi.Units.System.baf = inner;
				result = 2;
				Elrevia.Delphi.Units.System.baf = null;
			}
			return result;
		}
		/// <summary>
		/// Class-reference object for TGIS_FileTAB; its static constructor creates the single
		/// Instance and runs TGIS_FileTAB's class constructor, and CreateInstance builds a new
		/// reader for a path.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class TGIS_FileTABClass : Elrevia.Delphi.ClassRef
		{
			public static TGIS_FileTAB.TGIS_FileTABClass Instance;
			public TGIS_FileTABClass()
			{
				FInstanceTypeHandle = typeof(TGIS_FileTAB).TypeHandle;
			}
			static TGIS_FileTABClass()
			{
				Instance = new TGIS_FileTAB.TGIS_FileTABClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_FileTAB).TypeHandle);
			}
			public virtual object CreateInstance([In] string _path,[In] bool _write)
			{
				object result;
				result = new TGIS_FileTAB(_path,_write);
				return result;
			}
		}
	}
	/// <summary>
	/// Stream over a file of fixed-size TGIS_RecordTAB_ID records, addressed by one-based uid.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileTAB")]
	public class TGIS_FileTAB_ID : TGIS_BufferedFileStream
	{
		internal int FRecordsCount;
		internal TGIS_RecordTAB_ID FRecord;
		public TGIS_FileTAB_ID([In] string _path,[In] bool _write) : base( _path, _write, null, null)
		{
			unsafe
			{
				// The record count is the stream Size divided by the record size, computed once
				// when the stream is opened.
				FRecordsCount = System.Convert.ToInt32((Size) / (sizeof(TGIS_RecordTAB_ID)));
			}
		}
		static TGIS_FileTAB_ID()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileTAB).TypeHandle);
		}
		public void ReadHeader()
		{
		}
		/// <summary>
		/// Seeks to (_uid - 1) times the record size, so uid 1 is at position 0 and uid 3 at twice
		/// the record size. A uid within RecordsCount reads 4 bytes into FRecord.Offset, and a
		/// short read raises EGIS_Exception. A larger uid returns Offset 0 without reading.
		/// </summary>
		public TGIS_RecordTAB_ID ReadRecord([In] int _uid)
		{
			unsafe
			{
				Position = (((_uid) - (1))) * (sizeof(TGIS_RecordTAB_ID));
				if ( (_uid) <= (RecordsCount) ) 
				{
					if ( (Read(ref FRecord.Offset, 4)) != (4) ) 
					{
						throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEBADFORMAT, Path, 0);
					}
				}
				else
				{
					FRecord.Offset = 0;
				}
			}
			TGIS_RecordTAB_ID result = FRecord;
			return result;
		}
		[Browsable(false)]
		public int RecordsCount
		{
			get
			{
				int result = FRecordsCount;
				return result;
			}
		}
		/// <summary>
		/// Factory for TGIS_FileTAB_ID; its constructor links to the base factory's Instance13 as
		/// the class parent, and akz opens a new stream for the given path and write flag.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class TGIS_FileTAB_IDClass : TGIS_BufferedFileStream.BufferedFileStreamFactory
		{
			public static TGIS_FileTAB_ID.TGIS_FileTAB_IDClass Instance;
			public TGIS_FileTAB_IDClass()
			{
				FInstanceTypeHandle = typeof(TGIS_FileTAB_ID).TypeHandle;
				FClassParent = TGIS_BufferedFileStream.BufferedFileStreamFactory.Instance13;
			}
			static TGIS_FileTAB_IDClass()
			{
				Instance = new TGIS_FileTAB_ID.TGIS_FileTAB_IDClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_FileTAB_ID).TypeHandle);
			}
			public virtual object akz([In] string _path,[In] bool _write)
			{
				object result;
				result = new TGIS_FileTAB_ID(_path,_write);
				return result;
			}
		}
	}
}
