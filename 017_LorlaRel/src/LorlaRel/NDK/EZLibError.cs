using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
  /// <summary>The base of the zlib unit's errors (EZCompressionError).</summary>
  [TUnitName("LorlaRel.NDK.GisZLibNet")]
  public class EZLibError : Exception
  {
    public EZLibError() : base() { }
    public EZLibError( [In] string message ) : base( message ) { }
    public EZLibError( [In] string message, Exception innerException ) : base( message, innerException ) { }

    /// <summary>The class reference of EZLibError.</summary>
    [CLSCompliant(false)]
    [ComVisible(false)]
    public class ya : ClassRef
    {
      public static EZLibError.ya diz;
      public ya() { FInstanceTypeHandle = typeof( EZLibError ).TypeHandle; }
      static ya()
      {
        diz = new EZLibError.ya();
        RuntimeHelpers.RunClassConstructor( typeof( EZLibError ).TypeHandle );
      }
    }
  }
}

namespace LorlaRel.NDK.Units
{
  /// <summary>The zlib unit; its error classes run its class constructor, which has nothing to set up.</summary>
  public sealed class GisZLibNet
  {
  }
}
