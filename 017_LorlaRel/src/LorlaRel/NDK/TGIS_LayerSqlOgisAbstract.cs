namespace LorlaRel.NDK
{
  using System;
  using System.Runtime.InteropServices;

  using Elrevia.Delphi;

  /// <summary>
  ///   Abstract class for SQL layers stored in the OpenGIS simple-features layout (unit
  ///   GisLayerSqlOgis): the geometry is kept either as a binary column (isBlob) or as rows of
  ///   coordinates, at most valueMaxPPR points to a row. TGIS_LayerSqlOgisAdo implements it over ADO.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSqlOgis")]
  public abstract class TGIS_LayerSqlOgisAbstract : TGIS_LayerSqlAbstract
  {
    /// <summary>True when the geometry is stored as a binary column.</summary>
    protected internal bool isBlob;

    /// <summary>The greatest number of points held in one coordinates row.</summary>
    protected internal int valueMaxPPR;

    /// <summary>Name of the table written by the current statement.</summary>
    protected internal string strName;

    static TGIS_LayerSqlOgisAbstract()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerSqlOgis).TypeHandle);
    }

    public TGIS_LayerSqlOgisAbstract() : base()
    {
      isBlob = true;
      valueMaxPPR = 0;
      strName = "";
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class acz : TGIS_LayerSqlAbstract.act
    {
      public static acz efk;

      public acz()
      {
        FInstanceTypeHandle = typeof(TGIS_LayerSqlOgisAbstract).TypeHandle;
        FClassParent = TGIS_LayerSqlAbstract.act.eev;
      }

      static acz()
      {
        efk = new acz();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerSqlOgisAbstract).TypeHandle);
      }
    }
  }
}
