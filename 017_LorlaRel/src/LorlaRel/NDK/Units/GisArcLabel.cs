/*
 * Runs a label engine over two arc shapes when given label text and reports whether the run
 * succeeded. The static constructor first forces the class constructors of the units this code
 * uses, then calls Initialize. GisDrawArcLabel builds one engine from the original arc, the
 * truncated arc, the part index and the label. It runs the engine and releases it in a finally
 * block, so the release happens even when the run throws.
 */
#pragma warning disable 109, 114, 219, 429, 162
namespace LorlaRel.NDK.Units
{
  [Elrevia.Delphi.TUnitName("GisArcLabel")]
  public sealed class GisArcLabel
  {
    /// <summary>
    /// RunClassConstructor does nothing for a type whose class constructor has already run, so this
    /// list only fixes the order in which static state is set up.
    /// </summary>
    static GisArcLabel()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(WindowsUnitCalls.dq).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisGDI).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLabelsArea).TypeHandle);
      Initialize();
    }

    public static bool GisDrawArcLabel([System.Runtime.InteropServices.In]object _original, [System.Runtime.InteropServices.In]object _truncated, [System.Runtime.InteropServices.In]int _part, [System.Runtime.InteropServices.In]string _label)
    {
      bool result = false;
      GisArcLabelEngine.EtelamdoqVcNdpsRIQM le = default(GisArcLabelEngine.EtelamdoqVcNdpsRIQM);
      // If this check returns zero, no engine is created and the method returns false.
      if (Elrevia.Delphi.Units.System.bdb(_label, "") != 0)
      {
        // The as casts yield null, without throwing, for any argument that is not a TGIS_ShapeArc,
        // so the engine can receive null arcs.
        le = new GisArcLabelEngine.EtelamdoqVcNdpsRIQM(_original as LorlaRel.NDK.TGIS_ShapeArc, _truncated as LorlaRel.NDK.TGIS_ShapeArc, _part, _label);
        try
        {
          result = le.Dm3YgRmiH();
        }
        finally
        {
          // This call runs whether Dm3YgRmiH returns or throws; after a throw the exception
          // propagates and no result is returned.
          le.mNtlaAwZl();
        }
      }
      return result;
    } // function GisDrawArcLabel

    /// <summary>
    /// Empty, so calling it again beyond the static constructor's call has no effect.
    /// </summary>
    public static void Initialize()
    {
    }
  }
} // unit GisArcLabel
