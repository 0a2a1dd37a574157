/*
 * Wraps a GDI bitmap for a canvas-based graphics framework. The pixels live in a reference-counted
 * TBitmapImage that several TBitmap instances can share, under Units.Graphics.BitmapImageLock.
 * That image can hold a DIB section, a device-dependent handle, a palette, a mask and the raw
 * bytes it was loaded from. Handles are built lazily: HandleNeeded rebuilds them from the saved
 * stream and PaletteNeeded derives a palette. Any method that changes pixels first gives this
 * instance a private image through CreateDibHandle or NewImage, then calls Changed, which also
 * marks the transparency mask for rebuild. Streams hold either the original encoded bytes or a
 * System.Drawing re-encoding, with a 4-byte length prefix when stored as property data.
 */
using System;
using System.Reflection;
using System.Drawing;
using System.Drawing.Imaging;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.IO;
namespace Elrevia.Vcl
{
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
	public partial class TBitmap : TGraphic, IDisposable {
		/// <summary>Create new TBitmap instance and starts with its object constructor.</summary>
		public TBitmap() {
			{
				// The value 0x20000000 is the marker that GetTransparentColorRgb and
				// SetTransparentColor treat as automatic transparency, so a new bitmap starts in
				// automatic mode.
				transparentColorValue = (TColor) (0x20000000);
				ImageData = new TBitmapImage();
				// Registers this instance as a holder of the new image. Release in Dispose and
				// Assign balances this call.
				ImageData.Reference();
				// When the library is set to device-dependent bitmaps only, the preference is
				// recorded right away. The image is still empty, so SetHandleType only writes
				// biSize.
				if (Units.Graphics.DDBsOnly) {
					HandleType = TBitmapHandleType.bmDDB;
				}
			}
		}
		static TBitmap() {
			// Forces the static constructor of Units.Graphics to run before any TBitmap is used.
			// SystemPalette16, BitmapImageLock and DDBsOnly are read from there.
			RuntimeHelpers.RunClassConstructor(typeof(Units.Graphics).TypeHandle);
		}

		#region Fields
		/// <summary>
		/// Pixel storage that other TBitmap instances may share after Assign. Its refCount decides
		/// whether a method may change it in place or must copy it first.
		/// </summary>
		internal TBitmapImage ImageData;
		/// <summary>
		/// Canvas created lazily by GetCanvas. DetachCanvas frees its device context whenever the
		/// handles are about to be replaced.
		/// </summary>
		internal TCanvas OwnCanvas;
		internal bool ignorePaletteFlag;
		/// <summary>
		/// Set together with maskValid once a mask exists. Changed clears it, and MaskHandleNeeded
		/// rebuilds the mask unless both flags are set.
		/// </summary>
		internal bool maskDirty;
		internal bool maskValid;
		/// <summary>
		/// Either the automatic-mode marker or a fixed color. GetTransparentColorRgb resolves the
		/// marker into an actual pixel color.
		/// </summary>
		internal TColor transparentColorValue;
		internal TTransparentMode transparentModeValue;
		protected internal bool Disposed_;

		#endregion Fields

		#region Private methods
		/// <summary>Changing event handler.</summary>
		/// <param name="b">Sender object.</param>
		internal void ResetImageData(object b) {
			// Canvas OnChanging runs this before any drawing. FreeImage gives this instance a
			// private image and drops a separate DIB section. Clearing the color counts and the
			// saved stream stops WriteImage from writing the old bytes after the pixels change.
			FreeImage();
			ImageData.dib.dsBmih.biClrUsed = 0;
			ImageData.dib.dsBmih.biClrImportant = 0;
			{
				object c = ImageData.saveStream;
				Units.SysUtils.FreeAndNil(ref c);
				ImageData.saveStream = c as TMemoryStream;
			}
		}
		internal void CreateDibHandle([THandle] IntPtr b, [THandle] IntPtr c, tagDIBSECTION e) {
			// Clones the arrays so the new image does not share arrays with the source
			// description, which another TBitmap may still use.
			e.CloneArrays();
			DetachCanvas();
			
			IntPtr f = IntPtr.Zero;
			IntPtr i = IntPtr.Zero;
			try {
				// The shared 16-color system palette is reused as is. Any other palette is copied
				// so the new image owns its palette on its own.
				i = (c == Units.Graphics.SystemPalette16.Handle) ? c : Units.Graphics.CopyPalette(c);
				// Copies the source bitmap into a new one shaped by e, which also takes in new
				// dimensions from SetSize. The old image is not touched, so sharers keep their
				// pixels.
				f = Units.Graphics.CopyBitmap(b, c, i, ref e, OwnCanvas);
				NewImage(f, i, e, ImageData.imageFormat, null);
			}
			catch (Exception) {
				// If NewImage or the copy fails, deletes only what this call created, then
				// rethrows.
				Units.Graphics.InternalDeletePalette(i);
				if (f != (IntPtr)0)
					GraphicsNative.Api.DeleteObject(f);
				throw;
			}
		}
		/// <summary>
		/// Frees the canvas's device context so the bitmap is no longer selected into it before its
		/// handle changes or is handed out. The canvas object itself stays alive.
		/// </summary>
		internal void DetachCanvas() {
			if (OwnCanvas != null) {
				(OwnCanvas as BitmapCanvas).FreeContext();
			}
		}
		internal TCanvas GetCanvas() {
			if (OwnCanvas == null) {
				// Ensures a handle exists first, which may reload the image from its saved stream.
				// OwnCanvas is then checked again before a new canvas is created.
				HandleNeeded();
				if (OwnCanvas == null) {
					OwnCanvas = new BitmapCanvas(this);
					OwnCanvas.set_OnChange(new TNotifyEvent(Changed));
					// Hooking ResetImageData into OnChanging makes each canvas draw first give
					// this instance a private, stream-free image.
					OwnCanvas.set_OnChanging(new TNotifyEvent(ResetImageData));
				}
			}
			return OwnCanvas;
		}
		[return: THandle]
		internal virtual IntPtr GetHandle() {
			// Detaches the canvas and drops the saved stream before handing out the handle,
			// because the caller may change pixels through it without this object noticing.
			DetachCanvas();
			HandleNeeded();
			ResetImageData(this);
			return ImageData.handle;
		}
		internal TBitmapHandleType GetHandleType() {
			TBitmapImage b = default(TBitmapImage);
			b = ImageData;
			// A handle that differs from dibHandle is a separate device-dependent bitmap.
			// Otherwise the type is DIB when a DIB section exists. With no handles at all, biSize
			// holds the type SetHandleType recorded: 0 means DDB.
			if (b.handle == (IntPtr)0 || b.handle == b.dibHandle) {
				if (b.dibHandle == (IntPtr)0) {
					if (b.dib.dsBmih.biSize == 0)
						return TBitmapHandleType.bmDDB;
					else
						return TBitmapHandleType.bmDIB;
				}
				else {
					return TBitmapHandleType.bmDIB;
				}
			}
			else {
				return TBitmapHandleType.bmDDB;
			}
		}
		[return: THandle]
		internal virtual IntPtr GetMaskHandle() {
			MaskHandleNeeded();
			return ImageData.maskHandle;
		}
		internal bool IsMonochrome() {
			unsafe {
				fixed(tagBITMAP* _tagBITMAP = &ImageData.dib.dsBm) {
				// True only for a single-plane bitmap with 1 bit per pixel.
				return (_tagBITMAP->bmPlanes == 1) && (_tagBITMAP->bmBitsPixel == 1);
				}
			}
		}
		internal TColor GetTransparentColorRgb() {
			TColor b = default(TColor);
			// In automatic mode a monochrome bitmap uses white. Any other bitmap samples its
			// bottom-left pixel, for example Canvas[0, 99] for a bitmap 100 pixels high.
			if (transparentColorValue == (TColor) (0x20000000)) {
				if (Monochrome)
					b = (TColor) (0x00FFFFFF);
				else {
					b = Canvas[0, Height-1];
				}
			}
			else {
				b = (TColor) Units.Graphics.ColorToRGB(transparentColorValue);
			}
			// Every result carries the bit 0x02000000, whichever branch produced the color.
			b |= (TColor) (unchecked((int)0x02000000));
			return b;
		}
		internal void LoadDibFromStream(TStream b, int c) {
			TMemoryStream e = null;
			tagDIBSECTION f = default(tagDIBSECTION);
			f.__Initialize__();
			DetachCanvas();
			
			// A length of zero means an empty image. When the stream starts at 0 it is decoded
			// directly. Otherwise only the next c bytes are copied to a memory stream, because
			// LoadFromImageStream expects the image to fill the end of its stream.
			if (c == 0) {
				NewImage(IntPtr.Zero, IntPtr.Zero, f, null, null);
			}
			else if (b.Position == 0) {
				LoadFromImageStream(b, (uint) c);
			}
			else {
				e = new TMemoryStream();
				e.SetSize(c);
				e.CopyFrom(b, c);
				e.Position = 0;
				LoadFromImageStream(e, (uint) c);
			}
		}
		internal void SetHandle([THandle] IntPtr b) {
			TBitmapImage c = default(TBitmapImage);
			tagDIBSECTION e = default(tagDIBSECTION);
			e.__Initialize__();
			c = ImageData;
			// Assigning the handle that is already current does nothing. In particular, it does
			// not call Changed.
			if (c.handle != b) {
				DetachCanvas();
				if (b != (IntPtr)0)
					GraphicsNative.Api.GetObject_(b, Marshal.SizeOf(e), out e);
				IntPtr f = IntPtr.Zero;
				// As the sole holder, this instance moves the palette out of the old image record.
				// A shared image keeps its palette, and this instance gets the system palette or a
				// copy.
				if (c.refCount == 1) {
					f = c.palette;
					c.palette = IntPtr.Zero;
				}
				else if (c.palette == Units.Graphics.SystemPalette16.Handle) {
					f = Units.Graphics.SystemPalette16.Handle;
				}
				else {
					f = Units.Graphics.CopyPalette(c.palette);
				}
				try {
					NewImage(b, f, e, null, null);
				}
				catch (Exception) {
					// If NewImage fails, only the palette obtained above is deleted. The caller
					// still owns the handle b.
					Units.Graphics.InternalDeletePalette(f);
					throw;
				}
				Changed(this);
			}
		}
		internal virtual void SetHandleType(TBitmapHandleType Value) {
			tagDIBSECTION b = default(tagDIBSECTION);
			b.__Initialize__();
			// Does nothing when the requested type already matches.
			if (Value != GetHandleType()) {
				unsafe {
					TBitmapImage c = default(TBitmapImage);
					c = ImageData;
					// With no handles yet, only the preference is recorded in biSize.
					// GetHandleType reads it back, and later handle creation can use it.
					if ((c.handle == (IntPtr)0) && (c.dibHandle == (IntPtr)0)) {
						if (Value == TBitmapHandleType.bmDDB) {
							c.dib.dsBmih.biSize = 0;
						}
						else {
							c.dib.dsBmih.biSize = (uint) sizeof(tagBITMAPINFOHEADER);
						}
					}
					else {
						IntPtr e = default(IntPtr), f = default(IntPtr), i = default(IntPtr);
						if (Value == TBitmapHandleType.bmDIB) {
							// Needs work only if there is no DIB section, or if a separate
							// device-dependent handle is current.
							if ((c.dibHandle == (IntPtr)0) || (c.dibHandle != c.handle)) {
								DetachCanvas();
								PaletteNeeded();
								DIBNeeded();
								// As the sole holder, the existing DIB section and palette are
								// moved into a new image record instead of being copied. A shared
								// image is copied through CreateDibHandle, so the other holders
								// keep their handles.
								if (c.refCount == 1) {
									f = c.dibHandle;
									c.dibHandle = IntPtr.Zero;
									i = c.palette;
									c.palette = IntPtr.Zero;
									NewImage(f, i, c.dib, c.imageFormat, null);
								}
								else {
									CreateDibHandle(c.dibHandle, c.palette, c.dib);
								}
								Changed(this);
							}
						}
						else {
							// Needs work only when the current handle is the DIB section itself,
							// or there is none.
							if ((c.handle == (IntPtr)0) || (c.handle == c.dibHandle)) {
								DetachCanvas();
								PaletteNeeded();
								b = c.dib;
								b.CloneArrays();
								// A biSize of 0 makes CopyBitmap produce a device-dependent bitmap
								// instead of a DIB section.
								b.dsBmih.biSize = 0;
								bool g = default(bool);
								g = c.refCount == 1;
								if (g) {
									i = c.palette;
								}
								else {
									i = Units.Graphics.CopyPalette(c.palette);
								}
								e = Units.Graphics.CopyBitmap(c.dibHandle, c.palette, i, ref b, null);
								// As the sole holder, the new device bitmap is stored next to the
								// existing DIB section in the same image. A shared image gets a
								// fresh image record instead.
								if (g) {
									c.handle = e;
								}
								else {
									NewImage(e, i, b, c.imageFormat, null);
								}
								Changed(this);
							}
						}
					}
				}
			}
		}
		internal void SetMaskHandle([THandle] IntPtr b) {
			TBitmapImage c = default(TBitmapImage);
			c = ImageData;
			if (c.maskHandle != b) {
				// Setting both flags stops MaskHandleNeeded from replacing a mask that was
				// supplied from outside, until the next Changed clears maskDirty.
				c.maskHandle = b;
				maskValid = true;
				maskDirty = true;
			}
		}
		internal void SetTransparentColor(TColor b) {
			if (b != transparentColorValue) {
				// Passing the automatic marker switches to automatic mode. Any other color fixes
				// the mode.
				if (b == (TColor) (0x20000000)) {
					transparentModeValue = TTransparentMode.tmAuto;
				}
				else {
					transparentModeValue = TTransparentMode.tmFixed;
				}
				transparentColorValue = b;
				// A shared image is copied first, so the new transparency setting does not reach
				// other TBitmap instances.
				if (ImageData.refCount > 1) {
					TBitmapImage c = ImageData;
					HandleNeeded();
					CreateDibHandle(c.handle, c.palette, c.dib);
				}
				Changed(this);
			}
		}
		internal void SetTransparentMode(TTransparentMode b) {
			if (b != transparentModeValue) {
				if (b == TTransparentMode.tmAuto) {
					SetTransparentColor((TColor) (0x20000000));
				}
				else {
					// Switching to fixed mode freezes the color that is in effect now, such as the
					// sampled bottom-left pixel, as the fixed color.
					SetTransparentColor(GetTransparentColorRgb());
				}
			}
		}
		internal bool IsTransparentFixed() {
			return transparentModeValue == TTransparentMode.tmFixed;
		}
		internal void WriteImage(TStream b, bool c) {
			TMemoryStream e = null;
			uint f = 0;
			// If the original encoded bytes are kept, they are written unchanged. Otherwise the
			// DIB section is re-encoded through System.Drawing. With c set, a 4-byte length comes
			// first, which ReadData expects.
			if (ImageData.saveStream != null) {
				f = (uint) ImageData.saveStream.Size;
				if (c)
					b.WriteBuffer(f, 4);
				b.Write(ImageData.saveStream.Memory, (int) ImageData.saveStream.Size);
			}
			else {
				DIBNeeded();
				if (ImageData.dibHandle != (IntPtr)0) {
					System.Drawing.Imaging.ImageFormat i = default(System.Drawing.Imaging.ImageFormat);
					Bitmap n = System.Drawing.Bitmap.FromHbitmap(ImageData.dibHandle);
					// Uses the format the image was loaded in, falling back to BMP when the format
					// is unknown.
					i = (ImageData.imageFormat == null)?ImageFormat.Bmp:ImageData.imageFormat;
					if (c) {
						// The encoded size is only known after saving, so the image is buffered in
						// memory to write its length before the bytes.
						e = new TMemoryStream();
						n.Save((Stream) e, i);
						f = (uint) e.Size;
						b.WriteBuffer(f, 4);
						b.Write(e.Memory, (int) e.Size);
					}
					else {
						n.Save((Stream) b, i);
					}
				}
			}
		}
		internal System.Drawing.Imaging.ImageFormat GetImageFormat() {
			return ImageData.imageFormat;
		}
		internal IntPtr GetScanLineAddress(int b) {
			IntPtr c = IntPtr.Zero;
			// Drops the saved stream and any separate device bitmap. Writes through the returned
			// pointer then land in the pixels that will be saved and drawn.
			ResetImageData(this);
			unsafe {
				fixed(tagBITMAP* _tagBITMAP = &ImageData.dib.dsBm) {
				// Row must lie in 0 to bmHeight - 1.
				if ((b < 0) || (b >= _tagBITMAP->bmHeight))
					Units.Graphics.InvalidOperation(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.Consts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBTAFMAYwBhAG4ATABpAG4AZQA=")));
				DIBNeeded();
				// Flushes pending GDI drawing so that reading memory directly sees the canvas's
				// latest output.
				GraphicsNative.Api.GdiFlush();
				// DIB rows are stored bottom-up, so the row index is flipped. With a height of
				// 100, row 0 maps to stored row 99.
				b = _tagBITMAP->bmHeight - b - 1;
				// The offset is the flipped row times the stride that BytesPerScanline computes
				// from the width, the bit depth and 32.
				c = new IntPtr((_tagBITMAP->bmBits).ToInt64() + b * Units.Graphics.BytesPerScanline(_tagBITMAP->bmWidth, _tagBITMAP->bmBitsPixel, 32));
				return c;
				}
			}
		}
		internal void LoadFromImageStream(TStream b, uint c) {
			TMemoryStream e = null;
			Bitmap f = null;
			System.Drawing.Imaging.ImageFormat i = default(System.Drawing.Imaging.ImageFormat);
			IntPtr n = IntPtr.Zero, p = IntPtr.Zero;
			tagDIBSECTION r = default(tagDIBSECTION);
			r.__Initialize__();
			// Decodes the whole stream. The result of the as-cast is null when the decoded image
			// is not a Bitmap.
			f = System.Drawing.Image.FromStream(b) as System.Drawing.Bitmap;
			BitmapToDib(f, ref n, ref p, ref r);
			// Keeps the source format so that WriteImage can re-encode in it later.
			i = f.RawFormat;
			f.Dispose();
			e = new TMemoryStream();
			// Copies the last c bytes of the source into a stream that the new image keeps. Saves
			// then reproduce the original file byte for byte.
			b.Position = b.Size - c;
			e.SetSize(c);
			e.CopyFrom(b, c);
			NewImage(n, p, r, i, e);
			Changed(this);
		}
		internal void SetImageFormat(System.Drawing.Imaging.ImageFormat b) {
			TBitmapImage c = ImageData;
			// When the format really changes, the saved bytes are dropped so the next save
			// re-encodes in the new format.
			if (!object.Equals(b, c.imageFormat)) {
				c.imageFormat = b;
				{
					object e = ImageData.saveStream;
					Units.SysUtils.FreeAndNil(ref e);
					ImageData.saveStream = e as TMemoryStream;
				}
			}
		}
		#endregion Private methods

		#region Protected methods
		/// <summary>Send notifications.</summary>
		/// <param name="Sender">Sender object.</param>
		protected internal override void Changed(object Sender) 
		{
			// Any change invalidates the mask, so MaskHandleNeeded rebuilds it on the next
			// transparent draw.
			maskDirty = false;
			base.Changed(Sender);
		}
		protected internal override void Draw(TCanvas ACanvas, [In] TRect Rect) {
			TBitmapImage b = default(TBitmapImage);
			b = ImageData;
			// The palette is selected and realized on the target DC so colors map correctly there.
			// The old palette is put back in the finally block.
			ACanvas.RequiredState(TCanvasState.csHandleValid | TCanvasState.csFontValid | TCanvasState.csPenValid | TCanvasState.csBrushValid);
			PaletteNeeded();
			int c = 0;
			bool e = false;
			bool f = false;
			IntPtr i = IntPtr.Zero;
			e = false;
			if (b.palette != (IntPtr)0) {
				i = GraphicsNative.Api.SelectPalette(ACanvas.handle, b.palette, true);
				GraphicsNative.Api.RealizePalette(ACanvas.handle);
				e = true;
			}
			// Compares the target device's bits per pixel times planes with the bitmap's. For
			// example, an 8-bit screen drawing a 24-bit bitmap takes the first stretch mode.
			c = GraphicsNative.Api.GetDeviceCaps(ACanvas.handle, 12) * GraphicsNative.Api.GetDeviceCaps(ACanvas.handle, 14);
			f = (c <= 8) && (c < b.dib.dsBm.bmBitsPixel * b.dib.dsBm.bmPlanes);
			if (f) {
				TPoint n = default(TPoint);
				// Reads the brush origin before changing the stretch mode and sets it back
				// afterwards.
				GraphicsNative.Api.GetBrushOrgEx(ACanvas.handle, out n);
				GraphicsNative.Api.SetStretchBltMode(ACanvas.handle, 4);
				GraphicsNative.Api.SetBrushOrgEx(ACanvas.handle, n.X, n.Y, out n);
			}
			else if (!Monochrome) {
				GraphicsNative.Api.SetStretchBltMode(ACanvas.Handle, 3);
			}
			try {
				// The mask is built before the canvas state is required, because MaskHandleNeeded
				// detaches the canvas.
				if (Transparent) {
					MaskHandleNeeded();
				}
				Canvas.RequiredState(TCanvasState.csHandleValid | TCanvasState.csFontValid | TCanvasState.csPenValid | TCanvasState.csBrushValid);
				if (Transparent) {
					IntPtr p = IntPtr.Zero, r = IntPtr.Zero;
					p = IntPtr.Zero;
					try {
						// The mask bitmap is selected into a temporary memory DC for the
						// transparent blit. The finally block deselects it and deletes the DC even
						// if the blit throws.
						p = (IntPtr) Units.Graphics.GDICheck((int) GraphicsNative.Api.CreateCompatibleDC(IntPtr.Zero));
						r = GraphicsNative.Api.SelectObject(p, b.maskHandle);
						Units.Graphics.TransparentStretchBlt(ACanvas.handle, Rect.Left, Rect.Top, Rect.Right - Rect.Left, Rect.Bottom - Rect.Top, Canvas.handle, 0, 0, b.dib.dsBm.bmWidth, b.dib.dsBm.bmHeight, p, 0, 0);
					}
					finally {
						if (r != (IntPtr)0) {
							GraphicsNative.Api.SelectObject(p, r);
						}
						if (p != (IntPtr)0) {
							GraphicsNative.Api.DeleteDC(p);
						}
					}
				}
				else {
					// Without transparency, the source canvas is stretched into Rect with the
					// target canvas's copy mode.
					GraphicsNative.Api.StretchBlt(ACanvas.handle, Rect.Left, Rect.Top, Rect.Right - Rect.Left, Rect.Bottom - Rect.Top, Canvas.handle, 0, 0, (b.dib.dsBm).bmWidth, (b.dib.dsBm).bmHeight, unchecked((uint)ACanvas.CopyMode));
				}
			}
			finally {
				if (e) {
					GraphicsNative.Api.SelectPalette(ACanvas.handle, i, true);
				}
			}
		}
		protected internal override bool GetEmpty() {
			TBitmapImage b = default(TBitmapImage);
			b = ImageData;
			// A dormant image, with no handles but a saved stream, does not count as empty.
			return (b.handle == (IntPtr)0) && (b.dibHandle == (IntPtr)0) && (b.saveStream == null);
		}
		protected internal override int GetHeight() {
			// Taking the absolute value covers top-down DIBs, whose stored height is negative.
			return Math.Abs(ImageData.dib.dsBm.bmHeight);
		}
		[return: THandle]
		protected internal override IntPtr GetPalette() {
			PaletteNeeded();
			return ImageData.palette;
		}
		protected internal override int GetWidth() {
			return ImageData.dib.dsBm.bmWidth;
		}
		protected internal void HandleNeeded() {
			// Rebuilds handles from the saved stream that Dormant or loading left behind. OnChange
			// is muted during the reload and restored in finally, so getting a handle does not
			// notify listeners.
			if ((ImageData.handle == (IntPtr)0) && (ImageData.dibHandle == (IntPtr)0) && (ImageData.saveStream != null)) {
				ImageData.saveStream.Position = 0;
				TNotifyEvent c = get_OnChange();
				try {
					set_OnChange(null);
					LoadFromStream(ImageData.saveStream);
				}
				finally {
					set_OnChange(c);
				}
			}
			TBitmapImage b = default(TBitmapImage);
			b = ImageData;
			// When there is no separate device bitmap, the DIB section serves as the handle.
			if (b.handle == (IntPtr)0)
				b.handle = b.dibHandle;
		}
		protected internal void MaskHandleNeeded() {
			// Rebuilds unless both maskValid and maskDirty are set, which only a previous build or
			// SetMaskHandle does.
			if (!maskValid || !maskDirty) {
				TBitmapImage b = default(TBitmapImage), c = default(TBitmapImage);
				c = ImageData;
				if (c.maskHandle != (IntPtr)0) {
					// The old mask may still be selected into a DC, so it is deselected before
					// being deleted.
					Units.Graphics.DeselectBitmap(c.maskHandle);
					GraphicsNative.Api.DeleteObject(c.maskHandle);
					c.maskHandle = IntPtr.Zero;
				}
				DetachCanvas();
				HandleNeeded();
				b = ImageData;
				b.maskHandle = Units.Graphics.CopyBitmapAsMask(b.handle, b.palette, (uint) (int) GetTransparentColorRgb());
				maskValid = true;
				maskDirty = true;
			}
		}
		protected internal void PaletteNeeded() {
			TBitmapImage b = default(TBitmapImage);
			b = ImageData;
			// Nothing to do when palettes are ignored, one already exists, or there is no DIB
			// section to read a color table from.
			if (ignorePaletteFlag || (b.palette != (IntPtr)0) || (b.dibHandle == (IntPtr)0)) {
			}
			else {
				// The DIB section is deselected from any DC before its color table is read.
				if (b.handle == b.dibHandle) {
					Units.Graphics.DeselectBitmap(b.dibHandle);
				}
				TBitmapImage f = default(TBitmapImage);
				f = b;
				IntPtr i = IntPtr.Zero;
				i = b.dibHandle;
				uint[] e = new uint[0];
				// Requests 1 << biBitCount entries, for example 256 for an 8-bit DIB.
				f.palette = Units.Graphics.PaletteFromDIBColorTable(i, e, 1 << b.dib.dsBmih.biBitCount);
				// No palette could be built from the color table, so a halftone palette is chosen
				// when the bitmap is already marked halftone, or when the screen's depth is below
				// the bitmap's.
				if (b.palette == (IntPtr)0) {
					IntPtr c = IntPtr.Zero;
					c = (IntPtr) Units.Graphics.GDICheck((int) GraphicsNative.Api.GetDC(IntPtr.Zero));
					TBitmapImage n = default(TBitmapImage);
					n = b;
					int p = 0;
					if (!b.halftone && (GraphicsNative.Api.GetDeviceCaps(c, 12) * GraphicsNative.Api.GetDeviceCaps(c, 14) >= b.dib.dsBm.bmBitsPixel * b.dib.dsBm.bmPlanes))
						p = 0;
					else
						p = 1;
					n.halftone = (p != 0);
					if (b.halftone)
						b.palette = GraphicsNative.Api.CreateHalftonePalette(c);
					GraphicsNative.Api.ReleaseDC(IntPtr.Zero, c);
					// If no palette can be made at all, later calls skip this work through
					// IgnorePalette.
					if (b.palette == (IntPtr)0)
						IgnorePalette = true;
				}
			}
		}
		protected internal override void ReadData(TStream Stream) 
		{
			int b = 0;
			// Property data starts with a 4-byte length, which WriteImage writes when its prefix
			// flag is set.
			Stream.Read(ref b, 4);
			LoadDibFromStream(Stream, b);
		}
		protected internal override void SetHeight(int Value) 
		{
			SetSize(ImageData.dib.dsBm.bmWidth, Value);
		}
		protected internal override void SetPalette([THandle] IntPtr Value) {
			TBitmapImage b = default(TBitmapImage);
			if (ImageData.palette != Value) 
			{
				b = ImageData;
				// Clearing the palette of a sole-held image deletes it in place. Any other change
				// copies the bitmap remapped to Value into a new image, so sharers keep theirs.
				if ((Value == (IntPtr)0) && b.refCount == 1) {
					Units.Graphics.InternalDeletePalette(b.palette);
					b.palette = IntPtr.Zero;
				}
				else {
					IntPtr c = default(IntPtr);
					tagDIBSECTION e = default(tagDIBSECTION);
					e.__Initialize__();
					DetachCanvas();
					HandleNeeded();
					e = b.dib;
					e.CloneArrays();
					c = Units.Graphics.CopyBitmap(b.handle, b.palette, Value, ref e, null);
					try {
						NewImage(c, Value, e, null, null);
					}
					catch (Exception) {
						GraphicsNative.Api.DeleteObject(c);
						throw;
					}
				}
				// The DIB color table is brought in line with the new palette before listeners are
				// told.
				Units.Graphics.UpdateDIBColorTable(ImageData.dibHandle, Value, ImageData.dib);
				PaletteModified = true;
				Changed(this);
			}
		}
		protected internal override void SetWidth(int Value) 
		{
			SetSize(Value, ImageData.dib.dsBm.bmHeight);
		}
		protected internal override void WriteData(TStream Stream) 
		{
			WriteImage(Stream, true);
		}
		#endregion Protected methods

		#region Public methods
		public virtual void Dispose() {
			if (!Disposed_) {
				DetachCanvas();
				// The shared image is released before the canvas is freed. Disposed_ makes a
				// second call do nothing.
				ImageData.Release();
				if (OwnCanvas != null)
					OwnCanvas.Free();
				Disposed_ = true;
			}
		}
		public override void Assign(System.MarshalByRefObject Source) {
			tagDIBSECTION b = default(tagDIBSECTION);
			b.__Initialize__();
			IntPtr c = default(IntPtr), e = default(IntPtr);
			if (Source == null || Source is Elrevia.Vcl.TBitmap) {
				DetachCanvas();
				// The image is swapped under the global lock shared by all bitmaps. The source's
				// reference is taken before this one's is released, so assigning a bitmap to
				// itself cannot drop the count to zero.
				System.Threading.Monitor.Enter(Units.Graphics.BitmapImageLock);
				try {
					if (Source != null) {
						(Source as Elrevia.Vcl.TBitmap).ImageData.Reference();
						ImageData.Release();
						ImageData = (Source as Elrevia.Vcl.TBitmap).ImageData;
						// Transparency settings travel with the shared image, so both bitmaps draw
						// it alike.
						transparentFlag = (Source as Elrevia.Vcl.TBitmap).transparentFlag;
						transparentColorValue = (Source as Elrevia.Vcl.TBitmap).transparentColorValue;
						transparentModeValue = (Source as Elrevia.Vcl.TBitmap).transparentModeValue;
					}
					else {
						// A null source empties this bitmap.
						NewImage(IntPtr.Zero, IntPtr.Zero, b, null, null);
					}
				}
				finally {
					System.Threading.Monitor.Exit(Units.Graphics.BitmapImageLock);
				}
				PaletteModified = (Palette != (IntPtr)0);
				Changed(this);
			}
			else if (Source is System.Drawing.Bitmap) {
				DetachCanvas();
				// A System.Drawing bitmap is converted into a fresh DIB section and palette,
				// keeping its format for later saves.
				BitmapToDib(Source as System.Drawing.Bitmap, ref c, ref e, ref b);
				NewImage(c, e, b, (Source as System.Drawing.Bitmap).RawFormat, null);
				PaletteModified = (Palette != (IntPtr)0);
				Changed(this);
			}
			else {
				base.Assign(Source);
			}
		}
		public void Dormant() {
			TMemoryStream b = null;
			tagDIBSECTION c = default(tagDIBSECTION);
			c.__Initialize__();
			b = new TMemoryStream();
			// Encodes the current pixels into memory, then rebuilds the image with the same
			// description but no handles and no bits pointer. HandleNeeded recreates the handles
			// from this stream on demand.
			SaveToStream(b);
			b.Size = b.Size;
			c = ImageData.dib;
			c.CloneArrays();
			c.dsBm.bmBits = IntPtr.Zero;
			DetachCanvas();
			{
				object e = OwnCanvas;
				Units.SysUtils.FreeAndNil(ref e);
				OwnCanvas = e as TCanvas;
			}
			NewImage(IntPtr.Zero, IntPtr.Zero, c, ImageData.imageFormat, b);
		}
		/// <summary>Frees the handles associated with this image.</summary>
		public void FreeImage() {
			TBitmapImage b = default(TBitmapImage);
			b = ImageData;
			// A shared image is made private by copying it, without the halftone palette.
			if (b.refCount > 1) {
				HandleNeeded();
				IntPtr c = default(IntPtr);
				if (b.halftone) {
					c = IntPtr.Zero;
				}
				else {
					c = b.palette;
				}
				CreateDibHandle(b.handle, c, b.dib);
			}
			else if (b.handle != (IntPtr)0 && b.handle != b.dibHandle) {
				if ((b.dibHandle != (IntPtr)0) && ((int) GraphicsNative.Api.DeleteObject(b.dibHandle) == 0)) {
					Units.Graphics.GDIError();
				}
				b.dibHandle = IntPtr.Zero;
				b.dib.dsBm.bmBits = IntPtr.Zero;
			}
		}
		public bool HandleAllocated() {
			return ImageData != null && ImageData.handle != (IntPtr)0;
		}
		/// <summary>Load bitmap from Clipboard instance.</summary>
		/// <param name="AFormat">content format (currently only CF_BITMAP is supported; other will raise an exception).</param>
		/// <param name="AData">content handle (currently only CF_BITMAP is supported; other will raise an exception).</param>
		/// <param name="APalette">palette handle. Should be 0 if not used.</param>
		[System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Clipboard = System.Security.Permissions.UIPermissionClipboard.AllClipboard)]
		public override void LoadFromClipboardFormat(ushort AFormat, [THandle] IntPtr AData, [THandle] IntPtr APalette) {
			tagDIBSECTION b = default(tagDIBSECTION);
			b.__Initialize__();
			// Any other format or a zero handle is reported through InvalidGraphic.
			if (AFormat != 2 || AData == (IntPtr)0) {
				Units.Graphics.InvalidGraphic(Elrevia.Delphi.Units.System.LoadResString(typeof(Units.Consts), TextHelpers.DecodeBase64Unicode("")));
			}
			DetachCanvas();
			GraphicsNative.Api.GetObject_(AData, Marshal.SizeOf(b), out b);
			// A source without a bits pointer is treated as a device-dependent bitmap by clearing
			// biSize.
			if (b.dsBm.bmBits == (IntPtr)0) {
				b.dsBmih.biSize = 0;
			}
			// The clipboard handle is copied, not adopted, so the caller keeps ownership of AData.
			CreateDibHandle(AData, APalette, b);
			PaletteModified = Palette != (IntPtr)0;
			Changed(this);
		}
		public override void LoadFromStream(TStream Stream) {
			// Reads every byte from the current position to the end of the stream.
			LoadDibFromStream(Stream, (int) (Stream.Size - Stream.Position));
		}
		public void Mask(TColor TransparentColor) {
			IntPtr b = IntPtr.Zero, c = IntPtr.Zero;
			tagDIBSECTION e = default(tagDIBSECTION);
			e.__Initialize__();
			b = (IntPtr)0;
			c = (IntPtr)0;
			try {
				DetachCanvas();
				HandleNeeded();
				// Replaces the image with the mask that CopyBitmapAsMask builds for the given
				// color. Its description is read back from GDI.
				b = Units.Graphics.CopyBitmapAsMask(ImageData.handle, ImageData.palette, (uint) Units.Graphics.ColorToRGB(TransparentColor));
				GraphicsNative.Api.GetObject_(b, Marshal.SizeOf(e), out e);
				if (ImageData.palette == Units.Graphics.SystemPalette16.Handle) {
					c = ImageData.palette;
				}
				else {
					c = Units.Graphics.CopyPalette(ImageData.palette);
				}
				NewImage(b, c, e, null, null);
			}
			catch (Exception) {
				// On failure, only the objects made here are deleted, then the error is rethrown.
				Units.Graphics.InternalDeletePalette(c);
				if (b != (IntPtr)0)
					GraphicsNative.Api.DeleteObject(b);
				throw;
			}
			Changed(this);
		}
		[return: THandle]
		public IntPtr ReleaseHandle() {
			// After this call the caller owns the returned handle. The saved stream is dropped
			// first, and a DIB section handed out is also cleared from the image so it is never
			// deleted twice.
			HandleNeeded();
			ResetImageData(this);
			TBitmapImage b = default(TBitmapImage);
			b = ImageData;
			IntPtr c = default(IntPtr);
			c = b.handle;
			if (b.handle == b.dibHandle) {
				b.dibHandle = IntPtr.Zero;
				b.dib.dsBm.bmBits = IntPtr.Zero;
			}
			b.handle = IntPtr.Zero;
			return c;
		}
		/// <summary>Release the mask bitmap.</summary>
		[return: THandle]
		public IntPtr ReleaseMaskHandle() {
			// Builds the mask if needed and then forgets it, leaving the handle to the caller.
			IntPtr b = GetMaskHandle();
			ImageData.maskHandle = IntPtr.Zero;
			return b;
		}
		[return: THandle]
		public IntPtr ReleasePalette() {
			// Like ReleaseHandle, but transfers only the palette.
			HandleNeeded();
			ResetImageData(this);
			IntPtr b = default(IntPtr);
			b = ImageData.palette;
			ImageData.palette = IntPtr.Zero;
			return b;
		}
		/// <summary>Save bitmap into Clipboard instance.</summary>
		/// <param name="Format">content format (currently only CF_BITMAP is supported).</param>
		/// <param name="Data">content handle.</param>
		/// <param name="APalette">palette handle. Should be 0 if not used.</param>
		public override void SaveToClipboardFormat(ref ushort Format, [THandle] ref IntPtr Data, [THandle] ref IntPtr APalette) {
			TBitmapImage b = default(TBitmapImage);
			tagDIBSECTION c = default(tagDIBSECTION);
			c.__Initialize__();
			// Sets the format value that LoadFromClipboardFormat also accepts.
			Format = 2;
			HandleNeeded();
			b = ImageData;
			c = b.dib;
			c.CloneArrays();
			// A biSize of 0 and no bits make CopyBitmap produce a device-dependent copy owned by
			// the clipboard, not by this image.
			c.dsBmih.biSize = 0;
			c.dsBm.bmBits = IntPtr.Zero;
			Data = Units.Graphics.CopyBitmap(b.handle, b.palette, b.palette, ref c, OwnCanvas);
			try {
				APalette = Units.Graphics.CopyPalette(ImageData.palette);
			}
			catch (Exception) {
				// If copying the palette fails, the bitmap copy made above is deleted so nothing
				// leaks.
				GraphicsNative.Api.DeleteObject(Data);
				throw;
			}
		}
		public override void SaveToStream(TStream Stream) {
			WriteImage(Stream, false);
		}
		public override void SetSize(int AWidth, int AHeight) {
			TBitmapImage b = default(TBitmapImage);
			tagDIBSECTION c = default(tagDIBSECTION);
			c.__Initialize__();
			b = ImageData;
			// Equal dimensions do nothing. Otherwise both the BITMAP and header sizes change, and
			// CreateDibHandle builds the resized copy from the current handle.
			if ((b.dib.dsBm.bmWidth != AWidth) || (b.dib.dsBm.bmHeight != AHeight)) {
				HandleNeeded();
				c = b.dib;
				c.CloneArrays();
				c.dsBm.bmWidth = AWidth;
				c.dsBm.bmHeight = AHeight;
				c.dsBmih.biWidth = AWidth;
				c.dsBmih.biHeight = AHeight;
				CreateDibHandle(b.handle, b.palette, c);
				Changed(this);
			}
		}
		public override int GetHashCode() {
			// Mixes in the shared image and, if present, the canvas with different shifts.
			int b = base.GetHashCode() ^ (ImageData.GetHashCode() << 1);
			if (OwnCanvas != null)
				b ^= OwnCanvas.GetHashCode() << 2;
			return b;
		}
		public void LoadFromBitmap(Bitmap Bitmap) {
			tagDIBSECTION b = default(tagDIBSECTION);
			b.__Initialize__();
			IntPtr c = default(IntPtr), e = default(IntPtr);
			// Converts the given bitmap into a fresh DIB section and palette, keeping its
			// RawFormat for saves.
			BitmapToDib(Bitmap, ref c, ref e, ref b);
			NewImage(c, e, b, Bitmap.RawFormat, null);
			Changed(this);
		}
		/// <example>
		/// This sample show how to load bitmap from application resources:
		/// <code lang="CS">
		/// bmp.LoadFromResourceName(
		///   "MyBitmap",                        // resource name
		///   System.Reflection.Assembly.GetExecutingAssembly().GetName().Name  +
		///   ".Resources",                      // resource path
		///   System.Reflection.Assembly.GetExecutingAssembly(),
		///   System.Globalization.CultureInfo.CurrentCulture
		/// );
		/// </code>
		/// </example>
		public void LoadFromResourceName([In] string ResName, [In] string BaseName, Assembly ResourceAssembly, System.Globalization.CultureInfo Culture = null) {
			System.Resources.ResourceManager b = default(System.Resources.ResourceManager);
			b = new System.Resources.ResourceManager(BaseName, ResourceAssembly);
			// The resource is fetched for Culture and passed through an as-cast, so non-bitmap
			// resources arrive as null.
			LoadFromBitmap(b.GetObject(ResName, Culture) as System.Drawing.Bitmap);
		}
		/// <example>
		/// This sample show how to load bitmap from application resources:
		/// <code lang="CS">
		/// bmp.LoadFromResourceName(
		///   "MyBitmap",                        // resource name
		///   System.Reflection.Assembly.GetExecutingAssembly().GetName().Name  +
		///   ".Resources",                      // resource path
		///   System.Reflection.Assembly.GetExecutingAssembly(),
		///   typeof(TBitmapDemo),               // resource root class
		///   System.Globalization.CultureInfo.CurrentCulture
		/// );
		/// </code>
		/// </example>
		public void LoadFromResourceName([In] string ResName, [In] string BaseName, Assembly ResourceAssembly, Type ResourceSet, System.Globalization.CultureInfo Culture = null) {
			System.Resources.ResourceManager b = default(System.Resources.ResourceManager);
			b = new System.Resources.ResourceManager(BaseName, ResourceAssembly, ResourceSet);
			LoadFromBitmap(b.GetObject(ResName, Culture) as System.Drawing.Bitmap);
		}
		/// <example>
		/// This sample show how to load bitmap from application resources:
		/// <code lang="CS">
		/// bmp.LoadFromResourceName(
		///   "MyBitmap", // resource name
		///   typeof(TBitmapDemo), // resource root class
		///   System.Globalization.CultureInfo.CurrentCulture
		/// );
		/// </code>
		/// </example>
		public void LoadFromResourceName([In] string ResName, Type AType, System.Globalization.CultureInfo Culture = null) {
			System.Resources.ResourceManager b = default(System.Resources.ResourceManager);
			b = new System.Resources.ResourceManager(AType);
			LoadFromBitmap(b.GetObject(ResName, Culture) as System.Drawing.Bitmap);
		}
		public void LoadFromResourceName([THandle()] IntPtr Instance, [In] string ResName) {
			tagDIBSECTION b = default(tagDIBSECTION);
			IntPtr c = default(IntPtr);
			b.__Initialize__();
			// Loads the named bitmap resource from the module Instance and adopts the handle with
			// no palette.
			c = GraphicsNative.Api.LoadImage(Instance, ResName, 0, 0, 0, 8256);
			GraphicsNative.Api.GetObject_(c, Marshal.SizeOf(b), out b);
			NewImage(c, IntPtr.Zero, b, null, null);
			Changed(this);
		}
		public void LoadFromResourceID([THandle()] IntPtr Instance, int ResID) {
			tagDIBSECTION b = default(tagDIBSECTION);
			IntPtr c = default(IntPtr);
			b.__Initialize__();
			// Same as the resource-name overload, but selects the resource by integer ID.
			c = GraphicsNative.Api.LoadImage(Instance, ResID, 0, 0, 0, 8256);
			GraphicsNative.Api.GetObject_(c, Marshal.SizeOf(b), out b);
			NewImage(c, IntPtr.Zero, b, null, null);
			Changed(this);
		}
		#endregion Public methods

		#region Properties
		[System.ComponentModel.Browsable(false)]
		public TCanvas Canvas {
			get {
				return GetCanvas();
			}
		}
		[THandle]
		[System.ComponentModel.Browsable(false)]
		public IntPtr Handle {
			[return: THandle] get {
				return GetHandle();
			}
			[param: THandle()] set {
				SetHandle(value);
			}
		}
		[System.ComponentModel.Browsable(false)]
		public TBitmapHandleType HandleType {
			get {
				return GetHandleType();
			}
			set {
				SetHandleType(value);
			}
		}
		[System.ComponentModel.Browsable(false)]
		public bool IgnorePalette {
			get {
				return ignorePaletteFlag;
			}
			set {
				ignorePaletteFlag = value;
			}
		}
		[THandle]
		[System.ComponentModel.Browsable(false)]
		public IntPtr MaskHandle {
			[return: THandle] get {
				return GetMaskHandle();
			}
			[param: THandle()] set {
				SetMaskHandle(value);
			}
		}
		[System.ComponentModel.Browsable(false)]
		public bool Monochrome {
			get {
				return IsMonochrome();
			}
			set {
				SetMonochrome(value);
			}
		}
		[System.ComponentModel.Browsable(false)]
		public TPixelFormat PixelFormat {
			get {
				return GetPixelFormat();
			}
			set {
				SetPixelFormat(value);
			}
		}
		[System.ComponentModel.Browsable(false)]
		public TColor TransparentColor {
			get {
				return GetTransparentColorRgb();
			}
			set {
				SetTransparentColor(value);
			}
		}
		public bool stored_TransparentColor() 
		{
			// TransparentColor is worth storing only in fixed mode. In automatic mode it is
			// derived from the pixels.
			return IsTransparentFixed();
		}
		[System.ComponentModel.Browsable(false)]
		public TTransparentMode TransparentMode {
			get {
				return transparentModeValue;
			}
			set {
				SetTransparentMode(value);
			}
		}
		/// <summary>Gets a pointer to the first pixel of a scan line.</summary>
		[System.Runtime.CompilerServices.IndexerName("ScanLine")]
		[System.ComponentModel.Browsable(false)]
		public IntPtr this[int Row] {
			get {
				IntPtr b = default(IntPtr);
				// Row 0 is the top row of the image. GetScanLineAddress applies the bottom-up
				// flip.
				b = GetScanLineAddress(Row);
				return b;
			}
		}
		[System.ComponentModel.Browsable(false)]
		public System.Drawing.Imaging.ImageFormat ImageFormat {
			get {
				return GetImageFormat();
			}
			set {
				SetImageFormat(value);
			}
		}
		#endregion Properties

		#region Inner Types
		/// <summary>Class information object for TBitmap.</summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class BitmapClassFactory : TGraphic.TGraphicClass {
			/// <summary>
			/// Shared factory instance for this graphic class. Its static constructor runs
			/// TBitmap's, which in turn initializes Units.Graphics.
			/// </summary>
			public static BitmapClassFactory Instance7 = new BitmapClassFactory();
			public BitmapClassFactory() {
				FInstanceTypeHandle = typeof(TBitmap).TypeHandle;
				FClassParent = TGraphic.TGraphicClass.Instance;
			}
			static BitmapClassFactory() {
				RuntimeHelpers.RunClassConstructor(typeof(TBitmap).TypeHandle);
			}
			public override object CreateInstance() {
				object b = default(object);
				// Creates an empty bitmap through the normal constructor, starting in automatic
				// transparency mode.
				b = new TBitmap();
				return b;
			}
		}
		#endregion Inner Types
	}
}
