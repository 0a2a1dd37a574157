/*
 * Builds a PNG image in memory and writes it to disk only when the object is disposed. The write
 * constructor checks the requested pixel format, writes a world file for the extent, picks a GDI+
 * encoder with a quality parameter, and creates a blank bitmap of the target size. Write calls
 * draw tiles onto that shared bitmap. Dispose converts the bitmap to a GDI+ image and saves it to
 * Path, then frees the encoder objects and the bitmap. PngDescriptor is the metaclass that creates
 * instances by type.
 */
#pragma warning disable 1591

namespace LorlaRel.NDK {

  using System.Runtime.InteropServices;
  
  /// <summary>
  ///   Class abstraction for writing PNG files.
  /// </summary>
  /// <remarks>
  ///   Supported pixel formats are: TPixelFormat.pf8bit, TPixelFormat.pf24bit,
  ///   TPixelFormat.pf1bit.
  /// </remarks>
  [Elrevia.Delphi.TUnitName ("LorlaRel.NDK.GisFilePNG")]
  public class TGIS_FilePNG : TGIS_FilePixel {

    public TGIS_FilePNG () {
    }

    /// <summary>
    /// In-memory canvas that every Write call draws into. It is saved and freed in Dispose.
    /// </summary>
    internal Elrevia.Vcl.TBitmap Bitmap;
    
    internal System.Drawing.Imaging.ImageCodecInfo EncoderInfo;
    
    internal System.Drawing.Imaging.EncoderParameters EncoderParams;
    
    internal System.Drawing.Imaging.EncoderParameter QualityParam;
    
    /// <summary>
    /// Set only by the write constructor. With the parameterless constructor it stays false, so
    /// Dispose does not save.
    /// </summary>
    internal bool SaveOnDispose;
    
    /// <summary>
    /// Scans the installed GDI+ encoders in order and returns the first whose MimeType compares
    /// equal through bdb (result 0). Returns null when nothing matches or the list is empty or
    /// null.
    /// </summary>
    protected internal System.Drawing.Imaging.ImageCodecInfo getEncoderInfo ( string _mimeType ) {
      int c;
      int b;
      
      System.Drawing.Imaging.ImageCodecInfo encoder = null ;
      System.Drawing.Imaging.ImageCodecInfo[]  
      encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders ();
      
      int c_ = (0) ;
      // Sets c to the last index, or -1 when there are no encoders, so the guard below skips the
      // loop.
      c = (encoders!= null ? encoders.Length:0) -1;
      b = c_ ;
      if ((c>= b) )
       {
        // Turns c into an exclusive bound so the do-while stops after index Length-1.
        c = c  + 1 ;
        do {
          if (Elrevia.Delphi.Units.System.bdb(encoders[b].MimeType , _mimeType ) == 0 )
           { 
            encoder = encoders[b];
            break;
           }
          b  = b  +1;
        } while (!(b == c ))   ;
       }
      return encoder ;
    }
    
    public override void Dispose (
    )
    {
      if (! Disposed_) {
        try {
          // Saving needs a live bitmap handle; a zero handle skips the save but still runs the
          // cleanup.
          if (SaveOnDispose && Elrevia.Vcl.THandleHelper.op_Inequality (Bitmap.Handle , 0)) {
            System.Drawing.Bitmap
            bitmap = System.Drawing.Image.FromHbitmap((System.IntPtr)Bitmap.Handle);
            bitmap.Save (Path , EncoderInfo , EncoderParams );
          }
        }
        finally {
          // Each field is passed through an object local because FreeObject takes a ref object.
          // The field then receives whatever FreeObject leaves in that reference.
          object obj = EncoderParams ;
          LorlaRel.NDK.Units.GisDefs.FreeObject (ref obj);
          EncoderParams = obj as System.Drawing.Imaging.EncoderParameters ;
          
          obj = QualityParam ;
          LorlaRel.NDK.Units.GisDefs.FreeObject (ref obj);
          QualityParam = obj as System.Drawing.Imaging.EncoderParameter ;
          
          obj = Bitmap ;
          LorlaRel.NDK.Units.GisDefs.FreeObject (ref obj);
          Bitmap = obj as Elrevia.Vcl.TBitmap ;
          
          // Runs inside finally, so base cleanup still happens when the save throws.
          base.Dispose ();
        }
        
        Disposed_ = true ;
      }
    }
    
    [Elrevia.Delphi.TIdentifier ("CreateForWrite")]
    public TGIS_FilePNG (
      string
      _path , LorlaRel.NDK.TGIS_Extent
       _ext , int
      _width , int
      _height , [DefaultParameterValue ((int
      )90)] [In] int
      _compression , [DefaultParameterValue ((int
      )0)] [In] int
      _subformat , [DefaultParameterValue ((int
      )300)] [In] int
      _dpi , [DefaultParameterValue ((LorlaRel.NDK.TGIS_FilePixel.TOverloadTag
      )0)] [In] LorlaRel.NDK.TGIS_FilePixel.TOverloadTag
      
       _format
    ) : base (_path  , _ext  , _width  , _height  , _compression  , _subformat  , _dpi  , 0)
    {
    
      System.Drawing.Imaging.Encoder
      encoderClsID;
      
      int c;
      int f;
      
      SaveOnDispose = true ;
      
      // Accepts only 8-bit, 1-bit or 24-bit. Any other format throws before the world file or
      // bitmap is created.
      switch (subFormat.PixelFormat ) {
        case Elrevia.Vcl.TPixelFormat.pf8bit :
        {
          FPixelFormat = Elrevia.Vcl.TPixelFormat.pf8bit ;
          break ;
        }
        
        case Elrevia.Vcl.TPixelFormat.pf1bit :
        {
          FPixelFormat = Elrevia.Vcl.TPixelFormat.pf1bit ;
          break ;
        }
        
        default :
        {
          if (subFormat.PixelFormat == Elrevia.Vcl.TPixelFormat.pf24bit ) {
            FPixelFormat = Elrevia.Vcl.TPixelFormat.pf24bit ;
          }
          else {
            throw new LorlaRel.NDK.EGIS_Exception (LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_BADPIXELFORMAT, "" , 0);
          }
          break ;
        }
        
      }
      
      writeWorldFile (_ext , "");
      
      EncoderInfo = getEncoderInfo ("");
      
      encoderClsID = System.Drawing.Imaging.Encoder.Quality;
      EncoderParams = new System.Drawing.Imaging.EncoderParameters (1) ;
      // Clamps Compression to 0..90 and then divides by ten with integer division. For example, 90
      // gives quality 9, 55 gives 5, and -5 gives 0.
      c = System.Math.Max (Compression , 0);
      f = System.Math.Min (c , 90);
      QualityParam = new System.Drawing.Imaging.EncoderParameter (encoderClsID , (long)(f / 10));
      EncoderParams.Param[0] = QualityParam ;
      Bitmap = new Elrevia.Vcl.TBitmap () ;
      // The canvas lock covers changes to the format and size so no concurrent draw sees a
      // half-set bitmap.
      Bitmap.Canvas.Lock ();
      try {
        Bitmap.PixelFormat = FPixelFormat ;
        Bitmap.Width = Width ;
        Bitmap.Height = Height ;
      }
      finally {
        Bitmap.Canvas.Unlock ();
      }
    }
    
    /// <summary>
    /// Appends one capability for each supported format (8-bit, 24-bit, 1-bit), all using PNG
    /// compression, after the entries from the base class.
    /// </summary>
    protected internal override void prepareCapabilities (
    )
    {
      base.prepareCapabilities ();
      Capabilities.Add(new LorlaRel.NDK.TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf8bit, false, 0, LorlaRel.NDK.TGIS_CompressionType.gisCompressionTypePNG));
      Capabilities.Add(new LorlaRel.NDK.TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf24bit, false, 1, LorlaRel.NDK.TGIS_CompressionType.gisCompressionTypePNG));
      Capabilities.Add(new LorlaRel.NDK.TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf1bit, false, 2, LorlaRel.NDK.TGIS_CompressionType.gisCompressionTypePNG));
    }
    
    public override void Write (
      int
      _x , int
      _y , [In] Elrevia.Vcl.TBitmap
      _bmp
    )
    {
      // Draws the tile at pixel offset (_x, _y) under the canvas lock. Nothing reaches the file
      // until Dispose.
      Bitmap.Canvas.Lock ();
      try {
        Bitmap.Canvas.Draw (_x , _y , _bmp );
      }
      finally {
        Bitmap.Canvas.Unlock ();
      }
    }

    [System.Runtime.InteropServices.ComVisible(false)]
    [System.CLSCompliant (false) ]
    public class PngDescriptor : TGIS_FilePixel.MetaClass {

      public static PngDescriptor Instance = new PngDescriptor ();

      public PngDescriptor () {
        // Registers the concrete type and links the parent metaclass, so lookups by class resolve
        // to this descriptor.
        FInstanceTypeHandle = typeof (LorlaRel.NDK.TGIS_FilePNG).TypeHandle; FClassParent = LorlaRel.NDK.TGIS_FilePixel.MetaClass.Instance;
      }
      
      public override object CreateForWrite (string
      _path, LorlaRel.NDK.TGIS_Extent
      _ext, int
      _width, int
      _height, [DefaultParameterValue ((int
      )90)] [In] int
      _compression, [DefaultParameterValue ((int
      )0)] [In] int
      _subformat, [DefaultParameterValue ((int
      )300)] [In] int
      _dpi, [DefaultParameterValue ((LorlaRel.NDK.TGIS_FilePixel.TOverloadTag
      )0)] [In] LorlaRel.NDK.TGIS_FilePixel.TOverloadTag
      
       _format) {
        // Forwards every argument unchanged to the write constructor, so the result saves on
        // dispose.
        object result = new TGIS_FilePNG (_path , _ext , _width , _height , _compression , _subformat , _dpi , _format);
        return result ;
      }
      
      public override object Create (
      )
      {
        // Uses the parameterless constructor, which leaves SaveOnDispose false.
        object result = new TGIS_FilePNG() ;
        return result ;
      }

      static PngDescriptor (
      )
      {
      }
    }
    
    static TGIS_FilePNG (
    )
    {
    }
  }

}
