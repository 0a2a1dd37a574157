// Stand-in for the ADO type library (unit ADOInt), outside the kernel's runtime: the Field, Fields, Error and
// Errors interfaces that the kernel's _Recordset and _Connection declarations name, with the members the
// kernel calls, and the unit's NullVariantData and adStateClosed. No COM class implements them here (see the README).
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [InterfaceType(ComInterfaceType.InterfaceIsDual)]
  [Guid("00000569-0000-0010-8000-00AA006D2EA4")]
  [ComImport]
  public interface Field
  {
    LorlaRel.Sys.Adox.Properties Properties { get; }
    int ActualSize { get; }
    int Attributes { get; set; }
    int DefinedSize { get; set; }
    string Name { get; }
    [TOleEnum]
    uint Type_ { [return: TOleEnum] get; [param: TOleEnum] set; }
    [OleVariant]
    object Value { [return: OleVariant] get; [param: OleVariant] set; }
    byte Precision { get; set; }
    byte NumericScale { get; set; }
    void AppendChunk([OleVariant] object Data);
    [return: OleVariant]
    object GetChunk(int Length);
    [OleVariant]
    object OriginalValue { [return: OleVariant] get; }
    [OleVariant]
    object UnderlyingValue { [return: OleVariant] get; }
  }

  [InterfaceType(ComInterfaceType.InterfaceIsDual)]
  [Guid("0000054D-0000-0010-8000-00AA006D2EA4")]
  [ComImport]
  public interface Fields
  {
    int Count { get; }
    Field this[[OleVariant] object Index] { get; }
  }

  [InterfaceType(ComInterfaceType.InterfaceIsDual)]
  [Guid("00000500-0000-0010-8000-00AA006D2EA4")]
  [ComImport]
  public interface Error
  {
    int Number { get; }
    string Source { get; }
    string Description { get; }
  }

  [InterfaceType(ComInterfaceType.InterfaceIsDual)]
  [Guid("00000501-0000-0010-8000-00AA006D2EA4")]
  [ComImport]
  public interface Errors
  {
    int Count { get; }
    Error this[[OleVariant] object Index] { get; }
    void Clear();
  }
}

namespace Elrevia.Vcl.Units
{
  public sealed class ADOInt
  {
    /// <summary>ObjectStateEnum: the State of a closed connection or recordset.</summary>
    public const int adStateClosed = 0;

    /// <summary>An OLE variant holding VT_NULL (1), written into empty field slots of a record buffer.</summary>
    public static readonly Elrevia.Vcl.TOleVarData NullVariantData = NewNull();

    private static Elrevia.Vcl.TOleVarData NewNull()
    {
      Elrevia.Vcl.TOleVarData Data = new Elrevia.Vcl.TOleVarData();
      Data.VT = 1;
      return Data;
    }
  }
}
