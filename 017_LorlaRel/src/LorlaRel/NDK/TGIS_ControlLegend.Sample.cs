using System;

namespace LorlaRel.NDK
{
  // The legend's sample viewer: the legend rows (LegendModel.LegendRenderer) draw each section's
  // symbol through it into its metafile. Items[0] holds a point, Items[1] an arc, Items[2] and
  // Items[3] polygons; the renderer reshapes them to the sample size.
  public partial class TGIS_ControlLegend
  {
    private TGIS_Viewer sampleViewer;

    // Set to make the renderer rebuild the sample shapes even when the size did not change.
    internal bool FRebuildSample;

    internal TGIS_Viewer SampleViewer
    {
      get
      {
        if (sampleViewer == null)
        {
          sampleViewer = new TGIS_Viewer(new TGIS_Metafile());
          TGIS_ShapeType[] types = { TGIS_ShapeType.gisShapeTypePoint, TGIS_ShapeType.gisShapeTypeArc,
                                     TGIS_ShapeType.gisShapeTypePolygon, TGIS_ShapeType.gisShapeTypePolygon };
          for (int i = 0; i < types.Length; i++)
          {
            TGIS_LayerVector lv = new TGIS_LayerVector();
            lv.Name = i.ToString();
            sampleViewer.Add(lv);
            TGIS_Shape shp = lv.CreateShape(types[i]);
            shp.AddPart();
            shp.AddPoint(Units.GisDefs.GisPoint(0, 0));
          }
        }
        return sampleViewer;
      }
    }

    // Sample size in pixels: the size of the legend's icons.
    internal int SampleWidth() { return FImages.ImageSize.Width; }

    internal int SampleHeight() { return FImages.ImageSize.Height; }
  }
}
