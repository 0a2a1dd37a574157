namespace LorlaRel.NDK.Units
{
  using System;

  /// <summary>
  /// Unit of the projections: the shared list of registered projections and the tolerance
  /// comparison the projection formulas use.
  /// </summary>
  public sealed class GisProjections
  {
    /// <summary>Projections found by code (TGIS_ProjectionList.FindEx, CreateFromIni).</summary>
    public static TGIS_ProjectionList ProjectionList ;

    static GisProjections()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( Elrevia.Delphi.Units.System ).TypeHandle ) ;
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( GisDefs ).TypeHandle ) ;
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( GisResource ).TypeHandle ) ;
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( GisDatums ).TypeHandle ) ;
      ProjectionList = new TGIS_ProjectionList() ;
      Elrevia.Delphi.Units.System.bfa( new Elrevia.Delphi._FinalizeHandler( Finalization ) ) ;
    }

    /// <summary>True when _a and _b differ by less than _epsilon.</summary>
    public static bool GisFloatEQ( double _a, double _b, double _epsilon )
    {
      return Math.Abs( _a - _b ) < _epsilon ;
    }

    /// <summary>Unit finalization section: frees the projection list.</summary>
    public static void Finalization()
    {
      if ( ProjectionList != null ) ProjectionList.Free() ;
      ProjectionList = null ;
    }
  }
}
