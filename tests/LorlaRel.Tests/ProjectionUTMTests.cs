using System;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>
  ///   The projection that the layer import sets up (AcqFuncoesGis.GIS_UTMSetup for the zone
  ///   chosen in frmSisProj): datum SAN-C, central meridian 6 * zone - 183 degrees.
  /// </summary>
  public class ProjectionUTMTests
  {
    private const double Deg = Math.PI / 180;

    private static TGIS_ProjectionUTM utmSetup(int _zone)
    {
      TGIS_ProjectionUTM prj = new TGIS_ProjectionUTM();
      prj.Datum = TGIS_Utils.DatumList.FindEx("SAN-C");
      prj.SetUp((6 * _zone - 183) * Deg, 0.0, 500000.0, 10000000.0, 0.0, 0.0, _zone, 0.9996, 0, 0, 0, 0, 0, 0, 0);
      return prj;
    }

    private static TGIS_Coordinate lonLat(double _lonDeg, double _latDeg)
    {
      TGIS_Coordinate c = new TGIS_Coordinate();
      c.X = _lonDeg * Deg;
      c.Y = _latDeg * Deg;
      return c;
    }

    [Fact]
    public void Zone23ProjectsTheCentralMeridianAndAnOffMeridianPoint()
    {
      TGIS_ProjectionUTM prj = utmSetup(23);

      // On the central meridian (-45) at the equator: the false easting, northing 0.
      TGIS_Coordinate origin = prj.Projected(lonLat(-45, 0));
      Assert.Equal(500000.0, origin.X, 3);
      Assert.Equal(0.0, origin.Y, 3);

      // 15 S, 47 W. Expected from the transverse Mercator series (Snyder, USGS Prof. Paper 1395,
      // eq. 8-9, 8-10, 3-21; a Krueger n-series gives the same to 0.01 mm) on the SAD69 ellipsoid
      // (a 6378160 m, 1/f 298.25), k0 0.9996, false northing 10000000 south of the equator.
      TGIS_Coordinate p = prj.Projected(lonLat(-47, -15));
      Assert.InRange(p.X, 284946.206 - 0.01, 284946.206 + 0.01);
      Assert.InRange(p.Y, 8340696.550 - 0.01, 8340696.550 + 0.01);
    }
  }
}
