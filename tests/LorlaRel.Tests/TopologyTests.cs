using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>The kernel's line and area geometry: TGIS_Topology's cleaning, a link clipped to an extent, a link split by another and two areas combined.</summary>
  public class TopologyTests
  {
    private const double X0 = 300000, Y0 = 7000000;

    private static TGIS_ShapeArc link(params double[] _xy)
    {
      TGIS_ShapeArc arc = new TGIS_ShapeArc(null, null, false, -1, null);
      arc.AddPart();
      for (int i = 0; i < _xy.Length; i += 2)
        arc.AddPoint(TGIS_Utils.GisPoint(X0 + _xy[i], Y0 + _xy[i + 1]));
      return arc;
    }

    private static TGIS_ShapePolygon area(params double[] _xy)
    {
      TGIS_ShapePolygon polygon = new TGIS_ShapePolygon(null, null, false, -1, null);
      polygon.AddPart();
      for (int i = 0; i < _xy.Length; i += 2)
        polygon.AddPoint(TGIS_Utils.GisPoint(X0 + _xy[i], Y0 + _xy[i + 1]));
      return polygon;
    }

    [Fact]
    public void ClearShapeKeepsAStraightLinkAsOnePartFromItsStartToItsEnd()
    {
      TGIS_Topology topo = new TGIS_Topology();
      TGIS_Shape clean = topo.ClearShape(link(0, 0, 100, 0), true);

      Assert.Equal(1, clean.GetNumParts());
      Assert.Equal(2, clean.GetPartSize(0));
      Assert.Equal(X0, clean.GetPoint(0, 0).X);
      Assert.Equal(X0 + 100, clean.GetPoint(0, 1).X);
    }

    [Fact]
    public void ZigzagLinkClippedToAnExtentKeepsItsPiecesInside()
    {
      // Each leg runs from below-left of the 0..50 square to above-right of it and back.
      TGIS_ShapeArc arc = link(-10, -20, 60, 70, -10, -20, 60, 70, -10, -20, 60, 70, -10, -20, 60, 70);

      TGIS_Shape clip = arc.GetIntersect(TGIS_Utils.GisExtent(X0, Y0, X0 + 50, Y0 + 50));

      Assert.NotNull(clip);
      for (int part = 0; part < clip.GetNumParts(); part++)
        for (int pt = 0; pt < clip.GetPartSize(part); pt++)
          Assert.InRange(clip.GetPoint(part, pt).X, X0, X0 + 50);
    }

    [Fact]
    public void SymmetricalDifferenceOfTwoUprightSquaresIsTheirOutlineWithTheOverlapAsAHole()
    {
      // Two 10 x 10 squares overlapping in the 5 x 5 square between them; their sides are upright.
      TGIS_Shape both = new TGIS_Topology().Combine(area(0, 0, 10, 0, 10, 10, 0, 10), area(5, 5, 15, 5, 15, 15, 5, 15),
                                                    TGIS_TopologyCombineType.gisTopologyCombineTypeSymmetricalDifference, false);

      // As for squares whose sides lean a little: the outline of both (8 corners), then the overlap.
      Assert.Equal(2, both.GetNumParts());
      Assert.Equal(8, both.GetPartSize(0));
      Assert.Equal(4, both.GetPartSize(1));
      Assert.Equal(150, both.Area(), 6);
    }

    [Fact]
    public void ALinkSplitAtItsFirstPartsEndLeavesItsSecondPartWhole()
    {
      // Two parts; the cutting link crosses only the first part's end.
      TGIS_ShapeArc arc = link(0, 0, 10, 0);
      arc.AddPart();
      arc.AddPoint(TGIS_Utils.GisPoint(X0, Y0 + 10));
      arc.AddPoint(TGIS_Utils.GisPoint(X0 + 20, Y0 + 10));

      System.Collections.ArrayList pieces = new TGIS_Topology().SplitByArc(arc, link(10, -5, 10, 5));

      Assert.Equal(2, pieces.Count);
      TGIS_Shape second = (TGIS_Shape)pieces[1];
      Assert.Equal(2, second.GetPartSize(0));
      Assert.Equal(Y0 + 10, second.GetPoint(0, 0).Y);
    }
  }
}
