using System;
using Elrevia.Vcl.Units;

namespace LorlaRel.NDK
{
  public partial class TGIS_LayerVector
  {
    /// <summary>
    ///   Reads the layer's file in two passes (the GML, KML and GPX layers): one that counts its
    ///   elements, one that builds shapes, under the viewer's busy notice. A failure of either pass
    ///   is a bad file format; after both, the file's age is kept.
    /// </summary>
    protected internal void readInTwoPasses(Action _countingPass, Action _buildingPass)
    {
      if (Viewer != null)
        Viewer.BusyPrepare(this, SysUtils.Format(Units.GisResource.GIS_RS_BUSY_READ, new object[] { Name }));
      try
      {
        try
        {
          _countingPass();
          _buildingPass();
        }
        catch (Exception exc)
        {
          Elrevia.Delphi.Units.System.baf = exc;
          throw new EGIS_Exception(Units.GisResource.GIS_RS_ERR_FILEBADFORMAT, Path, 0);
        }
        if (System.IO.File.Exists(Path))
          FAge = (DateTime)Units.GisDefs.GisFileAge(Path);
      }
      finally
      {
        if (Viewer != null)
          Viewer.BusyRelease(this);
      }
    }
  }
}
