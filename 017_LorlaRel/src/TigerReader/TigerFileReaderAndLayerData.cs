/*
 * Parses fixed-width text lines field by field, and defines small data holders that sit beside
 * that reader. TigerFileReader keeps the current line and a cursor into it. ReadRecord loads a
 * line and resets the cursor, and each Read method then takes a fixed number of characters at the
 * cursor and moves it forward, so callers must read fields in the record's exact order and widths.
 * Setting Header turns a four-digit version into a ReadState2 value or throws. LayerData owns a
 * point list and a hash list, and frees the hash list's entries on Dispose. Each class also has a
 * nested class-reference type whose static Prototype and CreateInstance build plain instances.
 */
namespace TigerReader {
	internal class TigerFileReader {
		
		/// <summary>
		/// Set only by ParseVersion, so it keeps its default value until Header is assigned.
		/// </summary>
		internal CoreTypes.ReadState2 Version;
		
		/// <summary>
		/// Text of the line loaded by the latest ReadRecord; every Read method takes its characters
		/// from here.
		/// </summary>
		protected internal string line;
		
		/// <summary>
		/// Cursor into line: ReadRecord sets it to 1, and each read adds the width it used, so
		/// ReadChar followed by ReadInt(5) leaves it at 7.
		/// </summary>
		protected internal int position;
		static TigerFileReader() {
		}
		
		/// <summary>
		/// Joins the characters at indexes 2, 3, 0 and 1, in that order, and parses the result as
		/// an integer, so a header starting "0503" yields "0305", which is 305. The header needs at
		/// least four characters or the indexer throws. The ranges are tested from the top down,
		/// and 304, 206–209, 109–202, 12–102 and anything below 10 reach the exception.
		/// </summary>
		protected internal void ParseVersion([System.Runtime.InteropServices.In()] string header) {
			int versionNumber = Elrevia.Vcl.Units.@SysUtils.StrToInt(Elrevia.Delphi.Units.@System.bdz(header[2]) + Elrevia.Delphi.Units.@System.bdz(header[3]) + Elrevia.Delphi.Units.@System.bdz(header[0]) + Elrevia.Delphi.Units.@System.bdz(header[1]));
			if (versionNumber > 306) {
				Version = CoreTypes.ReadState2.LaQK9mCxa;
			}
			else if (versionNumber >= 210 && versionNumber <= 301 || versionNumber >= 305 && versionNumber <= 306) {
				Version = CoreTypes.ReadState2.DO5dx2IJ8;
			}
			else if (versionNumber >= 302 && versionNumber <= 303) {
				Version = CoreTypes.ReadState2.LaSIek6WN;
			}
			else if (versionNumber >= 203 && versionNumber <= 205) {
				Version = CoreTypes.ReadState2.jRKPVBd96;
			}
			else if (versionNumber >= 103 && versionNumber <= 108) {
				Version = CoreTypes.ReadState2.dKTnRYHSs;
			}
			else if (versionNumber >= 10 && versionNumber <= 11) {
				Version = CoreTypes.ReadState2.pO3bSOZYb;
			}
			else {
				// Raises EGIS_Exception with the text-structure resource, the encoded message
				// followed by the raw header, and a trailing 0.
				throw new LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_TXTFILESTRUCT, TextHelpers.DecodeBase64Unicode("dQBuAHMAdQBwAHAAbwByAHQAZQBkACAAVABJAEcARQBSACAAZgBpAGwAZQAgAHYAZQByAHMAaQBvAG4AIAA=") + header, 0);
			}
		}
		
		/// <summary>
		/// Takes the first character of the one-character piece at the cursor, then moves the
		/// cursor on by one.
		/// </summary>
		protected internal char ReadChar() {
			char result = Elrevia.Delphi.Units.@System.bdn(line, position, 1)[0];
			position++;
			return result;
		}
		
		/// <summary>
		/// Moves the cursor by the full width before trimming, so padding spaces count toward the
		/// field: width 5 over "   42" gives 42. A field that trims to empty is replaced by a fixed
		/// literal, so a blank column gets that literal's value instead of reaching StrToInt empty.
		/// </summary>
		protected internal int ReadInt([System.Runtime.InteropServices.In()] int width) {
			int result;
			string text = Elrevia.Delphi.Units.@System.bdn(line, position, width);
			position += width;
			text = Elrevia.Vcl.Units.@SysUtils.Trim(text);
			if (Elrevia.Delphi.Units.@System.bdb(text, "") == 0) {
				text = TextHelpers.DecodeBase64Unicode("MAA=");
			}
			result = Elrevia.Vcl.Units.@SysUtils.StrToInt(text);
			return result;
		}
		
		/// <summary>
		/// Trims the field but moves the cursor by the untrimmed width, so "  AB  " read with width
		/// 6 returns "AB" and advances 6.
		/// </summary>
		protected internal string ReadText([System.Runtime.InteropServices.In()] int width) {
			string text = Elrevia.Vcl.Units.@SysUtils.Trim(Elrevia.Delphi.Units.@System.bdn(line, position, width));
			position += width;
			return text;
		}
		
		/// <summary>
		/// Reads a one-character flag. If it equals the compared literal, it is replaced by the
		/// same default literal ReadInt uses, and the result is true exactly when StrToInt gives a
		/// non-zero value.
		/// </summary>
		protected internal bool ReadFlag() {
			bool result;
			string text = Elrevia.Delphi.Units.@System.bdn(line, position, 1);
			position++;
			if (Elrevia.Delphi.Units.@System.bdb(text, TextHelpers.DecodeBase64Unicode("IAA=")) == 0) {
				text = TextHelpers.DecodeBase64Unicode("MAA=");
			}
			result = Elrevia.Vcl.Units.@SysUtils.StrToInt(text) != 0;
			return result;
		}
		
		/// <summary>
		/// Reads a 10-character field scaled by 0.000001, so the stored integer counts millionths:
		/// "-122419416" becomes -122.419416.
		/// </summary>
		protected internal double ReadCoordinate() {
			double result;
			string text = Elrevia.Delphi.Units.@System.bdn(line, position, 10);
			position += 10;
			result = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(text) * 0.000001;
			return result;
		}
		
		/// <summary>
		/// Applies the same scaling over a 9-character field: "037774929" becomes 37.774929.
		/// </summary>
		protected internal double ReadShortCoordinate() {
			double result;
			string text = Elrevia.Delphi.Units.@System.bdn(line, position, 9);
			position += 9;
			result = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(text) * 0.000001;
			return result;
		}
		
		/// <summary>
		/// Loads the next line and resets the cursor to 1, the start every Read method counts from.
		/// At end of stream, StreamReader.ReadLine returns null, which is stored as is.
		/// </summary>
		protected internal virtual void ReadRecord([System.Runtime.InteropServices.In()] System.IO.StreamReader reader) {
			line = reader.ReadLine();
			position = 1;
		}
		
		/// <summary>
		/// Does nothing here; it is virtual so a derived reader can act on each shape.
		/// </summary>
		protected internal virtual void ProcessShape([System.Runtime.InteropServices.In()] LorlaRel.NDK.TGIS_Shape shape) {
		}
		
		/// <summary>
		/// Write-only: assigning a header runs ParseVersion, the only member here that sets
		/// Version.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public string Header {
			[param: System.Runtime.InteropServices.In()]
			set {
				ParseVersion(value);
			}
		}
		
		/// <summary>
		/// Frees this reader through TObjectHelper. The static class-reference helpers below
		/// likewise pass the given ReaderClass straight to TObjectHelper.
		/// </summary>
		public void ReleaseInstance() {
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassType() {
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static string GetClassName(ReaderClass classRef) {
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static bool IsClassNamed(ReaderClass classRef, [System.Runtime.InteropServices.In()] string name) {
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetClassParent(ReaderClass classRef) {
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static System.Type GetClassInfo(ReaderClass classRef) {
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static bool DerivesFrom(ReaderClass classRef, Elrevia.Delphi.ClassRef parent) {
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static System.Reflection.MemberInfo FindMethod(ReaderClass classRef, [System.Runtime.InteropServices.In()] string name) {
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static string GetMethodName(ReaderClass classRef, System.Reflection.MemberInfo method) {
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}
		
		public object GetFieldAddress([System.Runtime.InteropServices.In()] string name) {
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
		}
		
		public void DispatchMessage(ref object message) {
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		
		/// <summary>
		/// Class reference for TigerFileReader: the constructor points FInstanceTypeHandle at that
		/// type, and CreateInstance builds a plain reader.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class ReaderClass : Elrevia.Delphi.ClassRef {
			
			/// <summary>
			/// Shared instance built once by the static constructor.
			/// </summary>
			public static ReaderClass Prototype;
			
			public ReaderClass() {
				FInstanceTypeHandle = typeof(TigerFileReader).TypeHandle;
			}
			
			static ReaderClass() {
				Prototype = new ReaderClass();
			}
			
			public virtual object CreateInstance() {
				object instance = new TigerFileReader();
				return instance;
			}
		}
	}
}
namespace ResourceObjects {
	/// <summary>
	/// Holds a localized notification callback, plus helpers that forward to TObjectHelper.
	/// </summary>
	internal class ResourceBase {
		
		/// <summary>
		/// Only stored here; nothing in this class calls it.
		/// </summary>
		public LorlaRel.NDK.TGIS_LocalizedNotificationProc Notifier;
		static ResourceBase() {
		}
		
		public void FreeSelf() {
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassTypeOf() {
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static string GetClassNameOf(ResourceClass classRef) {
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static bool IsNamedClass(ResourceClass classRef, [System.Runtime.InteropServices.In()] string name) {
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetParentClassOf(ResourceClass classRef) {
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static System.Type GetClassInfoOf(ResourceClass classRef) {
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static bool IsDerivedFrom(ResourceClass classRef, Elrevia.Delphi.ClassRef parent) {
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static System.Reflection.MemberInfo FindMethodInfo(ResourceClass classRef, [System.Runtime.InteropServices.In()] string name) {
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static string GetMethodNameOf(ResourceClass classRef, System.Reflection.MemberInfo method) {
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}
		
		public object GetFieldRef([System.Runtime.InteropServices.In()] string name) {
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
		}
		
		public void Dispatch(ref object message) {
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		
		/// <summary>
		/// CreateInstance returns a new ResourceBase, and Prototype is created once by the static
		/// constructor.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class ResourceClass : Elrevia.Delphi.ClassRef {
			
			public static ResourceClass Prototype;
			
			public ResourceClass() {
				FInstanceTypeHandle = typeof(ResourceBase).TypeHandle;
			}
			
			static ResourceClass() {
				Prototype = new ResourceClass();
			}
			
			public virtual object CreateInstance() {
				object instance = new ResourceBase();
				return instance;
			}
		}
	}
}
namespace LayerSlots {
	/// <summary>
	/// Holds one StorageReader in Payload; auto layout leaves field order in memory to the runtime.
	/// </summary>
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
	internal struct LayerSlot {
		
		public Storage.StorageReader Payload;
		static LayerSlot() {
		}
	}
}
namespace NamePairs {
	/// <summary>
	/// Two strings kept together by value, with auto layout.
	/// </summary>
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
	internal struct NamePair {
		
		public string First;
		
		public string Second;
		static NamePair() {
		}
	}
}
namespace BitDepths {
	/// <summary>
	/// Pack=1 and Size=1 give the struct a one-byte footprint, since its only field is static.
	/// Depths has seven entries and lists 16 twice, so two indexes share that value.
	/// </summary>
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=1, Size=1)]
	internal struct BitDepthTable {
		
		internal static readonly byte[] Depths;
		static BitDepthTable() {
			Depths = new byte[] {1, 4, 8, 16, 16, 24, 32};
		}
	}
}
namespace LayerStore {
	/// <summary>
	/// Owns a point list and a hash list, both created in the constructor and released in Dispose.
	/// The constructor leaves Columns, Indices, CurrentRecord and RecordCount at their defaults.
	/// </summary>
	internal class LayerData : System.IDisposable {
		
		public int RecordCount;
		
		public RecordInfo CurrentRecord;
		
		public ColumnInfo[] Columns;
		
		public LorlaRel.NDK.TGIS_PointList Points;
		
		public LorlaRel.NDK.TGIS_HashList Lookup;
		
		public int[] Indices;
		
		/// <summary>
		/// Guards Dispose, so a second call does nothing.
		/// </summary>
		protected internal bool IsDisposed;
		
		public LayerData() {
			Points = new LorlaRel.NDK.TGIS_PointList();
			Lookup = new LorlaRel.NDK.TGIS_HashList();
		}
		static LayerData() {
		}
		
		/// <summary>
		/// Each list reaches FreeObject through an object local, because a ref argument must match
		/// the parameter's type exactly; the cast then writes the result back to the field.
		/// Lookup's entries go to GisLayerVPF.FreeObject through ForEach before the list itself is
		/// freed. Columns and Indices are only set to null.
		/// </summary>
		public virtual void Dispose() {
			if (!IsDisposed) {
				object points = Points;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref points);
				Points = points as LorlaRel.NDK.TGIS_PointList;
				Columns = null;
				Indices = null;
				if (Lookup != null) {
					Lookup.ForEach(LorlaRel.NDK.Units.GisLayerVPF.FreeObject, null);
					object lookup = Lookup;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref lookup);
					Lookup = lookup as LorlaRel.NDK.TGIS_HashList;
				}
				IsDisposed = true;
			}
		}
		
		public void DestroyInstance() {
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassTypeOfLayer() {
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static string GetLayerClassName(LayerClass classRef) {
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static bool IsLayerClassNamed(LayerClass classRef, [System.Runtime.InteropServices.In()] string name) {
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetLayerParentClass(LayerClass classRef) {
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static System.Type GetLayerClassInfo(LayerClass classRef) {
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static bool IsLayerDerivedFrom(LayerClass classRef, Elrevia.Delphi.ClassRef parent) {
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static System.Reflection.MemberInfo FindLayerMethod(LayerClass classRef, [System.Runtime.InteropServices.In()] string name) {
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}
		
		[Elrevia.Delphi.TMethod(4u)]
		public static string GetLayerMethodName(LayerClass classRef, System.Reflection.MemberInfo method) {
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}
		
		public object GetLayerFieldAddress([System.Runtime.InteropServices.In()] string name) {
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
		}
		
		public void DispatchLayerMessage(ref object message) {
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		
		/// <summary>
		/// One record's integer code and three text parts, held by value in CurrentRecord.
		/// </summary>
		[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
		public struct RecordInfo {
			
			public int Code;
			
			public string Name;
			
			public string Value;
			
			public string Description;
			static RecordInfo() {
			}
		}
		
		/// <summary>
		/// Describes a column with a single-character kind and a default of any type, boxed as
		/// object.
		/// </summary>
		[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
		internal struct ColumnInfo {
			
			public string ColumnName;
			
			public char Kind;
			
			public string Alias;
			
			public object DefaultValue;
			static ColumnInfo() {
			}
		}
		
		/// <summary>
		/// Class reference whose CreateInstance returns a new LayerData, so its point and hash
		/// lists come already allocated by the constructor.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class LayerClass : Elrevia.Delphi.ClassRef {
			
			public static LayerClass Prototype;
			
			public LayerClass() {
				FInstanceTypeHandle = typeof(LayerData).TypeHandle;
			}
			
			static LayerClass() {
				Prototype = new LayerClass();
			}
			
			public virtual object CreateInstance() {
				object instance = new LayerData();
				return instance;
			}
		}
	}
}
