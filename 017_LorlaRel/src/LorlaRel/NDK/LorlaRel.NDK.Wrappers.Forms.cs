namespace LorlaRel.NDK {
	using Units;
	using System;
	using System.ComponentModel;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using System.Drawing;
	using System.Drawing.Printing;
	using System.Windows.Forms;

	/// <summary>
	///   GDI Printer abstraction object.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisPrinters")]
	public class TGIS_Printer : System.IDisposable
	{
		internal Graphics FGraphics;

		internal TGIS_GDI Canvas;

		internal IntPtr Hdc;

		internal int CachedDpiX;

		internal int CachedDpiY;

		internal int CachedPrinterDpiX;

		internal int CachedPrinterDpiY;

		internal int CachedPageHeight;

		internal int CachedPageWidth;

		internal Size CachedPageSize;

		internal Rectangle CachedPrintArea;

		internal int CurrentPage;

		internal bool IsPrinting;

		protected internal System.Drawing.Printing.PrintDocument FPrinter;

		protected internal bool FVirtualPrinter;

		protected internal bool FPreferBitmapOutput;

		protected internal bool Disposed_;

		public TGIS_Printer([In] System.Drawing.Printing.PrintDocument _printer)
			: base()
		{
			// A null document leaves FPrinter null and skips loading metrics, so every later
			// handle request must then come from an assigned Canvas or an override.
			if (_printer != null)
			{
				FPrinter = _printer;
			}
			else
			{
				FPrinter = null;
			}
			Canvas = null;
			if (FPrinter != null)
			{
				this.LoadDeviceMetrics();
			}
			FVirtualPrinter = false;
			FPreferBitmapOutput = false;
			FGraphics = null;
			Hdc = IntPtr.Zero;
		}

		static TGIS_Printer()
		{
			// Runs the GisPrinters static initialization before any printer is created.
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisPrinters).TypeHandle);
		}

		/// <summary>
		/// Returns true only when this call obtained Hdc. That flag must go back to ReleaseHandle
		/// so a nested caller never frees a handle an outer caller is still using. Needs either
		/// Canvas or FPrinter, because with neither the FPrinter.PrinterSettings access
		/// dereferences null.
		/// </summary>
		internal bool AcquireHandle()
		{
			bool b = false;
			if (Hdc == System.IntPtr.Zero)
			{
				if (Canvas != null)
				{
					// A handle borrowed from the canvas is never released here. ReleaseHandle only
					// forgets it.
					Hdc = Canvas.Handle;
				}
				else
				{
					// The measurement Graphics is kept in FGraphics because ReleaseHdc must be
					// called on the same Graphics that produced the handle.
					FGraphics = FPrinter.PrinterSettings.CreateMeasurementGraphics();
					Hdc = FGraphics.GetHdc();
				}
				b = true;
			}
			return b;
		}

		/// <summary>
		/// Pass the flag returned by the matching AcquireHandle. False leaves Hdc and FGraphics
		/// untouched.
		/// </summary>
		internal void ReleaseHandle(bool b)
		{
			if (b)
			{
				// Only a Graphics this class created is released and freed. A canvas handle stays
				// with the canvas.
				if (Canvas == null && FGraphics != null)
				{
					if (Hdc != System.IntPtr.Zero)
					{
						FGraphics.ReleaseHdc(Hdc);
					}
					System.Object o = FGraphics;
					GisDefs.FreeObject(ref o);
					FGraphics = o as System.Drawing.Graphics;
				}
				// Cleared in both cases so the next AcquireHandle fetches a fresh handle.
				Hdc = System.IntPtr.Zero;
			}
		}

		/// <summary>
		/// Fills every cache under a single handle. It queries the device directly instead of
		/// through the virtual getters, so overrides that rely on fields a derived constructor sets
		/// later, such as FPixelsPerInch, are not reached during construction.
		/// </summary>
		internal void LoadDeviceMetrics()
		{
			bool b = AcquireHandle();
			try
			{
				CachedDpiX = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 88);
				CachedDpiY = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 90);
				// Printer DPI starts equal to device DPI. A derived class may report another DpiX
				// while PrinterDpiX keeps the device value for scaling.
				CachedPrinterDpiX = CachedDpiX;
				CachedPrinterDpiY = CachedDpiY;
				CachedPageHeight = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 10);
				CachedPageWidth = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 8);
				CachedPageSize = new System.Drawing.Size(GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 110), GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 111));
				// The origin comes from the device offsets and the size from the cached page width
				// and height, so this must run after those two are set.
				CachedPrintArea = new System.Drawing.Rectangle(GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 112), GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 113), CachedPageWidth, CachedPageHeight);
			}
			finally
			{
				ReleaseHandle(b);
			}
		}

		/// <summary>
		/// Get DPI for X axis.
		/// </summary>
		/// <returns>
		/// DPI for X axis.
		/// </returns>
		protected internal virtual int getDpiX()
		{
			bool b;
			// Zero marks a value as not loaded yet, so a device that reports zero is queried again
			// on every call. The index must match the one in LoadDeviceMetrics so the lazy and
			// eager paths agree.
			if (CachedDpiX == 0)
			{
				b = AcquireHandle();
				try
				{
					CachedDpiX = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 88);
				}
				finally
				{
					ReleaseHandle(b);
				}
			}

			int c = CachedDpiX;

			return c;
		}

		/// <summary>
		/// Get DPI for Y axis.
		/// </summary>
		/// <returns>
		/// DPI for Y axis.
		/// </returns>
		protected internal virtual int getDpiY()
		{
			bool b;
			if (CachedDpiY == 0)
			{
				b = AcquireHandle();
				try
				{
					CachedDpiY = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 90);
				}
				finally
				{
					ReleaseHandle(b);
				}
			}

			int c = CachedDpiY;

			return c;
		}

		/// <summary>
		/// Get printer DPI for X axis.
		/// </summary>
		/// <returns>
		/// DPI for X axis.
		/// </returns>
		protected internal virtual int getPrinterDpiX()
		{
			bool b;
			if (CachedPrinterDpiX == 0)
			{
				b = AcquireHandle();
				try
				{
					CachedPrinterDpiX = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 88);
				}
				finally
				{
					ReleaseHandle(b);
				}
			}

			int c = CachedPrinterDpiX;

			return c;
		}

		/// <summary>
		/// Get printer DPI for Y axis.
		/// </summary>
		/// <returns>
		/// DPI for Y axis.
		/// </returns>
		protected internal virtual int getPrinterDpiY()
		{
			bool b;
			if (CachedPrinterDpiY == 0)
			{
				b = AcquireHandle();
				try
				{
					CachedPrinterDpiY = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 90);
				}
				finally
				{
					ReleaseHandle(b);
				}
			}

			int c = CachedPrinterDpiY;

			return c;
		}

		/// <summary>
		/// Get page height in DPI.
		/// </summary>
		/// <returns>
		/// Page height in DPI.
		/// </returns>
		protected internal virtual int getPageHeight()
		{
			bool b;
			if (CachedPageHeight == 0)
			{
				b = AcquireHandle();
				try
				{
					CachedPageHeight = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 10);
				}
				finally
				{
					ReleaseHandle(b);
				}
			}

			int c = CachedPageHeight;

			return c;
		}

		/// <summary>
		/// Set page height in DPI.
		/// </summary>
		/// <param name="_value">
		/// Page height in DPI.
		/// </param>
		protected internal virtual void setPageHeight([In] int _value)
		{
		}

		/// <summary>
		/// Get page width in DPI.
		/// </summary>
		/// <returns>
		/// Page width in DPI.
		/// </returns>
		protected internal virtual int getPageWidth()
		{
			bool b;
			if (CachedPageWidth == 0)
			{
				b = AcquireHandle();
				try
				{
					CachedPageWidth = GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 8);
				}
				finally
				{
					ReleaseHandle(b);
				}
			}

			int c = CachedPageWidth;

			return c;
		}

		/// <summary>
		/// Set page width in DPI.
		/// </summary>
		/// <param name="_value">
		/// Page width in DPI.
		/// </param>
		protected internal virtual void setPageWidth([In] int _value)
		{
		}

		/// <summary>
		/// Get page size in DPI.
		/// </summary>
		/// <returns>
		/// Page size in DPI.
		/// </returns>
		protected internal virtual System.Drawing.Size getPageSize()
		{
			bool b;
			// Reloaded only when both dimensions are zero.
			if (CachedPageSize.Width == 0 && CachedPageSize.Height == 0)
			{
				b = AcquireHandle();
				try
				{
					CachedPageSize = new System.Drawing.Size(GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 110), GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 111));
				}
				finally
				{
					ReleaseHandle(b);
				}
			}

			System.Drawing.Size c = CachedPageSize;

			return c;
		}

		/// <summary>
		/// Set page size in DPI.
		/// </summary>
		/// <param name="_value">
		/// Page size in DPI.
		/// </param>
		protected internal virtual void setPageSize([In] System.Drawing.Size _value)
		{
		}

		/// <summary>
		/// Get page size in Twips.
		/// </summary>
		/// <returns>
		/// Page size in Twips.
		/// </returns>
		protected internal virtual System.Drawing.Size getPageSizeAsTwips()
		{
			// The handle is taken once here so PageSize and the DPI getters reuse it instead of
			// each creating and releasing their own.
			bool b = AcquireHandle();
			System.Drawing.Size c;
			try
			{
				c = this.PageSize;
				// One inch is 1440 twips, so twips = pixels * 1440 / DPI. For example, 4800 pixels
				// at 600 DPI give 11520 twips. The multiplication happens in int before the
				// conversion to double.
				c = new System.Drawing.Size((int)(long)System.Math.Round((double)(c.Width * 1440) / (double)this.PrinterDpiX), (int)(long)System.Math.Round((double)(c.Height * 1440) / (double)this.PrinterDpiY));
			}
			finally
			{
				ReleaseHandle(b);
			}
			return c;
		}

		/// <summary>
		/// Get printing area.
		/// </summary>
		/// <returns>
		/// Printing area.
		/// </returns>
		protected internal virtual System.Drawing.Rectangle getPrintArea()
		{
			bool b;
			if (CachedPrintArea.Width == 0 && CachedPrintArea.Height == 0)
			{
				b = AcquireHandle();
				try
				{
					CachedPrintArea = new System.Drawing.Rectangle(GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 112), GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 113), this.PageWidth, this.PageHeight);
				}
				finally
				{
					ReleaseHandle(b);
				}
			}

			System.Drawing.Rectangle c = CachedPrintArea;

			return c;
		}

		/// <summary>
		/// Get printing area in Twips.
		/// </summary>
		/// <returns>
		/// Printing area in Twips.
		/// </returns>
		protected internal virtual System.Drawing.Rectangle getPrintAreaAsTwips()
		{
			bool b = AcquireHandle();
			System.Drawing.Rectangle c;
			try
			{
				c = this.PrintArea;
				// Same twips conversion for every field: Left and Width use PrinterDpiX, Top and
				// Height use PrinterDpiY.
				c = new System.Drawing.Rectangle((int)(long)System.Math.Round((double)(c.Left * 1440) / (double)this.PrinterDpiX), (int)(long)System.Math.Round((double)(c.Top * 1440) / (double)this.PrinterDpiY), (int)(long)System.Math.Round((double)(c.Width * 1440) / (double)this.PrinterDpiX), (int)(long)System.Math.Round((double)(c.Height * 1440) / (double)this.PrinterDpiY));
			}
			finally
			{
				ReleaseHandle(b);
			}
			return c;
		}

		/// <summary>
		/// Is printing aborted.
		/// </summary>
		/// <returns>
		/// True if printing aborted.
		/// </returns>
		protected internal virtual bool getAborted()
		{
			// The base printer never reports an abort, and its Abort does nothing.
			bool b = false;
			return b;
		}

		/// <summary>
		/// Get number of copies to be printed.
		/// </summary>
		/// <returns>
		/// Number of copies to be printed.
		/// </returns>
		protected internal virtual int getCopies()
		{
			int b = FPrinter.PrinterSettings.Copies;
			return b;
		}

		/// <summary>
		/// Set number of copies to be printed.
		/// </summary>
		/// <param name="_value">
		/// Number of copies to be printed.
		/// </param>
		protected internal virtual void setCopies([In] int _value)
		{
			// The value is cast to short, so it must fit in Int16.
			FPrinter.PrinterSettings.Copies = (short)_value;
		}

		/// <summary>
		/// Get landscape mode.
		/// </summary>
		/// <returns>
		/// True if landscape mode.
		/// </returns>
		protected internal virtual bool getLandscape()
		{
			bool b = FPrinter.DefaultPageSettings.Landscape;
			return b;
		}

		/// <summary>
		/// Set landscape mode.
		/// </summary>
		/// <param name="_value">
		/// True for landscape mode.
		/// </param>
		protected internal virtual void setLandscape([In] bool _value)
		{
			FPrinter.DefaultPageSettings.Landscape = _value;
		}

		/// <summary>
		/// Get current page number.
		/// </summary>
		/// <returns>
		/// Number of pages currently printed.
		/// </returns>
		protected internal virtual int getPageNumber()
		{
			int b = CurrentPage;
			return b;
		}

		/// <summary>
		/// Set current page number.
		/// </summary>
		/// <param name="_value">
		/// Number of pages currently printed.
		/// </param>
		protected internal virtual void setPageNumber([In] int _value)
		{
			// Clamped to 1..9999, so 0 becomes 1 and 12000 becomes 9999. BeginDoc writes
			// CurrentPage directly to reset it to 0, bypassing this clamp.
			int b = System.Math.Max(1, _value);
			int c = System.Math.Min(b, 9999);
			CurrentPage = c;
		}

		/// <summary>
		/// Get index of the printer to be used.
		/// </summary>
		/// <returns>
		/// Index of the printer to be used.
		/// </returns>
		protected internal virtual int getPrinterIndex()
		{
			// Returns the position of the first installed printer whose name matches the current
			// one. Returns 0 when nothing matches or no printer is installed.
			int b, c;
			System.Drawing.Printing.PrinterSettings e;
			int f = 0;
			e = FPrinter.PrinterSettings;
			int i = 0;
			c = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1;
			b = i;
			if (c >= b)
			{
				c++;
				do
				{
					if (Elrevia.Delphi.Units.System.CompareStrings(e.PrinterName, System.Drawing.Printing.PrinterSettings.InstalledPrinters[b]) == 0)
					{
						f = b;
						break;
					}
					b++;
				} while (b != c);
			}
			return f;
		}
				
		/// <summary>
		/// Set index of the printer to be used.
		/// </summary>
		/// <param name="_value">
		/// Index of the printer to be used.
		/// </param>
		protected internal virtual void setPrinterIndex([In] int _value)
		{
			// A non-negative index must lie within InstalledPrinters. A negative index selects the
			// printer name a new PrintDocument starts with.
			if (_value >= 0)
			{
				FPrinter.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters[_value];
			}
			else
			{
				System.Drawing.Printing.PrintDocument b = new System.Drawing.Printing.PrintDocument();
				FPrinter.PrinterSettings.PrinterName = b.PrinterSettings.PrinterName;
			}
		}

		/// <summary>
		/// Get if currently printing.
		/// </summary>
		/// <returns>
		/// True if currently printing.
		/// </returns>
		protected internal virtual bool getPrinting()
		{
			bool b = IsPrinting;
			return b;
		}

		/// <summary>
		/// Get print title.
		/// </summary>
		/// <returns>
		/// Title of the currently printed document.
		/// </returns>
		protected internal virtual string getTitle()
		{
			string b = FPrinter.DocumentName;
			return b;
		}

		/// <summary>
		/// Set print title.
		/// </summary>
		/// <param name="_value">
		/// Title of the currently printed document.
		/// </param>
		protected internal virtual void setTitle([In] string _value)
		{
			FPrinter.DocumentName = _value;
		}

		/// <summary>
		/// Destroy the instance.
		/// </summary>
		public virtual void Dispose()
		{
			// Only references are dropped. The PrintDocument and canvas are not disposed here and
			// stay with whoever supplied them.
			if (!Disposed_)
			{
				Canvas = null;
				FPrinter = null;
				Disposed_ = true;
			}
		}

		/// <summary>
		/// Assigns the drawing canvas.
		/// </summary>
		/// <param name="_canvas">
		/// Specifies the canvas to draw on, newly created Canvas will be used if the parameter is nil.
		/// </param>
		public void AssignCanvas([In] TGIS_GDI _canvas)
		{
			// Ignored while a handle is held, because ReleaseHandle decides from Canvas whether
			// FGraphics must be released. Switching the canvas between acquire and release would
			// skip that release.
			if (!(Hdc != System.IntPtr.Zero))
			{
				Canvas = _canvas;
			}
		}

		/// <summary>
		///   Abort the printing.
		/// </summary>
		public virtual void Abort()
		{
		}

		/// <summary>
		///   Start printing.
		/// </summary>
		public virtual void BeginDoc()
		{
			// Clears the thread's last Win32 error so a later GetLastError reflects only calls
			// made after the document began.
			GdiInterop.GdiNative.SetLastError(0u);
			CurrentPage = 0;
			IsPrinting = true;
		}

		/// <summary>
		///   End printing.
		/// </summary>
		public virtual void EndDoc()
		{
		}

		/// <summary>
		/// Start a new page.
		/// </summary>
		public virtual void NewPage()
		{
			// Goes through PageNumber so the 1..9999 clamp applies. After BeginDoc the first call
			// yields 1.
			this.PageNumber += 1;
		}

		/// <summary>
		/// Convert horizontal size from Twips to pixels.
		/// </summary>
		/// <param name="_size">
		/// Size value in Twips.
		/// </param>
		/// <returns>
		/// Corresponding size value in pixels.
		/// </returns>
		public virtual int TwipsToX([In] int _size)
		{
			// Negative input is returned negated without scaling, and zero gives 0. For positive
			// input, 720 twips at 600 DPI give 432000 / 1440 = 300. The product is an int, so
			// _size times the DPI must fit in Int32. The device value is read directly, not
			// through DpiX, so preview DPI overrides do not change the result.
			int b;
			if (_size < 0)
			{
				b = -_size;
			}
			else if (_size > 0)
			{
				int c;
				bool e = AcquireHandle();
				try
				{
					c = _size * GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 88);
				}
				finally
				{
					ReleaseHandle(e);
				}
				// Products up to 1440 map to 1, so every positive size yields at least one pixel.
				if (c > 1440)
				{
					b = (int)(long)System.Math.Round((double)c / 1440d);
				}
				else
				{
					b = 1;
				}
			}
			else
			{
				b = 0;
			}
			return b;
		}

		/// <summary>
		/// Convert vertical size from Twips to pixels.
		/// </summary>
		/// <param name="_size">
		/// Size value in Twips.
		/// </param>
		/// <returns>
		/// Corresponding size value in pixels.
		/// </returns>
		public virtual int TwipsToY([In] int _size)
		{
			// Same rules as TwipsToX, using the vertical device value.
			int b;
			if (_size < 0)
			{
				b = -_size;
			}
			else if (_size > 0)
			{
				int c;
				bool e = AcquireHandle();
				try
				{
					c = _size * GdiInterop.GdiNative.GetDeviceCaps(Elrevia.Vcl.THandleHelper.op_Implicit((int)Hdc), 90);
				}
				finally
				{
					ReleaseHandle(e);
				}
				if (c > 1440)
				{
					b = (int)(long)System.Math.Round((double)c / 1440d);
				}
				else
				{
					b = 1;
				}
			}
			else
			{
				b = 0;
			}
			return b;
		}

		/// <summary>
		///   GIS Printer Interface.
		/// </summary>
		[Browsable(false)]
		public System.Drawing.Printing.PrintDocument Printer
		{
			get
			{
				System.Drawing.Printing.PrintDocument b = FPrinter;
				return b;
			}
		}

		/// <summary>
		///   Is virtual printer used.
		/// </summary>
		[Browsable(false)]
		public bool VirtualPrinter
		{
			get
			{
				bool b = FVirtualPrinter;
				return b;
			}
		}
		
		/// <summary>
		///   Is printing to prefer the bitmap.
		/// </summary>
		[Browsable(false)]
		public bool PreferBitmapOutput
		{
			get
			{
				bool b = FPreferBitmapOutput;
				return b;
			}
			set
			{
				FPreferBitmapOutput = value;
			}
		}
		/// <summary>
		///   DPI horisontal.
		/// </summary>
		[Browsable(false)]
		public int DpiX
		{
			get
			{
				int b = getDpiX();
				return b;
			}
		}

		/// <summary>
		///   DPI vertical.
		/// </summary>
		[Browsable(false)]
		public int DpiY
		{
			get
			{
				int b = getDpiY();
				return b;
			}
		}

		/// <summary>
		///   Printer DPI horisontal.
		/// </summary>
		[Browsable(false)]
		public int PrinterDpiX
		{
			get
			{
				int b = getPrinterDpiX();
				return b;
			}
		}

		/// <summary>
		///   Printer DPI vertical.
		/// </summary>
		[Browsable(false)]
		public int PrinterDpiY
		{
			get
			{
				int b = getPrinterDpiY();
				return b;
			}
		}

		/// <summary>
		///   Printer page width.
		/// </summary>
		[Browsable(false)]
		public int PageWidth
		{
			get
			{
				int b = getPageWidth();
				return b;
			}
			set
			{
				setPageWidth(value);
			}
		}

		/// <summary>
		///   Printer page height.
		/// </summary>
		[Browsable(false)]
		public int PageHeight
		{
			get
			{
				int b = getPageHeight();
				return b;
			}
			set
			{
				setPageHeight(value);
			}
		}

		/// <summary>
		///   Printer page size.
		/// </summary>
		[Browsable(false)]
		public System.Drawing.Size PageSize
		{
			get
			{
				System.Drawing.Size b = getPageSize();
				return b;
			}
			set
			{
				setPageSize(value);
			}
		}

		/// <summary>
		///   Printer page size in Twips.
		/// </summary>
		[Browsable(false)]
		public System.Drawing.Size PageSizeAsTwips
		{
			get
			{
				System.Drawing.Size b = getPageSizeAsTwips();
				return b;
			}
		}

		/// <summary>
		///   Page area to be printed.
		/// </summary>
		[Browsable(false)]
		public System.Drawing.Rectangle PrintArea
		{
			get
			{
				System.Drawing.Rectangle b = getPrintArea();
				return b;
			}
		}

		/// <summary>
		///   Page area to be printed in Twips.
		/// </summary>
		[Browsable(false)]
		public System.Drawing.Rectangle PrintAreaAsTwips
		{
			get
			{
				System.Drawing.Rectangle b = getPrintAreaAsTwips();
				return b;
			}
		}

		/// <summary>
		///   Is printing aborted.
		/// </summary>
		[Browsable(false)]
		public bool Aborted
		{
			get
			{
				bool b = getAborted();
				return b;
			}
		}

		/// <summary>
		///   Number of copies to be printed.
		/// </summary>
		[Browsable(false)]
		public int Copies
		{
			get
			{
				int b = getCopies();
				return b;
			}
			set
			{
				setCopies(value);
			}
		}

		/// <summary>
		///   Landscape mode.
		/// </summary>
		[Browsable(false)]
		public bool Landscape
		{
			get
			{
				bool b = getLandscape();
				return b;
			}
			set
			{
				setLandscape(value);
			}
		}

		/// <summary>
		///   Number of pages currently printed.
		/// </summary>
		[Browsable(false)]
		public int PageNumber
		{
			get
			{
				int b = getPageNumber();
				return b;
			}
			set
			{
				setPageNumber(value);
			}
		}

		/// <summary>
		///   Index of the printer to be used.
		/// </summary>
		[Browsable(false)]
		public int PrinterIndex
		{
			get
			{
				int b = getPrinterIndex();
				return b;
			}
			set
			{
				setPrinterIndex(value);
			}
		}

		/// <summary>
		///   Currently printing.
		/// </summary>
		[Browsable(false)]
		public bool Printing
		{
			get
			{
				bool b = getPrinting();
				return b;
			}
		}

		/// <summary>
		///   Title of the currently printed document.
		/// </summary>
		[Browsable(false)]
		public string Title
		{
			get
			{
				string b = getTitle();
				return b;
			}
			set
			{
				setTitle(value);
			}
		}
		
		/// <summary>
		///   Destroys TObject instance(should not be used by developers).
		/// </summary>
		public void Free()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}

		/// <summary>
		///   Type of the class(should not be used by developers).
		/// </summary>
		[return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}

		/// <summary>
		///   Name of the class(should not be used by developers).
		/// </summary>
		[TMethod(4u)]
		public static string ClassName(PrinterMetaclass Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}

		/// <summary>
		///   Name of the class(should not be used by developers).
		/// </summary>
		[TMethod(4u)]
		public static bool ClassNameIs(PrinterMetaclass Self, [In] string Name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}

		/// <summary>
		///   Parent class(should not be used by developers).
		/// </summary>
		[TMethod(4u)]
		[return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(PrinterMetaclass Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}

		/// <summary>
		///   Class info(should not be used by developers).
		/// </summary>
		[TMethod(4u)]
		public static System.Type ClassInfo(PrinterMetaclass Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}

		/// <summary>
		///   Inherits from class(should not be used by developers).
		/// </summary>
		[TMethod(4u)]
		public static bool InheritsFrom(PrinterMetaclass Self, Elrevia.Delphi.ClassRef AClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}

		/// <summary>
		///   MethodAddress(should not be used by developers).
		/// </summary>
		[TMethod(4u)]
		public static System.Reflection.MemberInfo MethodAddress(PrinterMetaclass Self, [In] string AName)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}

		/// <summary>
		/// MethodName(should not be used by developers).
		/// </summary>
		[TMethod(4u)]
		public static string MethodName(PrinterMetaclass Self, System.Reflection.MemberInfo ACode)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
		}

		/// <summary>
		/// FieldAddress(should not be used by developers).
		/// </summary>
		public object FieldAddress([In] string AName)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
		}

		/// <summary>
		///   Dispatch(should not be used by developers).
		/// </summary>
		public void Dispatch(ref object Message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		}

		/// <summary>
		/// TGIS_Printer class info.
		/// </summary>
		[CLSCompliant(false), System.Runtime.InteropServices.ComVisible(false)]
		public class PrinterMetaclass : Elrevia.Delphi.ClassRef
		{
			public static TGIS_Printer.PrinterMetaclass Instance = new TGIS_Printer.PrinterMetaclass();

			/// <summary>
			/// Create a class instance.
			/// </summary>
			public virtual System.Object CreatePrinter([In] System.Drawing.Printing.PrintDocument _printer)
			{
				object b = new TGIS_Printer(_printer);
				return b;
			}

			public PrinterMetaclass()
			{
				FInstanceTypeHandle = typeof(TGIS_Printer).TypeHandle;
			}

			static PrinterMetaclass()
			{
				// Forces the TGIS_Printer static constructor, and through it the GisPrinters
				// initialization, before the metaclass is used.
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_Printer).TypeHandle);
			}
		}
	}

	/// <summary>
	///   Preview printer.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisPrinters")]
	public class TGIS_PrinterPreview : TGIS_Printer
	{
		protected internal TGIS_Metafile FMetafile;

		protected internal int FPixelsPerInch;

		protected internal bool FLandscape;

		protected internal bool FAborted;

		protected internal bool FPrinting;

		protected internal string FTitle;

		/// <summary>
		///   Create instance of preview printer.
		/// </summary>
		/// <param name="_printer">
		///     The parameter, to be compatible with standard printers, not used
		/// </param>
		public TGIS_PrinterPreview([In] System.Drawing.Printing.PrintDocument _printer)
			: base(_printer)
		{
			// Runs after the base constructor, which has already loaded device metrics if a
			// PrintDocument was given. The preview resolution is fixed at 96 pixels per inch.
			this.FVirtualPrinter=true;
			this.FLandscape=false;
			this.FAborted=false;
			this.FPrinting=false;
			this.FTitle="";
			this.FPixelsPerInch=96;
		}

		static TGIS_PrinterPreview()
		{
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisPrinters).TypeHandle);
		}

		/// <summary>
		/// Get DPI for X axis.
		/// </summary>
		/// <returns>
		/// DPI for X axis.
		/// </returns>
		protected internal override int getDpiX()
		{
			// Preview DPI is FPixelsPerInch, not the device value. PrinterDpiX still reports the
			// device, which the conversions below divide by.
			int b = FPixelsPerInch;
			return b;
		}

		/// <summary>
		/// Get DPI for Y axis.
		/// </summary>
		/// <returns>
		/// DPI for Y axis.
		/// </returns>
		protected internal override int getDpiY()
		{
			int b = FPixelsPerInch;
			return b;
		}

		/// <summary>
		/// Get page height in DPI.
		/// </summary>
		/// <returns>
		/// Page height in DPI.
		/// </returns>
		protected internal override int getPageHeight()
		{
			int b;
			if (FPrinter != null)
			{
				// Device pixels are rescaled to preview pixels with integer division. For example,
				// 6600 at 600 DPI gives 6600 * 96 / 600 = 1056.
				b = base.getPageHeight() * FPixelsPerInch / PrinterDpiY;
			}
			else if (!Landscape)
			{
				// Without a PrintDocument the page is 8.5 by 11 inches less 20 pixels. At 96
				// pixels per inch the portrait height is 1036 and the landscape height is 796.
				b = (int)(long)System.Math.Round((double)(11 * FPixelsPerInch - 20));
			}
			else
			{
				b = (int)(long)System.Math.Round(8.5 * FPixelsPerInch - 20d);
			}
			return b;
		}

		/// <summary>
		/// Get page width in DPI.
		/// </summary>
		/// <returns>
		/// Page width in DPI.
		/// </returns>
		protected internal override int getPageWidth()
		{
			int b;
			if (FPrinter != null)
			{
				b = base.getPageWidth() * FPixelsPerInch / PrinterDpiX;
			}
			else if (!Landscape)
			{
				// Portrait width is 8.5 * 96 - 20 = 796, and landscape width is 11 * 96 - 20 =
				// 1036.
				b = (int)(long)System.Math.Round(8.5 * FPixelsPerInch - 20d);
			}
			else
			{
				b = (int)(long)System.Math.Round((double)(11 * FPixelsPerInch - 20));
			}
			return b;
		}

		/// <summary>
		/// Get page size in DPI.
		/// </summary>
		/// <returns>
		/// Page size in DPI.
		/// </returns>
		protected internal override System.Drawing.Size getPageSize()
		{
			System.Drawing.Size b;
			if (FPrinter != null)
			{
				b = base.getPageSize();
				b = new System.Drawing.Size(b.Width * FPixelsPerInch / PrinterDpiX, b.Height * FPixelsPerInch / PrinterDpiY);
			}
			else if (!Landscape)
			{
				// No 20-pixel reduction applies here, so portrait at 96 pixels per inch is 816 by
				// 1056.
				b = new System.Drawing.Size((int)(long)System.Math.Round(8.5 * FPixelsPerInch), (int)(long)System.Math.Round((double)(11 * FPixelsPerInch)));
			}
			else
			{
				b = new System.Drawing.Size((int)(long)System.Math.Round((double)(11 * FPixelsPerInch)), (int)(long)System.Math.Round(8.5 * FPixelsPerInch));
			}
			return b;
		}

		/// <summary>
		/// Get printing area.
		/// </summary>
		/// <returns>
		/// Printing area.
		/// </returns>
		protected internal override System.Drawing.Rectangle getPrintArea()
		{
			System.Drawing.Rectangle b;
			if (FPrinter != null)
			{
				b = base.getPrintArea();
				// Each edge is rescaled separately: Left and Right by PrinterDpiX, Top and Bottom
				// by PrinterDpiY.
				b = GisDefs.ConvertRect(b.Left * FPixelsPerInch / PrinterDpiX, b.Top * FPixelsPerInch / PrinterDpiY, b.Right * FPixelsPerInch / PrinterDpiX, b.Bottom * FPixelsPerInch / PrinterDpiY);
			}
			else
			{
				// At 96 pixels per inch in portrait, the arguments are 10, 10, 796 and 1036.
				b = GisDefs.ConvertRect(10, 10, PageSize.Width - 20, PageSize.Height - 20);
			}
			return b;
		}

		/// <summary>
		/// Is printing aborted.
		/// </summary>
		/// <returns>
		/// True if printing aborted.
		/// </returns>
		protected internal override bool getAborted()
		{
			bool b = FAborted;
			return b;
		}

		/// <summary>
		/// Get number of copies to be printed.
		/// </summary>
		/// <returns>
		/// Number of copies to be printed.
		/// </returns>
		protected internal override int getCopies()
		{
			int b;
			if (FPrinter != null)
			{
				b = base.getCopies();
			}
			else
			{
				// Without a PrintDocument there is always one copy, and setCopies has no effect.
				b = 1;
			}
			return b;
		}

		/// <summary>
		/// Set number of copies to be printed.
		/// </summary>
		/// <param name="_value">
		/// Number of copies to be printed.
		/// </param>
		protected internal override void setCopies([In] int _value)
		{
			if (FPrinter != null)
			{
				base.setCopies(_value);
			}
		}

		/// <summary>
		/// Get landscape mode.
		/// </summary>
		/// <returns>
		/// True if landscape mode.
		/// </returns>
		protected internal override bool getLandscape()
		{
			bool b;
			if (FPrinter != null)
			{
				b = base.getLandscape();
			}
			else
			{
				b = FLandscape;
			}
			return b;
		}

		/// <summary>
		/// Set landscape mode.
		/// </summary>
		/// <param name="_value">
		/// True for landscape mode.
		/// </param>
		protected internal override void setLandscape([In] bool _value)
		{
			if (FPrinter != null)
			{
				base.setLandscape(_value);
			}
			else
			{
				FLandscape = _value;
			}
		}

		/// <summary>
		/// Get index of the printer to be used.
		/// </summary>
		/// <returns>
		/// Index of the printer to be used.
		/// </returns>
		protected internal override int getPrinterIndex()
		{
			int b;
			if (FPrinter != null)
			{
				b = base.getPrinterIndex();
			}
			else
			{
				// -1 reports that no PrintDocument is attached.
				b = -1;
			}
			return b;
		}

		/// <summary>
		/// Get if currently printing.
		/// </summary>
		/// <returns>
		/// True if currently printing.
		/// </returns>
		protected internal override bool getPrinting()
		{
			bool b = FPrinting;
			return b;
		}

		/// <summary>
		/// Get print title.
		/// </summary>
		/// <returns>
		/// Title of the currently printed document.
		/// </returns>
		protected internal override string getTitle()
		{
			string b;
			if (FPrinter != null)
			{
				b = base.getTitle();
			}
			else
			{
				b = FTitle;
			}
			return b;
		}

		/// <summary>
		/// Set print title.
		/// </summary>
		/// <param name="_value">
		/// Title of the currently printed document.
		/// </param>
		protected internal override void setTitle([In] string _value)
		{
			if (FPrinter != null)
			{
				base.setTitle(_value);
			}
			else
			{
				FTitle = _value;
			}
		}

		/// <summary>
		///   Destroy the instance.
		/// </summary>
		public override void Dispose()
		{
			if (!Disposed_)
			{
				// The metafile is freed and base.Dispose is called before Disposed_ is set.
				// Setting the flag first would make the base method skip clearing its references.
				System.Object o = FMetafile;
				GisDefs.FreeObject(ref o);
				FMetafile = o as TGIS_Metafile;
				base.Dispose();
				Disposed_ = true;
			}
		}

		/// <summary>
		///   Abort the printing.
		/// </summary>
		public override void Abort()
		{
			FAborted = true;
			// Ends the document so Printing reads false. FAborted stays true until the next
			// BeginDoc.
			this.EndDoc();
		}

		/// <summary>
		///   Start printing.
		/// </summary>
		public override void BeginDoc()
		{
			// The base call resets CurrentPage to 0, so the NewPage below makes the first page 1
			// with a fresh metafile.
			base.BeginDoc();
			FAborted = false;
			FPrinting = true;
			System.Object o = FMetafile;
			GisDefs.FreeObject(ref o);
			FMetafile = o as TGIS_Metafile;
			this.NewPage();
		}

		/// <summary>
		///   End printing.
		/// </summary>
		public override void EndDoc()
		{
			FPrinting = false;
		}

		/// <summary>
		/// Start a new page.
		/// </summary>
		public override void NewPage()
		{
			// Increments CurrentPage directly, so the base 1..9999 clamp does not apply here.
			CurrentPage++;
			System.Object o = FMetafile;
			GisDefs.FreeObject(ref o);
			FMetafile = o as TGIS_Metafile;
			// Each page replaces the previous metafile, so Metafile only ever holds the current
			// page.
			FMetafile = new TGIS_Metafile();
			// Sized with the preview getters, so the dimensions are in preview pixels rather than
			// device pixels.
			FMetafile.Width = this.getPageWidth();
			FMetafile.Height = this.getPageHeight();
		}

		/// <summary>
		///   Metafile containing a preview.
		/// </summary>
		[Browsable(false)]
		public TGIS_Metafile Metafile
		{
			get
			{
				TGIS_Metafile b = FMetafile;
				return b;
			}
		}
		
		/// <summary>
		/// TGIS_PrinterPreview class info.
		/// </summary>
		[CLSCompliant(false), System.Runtime.InteropServices.ComVisible(false)]
		public class PreviewMetaclass : TGIS_Printer.PrinterMetaclass
		{
			public static TGIS_PrinterPreview.PreviewMetaclass PreviewInstance = new TGIS_PrinterPreview.PreviewMetaclass();

			/// <summary>
			/// Create a class instance.
			/// </summary>
			public override System.Object CreatePrinter([In] System.Drawing.Printing.PrintDocument _printer)
			{
				// This CreatePrinter overrides the base one, so a call through a
				// PrinterMetaclass reference builds a TGIS_PrinterPreview.
				object b = new TGIS_PrinterPreview(_printer);
				return b;
			}

			public PreviewMetaclass()
			{
				this.FInstanceTypeHandle = typeof(TGIS_PrinterPreview).TypeHandle;
				// Records the TGIS_Printer metaclass as this class's parent reference.
				this.FClassParent = TGIS_Printer.PrinterMetaclass.Instance;
			}

			static PreviewMetaclass()
			{
				RuntimeHelpers.RunClassConstructor(typeof(TGIS_PrinterPreview).TypeHandle);
			}
		}
	}

}

namespace LorlaRel.NDK
{

	using Units;
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using System.Drawing.Printing;
	using System.ComponentModel;

	/// <summary>
	/// Arguments for print event.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisViewer")]
	public class TGIS_PrintEventArgs : System.EventArgs
	{
		internal PrintDocument Document;

		/// <summary>
		/// Create instance of arguments.
		/// </summary>
		/// <param name="_printer">
		/// Printer instance.
		/// </param>
		public TGIS_PrintEventArgs([In] PrintDocument _printer):base()
		{
			// The PrintDocument is stored as given, null included, and is returned unchanged by
			// Printer.
			Document = _printer;
		}

		static TGIS_PrintEventArgs()
		{
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisViewer).TypeHandle);
		}

		/// <summary>
		///   Interface to a printer used.
		/// </summary>
		[Browsable(false)]
		public PrintDocument Printer
		{
			get
			{
				PrintDocument b = Document;
				return b;
			}
		}

		/// <summary>
		/// TGIS_PrintEventArgs class info.
		/// </summary>
		[CLSCompliant(false), System.Runtime.InteropServices.ComVisible(false)]
		public class PrintEventArgsMetaclass : Elrevia.Delphi.ClassRef
		{
			public static TGIS_PrintEventArgs.PrintEventArgsMetaclass Instance = new TGIS_PrintEventArgs.PrintEventArgsMetaclass();

			/// <summary>
			/// Create a class instance.
			/// </summary>
			public virtual System.Object CreateEventArgs([In] PrintDocument _printer)
			{
				object b = new TGIS_PrintEventArgs(_printer);
				return b;
			}

			public PrintEventArgsMetaclass()
			{
				FInstanceTypeHandle = typeof(TGIS_PrintEventArgs).TypeHandle;
			}

			static PrintEventArgsMetaclass()
			{
				RuntimeHelpers.RunClassConstructor(typeof(TGIS_PrintEventArgs).TypeHandle);
			}
		}
	}
}
