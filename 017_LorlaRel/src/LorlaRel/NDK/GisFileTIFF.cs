/*
 * Holds three independent pieces of the TIFF and GDI support code. The first is a plain state
 * record for LZW compression, with hash and code tables and tile bookkeeping. The second is a
 * decoder struct whose string table has 4114 entries. The third is a GDI font wrapper that stores
 * a size in points as a negative pixel height scaled by pixels per inch. Its setters raise a dirty
 * flag only when a value really changes, and SelectFont uses that flag to build the GDI font
 * handle lazily and to rebuild it after edits.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	/// <summary>
	///   Record used for LZW compression.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileTIFF")]
	public class TGIS_FileTIFFLZWCompRecord
	{
		public int inPos;
		public byte[] outBuff;
		public int countDown;
		public byte[] inData;
		/// <summary>
		/// accum is a fixed 256-byte buffer made with each instance, while outBuff and inData stay
		/// null until the caller assigns them.
		/// </summary>
		public byte[] accum = new byte[256];
		public int initBits;
		public int nBits;
		public int maxCode;
		public int clearCode;
		public int eofCode;
		public int freeEnt;
		public int clearFlag;
		public int aCount;
		public uint currAccum;
		public int currBits;
		public int gInitBits;
		/// <summary>
		/// hTab and codeTab are parallel tables of the same length, 119001, allocated per record.
		/// One instance therefore costs about 119001 × (4 + 2) = 714006 bytes for these two arrays
		/// alone, so records are worth reusing rather than creating per strip.
		/// </summary>
		public int[] hTab = new int[119001];
		public ushort[] codeTab = new ushort[119001];
		public int fCode;
		public int i;
		public int c;
		public int ent;
		public int disp;
		public int hSizeReg;
		public int hShift;
		public int tileWidth;
		public int tileLength;
		public int lastWidth;
		public int lastLength;
		public int numberOfTiles;
		public int tileRows;
		public int tileColumns;
		public int currTile;
		/// <summary>
		/// tileOffsets and tileBytes have no initializer and stay null until the caller fills them,
		/// normally with one entry per tile.
		/// </summary>
		public uint[] tileOffsets;
		public uint[] tileBytes;
		public bool finishTile;
		/// <summary>
		///    Class destructor.
		/// </summary>
		public void Free()
		{
			// Disposal-style cleanup is delegated entirely to the runtime helper; the record owns
			// no unmanaged resources of its own.
			Elrevia.Delphi.TObjectHelper.Free(this);
		}

		/// <summary>
		///   Object class type.
		/// </summary>
		/// <returns> Class reference of the object.</returns>
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}

		/// <summary>
		/// Class-reference type for the record. It binds itself to the record's type handle, and
		/// CreateInstance returns a fresh record whose arrays are already allocated by the field
		/// initializers.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class CompRecordMeta : Elrevia.Delphi.ClassRef
		{
			/// <summary>
			/// A single shared prototype is created once by the static constructor, so callers can
			/// reach the class reference without constructing it.
			/// </summary>
			public static TGIS_FileTIFFLZWCompRecord.CompRecordMeta prototype;
			public CompRecordMeta()
			{
				FInstanceTypeHandle = typeof(TGIS_FileTIFFLZWCompRecord).TypeHandle;
			}
			static CompRecordMeta()
			{
				prototype = new TGIS_FileTIFFLZWCompRecord.CompRecordMeta();
			}

			public virtual object CreateInstance()
			{
				object ins = new TGIS_FileTIFFLZWCompRecord();
				return ins;
			}
		}

		/// <summary>
		/// These static class methods take the class reference as Self and forward to
		/// TObjectHelper, giving class-level queries without an instance.
		/// </summary>
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static string ClassName(TGIS_FileTIFFLZWCompRecord.CompRecordMeta Self)
			{ return Elrevia.Delphi.TObjectHelper.ClassName(Self); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static bool ClassNameIs(TGIS_FileTIFFLZWCompRecord.CompRecordMeta Self, [System.Runtime.InteropServices.In] string Name)
			{ return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TGIS_FileTIFFLZWCompRecord.CompRecordMeta Self)
			{ return Elrevia.Delphi.TObjectHelper.ClassParent(Self); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Type ClassInfo(TGIS_FileTIFFLZWCompRecord.CompRecordMeta Self)
			{ return Elrevia.Delphi.TObjectHelper.ClassInfo(Self); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static bool InheritsFrom(TGIS_FileTIFFLZWCompRecord.CompRecordMeta Self, Elrevia.Delphi.ClassRef AClass)
			{ return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Reflection.MemberInfo MethodAddress(TGIS_FileTIFFLZWCompRecord.CompRecordMeta Self, [System.Runtime.InteropServices.In] string AName)
			{ return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static string MethodName(TGIS_FileTIFFLZWCompRecord.CompRecordMeta Self, System.Reflection.MemberInfo ACode)
			{ return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode); }

		public object FieldAddress([System.Runtime.InteropServices.In] string AName) { return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName); }
		public void Dispatch(ref object Message) { Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message); }
	}

	/// <summary>
	/// Because this is a value type, copying it copies only the STable reference, so both copies
	/// share one table until CloneTable gives one of them its own array.
	/// </summary>
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
	public struct TGIS_FileTIFFLZWDec
	{
		public byte[] fDecomp;
		public nint fComp;
		public int fLineSize;
		public int fNextCode;
		public int fDimCode;
		public int fWPos;
		public int OldCode;
		public int STableSize;
		public TGIS_FileTIFFSItem[] STable;
		public bool Aborting;

		/// <summary>
		///   Initialize the string table.
		/// </summary>		
		public void __Initialize__()
		{
			// A default-constructed struct has a null STable, so __Initialize__ must run before
			// anything indexes the table. Each of the 4114 slots is initialized in place.
			var table = new TGIS_FileTIFFSItem[4114];
			var i = 0;
			do
			{
				table[i].__Initialize__();
				++i;
			}
			while (i < 4114);
			STable = table;
		}

		public void CloneTable()
		{
			{
				// Array.Clone makes a new array, so from here on slot writes no longer reach the
				// struct this one was copied from. dur is then called on every one of the 4114
				// entries. The loop indexes to 4113, so the table must hold at least 4114 entries.
				STable = (TGIS_FileTIFFSItem[])STable.Clone();
				var i = 0;
				do
				{
					STable[i].dur();
					++i;
				}
				while (i != 4114);
			}
		}
	}

	/// <summary>
	/// Wraps the settings of a GDI logical font and owns at most one font handle at a time. Changes
	/// made through the properties only mark the object dirty; the handle itself is created or
	/// replaced the next time SelectFont runs.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisGDI")]
	public class TGIS_Font : System.IDisposable
	{
		internal string fontName;
		internal byte fontCharset;
		internal System.Drawing.Color fontColor;
		internal int fontHeight;
		internal int fontOrientation;
		internal Elrevia.Vcl.TFontStyles fontStyle;
		internal Elrevia.Vcl.TFontPitch fontPitch;
		internal int fontPixelsPerInch;
		internal nint fontHandle;
		internal bool fontDirty;
		protected internal bool Disposed_;

		/// <summary>
		///   Create an instance of the class.
		/// </summary>
		public TGIS_Font()
			: base()
		{
			// The parameterless constructor assumes 96 pixels per inch.
			InitDefaults(96);
		}

		/// <summary>
		///   Create an instance of the class.
		/// </summary>
		/// <param name="_pixelsPerInch"></param>
		public TGIS_Font([System.Runtime.InteropServices.In] int _pixelsPerInch)
			: base()
		{
			InitDefaults(_pixelsPerInch);
		}

		internal void InitDefaults([System.Runtime.InteropServices.In] int b)
		{
			// The default face name is kept Base64-encoded and decoded on every initialization.
			fontName = TextHelpers.DecodeBase64Unicode("TQBTACAAUwBhAG4AcwAgAFMAZQByAGkAZgA=");
			fontCharset = 1;
			fontColor = System.Drawing.Color.Black;
			fontPixelsPerInch = b;
			// The height is 8 points turned into pixels and negated. At 96 ppi, MulDiv(8, 96, 72)
			// rounds 10.67 to 11, giving -11. A negative height asks GDI to match the character
			// height rather than the cell height.
			fontHeight = -GdiInterop.GdiNative.MulDiv(8, fontPixelsPerInch, 72);
			fontOrientation = 0;
			fontStyle = Elrevia.Vcl.TFontStyles.fsBold;
			fontPitch = Elrevia.Vcl.TFontPitch.fpDefault;
			fontHandle = System.IntPtr.Zero;
			// The dirty flag can start false because no handle exists yet, and SelectFont creates
			// one whenever the handle is zero.
			fontDirty = false;
		}
		protected internal void setName([Elrevia.Vcl.TFontName] [System.Runtime.InteropServices.In] string _name)
		{
			// An empty name is ignored, and setting the name it already has does not mark the font
			// dirty.
			if ((Elrevia.Delphi.Units.System.CompareStrings(_name, "") != 0) && (Elrevia.Delphi.Units.System.CompareStrings(fontName, _name) != 0))
			{
				fontName = _name;
				fontDirty = true;
			}
		}

		/// <summary>
		/// Like each setter below, this one writes the field and sets fontDirty only when the new
		/// value differs, so assigning the same value never forces a new GDI font.
		/// </summary>
		protected internal void setGdiCharset([System.Runtime.InteropServices.In] byte _charset)
		{
			if (fontCharset != _charset)
			{
				fontCharset = _charset;
				fontDirty = true;
			}
		}

		protected internal void setColor([System.Runtime.InteropServices.In] System.Drawing.Color _color)
		{

			if (fontColor != _color)
			{
				fontColor = _color;
				fontDirty = true;
			}
		}

		protected internal void setOrientation([System.Runtime.InteropServices.In] int _orientation)
		{
			if (fontOrientation != _orientation)
			{
				fontOrientation = _orientation;
				fontDirty = true;
			}
		}

		protected internal void setStyle([System.Runtime.InteropServices.In] Elrevia.Vcl.TFontStyles _style)
		{
			if (fontStyle != _style)
			{
				fontStyle = _style;
				fontDirty = true;
			}
		}

		protected internal void setPitch([System.Runtime.InteropServices.In] Elrevia.Vcl.TFontPitch _pitch)
		{
			if (fontPitch != _pitch)
			{
				fontPitch = _pitch;
				fontDirty = true;
			}
		}

		protected internal int getSize()
		{
			// The conversion runs in reverse to get points. At 96 ppi a height of -11 gives
			// -MulDiv(-11, 72, 96) = -(-8.25 rounded to -8) = 8, so the default round-trips to 8
			// points.
			var res = -GdiInterop.GdiNative.MulDiv(fontHeight, 72, fontPixelsPerInch);
			return res;
		}

		protected internal void setSize([System.Runtime.InteropServices.In] int _size)
		{
			// For example, 12 points at 96 ppi gives -MulDiv(12, 96, 72) = -16. A size that rounds
			// to the current height does not mark the font dirty.
			var val = -GdiInterop.GdiNative.MulDiv(_size, fontPixelsPerInch, 72);
			if (fontHeight != val)
			{
				fontHeight = val;
				fontDirty = true;
			}
		}

		protected internal void setPixelsPerInch([System.Runtime.InteropServices.In] int _pixelsPerInch)
		{
			if (fontPixelsPerInch != _pixelsPerInch)
			{
				// The point size is read before the ppi changes so the height can be rebuilt from
				// the same size. For example, 8 points going from 96 to 120 ppi becomes -MulDiv(8,
				// 120, 72) = -13.
				var s = Size;
				fontPixelsPerInch = _pixelsPerInch;
				fontHeight = -GdiInterop.GdiNative.MulDiv(s, fontPixelsPerInch, 72);
				fontDirty = true;
			}
		}
		/// <summary>
		/// Released managed and unmanaged resources.
		/// </summary>
		public virtual void Dispose()
		{
			// The handle is deleted at most once, because Disposed_ turns later calls into no-ops.
			// fontHandle itself keeps its old value.
			if (!Disposed_)
			{
				var lfont = fontHandle;
				if (Elrevia.Vcl.THandleHelper.op_Inequality(lfont, 0L))
					GdiInterop.GdiNative.DeleteObject(lfont);
				Disposed_ = true;
			}
		}


		/// <summary>
		///   Reset the object properties to default state.
		/// </summary>
		public void Reset()
		{
			// Unlike InitDefaults, Reset leaves fontHeight and fontPixelsPerInch alone, so the
			// current size survives. It sets the dirty flag directly, so the next SelectFont
			// rebuilds the handle even if nothing actually changed.
			fontName = TextHelpers.DecodeBase64Unicode("TQBTACAAUwBhAG4AcwAgAFMAZQByAGkAZgA=");
			fontCharset = 1;
			fontColor = System.Drawing.Color.Black;
			fontOrientation = 0;
			fontStyle = Elrevia.Vcl.TFontStyles.fsBold;
			fontPitch = Elrevia.Vcl.TFontPitch.fpDefault;
			fontDirty = true;
		}

		/// <summary>
		///   Assign TGIS_Font settings.
		/// </summary>
		/// <param name="_font">
		///   font settings
		/// </param>
		public void Assign([System.Runtime.InteropServices.In] TGIS_Font _font)
		{
			// Copying goes through the properties, so each setter's change check applies. Size
			// moves through points, so copying between fonts with different ppi can round the
			// pixel height. The colour passes through GisSafeColor and then ConvertColor rather
			// than being copied raw.
			Name = _font.Name;
			Size = _font.Size;
			GdiCharset = _font.GdiCharset;
			Color = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(_font.Color));
			Pitch = _font.Pitch;
			Style = _font.Style;
			Orientation = _font.Orientation;
		}

		/// <summary>
		///   Assign .Net font settings.
		/// </summary>
		/// <param name="_font">
		///   font settings
		/// </param>
		public void Assign([System.Runtime.InteropServices.In] System.Drawing.Font _font)
		{			
			Name = _font.Name;
			// Font.Size is expressed in the font's own Unit and is treated here as points, with
			// the fraction truncated: 10.5 becomes 10.
			Size = (int)Elrevia.Delphi.Units.System.Trunc(_font.Size);
			GdiCharset = _font.GdiCharSet;
			Pitch = Elrevia.Vcl.TFontPitch.fpDefault;
			// Style is cleared first and then rebuilt flag by flag, so each |= passes through
			// setStyle and can raise the dirty flag.
			Style = 0;
			if (_font.Bold)
				Style |= Elrevia.Vcl.TFontStyles.fsBold;
			if (_font.Italic)
				Style |= Elrevia.Vcl.TFontStyles.fsItalic;
			if (_font.Strikeout)
				Style |= Elrevia.Vcl.TFontStyles.fsStrikeOut;
			if (_font.Underline)
				Style |= Elrevia.Vcl.TFontStyles.fsUnderline;
			Orientation = 0;
		}

		/// <summary>
		///   Select parameterized font in device context.
		/// </summary>
		/// <param name="_dc">
		///   device context
		/// </param>
		/// <returns>
		///   handle of previous font
		/// </returns>
		public nint SelectFont([System.Runtime.InteropServices.In] nint _dc)
		{
			// lf is filled by setLogFont only on the two paths that need a new handle; otherwise
			// the existing handle is reused as it is.
			App.Fonts.FontHolder lf = default;
			nint lprev;
			var res = System.IntPtr.Zero;
			lprev = System.IntPtr.Zero;
			// Without a handle, a new font is created regardless of the dirty flag, and there is
			// no old handle to delete.
			if (Elrevia.Vcl.THandleHelper.op_Equality(fontHandle, 0L))
			{
				setLogFont(this, ref lf);
				this.fontHandle = GdiInterop.GdiNative.CreateFontIndirect(ref lf.Font);
			}
			else if (fontDirty)
			{
				// The old handle is kept aside and deleted only after the new font has been
				// selected into the device context, because GDI should not delete a font that a
				// context still has selected; with no context it is deleted all the same.
				lprev = fontHandle;
				setLogFont(this, ref lf);
				this.fontHandle = GdiInterop.GdiNative.CreateFontIndirect(ref lf.Font);
			}
			if (_dc != System.IntPtr.Zero)
			{
				// Selecting a font into the context also sets the context's text colour from
				// Color, passed through GisSafeColor and ColorToRGB. Both steps are skipped when
				// no context is given.
				GdiInterop.GdiNative.SelectObject(((nint)(int)_dc), fontHandle);
				GdiInterop.GdiNative.SetTextColor(((nint)(int)_dc), ((uint)(Elrevia.Vcl.Units.Graphics.ColorToRGB(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Color)))));
			}
			if (Elrevia.Vcl.THandleHelper.op_Inequality(lprev, 0L))
				GdiInterop.GdiNative.DeleteObject(lprev);
			// The value returned is this object's current font handle, read after any rebuild.
			res = (System.IntPtr)((int)(System.IntPtr)fontHandle);
			// The dirty flag is cleared even when no context was given, since the handle now
			// matches the settings.
			fontDirty = false;
			return res;
		}

		/// <summary>
		/// Class reference for the font, offering CreateInstance both with and without a
		/// pixels-per-inch argument, matching the two constructors.
		/// </summary>
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class FontMeta : Elrevia.Delphi.ClassRef
		{
			public static FontMeta prototype;
			static FontMeta()
			{
				prototype = new FontMeta();
			}
			public FontMeta()
			{
				FInstanceTypeHandle = typeof(TGIS_Font).TypeHandle;
			}

			public virtual object CreateInstance()
			{
				object ins = new TGIS_Font();
				return ins;
			}

			public virtual object CreateInstance([System.Runtime.InteropServices.In] int _pixelsPerInch)
			{
				object ins = new TGIS_Font(_pixelsPerInch);
				return ins;
			}
		}

		/// <summary>
		///   Font name.
		/// </summary>
		[Browsable(false)]
		[Elrevia.Vcl.TFontName]
		public string Name
		{
			[return: Elrevia.Vcl.TFontName]
			get
			{
				var res = this.fontName;
				return res;
			}
			[param: System.Runtime.InteropServices.In]
			[param: Elrevia.Vcl.TFontName]
			set
			{
				setName(value);
			}
		}

		/// <summary>
		///   Charset.
		/// </summary>
		[Browsable(false)]
		public byte GdiCharset
		{
			get
			{
				var res = this.fontCharset;
				return res;
			}
			[param: System.Runtime.InteropServices.In]
			set
			{
				setGdiCharset(value);
			}
		}

		/// <summary>
		///   Color.
		/// </summary>
		[Browsable(false)]
		public System.Drawing.Color Color
		{
			get
			{
				var res = this.fontColor;
				return res;
			}
			[param: System.Runtime.InteropServices.In]
			set
			{
				setColor(value);
			}
		}

		/// <summary>
		///   Height;
		/// </summary>
		[Browsable(false)]
		public int Height
		{
			get
			{
				var res = this.fontHeight;
				return res;
			}
		}

		/// <summary>
		///   Text rotation.
		/// </summary>
		[Browsable(false)]
		public int Orientation
		{
			get
			{
				var res = this.fontOrientation;
				return res;
			}
			[param: System.Runtime.InteropServices.In]
			set
			{
				setOrientation(value);
			}
		}

		/// <summary>
		///   Font style.
		/// </summary>
		[Browsable(false)]
		public Elrevia.Vcl.TFontStyles Style
		{
			get
			{
				var res = this.fontStyle;
				return res;
			}
			[param: System.Runtime.InteropServices.In]
			set
			{
				setStyle(value);
			}
		}

		/// <summary>
		///   Font pitch.
		/// </summary>
		[Browsable(false)]
		public Elrevia.Vcl.TFontPitch Pitch
		{
			get
			{
				var res = this.fontPitch;
				return res;
			}
			[param: System.Runtime.InteropServices.In]
			set
			{
				setPitch(value);
			}
		}

		/// <summary>
		///   Font size (in points).
		/// </summary>
		[Browsable(false)]
		public int Size
		{
			get
			{
				var res = getSize();
				return res;
			}
			[param: System.Runtime.InteropServices.In]
			set
			{
				setSize(value);
			}
		}
		/// <summary>
		///   Number of pixels per logical inch, along the font's height.
		/// </summary>
		[Browsable(false)]
		public int PixelsPerInch
		{
			get
			{
				var res = this.fontPixelsPerInch;
				return res;
			}
			[param: System.Runtime.InteropServices.In]
			set
			{
				setPixelsPerInch(value);
			}
		}

		/// <summary>
		///    Class destructor.
		/// </summary>
		public void Free()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}

		/// <summary>
		///   Object class type.
		/// </summary>
		/// <returns> Class reference of the object.</returns>
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}

		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static string ClassName(TGIS_Font.FontMeta Self)
			{ return Elrevia.Delphi.TObjectHelper.ClassName(Self); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static bool ClassNameIs(TGIS_Font.FontMeta Self, [System.Runtime.InteropServices.In] string Name)
			{ return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TGIS_Font.FontMeta Self)
			{ return Elrevia.Delphi.TObjectHelper.ClassParent(Self); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Type ClassInfo(TGIS_Font.FontMeta Self)
			{ return Elrevia.Delphi.TObjectHelper.ClassInfo(Self); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static bool InheritsFrom(TGIS_Font.FontMeta Self, Elrevia.Delphi.ClassRef AClass)
			{ return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static System.Reflection.MemberInfo MethodAddress(TGIS_Font.FontMeta Self, [System.Runtime.InteropServices.In] string AName)
			{ return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName); }
		[Elrevia.Delphi.TMethodAttribute(4u)]
		public static string MethodName(TGIS_Font.FontMeta Self, System.Reflection.MemberInfo ACode)
			{ return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode); }

		public object FieldAddress([System.Runtime.InteropServices.In] string AName) { return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName); }
		public void Dispatch(ref object Message) { Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message); }
		/// <summary>
		/// Copies this object's settings into the LOGFONT inside the holder; SelectFont then passes
		/// it to CreateFontIndirect.
		/// </summary>
		private static void setLogFont([System.Runtime.InteropServices.In] TGIS_Font self, [System.Runtime.InteropServices.In] ref App.Fonts.FontHolder holder)
		{
			// Only the height is fixed; a width of 0 lets GDI choose a width that matches the
			// face's aspect ratio.
			holder.Font.lfHeight = self.fontHeight;
			holder.Font.lfWidth = 0;
			// Escapement and orientation are both set from the one rotation value, in tenths of a
			// degree as LOGFONT expects.
			holder.Font.lfEscapement = self.fontOrientation;
			holder.Font.lfOrientation = self.fontOrientation;
			// Bold maps to weight 700, and anything else to 400. Italic, underline and strikeout
			// each become a 0 or 1 byte flag.
			if ((self.Style & Elrevia.Vcl.TFontStyles.fsBold) != 0)
				holder.Font.lfWeight = 700;
			else
				holder.Font.lfWeight = 400;
			holder.Font.lfItalic = (byte)(((self.Style & Elrevia.Vcl.TFontStyles.fsItalic) != 0) ? 1 : 0);
			holder.Font.lfUnderline = (byte)(((self.Style & Elrevia.Vcl.TFontStyles.fsUnderline) != 0) ? 1 : 0);
			holder.Font.lfStrikeOut = (byte)(((self.Style & Elrevia.Vcl.TFontStyles.fsStrikeOut) != 0) ? 1 : 0);
			holder.Font.lfCharSet = self.GdiCharset;
			bool isDefault;
{
	var s = self.Name;
	// The name is compared case-insensitively with a Base64-encoded reserved value. When it
	// matches, the face name is taken from DefFontData instead of being used literally.
	isDefault = Elrevia.Vcl.Units.SysUtils.CompareText(s, TextHelpers.DecodeBase64Unicode("RABlAGYAYQB1AGwAdAA=")) == 0;
}
if (isDefault)
				holder.Font.lfFaceName = Elrevia.Vcl.Units.Graphics.DefFontData.Name;
			else
				holder.Font.lfFaceName = self.Name;
			holder.Font.lfQuality = 3;
			// The output precision depends on the orientation written a few lines above, so a
			// rotated font gets 7 and an unrotated one gets 0.
			if (holder.Font.lfOrientation != 0)
				holder.Font.lfOutPrecision = 7;
			else
				holder.Font.lfOutPrecision = 0;
			holder.Font.lfClipPrecision = 0;
			// fpVariable and fpFixed map to pitch values 2 and 1. Any other pitch, including
			// fpDefault, gives 0, and the family bits are always left at zero.
			switch (self.Pitch)
			{
				case Elrevia.Vcl.TFontPitch.fpVariable:
					holder.Font.lfPitchAndFamily = 2;
					break;

				case Elrevia.Vcl.TFontPitch.fpFixed:
					holder.Font.lfPitchAndFamily = 1;
					break;

				default:
					holder.Font.lfPitchAndFamily = 0;
					break;
			}
		}
	}
}
