/*
 * Wraps a native metafile handle for the VCL graphics layer and lets code draw into it, load and
 * save it, and measure it. Each TMetafile points at a reference-counted TMetafileImage. Assign
 * shares one image between instances, and MakeImageUnique copies it before a change, so the other
 * holders are not affected. Size is kept as pixel Width/Height while no handle exists, and
 * afterwards as MM values converted through the metafile header or Inch. TMetafileCanvas records
 * drawing into a TMetafileDC sized from the metafile, and its Dispose hands the finished handle to
 * the metafile.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;
using Microsoft.Win32;
using Elrevia.Vcl.Design;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Delphi.Serialization;
using Elrevia.Delphi.Helpers;
using Elrevia.Delphi.System;
namespace Elrevia.Vcl
{
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
	public partial class TMetafile: TGraphic, System.IDisposable
	{
		/// <summary>
		/// Shared image that holds the handle, the palette and the size data; several TMetafile
		/// instances may point at the same object after Assign.
		/// </summary>
		internal TMetafileImage Image;
		/// <summary>
		/// Backing field for Enhanced; it picks EMF or WMF output in WriteData and SaveToStream.
		/// </summary>
		internal bool IsEnhanced;
		protected internal bool Disposed_;
		public TMetafile()
		  : base()
		{
			// Assign(null) attaches a fresh empty TMetafileImage holding one reference, so Image
			// is set once construction ends.
			IsEnhanced = true;transparentFlag = true;Assign((System.MarshalByRefObject)(null));
		}
		static TMetafile()
		{ 
			// Forces the Graphics unit's class constructor to run before this type is used; the
			// other types here do the same.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
		}
		/// <summary>
		/// Returns an empty string when there is no image or no handle, or when the size query
		/// reports zero.
		/// </summary>
		internal string ReadCreatedBy()
		{
			int b;
			System.Text.StringBuilder c;
			string  e = "";
			if (Image == null || THandleHelper.op_Equality(Image.MetafileHandle, 0L))
			{
			}
			else
			{
				// The first call passes a zero length and a null buffer to learn the size; the
				// second call fills a builder of exactly that capacity.
				b = (int)GraphicsNative.Api.LFvnrnGxmO(Image.MetafileHandle, 0u, null);
				if (b > 0)
				{
					c = new System.Text.StringBuilder(b);
					GraphicsNative.Api.LFvnrnGxmO(Image.MetafileHandle, (uint)( b), c);
					e = c.ToString();
				}
			}
			return e;
		}
		/// <summary>
		/// Reads the same raw text as ReadCreatedBy into a byte buffer and returns only the part
		/// between the first and second separator.
		/// </summary>
		internal string ReadDescription()
		{
			int b;
			int c;
			int e;
			string  f = "";
			string i;
			byte[] n = default(byte[]);
			if (Image == null || THandleHelper.op_Equality(Image.MetafileHandle, 0L))
			{
			}
			else
			{
				// This size, in characters, sets how large the byte buffer below must be.
				b = (int)GraphicsNative.Api.LFvnrnGxmO(Image.MetafileHandle, 0u, null);
				if (b > 0)
				{
					// Allocates a zero-filled buffer of b characters times the platform character
					// size; n is still null here, so nothing is copied into it.
					byte[] w=n;int p=b*System.Runtime.InteropServices.Marshal.SystemDefaultCharSize;byte[] r=w;int x=p;if (p<0) {  x = 0; }byte[] y=new byte[x];byte[] s=y;if (p>0 && r!=null) { int t; if ((t=r.Length)>p) {  t = p; }if (t>0) {  System.Array.Copy((System.Array)(r), (System.Array)(s), t); } }
n = y;
					GraphicsNative.Api.ZkWnv5l8jd(Image.MetafileHandle, (uint)( b), n);
					i = Elrevia.Delphi.Units.System.PlatformStringOf(n);
					// Pos is 1-based and returns 0 when the separator is missing, in which case
					// Description stays empty.
					c = Elrevia.Delphi.Units.System.Pos(TextHelpers.DecodeBase64Unicode("AAA="), i);
					if (c > 0)
					{
						// Searches again from just past the first separator and subtracts one. For
						// example, with separators at 4 and 8, c is 4 and e is 7.
						e = Elrevia.Vcl.Units.StrUtils.PosEx(TextHelpers.DecodeBase64Unicode("AAA="), i, c + 1) - 1;
						if (e > 0)
						{
							// Copies e - c characters from c + 1. With the numbers above that is
							// characters 5 to 7, the text between the two separators.
							f = Elrevia.Delphi.Units.System.bdn(i, c + 1, e - c);
						}
					}
				}
			}
			return f;
		}
		[return: THandle]
		internal IntPtr GetHandle()
		{
			IntPtr b;
			if (Image != null)
			{
				b = Image.MetafileHandle;
			}
			else
			{
				b = IntPtr.Zero;
			}
			return b;
		}
		internal ushort GetInch()
		{
			ushort b = 0;
			if (Image != null)
			{
				b = Image.Inch;
			}
			return b;
		}
		internal int GetMMHeight()
		{
			if (Image == null)
			{
				EnsureImage();
			}
			int b = Image.MmHeight;
			return b;
		}
		internal int GetMMWidth()
		{
			if (Image == null)
			{
				EnsureImage();
			}
			int b = Image.MmWidth;
			return b;
		}
		/// <summary>
		/// Drops this instance's reference to its current image and attaches a new empty
		/// TMetafileImage with one reference; Clear relies on this.
		/// </summary>
		internal void EnsureImage()
		{
			Image.Release();
			Image = new TMetafileImage();
			Image.Reference();
		}
		internal void SetInch(ushort b)
		{
			if (Image == null)
			{
				EnsureImage();
			}
			// Only a real change makes the image unique and raises Changed, so setting the same
			// value does not split a shared image.
			if (Image.Inch != b)
			{
				MakeImageUnique();
				Image.Inch = b;
				Changed(this);
			}
		}
		internal void SetMMHeight(int b)
		{
			if (Image == null)
			{
				EnsureImage();
			}
			Image.Height = 0;
			if (Image.MmHeight != b)
			{
				MakeImageUnique();
				Image.MmHeight = b;
				Changed(this);
			}
		}
		internal void SetMMWidth(int b)
		{
			if (Image == null)
			{
				EnsureImage();
			}
			Image.Width = 0;
			if (Image.MmWidth != b)
			{
				MakeImageUnique();
				Image.MmWidth = b;
				Changed(this);
			}
		}
		/// <summary>
		/// Copy-on-write step. Setters and ReleaseHandle call it before changing Image, so
		/// instances that share it through Assign keep their own state.
		/// </summary>
		internal void MakeImageUnique()
		{
			if (Image == null)
			{
				EnsureImage();
			}
			else if (Image.referenceCount > 1)
			{
				//Get a copy of the image
				TMetafileImage b = new TMetafileImage();
				// The handle is duplicated only when one exists. PaletteHandle is not copied, so
				// the copy starts at zero and GetPalette rebuilds it on demand.
				if (THandleHelper.op_Inequality(Image.MetafileHandle, 0L))
				{
					b.MetafileHandle = GraphicsNative.Api.WYRbZk2I7e(Image.MetafileHandle, IntPtr.Zero);
				}
				b.MmHeight = Image.MmHeight;
				b.MmWidth = Image.MmWidth;
				b.Inch = Image.Inch;
				b.Width = Image.Width;
				b.Height = Image.Height;
				// Drops the reference to the shared image before switching to the private copy,
				// which then holds its own single reference.
				Image.Release();
				//replace image of this instance
				Image = b;
				Image.Reference();
			}
		}
		/// <summary>
		/// Empty means no image or a zero handle; HandleAllocated gives the opposite answer by the
		/// same test.
		/// </summary>
		protected internal override bool GetEmpty()
		{
			bool b = Image == null || THandleHelper.op_Equality(Image.MetafileHandle, 0L);
			return b;
		}
		protected internal override int GetHeight()
		{
			if (Image == null)
			{
				EnsureImage();
			}
			// Three cases. With Inch 0 and no handle, the stored pixel Height is returned. With
			// Inch 0 and a handle, MmHeight is scaled with the header's device and millimetre
			// extents. With a nonzero Inch, it is scaled with 2540 and JxpyeasyN.
			TMetafileImage b = Image;int c;tagENHMETAHEADER e=default(tagENHMETAHEADER);if (b.Inch==0) {  if (THandleHelper.op_Equality(b.MetafileHandle, 0L)) {  c = b.Height; } else {  GraphicsNative.Api.s7xnusw29V(b.MetafileHandle, (uint)(System.Runtime.InteropServices.Marshal.SizeOf(((object)(e)).GetType())), out e);c = GraphicsNative.Api.tBqbweLKhr(b.MmHeight, e.szlDevice.cy, e.szlMillimeters.cy*100); } } else {  c = GraphicsNative.Api.tBqbweLKhr(b.MmHeight, Elrevia.Vcl.Units.Graphics.JxpyeasyN, 2540); }
			return c;
		}
		[return: THandle]
		protected internal override IntPtr GetPalette()
		{
			TMaxLogPalette e=default(TMaxLogPalette);e.__Initialize__();int b;IntPtr c = IntPtr.Zero;
			if (Image != null && !THandleHelper.op_Equality(Image.MetafileHandle, 0L))
			{
				// The palette is built once and cached in the image; later calls return the cached
				// PaletteHandle.
				if (THandleHelper.op_Equality(Image.PaletteHandle, 0L))
				{
					// A zero count leaves PaletteHandle at zero, so Draw skips the palette steps.
					b = (int)GraphicsNative.Api.odfnLMtDAs(Image.MetafileHandle, 0u, IntPtr.Zero);
					if (b != 0)
					{
						if (b>256) {  b&=255; }Elrevia.Vcl.Units.Graphics.ZDsbIAAH3(Image.PaletteHandle); e.palVersion = 768; e.palNumEntries = (ushort)(b); GraphicsNative.Api.aot(Image.MetafileHandle, (uint)(b), e.palPalEntry); Image.PaletteHandle = GraphicsNative.Api.aoq(ref e);
					}
				}
				c = Image.PaletteHandle;
			}
			return c;
		}
		protected internal override int GetWidth()
		{
			if (Image == null)
			{
				EnsureImage();
			}
			TMetafileImage b = Image;int c;tagENHMETAHEADER e=default(tagENHMETAHEADER);if (b.Inch==0) {  if (THandleHelper.op_Equality(b.MetafileHandle, 0L)) {  c = b.Width; } else {  GraphicsNative.Api.s7xnusw29V(b.MetafileHandle, (uint)(System.Runtime.InteropServices.Marshal.SizeOf(((object)(e)).GetType())), out e);c = GraphicsNative.Api.tBqbweLKhr(b.MmWidth, e.szlDevice.cx, e.szlMillimeters.cx*100); } } else {  c = GraphicsNative.Api.tBqbweLKhr(b.MmWidth, Elrevia.Vcl.Units.Graphics.JxpyeasyN, 2540); }
			return c;
		}
		/// <summary>
		/// Nothing is drawn when Image is null.
		/// </summary>
		protected internal override void Draw(TCanvas ACanvas, [System.Runtime.InteropServices.In] TRect Rect)
		{
			if (Image != null)
			{
				IntPtr b = Palette;
				IntPtr c = IntPtr.Zero;
				if (THandleHelper.op_Inequality(b, 0L))
				{
					// The value returned when the palette is passed in is kept in c and passed
					// back after playback, which returns the canvas to its prior palette.
					c = GraphicsNative.Api.x1aPHWARLw(ACanvas.Handle, b, (Elrevia.Delphi.LongBool)(-1));
					GraphicsNative.Api.aoy(ACanvas.Handle);
				}
				// Works on a copy so the caller's Rect is untouched. For example, (0,0,100,50) is
				// played into (0,0,99,49).
				TRect e = Rect;
				e.Right = e.Right - 1;
				e.Bottom = e.Bottom - 1;
				GraphicsNative.Api.KvqnagTl9r(ACanvas.Handle, Image.MetafileHandle, ref e);
				if (THandleHelper.op_Inequality(b, 0L))
				{
					GraphicsNative.Api.x1aPHWARLw(ACanvas.Handle, c, (Elrevia.Delphi.LongBool)(-1));
				}
			}
		}
		protected internal override void ReadData(TStream Stream)
		{
			// The first 4 bytes hold the total length, including those 4 bytes, as written by
			// WriteData. A value of 104 leaves 100 bytes for the WMF reader. A value of 4 or less
			// means an empty body and resets the metafile through Assign(null).
			int b=default(int);Stream.Read(ref b, 4);if (b <= 4) {  Assign((System.MarshalByRefObject)(null)); } else if (TestEMF(Stream)) {  ReadEMFStream(Stream); } else {  ReadWMFStream(Stream, b - 4); }PaletteModified = THandleHelper.op_Inequality(Palette, 0L);Changed(this);
		}
		protected internal override void SetHeight(int Value)
		{
			if (Image == null)
			{
				EnsureImage();
			}
			// Mirrors GetHeight in reverse. Without a handle and with Inch 0, the pixel value is
			// stored directly; otherwise it is turned back into MMHeight with the same factors in
			// swapped order.
			TMetafileImage b = Image;tagENHMETAHEADER c=default(tagENHMETAHEADER);if (b.Inch==0) { if (THandleHelper.op_Equality(b.MetafileHandle, 0L)) {  b.Height = Value; } else {  GraphicsNative.Api.s7xnusw29V(b.MetafileHandle, (uint)(System.Runtime.InteropServices.Marshal.SizeOf(((object)(c)).GetType())), out c);MMHeight = GraphicsNative.Api.tBqbweLKhr(Value, c.szlMillimeters.cy*100, c.szlDevice.cy); } } else {  MMHeight = GraphicsNative.Api.tBqbweLKhr(Value, 2540, Elrevia.Vcl.Units.Graphics.JxpyeasyN); }
		}
		protected internal override void SetTransparent(bool Value)
		{
		}
		protected internal override void SetWidth(int Value)
		{
			if (Image == null)
			{
				EnsureImage();
			}
			TMetafileImage b = Image;tagENHMETAHEADER c=default(tagENHMETAHEADER);if (b.Inch==0) { if (THandleHelper.op_Equality(b.MetafileHandle, 0L)) {  b.Width = Value; } else {  GraphicsNative.Api.s7xnusw29V(b.MetafileHandle, (uint)(System.Runtime.InteropServices.Marshal.SizeOf(((object)(c)).GetType())), out c);MMWidth = GraphicsNative.Api.tBqbweLKhr(Value, c.szlMillimeters.cx*100, c.szlDevice.cx); } } else {  MMWidth = GraphicsNative.Api.tBqbweLKhr(Value, 2540, Elrevia.Vcl.Units.Graphics.JxpyeasyN); }
		}
		/// <summary>
		/// Peeks at one header without moving the stream. It needs more bytes left than the header
		/// size, and requires iType to be 1 and the signature field to match.
		/// </summary>
		protected internal unsafe bool TestEMF(TStream Stream)
		{
			int b;
			// Remaining bytes from the current position. When this is not larger than the header,
			// i stays default and the test below returns false.
			int  c = (int)(Stream.Size - Stream.Position);b = sizeof(tagENHMETAHEADER);bool  e;byte[] f = default(byte[]);tagENHMETAHEADER  i=default(tagENHMETAHEADER);if (c > b) {  byte[] n=f;int s=b;if (b<0) {  s = 0; }byte[] t=new byte[s];byte[] p=t;if (b>0 && n!=null) { int r; if ((r=n.Length)>b) {  r = b; }if (r>0) {  System.Array.Copy((System.Array)(n), (System.Array)(p), r); } }
// Seeks back by the bytes just read, so the reader chosen afterward starts at the same position.
f = t;Stream.Read(ref f, b);Stream.Seek(-b, TSeekOrigin.soCurrent);i = (tagENHMETAHEADER)(Elrevia.Vcl.Units.WinUtils.BytesToStructure(f, typeof(tagENHMETAHEADER))); }int x;if (c <= sizeof(tagENHMETAHEADER) || i.iType != 1u || i.dSignature != 1179469088u) {  x = 0; } else {  x = 1; }e = x != 0;
			return e;
		}
		/// <summary>
		/// Writes a 4-byte placeholder and the body, then patches the placeholder. Starting at 0
		/// with a 100-byte body, the stream ends at 104, and 104 is written back at 0.
		/// </summary>
		protected internal override void WriteData(TStream Stream)
		{
			int b;
			if (Image != null)
			{
				b = 0;
				Stream.Write(b, 4);
				// Position of the placeholder itself, so the length written later counts those 4
				// bytes as well.
				b = (int)(Stream.Position - 4);
				if (Enhanced)
				{
					WriteEMFStream(Stream);
				}
				else
				{
					WriteWMFStream(Stream);
				}
				Stream.Seek(b, TSeekOrigin.soBeginning);
				// Uses Size rather than the current position, so the length assumes the body is
				// the last thing in the stream.
				b = (int)(Stream.Size - b);
				Stream.Write(b, 4);
				// Returns to the end so later writes follow the body rather than overwrite it.
				Stream.Seek(0, TSeekOrigin.soEnd);
			}
		}
		protected internal void WriteEMFStream(TStream Stream)
		{
			int b;
			byte[] c = default(byte[]);
			if (Image != null)
			{
				// A size query with a zero buffer. A result of 0 writes no body, so WriteData
				// stores length 4, which ReadData reads back as empty.
				b = (int)GraphicsNative.Api.D7xnRNWmUh(Image.MetafileHandle, 0u, IntPtr.Zero);
				if (b == 0)
				{
				}
				else
				{
					byte[] e=c;int n=b;if (b<0) {  n = 0; }byte[] p=new byte[n];byte[] f=p;if (b>0 && e!=null) { int i; if ((i=e.Length)>b) {  i = b; }if (i>0) {  System.Array.Copy((System.Array)(e), (System.Array)(f), i); } }
c = p;
					try
					{
						GraphicsNative.Api.ylPn11j1og(Image.MetafileHandle, (uint)(b), c);
						Stream.WriteBuffer(c, b);
					}
					finally
					{
					}
				}
			}
		}
		/// <summary>
		/// Releases this instance's reference once; Disposed_ makes repeated calls do nothing.
		/// </summary>
		public virtual void  Dispose()
		{
			if (!Disposed_)
			{
				Image.Release();
				Disposed_ = true;
			}
		}
		public void  Clear()
		{
			EnsureImage();
		}
		public bool  HandleAllocated()
		{
			
			int c;
			if (Image==null || !THandleHelper.op_Inequality(Image.MetafileHandle, 0L)) {  c = 0; } else {  c = 1; }
			bool  b = c!=0;
			return b;
		}
		/// <summary>
		/// Unlike ReadData there is no length prefix, so a WMF body takes everything from the
		/// current position to the end of the stream.
		/// </summary>
		public override void LoadFromStream(TStream Stream)
		{
			if (TestEMF(Stream))
			{
				ReadEMFStream(Stream);
			}
			else
			{
				ReadWMFStream(Stream, (int)(Stream.Size - Stream.Position));
			}
			PaletteModified = THandleHelper.op_Inequality(Palette, 0L);
			Changed(this);
		}
		public override void SaveToFile([System.Runtime.InteropServices.In] string Filename)
		{
			bool b = Enhanced;
			try
			{
				// The lowercased extension, or an empty string, decides whether Enhanced is turned
				// off for the base save; the finally block restores the caller's setting even if
				// saving throws.
				string  c = System.IO.Path.GetExtension(Filename);string  f;if (Elrevia.Delphi.Units.System.bdb((c), null)!=0) {  f = (c).ToLower(); } else {  f = ""; }string  e = f;if (Elrevia.Delphi.Units.System.bdb(e, TextHelpers.DecodeBase64Unicode(""))==0) { Enhanced=false; }
				base.SaveToFile(Filename);
			}
			finally
			{
				Enhanced = b;
			}
		}
		public override void SaveToStream(TStream Stream)
		{
			if (Image != null)
			{
				if (Enhanced)
				{
					WriteEMFStream(Stream);
				}
				else
				{
					WriteWMFStream(Stream);
				}
			}
		}
		/// <summary>
		/// Leaves all three outputs unchanged when Image is null.
		/// </summary>
		public override void SaveToClipboardFormat(ref ushort AFormat, [THandle] ref IntPtr AData, [THandle] ref IntPtr APalette)
		{
			if (Image != null)
			{
				AFormat = 14;// Windows.CF_ENHMETAFILE;
				APalette = IntPtr.Zero;
				// Uses the same call MakeImageUnique uses for its copy, so AData gets its own
				// handle while Image keeps the original.
				AData = GraphicsNative.Api.WYRbZk2I7e(Image.MetafileHandle, IntPtr.Zero);
			}
		}
		/// <summary>
		/// Another TMetafile, or null, is taken by sharing the image and counting a reference. Any
		/// other source goes to the base Assign.
		/// </summary>
		public override void Assign(System.MarshalByRefObject Source)
		{
			if (Source == null || Source is TMetafile)
			{
				// Keeps the old palette handle before releasing the image, so it can be compared
				// once the image is switched.
				IntPtr b = IntPtr.Zero;
				if (Image != null)
				{
					b = Image.PaletteHandle;
					Image.Release();
				}
				if (Source != null)
				{
					// The image is shared, not copied; a later setter on either instance goes
					// through MakeImageUnique.
					Image = ((Elrevia.Vcl.TMetafile)(Source)).Image;
					IsEnhanced = ((Elrevia.Vcl.TMetafile)(Source)).Enhanced;
				}
				else
				{
					Image = new TMetafileImage();
					IsEnhanced = true;
				}
				Image.Reference();
				int e;
				// PaletteModified is set only when the palette differs from the previous one and
				// is nonzero.
				if (!(b != Palette) || !THandleHelper.op_Inequality(Palette, 0L))
				{
					e = 0;
				}
				else
				{
					e = 1;
				}
				PaletteModified = e != 0;
				Changed(this);
			}
			else
			{
				base.Assign(Source);
			}
		}
		/// <summary>
		/// Hands the handle to the caller and leaves the image with zero, so FreeHandle will not
		/// release it later.
		/// </summary>
		[return: THandle]
		public IntPtr  ReleaseHandle()
		{
			
			// Makes the image private first, so other instances sharing it keep a valid handle.
			MakeImageUnique();
			IntPtr  b = Image.MetafileHandle;
			Image.MetafileHandle = IntPtr.Zero;
			return b;
		}
		/// <summary>
		/// Applies both sizes by the same three-case rule as SetWidth and SetHeight, in one call.
		/// </summary>
		public override void  SetSize(int AWidth, int AHeight)
		{
			if (Image == null)
			{
				EnsureImage();
			}
			TMetafileImage b = Image;tagENHMETAHEADER c=default(tagENHMETAHEADER);
			if (b.Inch==0) { 
			if (THandleHelper.op_Equality(b.MetafileHandle, 0L)) {  b.Width = AWidth; b.Height = AHeight; } else {  GraphicsNative.Api.s7xnusw29V(b.MetafileHandle, (uint)(System.Runtime.InteropServices.Marshal.SizeOf(((object)(c)).GetType())), out c);MMWidth = GraphicsNative.Api.tBqbweLKhr(AWidth, c.szlMillimeters.cx*100, c.szlDevice.cx);MMHeight = GraphicsNative.Api.tBqbweLKhr(AHeight, c.szlMillimeters.cy*100, c.szlDevice.cy); } } else { 
			MMWidth = GraphicsNative.Api.tBqbweLKhr(AWidth, 2540, Elrevia.Vcl.Units.Graphics.JxpyeasyN);MMHeight = GraphicsNative.Api.tBqbweLKhr(AHeight, 2540, Elrevia.Vcl.Units.Graphics.JxpyeasyN); }
		}
		[System.ComponentModel.Browsable(false)]
		public string  CreatedBy
		{
			get
			{
				string  b = ReadCreatedBy();
				return b;
			}
		}
		[System.ComponentModel.Browsable(false)]
		public string  Description
		{
			get
			{
				string  b = ReadDescription();
				return b;
			}
		}
		[System.ComponentModel.Browsable(false)]
		public bool  Enhanced
		{
			get
			{
				bool  b = IsEnhanced;	
				return b;
			}
			set
			{
				IsEnhanced = value;
			}
		}
		[THandle]
		[System.ComponentModel.Browsable(false)]
		public IntPtr  Handle
		{
			[return: THandle]
			get
			{
				IntPtr  b = GetHandle();
				return b;
			}
			[param: THandle]
			set
			{
				SetHandle(value);
			}
		}
		[System.ComponentModel.Browsable(false)]
		public int  MMWidth
		{
			get
			{
				int  b = GetMMWidth();
				return b;
			}
			set
			{
				SetMMWidth(value);
			}
		}
		[System.ComponentModel.Browsable(false)]
		public int  MMHeight
		{
			get
			{
				int  b = GetMMHeight();
				return b;
			}
			set
			{
				SetMMHeight(value);
			}
		}
		[System.ComponentModel.Browsable(false)]
		public ushort  Inch
		{
			get
			{
				ushort  b = GetInch();
				return b;
			}
			set
			{
				SetInch(value);
			}
		}
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public new class MetafileFactory: TGraphic.TGraphicClass
		{
			/// <summary>
			/// Shared factory instance, created by the static constructor below.
			/// </summary>
			public static TMetafile.MetafileFactory Instance8;
			public MetafileFactory()
			  : base()
			{
				// Records the created type and links to the TGraphic factory as its parent.
				FInstanceTypeHandle = typeof(Elrevia.Vcl.TMetafile).TypeHandle;
				FClassParent = TGraphic.TGraphicClass.Instance;
			}
			static MetafileFactory()
			{ 
				Instance8 = new TMetafile.MetafileFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TMetafile).TypeHandle);
			}
			public override object CreateInstance()
			{
				object b = new TMetafile();
				return b;
			}
		} //class MetafileFactory
	} //class TMetafile
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
	public class TMetafileCanvas: TCanvas
	{
		/// <summary>
		/// Target metafile; Dispose assigns the recorded handle to it.
		/// </summary>
		internal TMetafile Metafile;
		/// <summary>
		/// Holds the recording device context while drawing goes on; Dispose clears it.
		/// </summary>
		internal TMetafileDC DeviceContext;
		/// <summary>
		/// Carries the metafile's current CreatedBy and Description into the new recording.
		/// </summary>
		public TMetafileCanvas(TMetafile AMetafile, [THandle] IntPtr ReferenceDevice)
		  : this(AMetafile, ReferenceDevice, AMetafile.CreatedBy, AMetafile.Description, TMetafileCanvas.CanvasOptions.None)
		{
		}
		[Elrevia.Delphi.TIdentifier("CreateWithComment")]
		public TMetafileCanvas(TMetafile AMetafile, [THandle] IntPtr ReferenceDevice, [System.Runtime.InteropServices.In] string  CreatedBy, [System.Runtime.InteropServices.In] string  Description, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(TMetafileCanvas.CanvasOptions.None)] TMetafileCanvas.CanvasOptions b): base()
		{
			Metafile = AMetafile;
			// A zero ReferenceDevice is replaced by one from ape, which the finally block gives
			// back; a caller's device is never released here. Zero MM sizes are filled from device
			// values, or scaled from the pixel sizes when those are set. The two text parts are
			// joined around a null character, followed by a terminator. A zero DC handle leads to
			// WH8hdQOQ2, before the canvas Handle is set.
			System.Text.StringBuilder c;IntPtr e = ReferenceDevice;if (THandleHelper.op_Equality(ReferenceDevice, 0L)) {  e = GraphicsNative.Api.ape(IntPtr.Zero); }try { if (Metafile.MMWidth==0) { if (Metafile.Width==0) {  Metafile.MMWidth = GraphicsNative.Api.i9Mnfl89P3(e, 4)*100; } else {  Metafile.MMWidth = GraphicsNative.Api.tBqbweLKhr(Metafile.Width, GraphicsNative.Api.i9Mnfl89P3(e, 4)*100, GraphicsNative.Api.i9Mnfl89P3(e, 8)); } }if (Metafile.MMHeight==0) { if (Metafile.Height==0) {  Metafile.MMHeight = GraphicsNative.Api.i9Mnfl89P3(e, 6)*100; } else {  Metafile.MMHeight = GraphicsNative.Api.tBqbweLKhr(Metafile.Height, GraphicsNative.Api.i9Mnfl89P3(e, 6)*100, GraphicsNative.Api.i9Mnfl89P3(e, 10)); } }TRect  f = Elrevia.Vcl.Units.Types.Rect(0, 0, Metafile.MMWidth, Metafile.MMHeight);if ((CreatedBy!=null ? CreatedBy.Length : 0)>0 || (Description!=null ? Description.Length : 0)>0) {  c = new System.Text.StringBuilder(1024); c.Append(CreatedBy); c.Append('\0'); c.Append(Description); c.Append(TextHelpers.DecodeBase64Unicode("AAAAAA==")); } else {  c = null; }DeviceContext = new TMetafileDC(); DeviceContext.Handle = GraphicsNative.Api.HygbsQq3D0(e, IntPtr.Zero, ref f, c); if (THandleHelper.op_Equality(DeviceContext.Handle, 0L)) {  Elrevia.Vcl.Units.Graphics.WH8hdQOQ2(); }Handle = DeviceContext.Handle; } finally { if (THandleHelper.op_Equality(ReferenceDevice, 0L)) {  GraphicsNative.Api.KV852gAkDr(IntPtr.Zero, e); } }
		}
		static TMetafileCanvas()
		{ 
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
		}
		/// <summary>
		/// Finishes the recording once. The result goes to Metafile.Handle, and the canvas no
		/// longer refers to the device context.
		/// </summary>
		public override void Dispose()
		{
			if (!Disposed_)
			{
				if (THandleHelper.op_Inequality(DeviceContext.Handle, 0L))
				{
					// The canvas drops the handle before the device context is passed to
					// OLvb6PkKNE, so it is not left pointing at it.
					Handle = IntPtr.Zero;
					Metafile.Handle = GraphicsNative.Api.OLvb6PkKNE(DeviceContext.Handle);
					DeviceContext.Handle = IntPtr.Zero;
				}
				// Suppresses finalization for the wrapper, whose handle is already zero.
				GC.SuppressFinalize(DeviceContext);
				base.Dispose();
				Disposed_ = true;
			}
		}
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public new class MetafileCanvasFactory: TCanvas.MetaClass
		{
			/// <summary>
			/// Shared factory instance, set up by the static constructor.
			/// </summary>
			public static TMetafileCanvas.MetafileCanvasFactory Instance9;
			public MetafileCanvasFactory()
			  : base()
			{
				FInstanceTypeHandle = typeof(TMetafileCanvas).TypeHandle;
				FClassParent = TCanvas.MetaClass.Instance;
			}
			static MetafileCanvasFactory()
			{ 
				Instance9 = new TMetafileCanvas.MetafileCanvasFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TMetafileCanvas).TypeHandle);
			}
			public virtual object CreateInstance(TMetafile AMetafile, [THandle] IntPtr ReferenceDevice)
			{
				object b = new TMetafileCanvas(AMetafile, ReferenceDevice);
				return b;
			}
			public virtual object CreateInstanceWithComment(TMetafile AMetafile, [THandle] IntPtr ReferenceDevice, [System.Runtime.InteropServices.In] string  CreatedBy, [System.Runtime.InteropServices.In] string  Description, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(TMetafileCanvas.CanvasOptions.None)] TMetafileCanvas.CanvasOptions b)
			{
				object c = new TMetafileCanvas(AMetafile, ReferenceDevice, CreatedBy, Description, b);
				return c;
			}
		} //class MetafileCanvasFactory
		public enum CanvasOptions: byte
		{
			None = 0
		} //enum CanvasOptions
	} //class TMetafileCanvas
	/// <summary>
	/// Empty wrapper type that holds the recording device context handle for TMetafileCanvas.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
	public class TMetafileDC: TResHandleWrapper
	{
		static TMetafileDC ()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
		}
		public TMetafileDC ()
		  : base()
		{
		}
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public new class MetafileDCFactory: TResHandleWrapper.ResHandleWrapperMetaClass
		{
			public static TMetafileDC.MetafileDCFactory Instance10;
			public MetafileDCFactory()
			  : base()
			{
				FInstanceTypeHandle = typeof(TMetafileDC).TypeHandle;
				FClassParent = TResHandleWrapper.ResHandleWrapperMetaClass.Instance;
			}
			static MetafileDCFactory()
			{ 
				Instance10 = new TMetafileDC.MetafileDCFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TMetafileDC).TypeHandle);
			}
			public virtual object Create()
			{
				object b = new TMetafileDC();
				return b;
			}
		} //class MetafileDCFactory
	} //class TMetafileDC
	/// <summary>
	/// Reference-counted storage shared by TMetafile instances; its handles are released through
	/// FreeHandle.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
	public class TMetafileImage: TSharedImage
	{
		/// <summary>
		/// Native metafile handle; zero means the image is empty.
		/// </summary>
		internal IntPtr MetafileHandle;
		internal int MmWidth;
		internal int MmHeight;
		/// <summary>
		/// Palette cache built by GetPalette; it is not carried over by MakeImageUnique.
		/// </summary>
		internal IntPtr PaletteHandle;
		/// <summary>
		/// When nonzero, sizes are converted with this value instead of the header extents.
		/// </summary>
		internal ushort Inch;
		/// <summary>
		/// Pixel sizes are used only while no handle exists and Inch is 0; the MM setters reset
		/// them to 0.
		/// </summary>
		internal int Width;
		internal int Height;
		static TMetafileImage()
		{ 
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
		}
		public TMetafileImage ()
		  : base()
		{
		}
		/// <summary>
		/// Releases each nonzero handle and sets it to zero, so a second call does nothing.
		/// </summary>
		protected internal override void FreeHandle()
		{
			if (THandleHelper.op_Inequality(MetafileHandle, 0L))
			{
				GraphicsNative.Api.AvMnI7bn6O(MetafileHandle);
				MetafileHandle = IntPtr.Zero;
			}
			if (THandleHelper.op_Inequality(PaletteHandle, 0L))
			{
				GraphicsNative.Api.xF2nCrSGtF(PaletteHandle);
				PaletteHandle = IntPtr.Zero;
			}
		}
		/// <summary>
		/// Frees the handles before the base cleanup, and only once.
		/// </summary>
		public override void Dispose()
		{
			if (!Disposed_)
			{
				FreeHandle();
				base.Dispose();
				Disposed_ = true;
			}
		}
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public new class MetafileImageFactory: TSharedImage.SharedImageFactory
		{
			public static TMetafileImage.MetafileImageFactory Instance11;
			public MetafileImageFactory()
			  : base()
			{
				FInstanceTypeHandle = typeof(TMetafileImage).TypeHandle;
				FClassParent = TSharedImage.SharedImageFactory.Instance;
			}
			static MetafileImageFactory()
			{ 
				Instance11 = new TMetafileImage.MetafileImageFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TMetafileImage).TypeHandle);
			}
			public virtual object Create()
			{
				object b = new TMetafileImage();
				return b;
			}
		} //class MetafileImageFactory
	} //class TMetafileImage
} //namespace
