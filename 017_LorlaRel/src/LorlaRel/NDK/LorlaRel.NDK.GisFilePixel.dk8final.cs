  /*
   * Defines a base writer for georeferenced 24-bit raster files that splits incoming bitmap tiles
   * into pixel rows. The writing constructor first runs the parameterless one, which calls the
   * virtual prepareCapabilities to build the list of supported subformats. It then records size
   * and extent, clamps compression and dpi, and picks the subformat whose number matches the
   * request. Write clips a tile to the image bounds, copies each row as 3 bytes per pixel and
   * hands it to the virtual writeLine, which does nothing here. writeWorldFile derives the pixel
   * size from an extent and saves two text files beside the image. Dispose frees the capabilities
   * list once, and MetaClass creates instances through the class-reference mechanism.
   */
  using System;
  using System.Drawing;
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using System.Diagnostics.CodeAnalysis;
  using Elrevia.Delphi.System ;
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units  ;
  using Math = System.Math;
  namespace LorlaRel.NDK
  {
    using LorlaRel.NDK;

    #region TGIS_FilePixel

    /// <summary>
    /// Pixel file class.
    /// </summary>
    public class TGIS_FilePixel : IDisposable
    {
        /// <summary>
        /// Backing fields for the read-only properties below, set only by the constructors;
        /// subFormat holds the capabilities entry chosen by the writing constructor.
        /// </summary>
        protected internal string FPath;
        protected internal int FWidth;
        protected internal int FHeight;
        protected internal int FWriteTileWidth;
        protected internal int FWriteTileHeight;
        protected internal TGIS_Extent FExtent;
        protected internal int FCompression;
        protected internal int FDpi;
        protected internal TPixelFormat FPixelFormat;
        protected internal TObjectList FCapabilities;
        protected internal TGIS_BusyEvent FOnBusy;
        protected internal TGIS_PixelCapabilities subFormat;
        protected internal bool Disposed_;

        #region TGIS_FilePixel

        /// <summary>
        /// Class constructor.
        /// </summary>
        public TGIS_FilePixel()
        {
            FWriteTileWidth = 0;
            FWriteTileHeight = 0;
            // Called from the constructor, so an override in a derived class runs before that
            // class's own constructor body has run.
            prepareCapabilities();
        }

        /// <summary>
        /// Class constructor.
        /// </summary>
        public
         TGIS_FilePixel(
            [In] string _path,
            [In] TGIS_Extent _ext,
            [In] int _width,
            [In] int _height,
            [In] int _compression = 90,
            [In] int _subformat = 0,
            [In] int _dpi = 300,
            [In] TGIS_FilePixel.TOverloadTag b = TGIS_FilePixel.TOverloadTag.Default
       ) : this()
        {
           FPath = _path;
           FWidth = _width;
           FExtent = _ext;
           FHeight = _height;
            TGIS_PixelCapabilities pc ;
            #region .ctor
            // Tiles are capped at 1024 pixels, so a 3000-pixel-wide image gets 1024 while an
            // 800-pixel-wide one gets 800.
            FWriteTileWidth = Math.Min(1024, FWidth);
            FWriteTileHeight = Math.Min(1024, FWidth);
            // Clamps compression into 0..100, so 150 becomes 100 and -5 becomes 0; dpi is raised
            // to at least 10.
            FCompression = Math.Max(0, Math.Min(100, _compression));
            FDpi = Math.Max(10, _dpi);
            FPixelFormat = TPixelFormat.pf24bit;

            // Linear search for the first entry whose Subformat equals the request; entries are
            // cast with as, so each must be a TGIS_PixelCapabilities or pc.Subformat is read on
            // null.
            for (int i = 0; i <= Capabilities.Count - 1; ++i)
            {
                pc = Capabilities[i] as TGIS_PixelCapabilities;
                if (pc.Subformat == _subformat)
                {
                    subFormat = pc;
                    break;
                }
            }

            // With the base prepareCapabilities the list is empty, so this throw is reached unless
            // a derived class adds an entry matching _subformat.
            if (subFormat == null)
                throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_BADPIXELFORMAT, "", 0);
            #endregion
        }

        #endregion

        #region writeWorldFile

        /// <summary>
        /// Writes two sidecar text files next to Path: one named from Path without its extension
        /// plus _ext, and one with a fixed extension. Both take coordinates from _extent and size
        /// from Width and Height.
        /// </summary>
        protected internal
          void writeWorldFile(
              [In] TGIS_Extent _extent,
              [In] string _ext
            )
        {
            double xsize, ysize;
            TStringList lst;

            // Size of one pixel in map units; for an extent from 0 to 100 and a Width of 50, xsize
            // is 2.
            xsize = (_extent.XMax - _extent.XMin) / Width;
            ysize = (_extent.YMax - _extent.YMin) / Height;

            lst = new TStringList();
            try
            {
                // The six values are pixel width, two zero terms, negated pixel height, and the X
                // and Y of the top-left pixel's centre. For the example above, the X is 0 + 0.5 *
                // 2 = 1.
                lst.Text = SysUtils.Format(
                    cs.akt("JQBzAA0ACgAlAGQADQAKACUAZAANAAoAJQBzAA0ACgAlAHMADQAKACUAcwANAAoA"),
                    new object[] {
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(xsize),
                        0,
                        0,
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(-ysize),
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(_extent.XMin + 0.5 * xsize),
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(_extent.YMax - 0.5 * ysize)
                    });
                lst.SaveToFile(LorlaRel.NDK.Units.GisDefs.GetPathNoExt(Path) + _ext);

                // The second file pairs corner map coordinates, offset by half a pixel, with pixel
                // positions (0,0), (Width,0) and (Width,Height), and also names the image file.
                lst.Text = SysUtils.Format(
                    cs.akt("IQB0AGEAYgBsAGUADQAKACEAdgBlAHIAcwBpAG8AbgAgADMAMAAwAA0ACgAhAGMAaABhAHIAcwBlAHQAIABXAGkAbgBkAG8AdwBzAEwAYQB0AGkAbgAxAA0ACgANAAoARABlAGYAaQBuAGkAdABpAG8AbgAgAFQAYQBiAGwAZQANAAoAIAAgAEYAaQBsAGUAIAAiACUAcwAiAA0ACgAgACAAVAB5AHAAZQAgACIAUgBBAFMAVABFAFIAIgANAAoAIAAgACgAJQBzACwAJQBzACkAIAAoACUAZAAsACUAZAApACAATABhAGIAZQBsACAAIgBQAHQAMQAiACwADQAKACAAIAAoACUAcwAsACUAcwApACAAKAAlAGQALAAlAGQAKQAgAEwAYQBiAGUAbAAgACIAUAB0ADIAIgAsAA0ACgAgACAAKAAlAHMALAAlAHMAKQAgACgAJQBkACwAJQBkACkAIABMAGEAYgBlAGwAIAAiAFAAdAAzACIADQAKACAAIABDAG8AbwByAGQAUwB5AHMAIABFAGEAcgB0AGgAIABQAHIAbwBqAGUAYwB0AGkAbwBuACAAMAAsACAAMAA="),
                    new object[] {
                        LorlaRel.NDK.Units.GisDefs.GetFileName(Path),
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(_extent.XMin + 0.5 * xsize),
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(_extent.YMax - 0.5 * ysize),
                        0,
                        0,
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(_extent.XMax - 0.5 * xsize),
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(_extent.YMax - 0.5 * ysize),
                        Width,
                        0,
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(_extent.XMax - 0.5 * xsize),
                        LorlaRel.NDK.Units.GisDefs.DotFloatToStr(_extent.YMin - 0.5 * ysize),
                        Width,
                        Height
                    });
                lst.SaveToFile(LorlaRel.NDK.Units.GisDefs.GetPathNoExt(Path) + cs.akt("LgB0AGEAYgA="));
            }
            finally
            {
                // The finally block frees the string list even when formatting or saving throws.
                lst.Free();
            }
        }
        #endregion

        #region writeLine

        /// <summary>
        /// Hook that receives one image row: _bytes bytes for row _linenr, starting at byte offset
        /// _start within that row. This base version ignores the data and returns 0.
        /// </summary>
        protected internal virtual
         int writeLine(
              [In] byte[] _buffer,
              [In] int _linenr,
              [In] int _start,
              [In] int _bytes
          )
        {
            return 0;
        }

        #endregion

        #region prepareCapabilities

        /// <summary>
        /// Prepare capabilities list.
        /// </summary>
        protected internal virtual void prepareCapabilities(
            )
        {
            // Creates an empty list that owns its items, so freeing it also frees the capabilities
            // added to it.
            FCapabilities = new TObjectList(true);
        }
        #endregion
        #region Dispose
        /// <summary>
        /// Dispose
        /// </summary>
         public virtual void Dispose() { 
          
            // The flag makes repeated Dispose calls do nothing after the first.
            if (Disposed_)
                return;
            
            // FreeObject takes an object by reference, so the field goes through a local and is
            // reassigned from whatever the call leaves there.
            object obj = FCapabilities;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
            FCapabilities = obj as TObjectList;

            Disposed_ = true;
       }
        #endregion
        #region Write

        /// <summary>
        /// Write a single image tile into a file.
        /// </summary>
        /// <param name="_x">
        /// coordinate on destination starting from left top corner
        /// </param>
        /// <param name="_y">
        /// coordinate on destination starting from left top corner
        /// </param>
        /// <param name="_bmp">
        /// bitmap tile to be written
        /// </param>
        public virtual
         void Write(
              [In] int _x,
              [In] int _y,
              [In] TBitmap _bmp
          )
        {
            int w, h ;
             int i;
            byte[] buffer = null ;

            // Clips the tile to the image: with Width 100, _x 90 and a 20-pixel-wide bitmap, w
            // becomes 10.
            w = _bmp.Width;
            h = _bmp.Height;

            if ((w + _x) > Width)
                w = Width - _x;

            if ((h + _y) > Height)
                h = Height - _y;

            // Processes one bitmap row per iteration, from row 0 to h - 1; when h is 0 or less, no
            // row is written.
            for (i = 0; i <= h - 1; i++)
            {
                // Pointer to the start of bitmap row i, taken through the bitmap's indexer.
                IntPtr data = _bmp[ i];
                // Three bytes per pixel to match the 24-bit format set in the constructor;
                // Math.Max stops a negative w from giving a negative array size.
                buffer = new byte[ Math.Max(0, w * 3) ];
                Marshal.Copy(data, buffer, 0, buffer.Length);
                // Row index and byte offset are relative to the whole image, so in the example
                // above the row starts at byte 270 and is 30 bytes long.
                writeLine(buffer, (_y + i), (_x * 3), (w * 3));
                buffer = null;
            }
        }

        #endregion

        #region FinalizeWrite

        /// <summary>
        /// Must be called to clean-up.
        /// </summary>
        public virtual
         void FinalizeWrite()
     {
     }

        #endregion

        #region Properties
        
        /// <summary>
        /// Path to File.
        /// </summary>
        [Browsable(false)]
         public string Path
        {
             get { return FPath ;}
            
        }

        /// <summary>
        /// Width in pixels.
        /// </summary>
        [Browsable(false)]
         public int Width
        {
             get { return FWidth ;}
            
        }

        /// <summary>
        /// Height in pixels.
        /// </summary>
        [Browsable(false)]
         public int Height
        {
             get { return FHeight ;}
            
        }

        /// <summary>
        /// Width of optimal memory block.
        /// </summary>
        [Browsable(false)]
         public int WriteTileWidth
        {
             get { return FWriteTileWidth ;}
            
        }

        /// <summary>
        /// Height of optimal memory block.
        /// </summary>
        [Browsable(false)]
         public int WriteTileHeight
        {
             get { return FWriteTileHeight ;}
            
        }

        /// <summary>
        /// Full extent.
        /// </summary>
        [Browsable(false)]
         public TGIS_Extent Extent
        {
             get { return FExtent ;}
            
        }

        /// <summary>
        /// Compression ratio (100 - best; 0 - fast).
        /// </summary>
        [Browsable(false)]
         public int Compression
        {
             get { return FCompression ;}
            
        }

        /// <summary>
        /// Y resoluton of image.
        /// </summary>
        [Browsable(false)]
         public int Dpi
        {
             get { return FDpi ;}
            
        }

        /// <summary>
        /// Pixel Format of Bitmap.
        /// </summary>
        [Browsable(false)]
         public TPixelFormat PixelFormat
        {
             get { return FPixelFormat ;}
            
        }

        /// <summary>
        /// Available subformats.
        /// </summary>
        [Browsable(false)]
        public TObjectList Capabilities
        {
            get { return FCapabilities; }

        }
        #endregion

        /// <summary>
        /// Event fired during long read/write operations.
        /// </summary>
        [Browsable(false)]
        public event TGIS_BusyEvent Busy  
		{

            // Synchronized accessors lock on the instance while combining or removing handlers in
            // FOnBusy.
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            add { FOnBusy = Delegate.Combine(FOnBusy, value) as TGIS_BusyEvent  ; } 

            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            remove { FOnBusy = Delegate.Remove(FOnBusy, value) as TGIS_BusyEvent  ; }
        }

        #region Class

		#region ClassInfo

		/// <summary>
		/// Class reference object whose Create and CreateForWrite build TGIS_FilePixel instances
		/// without naming the type at the call site.
		/// </summary>
		[ComVisible(false)]
		[CLSCompliant(false)]
		public  class MetaClass : Elrevia.Delphi.ClassRef {

		#region MetaClass
		/// <summary>
		/// Creates new instance.
		/// </summary>
        public MetaClass(){
			// Records the type this class reference stands for.
			FInstanceTypeHandle = typeof(TGIS_FilePixel).TypeHandle;
		}

		/// <summary>
		/// Shared instance created once, when the class is first used.
		/// </summary>
		public static
           MetaClass Instance = new MetaClass();
		#endregion

		#region Create
		public virtual
			object Create(
				)
		{
			return new TGIS_FilePixel();
		}
		#endregion
		#region CreateForWrite
		/// <summary>
		/// Passes every argument unchanged to the writing constructor, so the same clamping and
		/// subformat check apply here.
		/// </summary>
		public virtual
			object CreateForWrite(
				[In] string _path,
				[In] TGIS_Extent _ext,
				[In] int _width,
				[In] int _height,
				[In] int _compression = 90,
				[In] int _subformat = 0,
				[In] int _dpi = 300,
				[In] TGIS_FilePixel.TOverloadTag b = TGIS_FilePixel.TOverloadTag.Default
			)
		{
			return new TGIS_FilePixel(_path, _ext, _width, _height, _compression, _subformat, _dpi, b);
		}
		#endregion
		}
		#endregion

		#endregion Class

    #region TOverloadTag
    /// <summary>
    /// Single-value tag whose only use in the shown code is as a trailing parameter of the writing
    /// constructor and CreateForWrite.
    /// </summary>
    public enum TOverloadTag : byte
      {
          Default=0,
          }
    #endregion

    }


    #endregion
}
