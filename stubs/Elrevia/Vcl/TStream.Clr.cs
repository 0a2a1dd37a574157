// Stand-in for the Delphi VCL runtime (Elrevia.Vcl.Classes): the cast of a .NET stream to a
// TStream that the symbol loaders write ((TStream)_stream), written from those callers. The .NET
// stream is wrapped in the kernel's TCLRStreamWrapper.
namespace Elrevia.Vcl
{
  public abstract partial class TStream
  {
    public static explicit operator TStream(System.IO.Stream AStream)
    {
      return AStream == null ? null : new TCLRStreamWrapper(AStream);
    }
  }
}
