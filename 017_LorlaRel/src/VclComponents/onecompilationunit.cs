/*
 * Wraps component behaviour and a few file and record formats behind small classes and structs.
 * ComponentAdapter hands almost every naming, ownership, streaming and lifecycle call to
 * TComponentHelper, TPersistentHelper or TObjectHelper, passing itself as the first argument. Each
 * class also has a nested meta class that keeps one static Instance and builds new objects.
 * TigerLayer parses a layer header record, and ErrorLog fills settings from name=value entries,
 * logging the keys it cannot find. BtLayerHeader reads a 66-byte binary header from a TStream, and
 * the other structs only group fields.
 */
namespace VclComponents
{
  using global::System;
  using global::System.Reflection;
  using global::System.Runtime.InteropServices;
  using global::Elrevia.Delphi;
  using global::Elrevia.Vcl;

  /// <summary>
  /// Holds no component state of its own apart from the removal callback, so names, tags, children
  /// and ownership all live wherever TComponentHelper keeps them for this instance.
  /// </summary>
  internal class ComponentAdapter : System.ComponentModel.Component, IDesignableComponent, IPersistentComponent
  {
    /// <summary>
    /// The single callback run when Notification reports opRemove; null means nothing is called,
    /// and it is set only through SetNotifyHandler or the event's add accessor.
    /// </summary>
    internal ComponentNotify notifyHandler;

    /// <summary>
    /// Registering with the owner happens inside TComponentHelper.Create; the parameterless
    /// constructor below skips this step entirely.
    /// </summary>
    public ComponentAdapter(System.ComponentModel.Component AOwner)
    {
      TComponentHelper.Create(this, AOwner);
    }

    public ComponentAdapter()
    {
    }

    /// <summary>
    /// Only opRemove triggers the callback, which receives this adapter and the removed component
    /// b; it runs before TComponentHelper.Notification, so it sees b before the helper handles the
    /// removal for this component.
    /// </summary>
    protected internal virtual void Notification(System.ComponentModel.Component b, TOperation c)
    {
      if (c == TOperation.opRemove)
      {
        if (notifyHandler != null )
        {
          notifyHandler(this, b);
        } // if
      } // if
      TComponentHelper.Notification(this, b, c);
    }

    /// <summary>
    /// Explicit interface members such as this one call the protected virtual method, so a subclass
    /// override also runs when the component is reached through IDesignableComponent or
    /// IPersistentComponent.
    /// </summary>
    void IDesignableComponent.Notification(System.ComponentModel.Component p0, TOperation p1)
    {
      Notification(p0, p1);
    }

    /// <summary>
    /// Synchronized locks this instance for the call, so reads and writes of the handler through
    /// these methods and the event's add accessor do not overlap; Notification reads the field
    /// without this lock.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
    public ComponentNotify GetNotifyHandler()
    {
      ComponentNotify b;
      b = notifyHandler;
      return b;
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
    public void SetNotifyHandler(ComponentNotify b)
    {
      notifyHandler = b;
    }

    /// <summary>
    /// Hidden from property browsers; the add accessor replaces the stored delegate through
    /// SetNotifyHandler rather than combining it with the one already stored.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public event ComponentNotify NotifyHandlerChanged
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
      add
      {
        SetNotifyHandler(value );
      }
      remove
      {
      }
    }

    /// <summary>
    /// Backs GetName; the name itself is stored by TComponentHelper, not in this class.
    /// </summary>
    [return: TComponentName]
    protected internal string ReadComponentName()
    {
      string b;
      b = TComponentHelper.GetName(this );
      return b;
    }

    [return: TComponentName]
    public string GetName()
    {
      string b;
      b = ReadComponentName();
      return b;
    }

    /// <summary>
    /// Virtual, and both IDesignableComponent.SetName and set_Name route here, so an override sees
    /// every rename made through either path.
    /// </summary>
    protected internal virtual void SetName([In, TComponentName]string b)
    {
      TComponentHelper.SetName(this , b);
    }

    void IDesignableComponent.SetName(string p0)
    {
      SetName(p0);
    }

    public void set_Name([In, TComponentName]string b)
    {
      SetName(b);
    }

    /// <summary>
    /// Returns whatever TComponentHelper.stored_Name reports for this component, so the rule for
    /// storing the name lives in the helper.
    /// </summary>
    public bool IsNameStored()
    {
      bool b;
      b = TComponentHelper.stored_Name(this );
      return b;
    }

    [return: Variant]
    protected internal object GetTag()
    {
      object b;
      b = TComponentHelper.GetTag(this );
      return b;
    }

    /// <summary>
    /// Both accessors go through GetTag and SetTag, so the value is held by TComponentHelper and
    /// the Variant attributes mark it for that helper.
    /// </summary>
    [Variant]
    [System.ComponentModel.Browsable(true)]
    public object Tag
    {
      [return: Variant]
      get
      {
        object b;
        b = GetTag();
        return b;
      }
      [param: Variant]
      set
      {
        SetTag(value );
      }
    }

    protected internal void SetTag([Variant]object b)
    {
      TComponentHelper.SetTag(this , b);
    }

    protected internal void ChangeName([In, TComponentName]string b)
    {
      TComponentHelper.ChangeName(this , b);
    }

    /// <summary>
    /// The persistence hooks below (DefineProperties, ReadState, WriteState, GetChildren) are
    /// virtual so a subclass can extend streaming and still call the base to keep the helper's
    /// behaviour.
    /// </summary>
    protected internal virtual void DefineProperties(TFiler b)
    {
      TComponentHelper.DefineProperties(this , b);
    }

    void IPersistentComponent.DefineProperties(TFiler p0)
    {
      DefineProperties(p0);
    }

    protected internal virtual void GetChildren(TGetChildProc b, System.ComponentModel.Component c)
    {
      TComponentHelper.GetChildren(this , b, c);
    }

    void IDesignableComponent.GetChildren(TGetChildProc p0, System.ComponentModel.Component p1)
    {
      GetChildren(p0, p1);
    }

    protected internal virtual System.ComponentModel.Component GetChildOwner()
    {
      System.ComponentModel.Component b;
      b = TComponentHelper.GetChildOwner(this );
      return b;
    }

    System.ComponentModel.Component IDesignableComponent.GetChildOwner()
    {
      System.ComponentModel.Component result;
      result = GetChildOwner();
      return result;
    }

    protected internal virtual System.ComponentModel.Component GetChildParent()
    {
      System.ComponentModel.Component b;
      b = TComponentHelper.GetChildParent(this );
      return b;
    }

    System.ComponentModel.Component IDesignableComponent.GetChildParent()
    {
      System.ComponentModel.Component result;
      result = GetChildParent();
      return result;
    }

    protected internal virtual System.MarshalByRefObject GetOwner()
    {
      System.MarshalByRefObject b;
      b = TComponentHelper.GetOwner(this );
      return b;
    }

    System.MarshalByRefObject IPersistentComponent.GetOwner()
    {
      System.MarshalByRefObject result;
      result = GetOwner();
      return result;
    }

    protected internal TComponentSite GetSite()
    {
      TComponentSite b;
      b = TComponentHelper.GetSiteObject(this );
      return b;
    }

    protected internal void HandleDisposed(object b, System.EventArgs c)
    {
      TComponentHelper.HandleDisposed(this , b, c);
    }

    protected internal virtual void Loaded()
    {
      TComponentHelper.Loaded(this );
    }

    void IDesignableComponent.Loaded()
    {
      Loaded();
    }

    protected internal virtual void PaletteCreated()
    {
      TComponentHelper.PaletteCreated(this );
    }

    void IDesignableComponent.PaletteCreated()
    {
      PaletteCreated();
    }

    protected internal virtual void ReadState(TReader b)
    {
      TComponentHelper.ReadState(this , b);
    }

    void IDesignableComponent.ReadState(TReader p0)
    {
      ReadState(p0);
    }

    protected internal void SetAncestor(bool b)
    {
      TComponentHelper.SetAncestor(this , b);
    }

    /// <summary>
    /// Both flags go to TComponentHelper.SetDesigning unchanged; this method adds no logic of its
    /// own.
    /// </summary>
    protected internal void SetDesigning(bool b, [DefaultParameterValue(true)] bool c)
    {
      TComponentHelper.SetDesigning(this , b, c);
    }

    protected internal void SetInline(bool b)
    {
      TComponentHelper.SetInline(this , b);
    }

    protected internal void SetDesignInstance(bool b)
    {
      TComponentHelper.SetDesignInstance(this , b);
    }

    protected internal virtual void SetChildOrder(System.ComponentModel.Component b, int c)
    {
      TComponentHelper.SetChildOrder(this , b, c);
    }

    void IDesignableComponent.SetChildOrder(System.ComponentModel.Component p0, int p1)
    {
      SetChildOrder(p0, p1);
    }

    protected internal virtual void Updating()
    {
      TComponentHelper.Updating(this );
    }

    void IDesignableComponent.Updating()
    {
      Updating();
    }

    protected internal virtual void Updated()
    {
      TComponentHelper.Updated(this );
    }

    void IDesignableComponent.Updated()
    {
      Updated();
    }

    /// <summary>
    /// The three Validate methods let a subclass add checks before a rename, a container change or
    /// an insert, and the base versions leave the decision to TComponentHelper.
    /// </summary>
    protected internal virtual void ValidateRename(System.ComponentModel.Component b, [In]string c, [In]string e)
    {
      TComponentHelper.ValidateRename(this , b, c, e);
    }

    void IDesignableComponent.ValidateRename(System.ComponentModel.Component p0, string p1, string p2)
    {
      ValidateRename(p0, p1, p2);
    }

    protected internal virtual void ValidateContainer(System.ComponentModel.Component b)
    {
      TComponentHelper.ValidateContainer(this , b);
    }

    void IDesignableComponent.ValidateContainer(System.ComponentModel.Component p0)
    {
      ValidateContainer(p0);
    }

    protected internal virtual void ValidateInsert(System.ComponentModel.Component b)
    {
      TComponentHelper.ValidateInsert(this , b);
    }

    void IDesignableComponent.ValidateInsert(System.ComponentModel.Component p0)
    {
      ValidateInsert(p0);
    }

    protected internal virtual void WriteState(TWriter b)
    {
      TComponentHelper.WriteState(this , b);
    }

    void IDesignableComponent.WriteState(TWriter p0)
    {
      WriteState(p0);
    }

    public void DestroyComponents()
    {
      TComponentHelper.DestroyComponents(this );
    }

    public void Destroying()
    {
      TComponentHelper.Destroying(this );
    }

    public virtual bool ExecuteAction(TBasicAction b)
    {
      bool result;
      result = TComponentHelper.ExecuteAction(this, b);
      return result;
    }

    public System.ComponentModel.Component FindComponent([In]string b)
    {
      System.ComponentModel.Component result;
      result = TComponentHelper.FindComponent(this, b);
      return result;
    }

    public void FreeNotification(System.ComponentModel.Component b)
    {
      TComponentHelper.FreeNotification(this , b);
    }

    public void RemoveFreeNotification(System.ComponentModel.Component b)
    {
      TComponentHelper.RemoveFreeNotification(this , b);
    }

    public TComponentEnumerator GetEnumerator()
    {
      TComponentEnumerator result;
      result = TComponentHelper.GetEnumerator(this);
      return result;
    }

    public virtual System.ComponentModel.Component GetParentComponent()
    {
      System.ComponentModel.Component result;
      result = TComponentHelper.GetParentComponent(this);
      return result;
    }

    public virtual string GetNamePath()
    {
      string result;
      result = TComponentHelper.GetNamePath(this);
      return result;
    }

    public virtual bool HasParent()
    {
      bool result;
      result = TComponentHelper.HasParent(this);
      return result;
    }

    public void InsertComponent(System.ComponentModel.Component b)
    {
      TComponentHelper.InsertComponent(this , b);
    }

    public void RemoveComponent(System.ComponentModel.Component b)
    {
      TComponentHelper.RemoveComponent(this , b);
    }

    public virtual void SetParentComponent(System.ComponentModel.Component b)
    {
      TComponentHelper.SetParentComponent(this , b);
    }

    public void SetSubComponent(bool b)
    {
      TComponentHelper.SetSubComponent(this , b);
    }

    public virtual bool UpdateAction(TBasicAction b)
    {
      bool result;
      result = TComponentHelper.UpdateAction(this, b);
      return result;
    }

    public bool IsImplementorOf([In, IInterface]object b)
    {
      bool result;
      result = TComponentHelper.IsImplementorOf(this, b);
      return result;
    }

    public bool ReferenceInterface([In, IInterface]object b, TOperation c)
    {
      bool result;
      result = TComponentHelper.ReferenceInterface(this, b, c);
      return result;
    }

    /// <summary>
    /// Static, so it works on any Component passed in and needs no ComponentAdapter instance.
    /// </summary>
    public static void ChangeComponentName(System.ComponentModel.Component b, [In]string c)
    {
      TComponentHelper.ChangeComponentName(b, c);
    }

    public static void SetComponentParent(System.ComponentModel.Component b, System.ComponentModel.Component c)
    {
      TComponentHelper.SetComponentParent(b, c);
    }

    /// <summary>
    /// AssignTo and Assign go to TPersistentHelper instead of TComponentHelper, and the
    /// object-level members further down go to TObjectHelper.
    /// </summary>
    protected internal virtual void AssignTo(System.MarshalByRefObject b)
    {
      TPersistentHelper.AssignTo(this , b);
    }

    void IPersistentComponent.AssignTo(System.MarshalByRefObject p0)
    {
      AssignTo(p0);
    }

    public virtual void Assign(System.MarshalByRefObject b)
    {
      TPersistentHelper.Assign(this , b);
    }

    public virtual IDesignerNotify GetRootDesigner()
    {
      IDesignerNotify result;
      result = TPersistentHelper.GetRootDesigner(this);
      return result;
    }

    /// <summary>
    /// Hands this instance to TObjectHelper.Free; no cleanup of its own runs here.
    /// </summary>
    public void Free()
    {
      TObjectHelper.Free(this );
    }

    [return: TAliasType(typeof(ClassRef))]
    public ClassRef ClassType()
    {
      ClassRef result;
      result = TObjectHelper.ClassType(this);
      return result;
    }

    /// <summary>
    /// The class-level queries take a ComponentMeta class reference instead of an instance, and
    /// each one forwards it unchanged to TObjectHelper.
    /// </summary>
    [TMethodAttribute(4u)]
    public static string ClassName(ComponentMeta b)
    {
      string result;
      result = TObjectHelper.ClassName(b);
      return result;
    }

    [TMethodAttribute(4u)]
    public static bool ClassNameIs(ComponentMeta b, [In]string c)
    {
      bool result;
      result = TObjectHelper.ClassNameIs(b, c);
      return result;
    }

    [TMethodAttribute(4u)]
    [return: TAliasType(typeof(ClassRef))]
    public static ClassRef ClassParent(ComponentMeta b)
    {
      ClassRef result;
      result = TObjectHelper.ClassParent(b);
      return result;
    }

    [TMethodAttribute(4u)]
    public static System.Type ClassInfo(ComponentMeta b)
    {
      System.Type result;
      result = TObjectHelper.ClassInfo(b);
      return result;
    }

    [TMethodAttribute(4u)]
    public static bool InheritsFrom(ComponentMeta b, ClassRef c)
    {
      bool result;
      result = TObjectHelper.InheritsFrom(b, c);
      return result;
    }

    [TMethodAttribute(4u)]
    public static MemberInfo MethodAddress(ComponentMeta b, [In]string c)
    {
      MemberInfo result;
      result = TObjectHelper.MethodAddress(b, c);
      return result;
    }

    [TMethodAttribute(4u)]
    public static string MethodName(ComponentMeta b, MemberInfo c)
    {
      string result;
      result = TObjectHelper.MethodName(b, c);
      return result;
    }

    public object FieldAddress([In]string b)
    {
      object result;
      result = TObjectHelper.FieldAddress(this, b);
      return result;
    }

    public void Dispatch(ref object b)
    {
      TObjectHelper.Dispatch(this , ref b);
    }

    /// <summary>
    /// Class reference for ComponentAdapter: the constructor records ComponentAdapter's type
    /// handle, and the two CreateInstance overloads match the two constructors.
    /// </summary>
    [ComVisible(false), CLSCompliant(false)]
    public class ComponentMeta : ClassRef
    {
      public static ComponentAdapter.ComponentMeta Instance;

      public ComponentMeta()
      {
        FInstanceTypeHandle = typeof(ComponentAdapter).TypeHandle;
      }

      /// <summary>
      /// Runs once when the type is first used, so every caller reading Instance gets the same
      /// object.
      /// </summary>
      static ComponentMeta()
      {
        Instance = new ComponentAdapter.ComponentMeta();
      }

      protected internal virtual void UpdateRegistry(bool b, [In]string c, [In]string e)
      {
        TComponentHelper.UpdateRegistry(this , b, c, e);
      }

      /// <summary>
      /// Uses the owner-taking constructor, so the new object is registered through
      /// TComponentHelper.Create; the parameterless overload below skips that registration.
      /// </summary>
      public virtual object CreateInstance(System.ComponentModel.Component b)
      {
        object result;
        result = new ComponentAdapter(b);
        return result;
      }

      public virtual object CreateInstance()
      {
        object result;
        result = new ComponentAdapter();
        return result;
      }
    }
  }
}
namespace DataEventRecords
{
    using global::System.Runtime.InteropServices;
    using global::Elrevia.Vcl;

    /// <summary>
    /// Pairs a tag value with a TDataEvent handler; LayoutKind.Auto lets the runtime order the
    /// fields, so the struct carries no fixed binary layout.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct DataEventHolder
    {
      public object Tag;
      public TDataEvent DataChangeHandler;
    }
}
namespace PackedLayouts
{
    using global::System.Runtime.InteropServices;

    /// <summary>
    /// Has no fields, but the explicit Size of 2 with Pack 1 gives it an unmanaged size of two
    /// bytes.
    /// </summary>
    [StructLayout(LayoutKind.Explicit, Pack = 1, Size = 2)]
    internal struct PackedMarker
    {
    }
}
namespace TigerLayerData
{
  using global::System;
  using global::System.IO;
  using global::System.Runtime.InteropServices;
  using global::TigerReader;
  using global::LorlaRel.NDK;

  /// <summary>
  /// Reads one layer header record through TigerFileReader and leaves the parsed values in public
  /// fields for callers to read.
  /// </summary>
  internal class TigerLayer : TigerFileReader
  {
    public char Marker;
    public int Version2;
    public string Name;
    public int Dimension;
    public int RecordLength;
    public int RecordCount;

    public TigerLayer()
    {
    }

    [ComVisible(false), CLSCompliant(false)]
    public class TigerLayerMeta : TigerFileReader.ReaderClass
    {
      public static TigerLayer.TigerLayerMeta Instance;

      public TigerLayerMeta()
      {
        FInstanceTypeHandle = typeof(TigerLayer).TypeHandle;
        // Links this class reference to the prototype of TigerFileReader's class reference;
        // ComponentMeta's constructor makes no such assignment.
        FClassParent = TigerFileReader.ReaderClass.Prototype;
      }

      static TigerLayerMeta()
      {
        Instance = new TigerLayer.TigerLayerMeta();
      }

      public virtual object CreateInstance()
      {
        object result;
        result = new TigerLayer();
        return result;
      }
    }

    /// <summary>
    /// The base record is read first, so the inherited fields come before this layer's fields. The
    /// calls take no offsets, so this order is the order in which the fields are read: a
    /// one-character marker, then reads with arguments 4, 10, 3, 4 and 4, which add up to 25 if
    /// they are widths.
    /// </summary>
    protected internal override void ReadRecord([In] StreamReader b)
    {
      base.ReadRecord(b);
      Marker = ReadChar();
      Version2 = ReadInt(4);
      Name = ReadText(10);
      Dimension = ReadInt(3);
      RecordLength = ReadInt(4);
      RecordCount = ReadInt(4);
    }

    protected internal override void ProcessShape([In] TGIS_Shape b)
    {
    }
  }
}
namespace FileErrorLogging
{
  using global::System;
  using global::System.Reflection;
  using global::System.Runtime.InteropServices;
  using global::Elrevia.Delphi;
  using global::Elrevia.Vcl;
  using global::Elrevia.Vcl.Units;

  /// <summary>
  /// Fills string settings from a name=value list: ResolveValue takes a found entry or keeps the
  /// caller's default, and when a log path was given, the keys it misses are collected and written
  /// to that path on Dispose.
  /// </summary>
  internal class ErrorLog : IDisposable
  {
    /// <summary>
    /// The name=value list searched by ResolveValue; the constructor stores the reference passed
    /// in.
    /// </summary>
    internal TStringList sourceList;
    /// <summary>
    /// Stays null unless a log path was given, and that null is what turns off all logging in
    /// ResolveValue and all file work in Dispose.
    /// </summary>
    internal TStringList logLines;
    internal string logPath;
    protected internal bool disposed;

    /// <summary>
    /// Only when bdb reports a non-zero result for the path against the empty literal does the log
    /// get a path and a list.
    /// </summary>
    public ErrorLog([In]TStringList _lst, [In]string _errpath)
    {
      sourceList = _lst;
      logLines = null;
      if (Elrevia.Delphi.Units.System.bdb(_errpath, "") != 0)
      {
        logPath = _errpath;
        logLines = new TStringList();
      } // if
    }

    /// <summary>
    /// The disposed flag makes a second call do nothing, so the file is deleted, written and the
    /// list freed at most once.
    /// </summary>
    public virtual void Dispose()
    {
      if (!disposed )
      {
        if (logLines != null )
        {
          // The old file is deleted before writing, so a run that logged no lines does not leave
          // an earlier log at logPath.
          SysUtils.DeleteFile(logPath);

          if (logLines.Count > 0)
          {
            logLines.SaveToFile(logPath);

          } // if

          // The list is freed whether or not it was saved, and logLines itself is never reset to
          // null afterwards.
          logLines.Free();

        } // if

        disposed = true;

      } // if

    }

    /// <summary>
    /// b carries the caller's default in and the result out; c is the key looked up in sourceList.
    /// A found value is unescaped into b; a missing key leaves b unchanged and, with logging on,
    /// records the key with the escaped default.
    /// </summary>
    public void ResolveValue(ref string b, [In]string c)
    {
      string e;

      e = sourceList.get_Values(c);

      if (Elrevia.Delphi.Units.System.bdb(e, "") != 0)
      {
        b = UnescapeValue(e);
      }
      else
      {
        if (logLines != null )
        {
          // The logged line is the key, a separator decoded from a literal, and the escaped
          // default, so it can be read back later as an entry of the same list.
          logLines.Add(c + TextHelpers.DecodeBase64Unicode("PQA=") + EscapeValue(b));
        } // if

      } // if

    }

    /// <summary>
    /// Releases the object through TObjectHelper.Free; this path does not run Dispose, so logged
    /// lines are saved only by calling Dispose.
    /// </summary>
    public void FreeInstance()
    {
      TObjectHelper.Free(this );
    }

    [return: TAliasType(typeof(ClassRef))]
    public ClassRef ClassType()
    {
      ClassRef result;
      result = TObjectHelper.ClassType(this);
      return result;
    }

    [TMethodAttribute(4u)]
    public static string ClassName(ErrorLogMeta b)
    {
      string result;
      result = TObjectHelper.ClassName(b);
      return result;
    }

    [TMethodAttribute(4u)]
    public static bool ClassNameIs(ErrorLogMeta b, [In]string c)
    {
      bool result;
      result = TObjectHelper.ClassNameIs(b, c);
      return result;
    }

    [TMethodAttribute(4u)]
    [return: TAliasType(typeof(ClassRef))]
    public static ClassRef ClassParent(ErrorLogMeta b)
    {
      ClassRef result;
      result = TObjectHelper.ClassParent(b);
      return result;
    }

    [TMethodAttribute(4u)]
    public static Type ClassInfo(ErrorLogMeta b)
    {
      Type result;
      result = TObjectHelper.ClassInfo(b);
      return result;
    }

    [TMethodAttribute(4u)]
    public static bool InheritsFrom(ErrorLogMeta b, ClassRef c)
    {
      bool result;
      result = TObjectHelper.InheritsFrom(b, c);
      return result;
    }

    [TMethodAttribute(4u)]
    public static MemberInfo MethodAddress(ErrorLogMeta b, [In]string c)
    {
      MemberInfo result;
      result = TObjectHelper.MethodAddress(b, c);
      return result;
    }

    [TMethodAttribute(4u)]
    public static string MethodName(ErrorLogMeta b, MemberInfo c)
    {
      string result;
      result = TObjectHelper.MethodName(b, c);
      return result;
    }

    public object FieldAddress([In]string b)
    {
      object result;
      result = TObjectHelper.FieldAddress(this, b);
      return result;
    }

    public void Dispatch(ref object b)
    {
      TObjectHelper.Dispatch(this , ref b);
    }

    /// <summary>
    /// Class reference for ErrorLog; CreateInstance takes the same list and log path as the
    /// constructor.
    /// </summary>
    [ComVisible(false), CLSCompliant(false)]
    public class ErrorLogMeta : ClassRef
    {
      public static ErrorLog.ErrorLogMeta Instance;

      public ErrorLogMeta()
      {
        FInstanceTypeHandle = typeof(ErrorLog).TypeHandle;
      }

      static ErrorLogMeta()
      {
        Instance = new ErrorLog.ErrorLogMeta();
      }

      public virtual object CreateInstance([In]TStringList b, [In]string c)
      {
        object result;
        result = new ErrorLog(b, c);
        return result;
      }
    }

    /// <summary>
    /// Reverses EscapeValue with a two-state scan: state 0 copies characters, and state 1 follows a
    /// backslash. Example: the characters a, backslash, n, b give a, then the literal decoded for
    /// the n case, then b; a backslash followed by q gives the other decoded literal followed by q.
    /// </summary>
    private static string UnescapeValue([In]string b)
    {
      string result = null;
      int state;
      int left;
      int right;
      char ch;

      result = "";

      state = 0;

      // A null input counts as length 0, so the loop is skipped and the result is an empty string.
      left = b?.Length ?? 0;
      right = 1;

      if (left >= right)
      {
        // The index is 1-based: for length 3, left becomes 4 and right takes the values 1, 2 and
        // 3, reading b[0] to b[2].
        left++;
        do
        {
          ch = b[right - 1];
          switch (state)
          {
            case 0:
              if (ch == '\\')
                state = 1;
              else
                result += Elrevia.Delphi.Units.System.bdz(ch);
              break;
            // Whatever follows the backslash, the state goes back to 0, so two characters are
            // consumed per escape.
            case 1:
              if (ch == 'n')
              {
                result += TextHelpers.DecodeBase64Unicode("DQA="); 
                state = 0;
              }
              else
              {
                result = result + TextHelpers.DecodeBase64Unicode("XAA=") + Elrevia.Delphi.Units.System.bdz(ch);
                state = 0;
              }
              break;
          }
          right++;
        } while (right != left);
      }
      // A backslash at the very end leaves state 1, so the decoded literal is appended instead of
      // dropping it.
      if (state == 1)
        result += TextHelpers.DecodeBase64Unicode("XAA=");

      return result;
    }

    /// <summary>
    /// Walks the input with the same 1-based loop as UnescapeValue; a null input returns an empty
    /// string.
    /// </summary>
    private static string EscapeValue([In]string b)
    {
      string result = null;
      int left;
      int right;
      char ch;

      result = "";

      left = b?.Length ?? 0;
      right = 1;

      if (left >= right)
      {
        left++;
        do
        {
          ch = b[right - 1];
          switch (ch)
          {
            // \n
            case '\n' :
            {
              // A newline character adds nothing to the result.
              break;
            } // case
            // \r
            case '\r' :
            {
              // A carriage return is replaced by the two-character sequence decoded from this
              // literal, the same sequence UnescapeValue turns back in its n case.
              result += TextHelpers.DecodeBase64Unicode("XABuAA==");
              break;
            } // case
            default :
            {
                // Every other character is appended through bdz. Example: a, carriage return,
                // newline, b gives a, the escape sequence, nothing, b.
                result += Elrevia.Delphi.Units.System.bdz(b[right - 1]);
              break;
            } // default
          } // switch
          right++;
        } while (right != left);
      }

      return result;
    }
  }
}
namespace FlagRecords2
{
    using global::System.Runtime.InteropServices;

    /// <summary>
    /// Groups a text with an on/off flag; Auto layout, so field order in memory is left to the
    /// runtime.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct FlagRecord
    {
      public string Text;
      public bool IsEnabled;
    }
}
namespace BufferRecords
{
  using global::System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Auto)]
  internal struct BufferRecord
  {
    public string Title;
    public byte[] UinnsNh0Z;
  }
}
namespace ResourceHandles
{
  using global::System;
  using global::System.Runtime.InteropServices;
  using global::Elrevia.Vcl;

  /// <summary>
  /// Keeps two resource handles as plain IntPtr fields, with properties that read and write them
  /// without checks.
  /// </summary>
  internal class HandleWrapper : TResHandleWrapper
  {
    internal IntPtr resourceHandle;
    internal IntPtr extraResourceHandle;

    public HandleWrapper()
    {
    }

    [THandle]
    [System.ComponentModel.Browsable(false)]
    public IntPtr ResourceHandle
    {
      [return: THandle]
      get
      {
        IntPtr result;
        result = resourceHandle;
        return result;
      }
      [param: THandle]
      set
      {
        resourceHandle = value;
      }
    }

    [THandle]
    [System.ComponentModel.Browsable(false)]
    public IntPtr ExtraResourceHandle
    {
      [return: THandle]
      get
      {
        IntPtr result;
        result = extraResourceHandle;
        return result;
      }
      [param: THandle]
      set
      {
        extraResourceHandle = value;
      }
    }

    /// <summary>
    /// Class reference for HandleWrapper; its static constructor builds the shared object kept in
    /// Instance12.
    /// </summary>
    [ComVisible(false), CLSCompliant(false)]
    public class HandleWrapperMeta : TResHandleWrapper.ResHandleWrapperMetaClass
    {
      public static HandleWrapper.HandleWrapperMeta Instance12;

      public HandleWrapperMeta()
      {
        FInstanceTypeHandle = typeof(HandleWrapper).TypeHandle;
        // Links to the Instance of TResHandleWrapper's class reference as this class's parent.
        FClassParent = TResHandleWrapper.ResHandleWrapperMetaClass.Instance;
      }

      static HandleWrapperMeta()
      {
        Instance12 = new HandleWrapper.HandleWrapperMeta();
      }

      public virtual object Create()
      {
        object result;
        result = new HandleWrapper();
        return result;
      }
    }
  }
}
namespace NameRecords
{
    using global::System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct NameRecord
    {
      public string Label;
    }
}
namespace SizedRecords2
{
    using global::System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct SizedRecord
    {
      public int Width;
      public int Height;
      public string Caption;
    }
}
namespace BrushRecords
{
    using global::System.Runtime.InteropServices;
    using global::Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct BrushRecord
    {
      public tagLOGBRUSH Brush;
    }
}
namespace BtLayerHeaders
{
  using global::System.Runtime.InteropServices;
  using global::Elrevia.Vcl;

  /// <summary>
  /// Mirrors a binary layer header; ReadFrom fills its fields from a stream in declaration order.
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  internal struct BtLayerHeader
  {
    public byte[] Signature;
    public int FileCode;
    public int HeaderSize;
    public ushort LayerType;
    public ushort PartCount;
    public ushort FieldCount;
    public ushort Flags;
    public ushort Precision;
    public double MinX;
    public double MinY;
    public double MaxX;
    public double MaxY;
    public ushort Scale;
    public float Ratio;

    /// <summary>
    /// Returns the total count reported by the fourteen Read calls. Requested sizes are 10, 4, 4,
    /// five times 2, four times 8, then 2 and 4, which add up to 66, so a caller can compare the
    /// result against 66.
    /// </summary>
    public int ReadFrom(TStream b)
    {
      int result;
      // The Read calls are evaluated left to right, so the fields are filled in stream order;
      // reordering them would change which bytes land in which field.
      result = b.Read(ref Signature, 10) + b.Read(ref FileCode, 4) + b.Read(ref HeaderSize, 4) + b.Read(ref LayerType, 2) + b.Read(ref PartCount, 2) + b.Read(ref FieldCount, 2) + b.Read(ref Flags, 2) + b.Read(ref Precision, 2) + b.Read(ref MinX, 8) + b.Read(ref MinY, 8) + b.Read(ref MaxX, 8) + b.Read(ref MaxY, 8) + b.Read(ref Scale, 2) + b.Read(ref Ratio, 4);
      return result;
    }

    /// <summary>
    /// Gives Signature a new 10-byte array, the same size ReadFrom requests for it.
    /// </summary>
    public void AllocateData()
    {
      Signature = new byte[10];
    }

    /// <summary>
    /// Copying the struct copies the array reference, so two copies share one Signature until
    /// CloneData gives this one its own array; if Signature is null, Clone throws
    /// NullReferenceException.
    /// </summary>
    public void CloneData()
    {
      Signature = (byte[])this.Signature.Clone();
    }
  }
}
