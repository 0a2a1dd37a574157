using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
  /// <summary>The base of the SAX document writers (T_SAXDocumentWriter): it keeps the owner it was made for.</summary>
  [TUnitName("LorlaRel.NDK.GisXML")]
  public class T_SAXCustomDocumentWriter
  {
    protected internal object Owner;

    public T_SAXCustomDocumentWriter( object AOwner )
    {
      Owner = AOwner;
    }

    /// <summary>The class reference of T_SAXCustomDocumentWriter.</summary>
    [ComVisible(false), CLSCompliant(false)]
    public class yd : ClassRef
    {
      public static T_SAXCustomDocumentWriter.yd djo;
      public yd() { FInstanceTypeHandle = typeof( T_SAXCustomDocumentWriter ).TypeHandle; }
      static yd()
      {
        djo = new T_SAXCustomDocumentWriter.yd();
        RuntimeHelpers.RunClassConstructor( typeof( T_SAXCustomDocumentWriter ).TypeHandle );
      }
    }
  }
}
