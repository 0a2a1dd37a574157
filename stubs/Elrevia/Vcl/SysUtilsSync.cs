// Stand-in for the Delphi VCL runtime (SysUtils and SysConst units), written from their callers:
// the reader/writer lock interface that TMultiReadExclusiveWriteSynchronizer implements, and the
// SysConst resource identifier that TMessageBase.Invalid loads.
namespace Elrevia.Vcl
{
  public interface IReadWriteSync
  {
    void BeginRead();
    void EndRead();
    bool BeginWrite();
    void EndWrite();
  }

  /// <summary>SysConst resource identifiers.</summary>
  public static class ccl
  {
    public const string SLibraryError = nameof(SLibraryError);
  }
}
