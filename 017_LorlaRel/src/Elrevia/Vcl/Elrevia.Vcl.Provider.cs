/*
 * Defines TPacketAttribute, a name/value pair with a delta-inclusion flag, whose type initializer
 * first runs the Db unit's class constructor.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;

namespace Elrevia.Vcl
{
  /// <summary>
  /// Auto layout lets the runtime reorder these fields, so the struct has no fixed memory layout.
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TPacketAttribute
  {
    public System.String Name;
    public System.Object Value;
    public System.Boolean IncludeInDelta;

    static TPacketAttribute()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }
  }
}
