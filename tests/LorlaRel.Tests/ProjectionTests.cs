using System;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>
  ///   Forward and inverse on plain points of the kernel's other projections, the datum shift
  ///   of a point carried across the antimeridian or past the polar limit, and a datum read
  ///   from an ini. Expected values come from the published formulas (Snyder, Map Projections:
  ///   A Working Manual, USGS Prof. Paper 1395), worked out apart from the kernel.
  /// </summary>
  public class ProjectionTests
  {
    private const double Deg = Math.PI / 180;

    private static TGIS_Coordinate lonLat(double _lonDeg, double _latDeg)
    {
      TGIS_Coordinate c = new TGIS_Coordinate();
      c.X = _lonDeg * Deg;
      c.Y = _latDeg * Deg;
      return c;
    }

    private static void setUp(TGIS_ProjectionAbstract _prj, double _cmDeg, double _lat0Deg, double _fe, double _fn)
    {
      _prj.SetUp(_cmDeg * Deg, _lat0Deg * Deg, _fe, _fn, 0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0);
    }

    [Fact]
    public void UtmZone60AndTransverseMercatorKeepPointsOnTheirSideOfTheMeridian()
    {
      // Zone 60 (central meridian 177 E): a point 4 degrees east of it lies across the
      // antimeridian, at 179 W, and comes back there.
      TGIS_ProjectionUTM utm = new TGIS_ProjectionUTM();
      utm.Datum = TGIS_Utils.DatumList.FindEx("SAN-C");
      utm.SetUp(177 * Deg, 0.0, 500000.0, 0.0, 0.0, 0.0, 60, 0.9996, 0, 0, 0, 0, 0, 0, 0);
      TGIS_Coordinate back = utm.Unprojected(utm.Projected(lonLat(-179, 60)));
      Assert.Equal(-179.0, back.X / Deg, 4);
      Assert.Equal(60.0, back.Y / Deg, 4);

      // A longitude more than 90 degrees west of the central meridian is pulled to 90 W, not 90 E.
      TGIS_ProjectionTransverseMercator tm = new TGIS_ProjectionTransverseMercator();
      setUp(tm, 0, 0, 0, 0);
      Assert.Equal(tm.Projected(lonLat(-90, 10)).X, tm.Projected(lonLat(-100, 10)).X, 3);
    }

    [Fact]
    public void MolodenskyShiftPastTheAntimeridianComesBackWest()
    {
      // On the equator at 179.9999 E, a shift of -100 m in Y moves the point 100 m east, that is
      // 100 / 6378137 rad (0.000898 degrees): past 180, to 179.999202 W.
      TGIS_Datum wgs84 = TGIS_Utils.DatumList.DatumWGS84;
      TGIS_Coordinate delta = new TGIS_Coordinate();
      delta.Y = -100;
      TGIS_Coordinate p = wgs84.Molodensky(lonLat(179.9999, 0), wgs84.Ellipsoid, wgs84.Ellipsoid, delta);
      Assert.Equal(-179.999202, p.X / Deg, 6);
      Assert.Equal(0.0, p.Y / Deg, 9);
    }

    [Fact]
    public void SouthPolarStereographicKeepsTheFalseShift()
    {
      // WGS84, south pole origin, false easting and northing 2000000 (as UPS South, scale 1).
      TGIS_ProjectionPolarStereographic prj = new TGIS_ProjectionPolarStereographic();
      setUp(prj, 0, -90, 2000000, 2000000);

      TGIS_Coordinate pole = prj.Projected(lonLat(0, -90));
      Assert.Equal(2000000.0, pole.X, 3);
      Assert.Equal(2000000.0, pole.Y, 3);

      // 80 S, 45 E: x = FE + rho sin 45, y = FN + rho cos 45.
      TGIS_Coordinate p = prj.Projected(lonLat(45, -80));
      Assert.Equal(2791725.650, p.X, 2);
      Assert.Equal(2791725.650, p.Y, 2);
      TGIS_Coordinate back = prj.Unprojected(p);
      Assert.Equal(45.0, back.X / Deg, 6);
      Assert.Equal(-80.0, back.Y / Deg, 6);
    }

    [Fact]
    public void CassiniTakesTheEllipsoidsEccentricity()
    {
      // Snyder's worked example: Clarke 1866, origin 40 N 75 W, point 43 N 73 W.
      TGIS_ProjectionCassini prj = new TGIS_ProjectionCassini();
      prj.Datum = TGIS_Utils.DatumList.FindEx("AMA");
      setUp(prj, -75, 40, 0, 0);

      TGIS_Coordinate p = prj.Projected(lonLat(-73, 43));
      Assert.Equal(163071.13, p.X, 1);
      Assert.Equal(335127.59, p.Y, 1);
    }

    [Fact]
    public void VanDerGrintenScalesByTheEarthRadius()
    {
      // R is the WGS84 authalic radius, 6371007.181 m: on the equator x = R * dlon.
      TGIS_ProjectionGrinten prj = new TGIS_ProjectionGrinten();
      setUp(prj, 0, 0, 0, 0);

      Assert.Equal(10007554.678, prj.Projected(lonLat(90, 0)).X, 2);
      TGIS_Coordinate p = prj.Projected(lonLat(60, 40));
      Assert.Equal(6324042.713, p.X, 2);
      Assert.Equal(4803540.610, p.Y, 2);
    }

    [Fact]
    public void RobinsonWithAFalseNorthingClampsPastThePole()
    {
      TGIS_ProjectionRobinson prj = new TGIS_ProjectionRobinson();
      setUp(prj, 0, 0, 500000, 1000000);
      TGIS_Coordinate pole = prj.Projected(lonLat(0, 90));

      // Half a false northing past the top edge of the map: the pole, as at the edge itself.
      TGIS_Coordinate beyond = pole;
      beyond.Y += 500000;
      Assert.Equal(prj.Unprojected(pole).Y, prj.Unprojected(beyond).Y, 9);
    }

    [Fact]
    public void ThreeParameterDatumPastThePolarLimitShiftsEachWay()
    {
      // Clarke 1866 (the ellipsoid of AMA), shift (100, 0, 100) m, valid everywhere.
      TGIS_Utils.DatumList.AddEx(TGIS_DatumType.gisDatumTypeDATUM3, "ACQ-POLAR", "", "",
        TGIS_Utils.DatumList.FindEx("AMA").EllipsoidCode, 100, 0, 0, 0, 100, 0, -90, 90, -180, 180);
      TGIS_Datum datum = TGIS_Utils.DatumList.FindEx("ACQ-POLAR");

      // The WGS84 pole, (0, 0, 6356752.314) geocentric, less the shift lies 100 m toward
      // 180 E and 68.5 m above Clarke 1866 (semi-minor axis 6356583.800).
      TGIS_Coordinate p = datum.GeodeticFromWGS84(lonLat(0, 90));
      Assert.Equal(180.0, p.X / Deg, 6);
      Assert.Equal(89.999105, p.Y / Deg, 6);
      Assert.Equal(68.5, p.Z, 1);

      // The Clarke 1866 pole plus the shift lies 100 m toward 0 E and 68.5 m below WGS84.
      TGIS_Coordinate q = datum.GeodeticToWGS84(lonLat(0, 90));
      Assert.Equal(0.0, q.X / Deg, 6);
      Assert.Equal(89.999105, q.Y / Deg, 6);
      Assert.Equal(-68.5, q.Z, 1);
    }

    [Fact]
    public void DatumListGivesBackADatumThatItLoadsFromAnIni()
    {
      // A three-parameter shift whose code is new to the list.
      TGIS_Ini ini = new TGIS_Ini(null, "");
      ini.WriteString(TGIS_LangConsts.Et19SGQwH, "ACQ-SHIFT");
      ini.WriteString(TGIS_LangConsts.y3TWfhBT3, "WE");
      ini.WriteFloat(TGIS_LangConsts.oBWZDnQpY, -57.0);

      TGIS_Datum datum = TGIS_Utils.DatumList.LoadFromIni(ini);
      Assert.Equal("ACQ-SHIFT", datum.Code);
      Assert.Equal(-57.0, datum.Delta.X);
    }
  }
}
