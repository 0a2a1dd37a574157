/*
 * Declares an abstract TResData subclass whose read-only Color property forwards to the abstract
 * GetColor that each concrete subclass supplies. Its nested metaclass keeps one static Instance,
 * names TResData's metaclass as parent, and its Create returns null rather than an object.
 */
using System;
using System.Runtime.CompilerServices;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;

namespace Elrevia.Vcl
{
  [TUnitName("Elrevia.Vcl.Graphics")]
  public abstract class TPaletteColoredData : TResData
  {
    protected internal abstract TColor GetColor();

    /// <summary>
    /// Runs the Graphics unit's class constructor before this class is first used.
    /// </summary>
    static TPaletteColoredData()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
    }

    public TPaletteColoredData()
    {
    }

    /// <summary>
    /// Hidden from design-time property browsing; every read calls GetColor again, with no cached
    /// value.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public TColor Color
    {
      get
      {
        TColor Result = GetColor();
        return Result;
      }
    }

    [System.Runtime.InteropServices.ComVisible(false)]
    [CLSCompliant(false)]
    public class MetaTPaletteColoredData : TResData.ResDataMetaClass
    {
      public static TPaletteColoredData.MetaTPaletteColoredData Instance;

      public MetaTPaletteColoredData()
      {
        FInstanceTypeHandle = typeof(TPaletteColoredData).TypeHandle;
        FClassParent = TResData.ResDataMetaClass.Instance;
      }

      static MetaTPaletteColoredData()
      {
        Instance = new TPaletteColoredData.MetaTPaletteColoredData();
        RuntimeHelpers.RunClassConstructor(typeof(TPaletteColoredData).TypeHandle);
      }

      public override object Create()
      {
        object Result = null;
        return Result;
      }
    }
  }
}
