/*
 * Keeps a bitmap's shared image data in step with format changes. NewImage swaps in a new
 * reference-counted TBitmapImage. SetPixelFormat and SetMonochrome build a changed DIB
 * description, copy the bitmap into it through CopyBitmap, and hand the result to NewImage.
 * DIBNeeded adds a device-independent handle to an image that has only a device-dependent one, and
 * BitmapToDib turns a .NET bitmap into a GDI handle, palette and description. BitmapCanvas selects
 * the bitmap and its palette into a memory device context for drawing and puts the old objects
 * back when freed.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
namespace Elrevia.Vcl
{
	// The bitmap's image replacement, DIB conversion and pixel-format members that TBitmap.cs calls.
	public partial class TBitmap
	{
		/// <summary>Replaces the shared image by a new one holding the given handles, description, format and saved stream.</summary>
		internal void NewImage([THandle] IntPtr NewHandle, [THandle] IntPtr NewPalette, tagDIBSECTION NewDIB, ImageFormat NewFormat, TMemoryStream NewSaveStream) {
			TBitmapImage b = new TBitmapImage();
			// A description without a bitfield array gets its arrays created before it is stored
			// in the image.
			if (NewDIB.dsBitfields == null)
				NewDIB.__Initialize__();
			b.handle = NewHandle;
			b.palette = NewPalette;
			b.dib = NewDIB;
			b.imageFormat = NewFormat;
			b.saveStream = NewSaveStream;
			// A description with bits or an info header marks the handle as a DIB, so DIBNeeded
			// later returns without copying.
			if (NewDIB.dsBm.bmBits != IntPtr.Zero || NewDIB.dsBmih.biSize != 0)
				b.dibHandle = NewHandle;
			// The new image takes its reference first; releasing the old image and storing the new
			// one then happen together under BitmapImageLock.
			b.Reference();
			System.Threading.Monitor.Enter(Units.Graphics.BitmapImageLock);
			try {
				ImageData.Release();
				ImageData = b;
			}
			finally {
				System.Threading.Monitor.Exit(Units.Graphics.BitmapImageLock);
			}
		}
		/// <summary>Makes a device-independent copy of a device-dependent image.</summary>
		internal void DIBNeeded() {
			TBitmapImage b = ImageData;
			if (b.handle == IntPtr.Zero || b.dibHandle != IntPtr.Zero)
				return;
			PaletteNeeded();
			tagDIBSECTION c = b.dib;
			// The struct copy shares its arrays with b.dib, so they are cloned before c is
			// changed.
			c.CloneArrays();
			// A device-dependent description has no info header, so one is built from the BITMAP
			// part; the bit count is bits per pixel times planes, e.g. 8 × 1 = 8.
			if (c.dsBmih.biSize == 0) {
				c.dsBmih.biSize = (uint) Marshal.SizeOf(typeof(tagBITMAPINFOHEADER));
				c.dsBmih.biWidth = c.dsBm.bmWidth;
				c.dsBmih.biHeight = c.dsBm.bmHeight;
				c.dsBmih.biPlanes = 1;
				c.dsBmih.biBitCount = (ushort) (c.dsBm.bmBitsPixel * c.dsBm.bmPlanes);
			}
			b.dibHandle = Units.Graphics.CopyBitmap(b.handle, b.palette, b.palette, ref c, null);
			b.dib = c;
		}
		/// <summary>A GDI bitmap, its palette and description made from a .NET bitmap.</summary>
		internal static void BitmapToDib(Bitmap Bitmap, ref IntPtr Handle, ref IntPtr Palette, ref tagDIBSECTION DIB) {
			DIB.__Initialize__();
			int c = System.Drawing.Image.GetPixelFormatSize(Bitmap.PixelFormat);
			Handle = Bitmap.GetHbitmap();
			Palette = IntPtr.Zero;
			DIB.dsBm.bmWidth = Bitmap.Width;
			DIB.dsBm.bmHeight = Bitmap.Height;
			DIB.dsBm.bmPlanes = 1;
			DIB.dsBm.bmBitsPixel = (ushort) c;
			DIB.dsBm.bmWidthBytes = Units.Graphics.BytesPerScanline(Bitmap.Width, c, 32);
			DIB.dsBmih.biSize = (uint) Marshal.SizeOf(typeof(tagBITMAPINFOHEADER));
			DIB.dsBmih.biWidth = Bitmap.Width;
			DIB.dsBmih.biHeight = Bitmap.Height;
			DIB.dsBmih.biPlanes = 1;
			DIB.dsBmih.biBitCount = (ushort) c;
			// Only formats of 8 bits or fewer with palette entries get a logical palette, capped
			// at 256 entries.
			if (c <= 8 && Bitmap.Palette != null && Bitmap.Palette.Entries.Length > 0) {
				Color[] e = Bitmap.Palette.Entries;
				TMaxLogPalette f = default(TMaxLogPalette);
				f.__Initialize__();
				f.palVersion = 0x300;
				f.palNumEntries = (ushort) Math.Min(e.Length, 256);
				for (int i = 0; i < f.palNumEntries; i++)
					f.palPalEntry[i] = new tagPALETTEENTRY { peRed = e[i].R, peGreen = e[i].G, peBlue = e[i].B };
				Palette = GraphicsNative.Api.aoq(ref f);
				DIB.dsBmih.biClrUsed = f.palNumEntries;
			}
		}
		internal TPixelFormat GetPixelFormat() {
			tagDIBSECTION b = ImageData.dib;
			// With no info header, any depth other than 1 bit reads as a device format.
			if (b.dsBmih.biSize == 0 && b.dsBm.bmBitsPixel != 1)
				return TPixelFormat.pfDevice;
			// Planes count as at least 1. At 16 bits, compression 3 with green mask 0x7E0 means
			// 5-6-5 (pf16bit); anything else is pf15bit.
			switch (b.dsBm.bmBitsPixel * Math.Max((int) b.dsBm.bmPlanes, 1)) {
				case 0: return TPixelFormat.pfDevice;
				case 1: return TPixelFormat.pf1bit;
				case 4: return TPixelFormat.pf4bit;
				case 8: return TPixelFormat.pf8bit;
				case 16:
					if (b.dsBmih.biCompression == 3 && b.dsBitfields != null && b.dsBitfields[1] == 0x7E0)
						return TPixelFormat.pf16bit;
					return TPixelFormat.pf15bit;
				case 24: return TPixelFormat.pf24bit;
				case 32: return TPixelFormat.pf32bit;
				default: return TPixelFormat.pfCustom;
			}
		}
		internal void SetPixelFormat(TPixelFormat Value) {
			if (Value == GetPixelFormat())
				return;
			if (Value == TPixelFormat.pfDevice) {
				HandleType = TBitmapHandleType.bmDDB;
				return;
			}
			if (Value == TPixelFormat.pfCustom)
				Units.Graphics.InvalidGraphic(Value.ToString());
			// Bits per pixel, indexed by the value's position in TPixelFormat; pf15bit and pf16bit
			// both use 16.
			ushort[] b = { 0, 1, 4, 8, 16, 16, 24, 32 };
			HandleNeeded();
			TBitmapImage c = ImageData;
			tagDIBSECTION e = c.dib;
			e.CloneArrays();
			e.dsBm.bmPlanes = 1;
			e.dsBm.bmBitsPixel = b[(int) Value];
			e.dsBm.bmWidthBytes = Units.Graphics.BytesPerScanline(e.dsBm.bmWidth, e.dsBm.bmBitsPixel, 32);
			e.dsBm.bmBits = IntPtr.Zero;
			e.dsBmih.biSize = (uint) Marshal.SizeOf(typeof(tagBITMAPINFOHEADER));
			e.dsBmih.biWidth = e.dsBm.bmWidth;
			e.dsBmih.biHeight = e.dsBm.bmHeight;
			e.dsBmih.biPlanes = 1;
			e.dsBmih.biBitCount = e.dsBm.bmBitsPixel;
			e.dsBmih.biClrUsed = 0;
			e.dsBmih.biClrImportant = 0;
			e.dsBmih.biCompression = 0;
			// The 5-6-5 masks with compression 3 are exactly what GetPixelFormat checks to tell
			// pf16bit from pf15bit.
			if (Value == TPixelFormat.pf16bit) {
				e.dsBmih.biCompression = 3;
				e.dsBitfields[0] = 0xF800;
				e.dsBitfields[1] = 0x7E0;
				e.dsBitfields[2] = 0x1F;
			}
			DetachCanvas();
			// Formats of 8 bits or fewer get a copy of the old palette, which the new image keeps.
			IntPtr f = e.dsBm.bmBitsPixel <= 8 ? Units.Graphics.CopyPalette(c.palette) : IntPtr.Zero;
			IntPtr i = Units.Graphics.CopyBitmap(c.handle, c.palette, f, ref e, null);
			NewImage(i, f, e, c.imageFormat, null);
			PaletteModified = Palette != IntPtr.Zero;
			Changed(this);
		}
		internal void SetMonochrome(bool Value) {
			if (Value == Monochrome)
				return;
			TBitmapImage b = ImageData;
			// With no handle of either kind, only the stored description changes; planes and bits
			// of 0 stand for a device format.
			if (b.handle == IntPtr.Zero && b.dibHandle == IntPtr.Zero) {
				b.dib.dsBm.bmPlanes = (ushort) (Value ? 1 : 0);
				b.dib.dsBm.bmBitsPixel = (ushort) (Value ? 1 : 0);
				return;
			}
			HandleNeeded();
			tagDIBSECTION c = b.dib;
			c.CloneArrays();
			// Clearing biSize makes the copy a device-dependent bitmap; GetPixelFormat then reads
			// 1 bit as pf1bit and 0 as pfDevice.
			c.dsBmih.biSize = 0;
			c.dsBm.bmBits = IntPtr.Zero;
			c.dsBm.bmPlanes = (ushort) (Value ? 1 : 0);
			c.dsBm.bmBitsPixel = (ushort) (Value ? 1 : 0);
			DetachCanvas();
			IntPtr e = Units.Graphics.CopyBitmap(b.handle, b.palette, IntPtr.Zero, ref c, null);
			NewImage(e, IntPtr.Zero, c, b.imageFormat, null);
			Changed(this);
		}
	}

	/// <summary>The bitmap's own canvas: a memory device context with the bitmap and its palette selected while it draws.</summary>
	internal class BitmapCanvas : TCanvas
	{
		internal TBitmap Bitmap;
		internal IntPtr OldBitmap;
		internal IntPtr OldPalette;
		public BitmapCanvas(TBitmap ABitmap) {
			Bitmap = ABitmap;
		}
		protected internal override void CreateHandle() {
			if (Bitmap == null)
				return;
			Bitmap.HandleNeeded();
			// A memory context compatible with the screen; GDICheck rejects a failed creation.
			IntPtr b = (IntPtr) Units.Graphics.GDICheck((int) GraphicsNative.Api.CreateCompatibleDC(IntPtr.Zero));
			if (Bitmap.ImageData.handle != IntPtr.Zero)
				OldBitmap = GraphicsNative.Api.SelectObject(b, Bitmap.ImageData.handle);
			else
				OldBitmap = IntPtr.Zero;
			if (Bitmap.ImageData.palette != IntPtr.Zero) {
				// The objects that were selected before are kept so that FreeContext can select
				// them back before the context is deleted.
				OldPalette = GraphicsNative.Api.SelectPalette(b, Bitmap.ImageData.palette, true);
				GraphicsNative.Api.RealizePalette(b);
			}
			else
				OldPalette = IntPtr.Zero;
			Handle = b;
		}
		/// <summary>Gives the device context its old objects back and deletes it.</summary>
		internal void FreeContext() {
			if (handle == IntPtr.Zero)
				return;
			IntPtr b = handle;
			if (OldBitmap != IntPtr.Zero)
				GraphicsNative.Api.SelectObject(b, OldBitmap);
			if (OldPalette != IntPtr.Zero)
				GraphicsNative.Api.SelectPalette(b, OldPalette, true);
			// Handle is cleared before DeleteDC, so the canvas never holds a deleted context.
			Handle = IntPtr.Zero;
			GraphicsNative.Api.DeleteDC(b);
			OldBitmap = IntPtr.Zero;
			OldPalette = IntPtr.Zero;
		}
		public override void Dispose() {
			// FreeContext runs only while the canvas is not yet disposed.
			if (!Disposed_)
				FreeContext();
			base.Dispose();
		}
	}
}
