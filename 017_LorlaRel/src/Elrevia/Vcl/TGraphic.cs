/*
 * Defines the abstract base for drawable images: subclasses supply drawing, sizing, emptiness and
 * stream and clipboard I/O. This base builds file loading and saving, filer persistence and
 * equality on top of the stream methods. File methods wrap a file stream around LoadFromStream or
 * SaveToStream. The filer writes a binary property through ReadData and WriteData only when
 * HasStoredData reports the image differs from its ancestor or, with no ancestor, is non-empty.
 * Changed sets the modified flag and raises the single OnChange handler, while persistence and
 * object-class calls are forwarded to helper classes.
 */
namespace Elrevia.Vcl {
  using Elrevia.Delphi ;
  using System.Runtime.InteropServices;
  using System;
  using Elrevia.Vcl.Units ;
  using System.ComponentModel;
  using System.Runtime.CompilerServices;
  using Microsoft.Win32;
  
  [TUnitName("Elrevia.Vcl.Graphics")]
  public abstract class TGraphic : System.MarshalByRefObject, IPersistentComponent,IStreamPersist {
    /// <summary>
    /// Holds one handler, not a multicast list: adding a handler to OnChange replaces it.
    /// </summary>
    internal TNotifyEvent changeEvent;
    internal TProgressEvent progressHandler;
    internal bool modifiedFlag;
    /// <summary>
    /// Backing value for Transparent in this base; subclasses may override GetTransparent instead.
    /// </summary>
    internal bool transparentFlag;
    internal bool paletteModifiedFlag;
    
    protected internal abstract void Draw(TCanvas ACanvas, [System.Runtime.InteropServices.In] TRect Rect);
    
    protected internal abstract bool GetEmpty();
    protected internal abstract int GetHeight();
    protected internal abstract int GetWidth();
    
    protected internal abstract void SetHeight(int AValue);
    
    protected internal abstract void SetWidth(int AValue);
    public TGraphic()
    :
      base()
    {
      TPersistentHelper.Create(this);
    }
    static TGraphic()
    {
      // Runs the Graphics unit's static constructor before any graphic is used.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
    }
    
    public abstract void LoadFromStream(Elrevia.Vcl.TStream Stream);
    public abstract void SaveToStream(TStream Stream);
    public abstract void LoadFromClipboardFormat(
      [System.Runtime.InteropServices.In]UInt16 AFormat,
      [THandle,System.Runtime.InteropServices.In]System.IntPtr AData,
      [THandle,System.Runtime.InteropServices.In]System.IntPtr APalette
    );
    public abstract void SaveToClipboardFormat(
      ref UInt16 AFormat,
      [THandle]ref System.IntPtr AData,
      [THandle]ref System.IntPtr APalette
    );
    
    public virtual void LoadFromFile([System.Runtime.InteropServices.In] string Filename) {
      TStream Stream;
      // Opens the file with mode value 0x0020; the stream is freed in finally even if
      // LoadFromStream throws.
      Stream = new Elrevia.Vcl.TFileStream(Filename,(ushort)(0x0020));
      try {
        LoadFromStream(Stream);
      } finally {
        Stream.Free();
      }
    }
    
    public virtual void SaveToFile([System.Runtime.InteropServices.In] string Filename) {
      TStream Stream;
      // Creates the file with mode value 0xFFFF; the stream is freed whether or not SaveToStream
      // succeeds.
      Stream = new Elrevia.Vcl.TFileStream(Filename,(ushort)(0xFFFF));
      try {
        SaveToStream(Stream);
      } finally {
        Stream.Free();
      }
    }
    
    /// <summary>
    /// True goes through Changed, so the flag is set and OnChange fires; false clears the flag
    /// without any event.
    /// </summary>
    internal void NotifyModified(bool AValue) {
      if (AValue) 
      {
        Changed(this);
      }
      else
      {
        modifiedFlag = false;
      }
    }
    
    /// <summary>
    /// Sets the modified flag before raising OnChange, so a handler already sees the graphic as
    /// modified. Sender is ignored and this instance is passed instead.
    /// </summary>
    protected internal virtual void Changed(object Sender) {
      modifiedFlag = true;
      if (changeEvent != null) {
        changeEvent(this);
      }
    }
    
    /// <summary>
    /// Width is set before Height through the abstract setters, so a subclass may react to each
    /// change separately.
    /// </summary>
    public virtual void SetSize([System.Runtime.InteropServices.In] int AWidth,[System.Runtime.InteropServices.In] int AHeight) {
      Width = AWidth;
      Height = AHeight;
    }
    
    /// <summary>
    /// Registers a binary property under a fixed name that is read with ReadData and written with
    /// WriteData. HasStoredData, given the filer through Locals, decides whether it is written.
    /// </summary>
    protected internal virtual void DefineProperties(TFiler Filer) {
      Filing.FilerHolder Locals = new Filing.FilerHolder();
      Locals.Filer = Filer;
      Locals.Filer.DefineBinaryProperty(TextHelpers.DecodeBase64Unicode("RABhAHQAYQA="),new TStreamProc(ReadData),new TStreamProc(WriteData),
        HasStoredData(this, ref Locals)
      );
    }

    void IPersistentComponent.DefineProperties(TFiler Filer) {
      this.DefineProperties( Filer);
    }
    
    /// <summary>
    /// Two graphics count as equal when they have the same class and either both are empty or their
    /// serialized bytes match.
    /// </summary>
    protected internal virtual bool Equals(Elrevia.Vcl.TGraphic Graphic) {
      bool Result;
      int LTemp_0;
      // The starting result is true only when Graphic is non-null and has the same class as this
      // graphic.
      if (!((((Graphic) == (null)) || (!object.Equals(ClassType(), Graphic.ClassType()))))) 
      {
        LTemp_0 = 1;
      }
      else
      {
        LTemp_0 = 0;
      };
      Result = (LTemp_0) != (0);
      // If either side is empty, the class result is replaced: true only when both are empty, so
      // two empty graphics compare equal without a class check.
      if ((Empty) || (Graphic.Empty)) 
      {
        int LTemp_0_1;
        if (((Empty) == (false)) || ((Graphic.Empty) == (false))) 
        {
          LTemp_0_1 = 0;
        }
        else
        {
          LTemp_0_1 = 1;
        };
        Result = (LTemp_0_1) != (0);
      }
      else if (Result) 
      {
        // Same class and both non-empty: both are written through WriteData into memory, and sizes
        // are compared before bytes, so differing sizes skip CompareMem.
        TMemoryStream LMem1;
        LMem1 = new TMemoryStream();
        try {
          WriteData(LMem1);
          TMemoryStream LMem2;
          LMem2 = new TMemoryStream();
          try {
            Graphic.WriteData(LMem2);
            int LTemp_0_2;
            if (((LMem1.Size) != (LMem2.Size)) || ((Elrevia.Vcl.Units.Graphics.CompareMem(LMem1.Memory,LMem2.Memory,(int)(LMem1.Size))) == false)) 
            {
              LTemp_0_2 = 0;
            }
            else
            {
              LTemp_0_2 = 1;
            };
            Result = (LTemp_0_2) != (0);
          } finally {
            LMem2.Free();
          }
        } finally {
          LMem1.Free();
        }
      };
      return Result;
    }
    
    /// <summary>
    /// A base graphic has no palette: the handle is zero, and SetPalette ignores the value it is
    /// given.
    /// </summary>
    [return: THandle]
    protected internal virtual System.IntPtr GetPalette() {
      System.IntPtr Result;
      Result = System.IntPtr.Zero;
      return Result;
    }
    
    protected internal virtual bool GetTransparent() {
      bool Result;
      Result = transparentFlag;
      return Result;
    }
    
    /// <summary>
    /// Forwards progress reports to OnProgress when a handler is set; otherwise does nothing.
    /// </summary>
    protected internal virtual void Progress(object Sender,TProgressStage Stage,byte PercentDone,bool RedrawNow,[System.Runtime.InteropServices.In] TRect R,[System.Runtime.InteropServices.In] string Msg) {
      if (progressHandler != null) {
        progressHandler(Sender,Stage,PercentDone,RedrawNow,R,Msg);
      }
    }
    
    /// <summary>
    /// The filer's read and write callbacks default to the plain stream methods, so subclasses may
    /// override them to change the stored format.
    /// </summary>
    protected internal virtual void ReadData(TStream Stream) {
      LoadFromStream(Stream);
    }
    
    protected internal virtual void SetPalette([THandle]System.IntPtr Value) {
    }
    
    /// <summary>
    /// Only an actual change of value updates the flag and raises Changed.
    /// </summary>
    protected internal virtual void SetTransparent(bool AValue) {
      if ((AValue) != (transparentFlag)) 
      {
        transparentFlag = AValue;
        Changed(this);
      }
    }
    
    protected internal virtual void WriteData(TStream Stream) {
      SaveToStream(Stream);
    }


    [Browsable(false)]
    public bool Empty {
      get {
        bool Result;
        Result = GetEmpty();
        return Result;
      }
    }
    
    [Browsable(false)]
    public int Height {
      get {
        int Result;
        Result = GetHeight();
        return Result;
      }
      set {
        SetHeight(value);
      }
    }
    
    [Browsable(false)]
    public bool Modified {
      get {
        bool Result;
        Result = modifiedFlag;
        return Result;
      }
      set {
        NotifyModified(value);
      }
    }
    
    [Browsable(false)]
    [THandle]
    public System.IntPtr Palette {
      [return: THandle]
      get {
        System.IntPtr Result;
        Result = GetPalette();
        return Result;
      }
      [param: THandle]
      set {
        SetPalette(value);
      }
    }
    
    [Browsable(false)]
    public bool PaletteModified {
      get {
        bool Result;
        Result = paletteModifiedFlag;
        return Result;
      }
      set {
        paletteModifiedFlag = value;
      }
    }
    
    [Browsable(false)]
    public bool Transparent {
      get {
        bool Result;
        Result = GetTransparent();
        return Result;
      }
      set {
        SetTransparent(value);
      }
    }
    
    [Browsable(false)]
    public int Width {
      get {
        int Result;
        Result = GetWidth();
        return Result;
      }
      set {
        SetWidth(value);
      }
    }

    /// <summary>
    /// Handler accessors and event accessors are synchronized on this instance, so reads and writes
    /// of the handler do not interleave.
    /// </summary>
    [MethodImplAttribute(MethodImplOptions.Synchronized)]
    public TNotifyEvent get_OnChange() {
      TNotifyEvent Result;
      Result = changeEvent;
      return Result;
    }

    [MethodImplAttribute(MethodImplOptions.Synchronized)]
    public void set_OnChange(TNotifyEvent Value) {
      changeEvent = Value;
    }

    /// <summary>
    /// add replaces any existing handler; remove clears it only when the given handler is the
    /// current one.
    /// </summary>
    [Browsable(false)]
    public event TNotifyEvent OnChange {
      [MethodImplAttribute(MethodImplOptions.Synchronized)]
      add {
        set_OnChange(value);
      }
      [MethodImplAttribute(MethodImplOptions.Synchronized)]
      remove {
        if (changeEvent == value) {
          set_OnChange(null);
        }
      }
    }

    [MethodImplAttribute(MethodImplOptions.Synchronized)]
    public TProgressEvent get_OnProgress() {
      TProgressEvent Result;
      Result = progressHandler;
      return Result;
    }

    [MethodImplAttribute(MethodImplOptions.Synchronized)]
    public void set_OnProgress(TProgressEvent Value) {
      progressHandler = Value;
    }

    /// <summary>
    /// Same single-handler rules as OnChange.
    /// </summary>
    [Browsable(false)]
    public event TProgressEvent OnProgress {
      [MethodImplAttribute(MethodImplOptions.Synchronized)]
      add {
        set_OnProgress(value);
      }
      [MethodImplAttribute(MethodImplOptions.Synchronized)]
      remove {
        if (progressHandler == value) {
          set_OnProgress(null);
        }
      }
    }
    
    /// <summary>
    /// Persistence members forward to TPersistentHelper with this instance.
    /// </summary>
    protected internal virtual void AssignTo(System.MarshalByRefObject Dest) {
      TPersistentHelper.AssignTo(this,Dest);
    }

    void IPersistentComponent.AssignTo(System.MarshalByRefObject Dest) {
      this.AssignTo( Dest);
    }
    
    protected internal virtual System.MarshalByRefObject GetOwner() {
      System.MarshalByRefObject Result;
      Result = TPersistentHelper.GetOwner(this);
      return Result;
    }

    System.MarshalByRefObject IPersistentComponent.GetOwner() {
      System.MarshalByRefObject Result;
      Result = this.GetOwner();
      return Result;
    }

    public virtual void Assign(System.MarshalByRefObject Source) {
      TPersistentHelper.Assign(this,Source);
    }
    
    public virtual string GetNamePath() {
      string Result;
      Result = TPersistentHelper.GetNamePath(this);
      return Result;
    }
    
    public virtual IDesignerNotify GetRootDesigner() {
      IDesignerNotify Result;
      Result = TPersistentHelper.GetRootDesigner(this);
      return Result;
    }
    /// <summary>
    /// Object-class members forward to TObjectHelper; the static ones take the class reference as
    /// Self.
    /// </summary>
    public void Free() {
      TObjectHelper.Free(this);
    }
    
    [return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public ClassRef ClassType() {
      return TObjectHelper.ClassType(this);
    }
    [TMethod(4u)]
    public static string ClassName(TGraphicClass Self) {
      return TObjectHelper.ClassName(Self);
    }
    [TMethod(4u)]
    public static bool ClassNameIs(TGraphicClass Self,[System.Runtime.InteropServices.In] string Name) {
      return TObjectHelper.ClassNameIs(Self,Name);
    }
    [TMethod(4u)]
    [return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public static ClassRef ClassParent(TGraphicClass Self) {
      return TObjectHelper.ClassParent(Self);
    }
    [TMethod(4u)]
    public static System.Type ClassInfo(TGraphicClass Self) {
      return TObjectHelper.ClassInfo(Self);
    }
    [TMethod(4u)]
    public static bool InheritsFrom(TGraphicClass Self,ClassRef AClass) {
      return TObjectHelper.InheritsFrom(Self,AClass);
    }
    [TMethod(4u)]
    public static System.Reflection.MemberInfo MethodAddress(TGraphicClass Self,[System.Runtime.InteropServices.In] string AName) {
      return TObjectHelper.MethodAddress(Self,AName);
    }
    [TMethod(4u)]
    public static string MethodName(TGraphicClass Self,System.Reflection.MemberInfo ACode) {
      return TObjectHelper.MethodName(Self,ACode);
    }
    public object FieldAddress([System.Runtime.InteropServices.In] string AName) {
      return TObjectHelper.FieldAddress(this,AName);
    }
    public void Dispatch(ref object Message) {
      TObjectHelper.Dispatch(this,ref Message);
    }

    /// <summary>
    /// With an ancestor, the data is written unless the ancestor is a TGraphic equal to this
    /// graphic; without one, only a non-empty graphic is written.
    /// </summary>
    private static bool HasStoredData([System.Runtime.InteropServices.In] TGraphic Graphic, [System.Runtime.InteropServices.In] ref Filing.FilerHolder Locals) {
      bool Result;
      if (Locals.Filer.Ancestor != null) {
        Result = ((((Locals.Filer.Ancestor is TGraphic)) && (Graphic.Equals((TGraphic)(Locals.Filer.Ancestor)))) == false);
      }
      else
      {
        Result = Graphic.Empty == false;
      };
      return Result;
    }

    /// <summary>
    /// Class-reference object for TGraphic; CreateInstance returns null because the class is
    /// abstract and cannot be constructed.
    /// </summary>
    [global::System.Runtime.InteropServices.ComVisible(false)]
    [global::System.CLSCompliant(false)]
    public class TGraphicClass : ClassRef {
      public static TGraphic.TGraphicClass Instance = new TGraphic.TGraphicClass();
      public TGraphicClass() {
        FInstanceTypeHandle = typeof(TGraphic).TypeHandle;
      }

      static TGraphicClass() {
        {
          System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGraphic).TypeHandle);
        }
      }

      public virtual object CreateInstance() {
        object Result;
        Result = null;
        return Result;
      }
    }
  }
}
