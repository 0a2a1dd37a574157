/*
 * Exposes a module resource as an in-memory stream. Each of the four loading constructors gets a
 * resource handle from a GraphicsNative.Api call. It passes that handle, with a name for error
 * messages, to LoadResourceData. LoadResourceData fetches the resource memory, sizes FMemory
 * through SetSize and copies the bytes in. Write always throws, so the buffer changes only by
 * loading or resizing. The nested ResourceStreamFactory keeps one shared Instance whose methods
 * forward to the matching constructors and return the stream as object.
 */
using System;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl
{
  [ Elrevia.Delphi.TUnitName(@"Elrevia.Vcl.Classes") ]
  public class TResourceStream : TCustomMemoryStream
  {
    /// <summary>
    /// Handle from the lookup call made in the constructor. A zero value means the resource was not
    /// found.
    /// </summary>
    internal System.IntPtr ResourceHandle;
    /// <summary>
    /// Set from GraphicsNative.Api.aog in LoadResourceData. It is passed to
    /// GraphicsNative.Api.YDm6rQo2f in the finally block after the copy, whether or not the copy
    /// succeeds.
    /// </summary>
    internal System.IntPtr ResourceMemory;

    /// <summary>
    /// Looks the resource up by name with an integer type through kn2SgpcrJ. ResName is also the
    /// text reported if loading fails.
    /// </summary>
    public TResourceStream(
      [ THandle ] System.IntPtr Instance,
      [ System.Runtime.InteropServices.In ] string ResName,
      int ResType)
    {
      LoadResourceData(Instance, GraphicsNative.Api.kn2SgpcrJ(Instance, ResName, ResType), ResName);
    }

    /// <summary>
    /// Same as the name-and-integer-type overload, except that the type is also a string and the
    /// lookup goes through aob.
    /// </summary>
    public TResourceStream(
      [ THandle ] System.IntPtr Instance,
      [ System.Runtime.InteropServices.In ] string ResName,
      [ System.Runtime.InteropServices.In ] string ResType)
    {
      LoadResourceData(Instance, GraphicsNative.Api.aob(Instance, ResName, ResType), ResName);
    }

    /// <summary>
    /// Looks the resource up by numeric ID. The ID is turned into text only for the not-found
    /// message, so ResID 101 would be reported as "101".
    /// </summary>
    [ TIdentifier(@"CreateFromID") ]
    public TResourceStream(
      [ THandle ] System.IntPtr Instance,
      int ResID,
      int ResType,
      [ System.Runtime.InteropServices.In ]
      [ System.Runtime.InteropServices.DefaultParameterValue(TResourceStream.ResourceIdType.Numeric) ]
      TResourceStream.ResourceIdType b)
    {
      LoadResourceData(Instance, GraphicsNative.Api.HPOQAfnMR(Instance, ResID, ResType), System.Convert.ToString(ResID));
    }

    /// <summary>
    /// ID lookup with a string type through PF2ejTba2. The ResourceNameType parameter gives this
    /// overload a signature distinct from the integer-type one.
    /// </summary>
    [ TIdentifier(@"CreateFromID") ]
    public TResourceStream(
      [ THandle ] System.IntPtr Instance,
      int ResID,
      string ResType,
      [ System.Runtime.InteropServices.In ]
      [ System.Runtime.InteropServices.DefaultParameterValue(TResourceStream.ResourceNameType.Text) ]
      TResourceStream.ResourceNameType b)
    {
      LoadResourceData(Instance, GraphicsNative.Api.PF2ejTba2(Instance, ResID, ResType), System.Convert.ToString(ResID));
    }

    /// <summary>
    /// Runs the Classes unit's static constructor first, so its static state exists before any
    /// TResourceStream code runs.
    /// </summary>
    static TResourceStream()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).
        TypeHandle);
    }

    /// <summary>
    /// Leaves the stream empty: no resource is looked up and both handle fields stay zero.
    /// </summary>
    public TResourceStream() { }

    /// <summary>
    /// Shared body of the loading constructors, and the order of its steps matters. The handle is
    /// checked before aog is called with it, and the memory is checked before it is read. SetSize
    /// must run before Marshal.Copy because the copy fills FMemory with btm bytes.
    /// </summary>
    internal void LoadResourceData(
      [ THandle ] System.IntPtr instance,
      [ THandle ] System.IntPtr resourceInfo,
      [ System.Runtime.InteropServices.In ] string resourceName)
    {
      Texts.TextHolder2 name;
      name.Text = resourceName;
      ResourceHandle = resourceInfo;
      // RaiseResourceNotFound always throws, so a zero handle stops loading here.
      if (THandleHelper.op_Equality(ResourceHandle, 0L))
      {
        RaiseResourceNotFound(ref name);
      } // if THandleHelper.op_Equality(ResourceHandle, 0L)
      ResourceMemory = GraphicsNative.Api.aog(instance, ResourceHandle);
      if (THandleHelper.op_Equality(ResourceMemory, 0L))
      {
        RaiseResourceNotFound(ref name);
      } // if THandleHelper.op_Equality(ResourceMemory, 0L)
      // The try begins only after both checks pass, so YDm6rQo2f is only ever called with a
      // non-zero memory value.
      try
      {
        // The size from Uf1bAkTS7W becomes btm and the length of the new FMemory. The copy then
        // uses btm as its byte count, so array and copy lengths agree.
        SetSize(
          (long)GraphicsNative.Api.Uf1bAkTS7W(instance, ResourceHandle));
        System.Runtime.InteropServices.Marshal.Copy(
          (System.IntPtr)THandleHelper.op_Implicit(ResourceMemory), FMemory, 0, (int)btm);
      }
      finally
      {
        GraphicsNative.Api.YDm6rQo2f(ResourceMemory);
      } // try
    }

    /// <summary>
    /// Replaces FMemory with a new array of NewSize bytes, keeping the leading bytes of the old
    /// one. With an old array of 10 bytes, NewSize 4 keeps bytes 0 to 3. NewSize 16 keeps all 10
    /// and leaves the last 6 as zero. A negative NewSize gives an empty array.
    /// </summary>
    protected internal override void SetSize(long NewSize)
    {
      // Read before btm changes, so the earlier dxSnPDecA value can be compared with the new size
      // at the end.
      int oldPosition = (int)dxSnPDecA;
      btm = NewSize;
      TResourceStream stream = this;
      TResourceStream target = stream;
      byte[] memory = stream.FMemory;
      int newLength = (int)btm;
      byte[] source = memory;
      int allocLength = newLength;
      if (newLength < 0)
      {
        allocLength = 0;
      } // if newLength < 0
      byte[] newMemory = new byte[allocLength];
      byte[] dest = newMemory;
      // A null old buffer, as on a stream that never held data, leaves the new array all zeros.
      if (newLength > 0 && source != null)
      {
        int count;
        // Copies no more than the new length, so shrinking drops the tail of the old data.
        if ((count = source.Length) > newLength)
        {
          count = newLength;
        } // if (count = source.Length) > newLength
        if (count > 0)
        {
          System.Array.Copy(source, dest, count);
        } // if count > 0
      } // if newLength > 0 && source != null
      target.FMemory = newMemory;
      // A dxSnPDecA value beyond the new size is moved by seeking zero bytes from the end.
      if (oldPosition > btm)
      {
        Seek(0L, TSeekOrigin.soEnd);
      } // if oldPosition > btm
    }

    /// <summary>
    /// Every call throws EStreamError whatever the arguments, so loaded bytes cannot be overwritten
    /// through Write. The message comes from bah on RTLConsts with a key kept as Base64 text.
    /// </summary>
    public override int Write([ System.Runtime.InteropServices.In ] byte[] Buffer, int Offset, int Count)
    {
      throw new EStreamError(
        Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts),
          TextHelpers.DecodeBase64Unicode(
            @"QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEMAYQBuAHQAVwByAGkAdABlAFIAZQBzAG8AdQByAGMAZQBTAHQAcgBlAGEAbQBFAHIAcgBvAHIA")));
    }

    /// <summary>
    /// Builds an EResNotFound of kind biu from an RTLConsts format string, with the resource name
    /// as its one argument, and throws it. The method never returns normally.
    /// </summary>
    private static void RaiseResourceNotFound([ System.Runtime.InteropServices.In ] ref Texts.TextHolder2 name)
    {
      EResNotFound.NotFoundKind kind = EResNotFound.NotFoundKind.biu;
      string format = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts),
        TextHelpers.DecodeBase64Unicode(
          @"QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFIAZQBzAE4AbwB0AEYAbwB1AG4AZAA="));
      object[] args = new object[1];
      args[0] = name.Text;
      throw EResNotFound.CreateFmt(kind, format, args);
    }

    /// <summary>
    /// Class reference for TResourceStream. Each Create or CreateFromId method mirrors a public
    /// constructor and returns the new stream typed as object.
    /// </summary>
    [ System.CLSCompliant(false) ]
    [ System.Runtime.InteropServices.ComVisible(false) ]
    public class
    ResourceStreamFactory
    :
    TCustomMemoryStream.StreamClassRef
    {
      public static TResourceStream.ResourceStreamFactory Instance;
      public ResourceStreamFactory()
      {
        FInstanceTypeHandle = typeof(TResourceStream).TypeHandle;
        // Links this class reference to its parent reference, StreamClassRef.btn.
        FClassParent = TCustomMemoryStream.StreamClassRef.btn;
      }

      /// <summary>
      /// Creates the shared Instance, then makes sure TResourceStream's own static constructor, and
      /// through it the Classes unit, has run.
      /// </summary>
      static ResourceStreamFactory()
      {
        Instance = new TResourceStream.ResourceStreamFactory();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TResourceStream).
          TypeHandle);
      }

      public virtual object Create(
        [ THandle ] System.IntPtr Instance,
        [ System.Runtime.InteropServices.In ] string ResName,
        int ResType)
      {
        object result = new TResourceStream(Instance, ResName, ResType);
        return result;
      }

      public virtual object Create(
        [ THandle ] System.IntPtr Instance,
        [ System.Runtime.InteropServices.In ] string ResName,
        [ System.Runtime.InteropServices.In ] string ResType)
      {
        object result = new TResourceStream(Instance, ResName, ResType);
        return result;
      }

      public virtual object CreateFromId(
        [ THandle ] System.IntPtr Instance,
        int ResID,
        int ResType,
        [ System.Runtime.InteropServices.In ]
        [ System.Runtime.InteropServices.DefaultParameterValue(TResourceStream.ResourceIdType.Numeric) ]
        TResourceStream.ResourceIdType b)
      {
        object result = new TResourceStream(Instance, ResID, ResType, b);
        return result;
      }

      public virtual object CreateFromId(
        [ THandle ] System.IntPtr Instance,
        int ResID,
        string ResType,
        [ System.Runtime.InteropServices.In ]
        [ System.Runtime.InteropServices.DefaultParameterValue(TResourceStream.ResourceNameType.Text) ]
        TResourceStream.ResourceNameType b)
      {
        object result = new TResourceStream(Instance, ResID, ResType, b);
        return result;
      }

      /// <summary>
      /// Forwards to the parameterless constructor, giving an empty stream.
      /// </summary>
      public virtual object Create()
      {
        object result = new TResourceStream();
        return result;
      }
    }

    /// <summary>
    /// Its single value is the default for the last parameter of the integer-type ID constructor
    /// and the matching factory method.
    /// </summary>
    public enum ResourceIdType : byte
    {
      Numeric = 0
    }

    /// <summary>
    /// Its single value is the default for the last parameter of the string-type ID constructor and
    /// the matching factory method.
    /// </summary>
    public enum ResourceNameType : byte
    {
      Text = 0
    }
  }
}
