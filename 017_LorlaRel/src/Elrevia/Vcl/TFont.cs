/*
 * Wraps font data held in a font cache and exposes it as font properties, while color and
 * pixels-per-inch stay on each instance. Each setter of a data-backed property clones the current
 * data and changes one field. It then hands the clone to the cache under this font's lock and
 * frees the clone if its reference count is still zero. Reading Handle builds a LOGFONT from the
 * data and creates a native font, under the cache lock, when the data has no handle yet. Color
 * changes call Changed, which also forwards to an optional notifier, and Dispose releases the data
 * reference back to the cache.
 */
namespace Elrevia.Vcl {
  using System;
  using System.ComponentModel;
  using Microsoft.Win32;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi ;
  using Elrevia.Vcl.Units ;
  [TUnitName("Elrevia.Vcl.Graphics")]
  public class TFont : TGraphicsObject, IDisposable {
    /// <summary>
    /// Color lives outside the font data, so changing it needs no clone; SetColor is the only
    /// setter here that calls Changed directly.
    /// </summary>
    internal TColor fontColor ;
    /// <summary>
    /// Per-font dots per inch, used only to convert between Size and Height; Assign compares it to
    /// decide whether to rescale.
    /// </summary>
    internal int screenDpi ;
    /// <summary>
    /// Optional listener called after every Changed; set and read through FontAdapter.
    /// </summary>
    internal IChangeNotifier changeNotifier ;
    /// <summary>
    /// Set by Dispose so the cached data is released only once.
    /// </summary>
    protected internal bool Disposed_;
    public TFont()
    :
      base()
    {
      // Starts from the cache's entry for the default font data; setters later replace it with
      // changed clones through ApplyFontData.
      FData = Elrevia.Vcl.Units.Graphics.FontCache.Acquire(Elrevia.Vcl.Units.Graphics.DefFontData);
      fontColor = Elrevia.Vcl.Units.Graphics.clWindowText;
      screenDpi = Elrevia.Vcl.Units.Graphics.ScreenPixelsPerInch;
    }
    static TFont()
    {
      // Forces the Graphics unit's static initialization, so DefFontData, FontCache and the other
      // unit values read by the constructor are ready.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
    }


    /// <summary>
    /// Returns a copy so a setter can change one field without altering the data object FData
    /// currently refers to.
    /// </summary>
    internal TFontData CloneFontData() {
      TFontData Result;
      Result = ((TFontData)(FData)).Clone();
      return Result;
    }

    /// <summary>
    /// Hands the new data to the cache for this font while holding this font's lock, so concurrent
    /// setters or Assign do not interleave.
    /// </summary>
    internal void ApplyFontData(TFontData AData) {
Lock();
      try {
        Elrevia.Vcl.Units.Graphics.FontCache.SetData(this, AData);
      } finally {
Unlock();
      }
    }



    protected internal override void Changed() {
      base.Changed();
      // With no notifier set, only the inherited change handling runs.
      if (changeNotifier != null) {
        changeNotifier.Changed();
      }
    }
    
    /// <summary>
    /// Creates the native font only when the data has no handle yet. The handle is checked once
    /// without the cache lock and again inside it, so two threads racing here create only one font.
    /// </summary>
    [return: THandle]
    protected internal System.IntPtr GetHandle() {
      System.IntPtr Result;
      TFontData LFontData;
      bool LResult;
      global::System.IntPtr TempOp_0;
      tagLOGFONT LogFont = default( tagLOGFONT);
      LFontData = ((TFontData)(FData));
      if (THandleHelper.op_Equality(LFontData.Handle, System.IntPtr.Zero)) {
        Elrevia.Vcl.Units.Graphics.FontCache.Lock();
        try {
          if (THandleHelper.op_Equality(LFontData.Handle, System.IntPtr.Zero)) {
            // Height is passed as stored (negative when set through Size), width 0 leaves the
            // width to the font mapper, and Orientation feeds both escapement and orientation.
            LogFont . lfHeight = LFontData.Height;
            LogFont . lfWidth = 0;
            LogFont . lfEscapement = LFontData.Orientation;
            LogFont . lfOrientation = LFontData.Orientation;
            // Bold maps to weight 700 and any other style to 400; italic, underline and strikeout
            // each become a 1 or 0 flag.
            if ((LFontData.Style & TFontStyles.fsBold) != 0) 
            {
              LogFont . lfWeight = 700;
            }
            else
            {
              LogFont . lfWeight = 400;
            };
            LogFont . lfItalic = (byte)(((LFontData.Style & TFontStyles.fsItalic) != 0)?((byte)(1)):((byte)(0)));
            LogFont . lfUnderline = (byte)(((LFontData.Style & TFontStyles.fsUnderline) != 0)?((byte)(1)):((byte)(0)));
            LogFont . lfStrikeOut = (byte)(((LFontData.Style & TFontStyles.fsStrikeOut) != 0)?((byte)(1)):((byte)(0)));
            LogFont . lfCharSet = (byte)(LFontData.Charset);
            // A reserved face name, matched case-insensitively by CompareText, is replaced with
            // the default font data's name; any other name is passed through unchanged.
            LResult = (Elrevia.Vcl.Units .SysUtils.CompareText(LFontData.Name,TextHelpers.DecodeBase64Unicode("RABlAGYAYQB1AGwAdAA="))) == (0);
            if (LResult) 
            {
              LogFont . lfFaceName = Elrevia.Vcl.Units.Graphics.DefFontData.Name;
            }
            else
            {
              LogFont . lfFaceName = LFontData.Name;
            };
            // Only when the platform value is 1, the default charset is SHIFTJIS and the font is a
            // symbol font, is the charset forced to SHIFTJIS in place of the stored one.
            if (((Elrevia.Vcl.Units .SysUtils.Win32Platform) == (1)) && ((Elrevia.Vcl.Units.Graphics.GetDefFontCharSet()) == (TFontCharset.SHIFTJIS_CHARSET)) && (Elrevia.Vcl.Units.Graphics.GetFontIsSymbol(((TFontData)(FData))))) 
            {
              LogFont . lfCharSet = (byte)(TFontCharset.SHIFTJIS_CHARSET);
            }
            LogFont . lfQuality = 0;
            // Rotated text (nonzero orientation) requests output precision 7; upright text uses 0.
            if ((LogFont . lfOrientation) != 0) 
            {
              LogFont . lfOutPrecision = 7;
            }
            else
            {
              LogFont . lfOutPrecision = 0;
            };
            LogFont . lfClipPrecision = 0;
            // Variable pitch maps to 2, fixed pitch to 1 and any other pitch to 0.
            switch (LFontData.Pitch)
            {
              case TFontPitch.fpVariable:
                LogFont . lfPitchAndFamily = 2;
                break;
              case TFontPitch.fpFixed:
                LogFont . lfPitchAndFamily = 1;
                break;
              default:
                LogFont . lfPitchAndFamily = 0;
                break;
            };
            TempOp_0 = GraphicsNative.Api.CreateFontIndirect(ref LogFont);
            // Stored on the font data rather than on this object, so the handle follows the data.
            LFontData.FontHandle = TempOp_0;
          }
        } finally {
          Elrevia.Vcl.Units.Graphics.FontCache.Unlock();
        }
      }
      Result = LFontData.Handle;
      return Result;
    }
    
    protected internal int GetHeight() {
      int Result;
      Result = ((TFontData)(FData)).Height;
      return Result;
    }
    
    [return: TFontName]
    protected internal string GetName() {
      string Result;
      Result = ((TFontData)(FData)).Name;
      return Result;
    }
    
    protected internal int GetOrientation() {
      int Result;
      Result = ((TFontData)(FData)).Orientation;
      return Result;
    }
    
    protected internal TFontPitch GetPitch() {
      TFontPitch Result;
      Result = ((TFontData)(FData)).Pitch;
      return Result;
    }
    
    /// <summary>
    /// Converts the stored pixel height to points and negates it: a Height of -16 at 96 dpi gives
    /// -(-16*72/96) = 12.
    /// </summary>
    protected internal int GetSize() {
      int Result;
      Result = -GraphicsNative.Api.MulDiv(Height,72,screenDpi);
      return Result;
    }
    
    protected internal TFontStyles GetStyle() {
      TFontStyles Result;
      Result = ((TFontData)(FData)).Style;
      return Result;
    }
    
    protected internal TFontCharset GetCharset() {
      TFontCharset Result;
      Result = ((TFontData)(FData)).Charset;
      return Result;
    }
    
    protected internal void SetColor([System.Runtime.InteropServices.In] TColor AValue) {
      if ((fontColor) != (AValue)) 
      {
        fontColor = AValue;
        Changed();
      }
    }
    
    /// <summary>
    /// Reading Handle here may first create a native font; if the value differs, font data built
    /// from the given handle replaces the current data.
    /// </summary>
    protected internal void SetHandle([THandle, System.Runtime.InteropServices.In] System.IntPtr AValue) {
      if ((Handle) != (AValue)) 
      {
        ApplyFontData(Elrevia.Vcl.Units.Graphics.GetFontData(AValue));
      }
    }
    
    /// <summary>
    /// Same pattern as Orientation, Pitch, Style and Charset: do nothing when equal, clone, change
    /// one field, apply, then free the clone if its reference count is still zero afterwards.
    /// </summary>
    protected internal void SetHeight([System.Runtime.InteropServices.In] int AValue) {
      TFontData NewData;
      if ((AValue) != (Height)) 
      {
        NewData = CloneFontData();
        NewData.Height = AValue;
        ApplyFontData(NewData);
        if ((NewData.RefCount) == (0)) 
        {
          NewData.Free();
        }
      }
    }
    
    protected internal void SetOrientation([System.Runtime.InteropServices.In] int AValue) {
      TFontData NewData;
      if ((AValue) != (Orientation)) 
      {
        NewData = CloneFontData();
        NewData.Orientation = AValue;
        ApplyFontData(NewData);
        if ((NewData.RefCount) == (0)) 
        {
          NewData.Free();
        }
      }
    }
    
    protected internal void SetName([System.Runtime.InteropServices.In] [TFontName]
    string AValue) {
      TFontData NewData;
      // Any non-empty name is applied, even one equal to the current name; an empty string leaves
      // the font unchanged.
      if ((Elrevia.Delphi.Units.System.CompareStr(AValue,"")) != (0)) 
      {
        NewData = CloneFontData();
        NewData.Name = AValue;
        ApplyFontData(NewData);
        if ((NewData.RefCount) == (0)) 
        {
          NewData.Free();
        }
      }
    }
    
    protected internal void SetPitch([System.Runtime.InteropServices.In] TFontPitch AValue) {
      TFontData NewData;
      if ((AValue) != (Pitch)) 
      {
        NewData = CloneFontData();
        NewData.Pitch = AValue;
        ApplyFontData(NewData);
        if ((NewData.RefCount) == (0)) 
        {
          NewData.Free();
        }
      }
    }
    
    /// <summary>
    /// Converts points to pixels and stores the result as a negative height: Size 12 at 96 dpi
    /// gives Height -(12*96/72) = -16. Going through Height reuses its clone-and-apply path.
    /// </summary>
    protected internal void SetSize([System.Runtime.InteropServices.In] int AValue) {
      Height = -GraphicsNative.Api.MulDiv(AValue,screenDpi,72);
    }
    
    protected internal void SetStyle([System.Runtime.InteropServices.In] TFontStyles AValue) {
      TFontData NewData;
      if ((AValue) != (Style)) 
      {
        NewData = CloneFontData();
        NewData.Style = AValue;
        ApplyFontData(NewData);
        if ((NewData.RefCount) == (0)) 
        {
          NewData.Free();
        }
      }
    }
    
    protected internal void SetCharset([System.Runtime.InteropServices.In] TFontCharset AValue) {
      TFontData NewData;
      if ((AValue) != (Charset)) 
      {
        NewData = CloneFontData();
        NewData.Charset = AValue;
        ApplyFontData(NewData);
        if ((NewData.RefCount) == (0)) 
        {
          NewData.Free();
        }
      }
    }


    /// <summary>
    /// Releases this font's data reference to the cache; Disposed_ makes later calls do nothing.
    /// </summary>
    public virtual void Dispose() {
      if (!Disposed_)
      {
        Elrevia.Vcl.Units.Graphics.FontCache.Release(FData);
        Disposed_ = true;
      }
    }

    /// <summary>
    /// For a TFont source, this locks this font and then the source. It adopts the source's font
    /// data object directly, without cloning it, and copies the color.
    /// </summary>
    public override void Assign(System.MarshalByRefObject Source) {
      if (Source is TFont) 
      {
Lock();
        try {
          TFont LSource;
          LSource = ((TFont)(Source));
LSource.Lock();
          try {
            ApplyFontData(((TFontData)(LSource.FData)));
            Color = LSource.Color;
            // Size is copied only when the two dpi values differ, which recomputes Height for this
            // font's dpi. A source Height of -16 at 96 dpi is Size 12, giving Height -20 here at
            // 120 dpi. The dpi itself is not copied.
            if ((PixelsPerInch) != (LSource.PixelsPerInch)) 
            {
              Size = LSource.Size;
            }
          } finally {
LSource.Unlock();
          }
        } finally {
Unlock();
        }
      }
      else
      {
        // Any other kind of source goes to the inherited Assign.
        base.Assign(Source);
      }
    }


    [Browsable(false)]
    public  IChangeNotifier FontAdapter {
      get {
        IChangeNotifier Result;
        Result = changeNotifier;
        return Result;
      }
      set {
        changeNotifier = value;
      }
    }
    
    [Browsable(false)]
    [THandle]
    public System.IntPtr Handle {
      [return: THandle]
      get {
        System.IntPtr Result;
        Result = GetHandle();
        return Result;
      }
      [param: System.Runtime.InteropServices.In]
      [param: THandle]
      set {
        SetHandle(value);
      }
    }
    
    [Browsable(false)]
    public int PixelsPerInch {
      get {
        int Result;
        Result = screenDpi;
        return Result;
      }
      // Writing this only affects later Size conversions; the stored Height is left as it is.
      set {
        screenDpi = value;
      }
    }
    
    [Browsable(true)]
    public TFontCharset Charset {
      get {
        TFontCharset Result;
        Result = GetCharset();
        return Result;
      }
      [param: System.Runtime.InteropServices.In]
      set {
        SetCharset(value);
      }
    }
    
    [Browsable(true)]
    public TColor Color {
      get {
        TColor Result;
        Result = fontColor;
        return Result;
      }
      [param: System.Runtime.InteropServices.In]
      set {
        SetColor(value);
      }
    }
    
    [Browsable(true)]
    public int Height {
      get {
        int Result;
        Result = GetHeight();
        return Result;
      }
      [param: System.Runtime.InteropServices.In]
      set {
        SetHeight(value);
      }
    }
    
    [TFontName]
    [Browsable(true)]
    public string Name {
      [return: TFontName]
      get {
        string Result;
        Result = GetName();
        return Result;
      }
      [param: System.Runtime.InteropServices.In,TFontName]
      set {
        SetName(value);
      }
    }
    
    [DefaultValue( 0)]
    [Browsable(true)]
    public int Orientation {
      get {
        int Result;
        Result = GetOrientation();
        return Result;
      }
      [param: System.Runtime.InteropServices.In]
      set {
        SetOrientation(value);
      }
    }
    
    [DefaultValue((short)( 0))]
    [Browsable(true)]
    public TFontPitch Pitch {
      get {
        TFontPitch Result;
        Result = GetPitch();
        return Result;
      }
      [param: System.Runtime.InteropServices.In]
      set {
        SetPitch(value);
      }
    }
    
    [Browsable(true)]
    public int Size {
      get {
        int Result;
        Result = GetSize();
        return Result;
      }
      [param: System.Runtime.InteropServices.In]
      set {
        SetSize(value);
      }
    }
    
    /// <summary>
    /// Returns false unconditionally.
    /// </summary>
    public bool stored_Size() {
      bool Result;
      Result = false;
      return Result;
    }
    
    [Browsable(true)]
    public TFontStyles Style {
      get {
        TFontStyles Result;
        Result = GetStyle();
        return Result;
      }
      [param: System.Runtime.InteropServices.In]
      set {
        SetStyle(value);
      }
    }
    /// <summary>
    /// Class-reference object for TFont: its parent is the graphics-object class reference, and
    /// CreateInstance builds a default TFont. Its static constructor runs TFont's first, so unit
    /// initialization has already happened.
    /// </summary>
    [global::System.Runtime.InteropServices.ComVisible(false)]
    [global::System.CLSCompliant(false)]
    public class TFontClass : TGraphicsObject.GraphicsObjectClass {
      public static TFont.TFontClass Instance = new TFont.TFontClass();
      public TFontClass() {
        FInstanceTypeHandle = typeof(TFont).TypeHandle;
        FClassParent = TGraphicsObject.GraphicsObjectClass.Instance;
      }

      static TFontClass() {
        {
          System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TFont).TypeHandle);
        }
      }
      
      public virtual object CreateInstance() {
        object Result;
        Result = new TFont();
        return Result;
      }
    }


  }
}
