// Stand-in for the Delphi VCL runtime: small interfaces, delegates and records of the Classes and
// Registry units (Elrevia.Vcl), written from the kernel's callers.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  /// <summary>The list operations TInterfaceList implements.</summary>
  public interface IInterfaceList
  {
    object Get(int Index);
    int GetCapacity();
    int GetCount();
    void Put(int Index, [In] object Item);
    void SetCapacity(int NewCapacity);
    void SetCount(int NewCount);
    int Count { get; }
    object this[int Index] { get; set; }
  }

  /// <summary>An object that loads itself from and saves itself to a stream.</summary>
  public interface IStreamPersist
  {
    void LoadFromStream(TStream Stream);
    void SaveToStream(TStream Stream);
  }

  /// <summary>Told when the object it watches has changed.</summary>
  public interface IChangeNotifier
  {
    void Changed();
  }

  public delegate bool TIdentToInt([In] string Ident, out int Int);
  public delegate bool TIntToIdent(int Int, out string Ident);
  public delegate void TGetClass(Elrevia.Delphi.ClassRef AClass);

  /// <summary>The type and size of a registry value.</summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TRegDataInfo
  {
    public TRegDataType RegData;
    public uint DataSize;
  }
}
