/*
 * Converts between geographic coordinates in radians (X longitude, Y latitude) and Transverse
 * Mercator easting and northing, using truncated power series in the longitude offset (forward)
 * and the easting offset (inverse), with ellipsoid values from the base class. SetUp clamps the
 * central meridian, origin latitude and scale factor, stores them and calls datumChanged.
 * datumChanged rebuilds the five meridian-arc coefficients, measures the Delta extents by
 * projecting two fixed points, and only then copies the stored parameters into FOrigin,
 * FFalseShift and FScaleFactor. Projected and Unprojected read these derived values, so
 * datumChanged has to run after any change to the datum or the parameters. Projected clamps bad
 * input and reports it through setErrorMessage, while Unprojected throws for coordinates beyond
 * the Delta extents.
 */
namespace LorlaRel.NDK {
using System;

/// <summary>
/// Class for Transverse Mercator projection (NDK version).
/// </summary>
[Elrevia.Delphi.TUnitName(@"LorlaRel.NDK.GisProjections")]
public class TGIS_ProjectionTransverseMercator : TGIS_ProjectionAbstract
{
    /// <summary>
    /// Central meridian (X) and latitude of origin (Y) in radians, as last passed to SetUp;
    /// datumChanged copies them into FOrigin and wraps an X above pi into the negative range.
    /// </summary>
    internal TGIS_Point OriginLonLat;
    /// <summary>
    /// False easting (X) and false northing (Y) from SetUp, copied into FFalseShift by
    /// datumChanged.
    /// </summary>
    internal TGIS_Point FalseEastingNorthing;
    /// <summary>
    /// Scale factor from SetUp, already clamped to [0.3, 3] there, and copied into FScaleFactor by
    /// datumChanged.
    /// </summary>
    internal double ScaleValue;
    /// <summary>
    /// Coefficients of the meridian arc series. datumChanged recomputes them from the ellipsoid
    /// axes, and MeridianArcLength combines them as A*lat - B*sin(2lat) + C*sin(4lat) - D*sin(6lat)
    /// + E*sin(8lat).
    /// </summary>
    internal double MeridianTermA;
    internal double MeridianTermB;
    internal double MeridianTermC;
    internal double MeridianTermD;
    internal double MeridianTermE;

    /// <summary>
    /// <para>
    /// Create instance.
    /// </para>
    /// </summary>
    public TGIS_ProjectionTransverseMercator() : base() 
    {
        // Neutral defaults: origin (0,0), no false shift and scale 1. The datumChanged call below
        // therefore builds coefficients and extents for an unconfigured projection.
        OriginLonLat = LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
        FalseEastingNorthing = LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
        ScaleValue = 1;
        datumChanged();
    }

    static TGIS_ProjectionTransverseMercator()
    {
        // Forces the GisProjections unit's static constructor to run before this type is used;
        // getCode and getDescription pass that type when building their results.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
    }

    /// <inheritdoc/>
    protected internal override string getCode()
    {
        string result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode(@"VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBUAE0AUgBfAEMATwBEAEUA"));
        return result;
    }

    /// <inheritdoc/>
    protected internal override string getDescription()
    {
        string result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode(@"VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBUAE0AUgBfAEQARQBTAEMA"));
        return result;
    }

    /// <inheritdoc/>
    protected internal override TGIS_ProjectionParameterSet getParametersSet()
    {
        // Lists the five SetUp parameters this projection reads; the other SetUp arguments only
        // reach base.SetUp.
        TGIS_ProjectionParameterSet result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppOriginLatitude | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing | TGIS_ProjectionParameterSet.gppScaleFactor;
        return result;
    }

    /// <summary>
    /// <para>
    /// Compute meridional arc.
    /// </para>
    /// </summary>
    /// <param name="lat">
    /// latitude
    /// </param>
    /// <returns>
    /// meridional arc
    /// </returns>
    [return: Elrevia.Delphi.Extended]
    internal double MeridianArcLength([System.Runtime.InteropServices.In]  [Elrevia.Delphi.Extended]  double lat)
    {
        // Every coefficient is scaled by opSemiMajor, so the result is in those units. At lat 0
        // all sine terms vanish and the result is 0. Projected and Unprojected use only
        // differences between such arcs.
        double result = this.MeridianTermA * lat - this.MeridianTermB * Elrevia.Delphi.Units.System.Sin(2 * lat) + this.MeridianTermC * Elrevia.Delphi.Units.System.Sin(4 * lat) - this.MeridianTermD * Elrevia.Delphi.Units.System.Sin(6 * lat) + this.MeridianTermE * Elrevia.Delphi.Units.System.Sin(8 * lat);
        return result;
    }

    /// <summary>
    /// <para>
    /// Compute radius of curvature in the prime vertical (Nu).
    /// </para>
    /// </summary>
    /// <param name="lat">
    /// latitude
    /// </param>
    /// <returns>
    /// radius of curvature in the prime vertical
    /// </returns>
    [return: Elrevia.Delphi.Extended]
    internal double PrimeVerticalRadius([System.Runtime.InteropServices.In]  [Elrevia.Delphi.Extended]  double lat)
    {
        double n = default(double);
        
        double t = default(double);
        
        double result = default(double);
        // Uses sin squared of the latitude. With opEcntrMajor between 0 and 1, the radius equals
        // opSemiMajor at the equator and grows toward the poles; the expression repeats
        // EccentricityTerm inline.
        t = Elrevia.Delphi.Units.System.Sin(lat);
        n = System.Math.Pow(t, 2);
        result = this.opSemiMajor / Elrevia.Delphi.Units.System.Sqrt(1 - this.opEcntrMajor * n);
        return result;
    }

    /// <summary>
    /// <para>
    /// Compute radius of curvature in the meridian (Rho).
    /// </para>
    /// </summary>
    /// <param name="lat">
    /// latitude
    /// </param>
    /// <returns>
    /// radius of curvature in the meridian
    /// </returns>
    [return: Elrevia.Delphi.Extended]
    internal double MeridianRadius([System.Runtime.InteropServices.In]  [Elrevia.Delphi.Extended]  double lat)
    {
        double l = default(double);
        
        double t = default(double);
        
        double result = default(double);
        // Divides a*(1-e^2) by the cube of EccentricityTerm. Unprojected uses this radius as the
        // rate of change of the arc when it refines the footpoint latitude.
        l = this.EccentricityTerm(lat);
        t = System.Math.Pow(l, 3);
        result = this.opSemiMajor * (1 - this.opEcntrMajor) / t;
        return result;
    }

    /// <summary>
    /// <para>
    /// Compute square root of (1 - e^2 * sin^2(latitude)).
    /// </para>
    /// </summary>
    /// <param name="lat">
    /// latitude
    /// </param>
    /// <returns>
    /// eccentricity term
    /// </returns>
    [return: Elrevia.Delphi.Extended]
    internal double EccentricityTerm([System.Runtime.InteropServices.In]  [Elrevia.Delphi.Extended]  double lat)
    {
        double t = default(double);
        
        double result = default(double);
        t = Elrevia.Delphi.Units.System.Sin(lat);
        t = System.Math.Pow(t, 2);
        // Shared by MeridianRadius; when opEcntrMajor is 0 the result is 1 at every latitude.
        result = Elrevia.Delphi.Units.System.Sqrt(1 - this.opEcntrMajor * t);
        return result;
    }

    /// <summary>
    /// Rebuilds all state derived from the ellipsoid and the stored parameters. It runs from the
    /// constructor and at the end of SetUp, and calls base.datumChanged before it reads opSemiMajor
    /// and opSemiMinor.
    /// </summary>
    protected internal override void datumChanged()
    {
        TGIS_Coordinate pll = default(TGIS_Coordinate);
        
        double f = default(double);
        
        double es = default(double);
        
        double n = default(double);
        
        double mmf = default(double);
        
        base.datumChanged();
        // These fields are set to neutral values before the two Projected calls below and to the
        // stored parameters only after them. Reordering would change the Delta extents that
        // Unprojected checks against.
        this.FOrigin = LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
        this.FFalseShift = LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
        this.FScaleFactor = 1;
        // f here is the third flattening (a-b)/(a+b), not the flattening, and s2, es, n and mmf
        // are its 2nd to 5th powers. For a sphere (a = b), f is 0, MeridianTermA equals
        // opSemiMajor and the other four terms are 0, so the arc reduces to a*lat.
        f = (this.opSemiMajor - this.opSemiMinor) / (this.opSemiMajor + this.opSemiMinor);
        double s2 = f * f;
        es = s2 * f;
        n = es * f;
        mmf = n * f;
        this.MeridianTermA = this.opSemiMajor * (1 - f + 5 * (s2 - es) / 4 + 81 * (n - mmf) / 64);
        this.MeridianTermB = 3 * this.opSemiMajor * (f - s2 + 7 * (es - n) / 8 + 55 * mmf / 64) / 2;
        this.MeridianTermC = 15 * this.opSemiMajor * (s2 - es + 3 * (n - mmf) / 4) / 16;
        this.MeridianTermD = 35 * this.opSemiMajor * (es - n + 11 * mmf / 16) / 48;
        this.MeridianTermE = 315 * this.opSemiMajor * (n - mmf) / 512;
        // Projects latitude pi/2 at longitude pi/2. Its northing becomes Delta.Y, the north-south
        // extent that Unprojected accepts on either side of the false northing.
        pll.X = (Math.PI / 2);
        pll.Y = (Math.PI / 2);
        pll = this.Projected(pll);
        this.FDelta.Y = pll.Y;
        // Projects the equator point pi/2 east of meridian 0; its easting becomes Delta.X, the
        // east-west extent for Unprojected.
        pll.X = (Math.PI / 2);
        pll.Y = 0;
        pll = this.Projected(pll);
        this.FDelta.X = pll.X;
        // SetUp allows a central meridian up to 2*pi, and values above pi move into (-pi, 0]. For
        // example, 4.0 becomes 4.0 - 6.283 = about -2.283.
        if (this.OriginLonLat.X > Math.PI)
        {
            this.FOrigin.X = this.OriginLonLat.X - (2 * Math.PI);
        }
        else
        {
            this.FOrigin.X = this.OriginLonLat.X;
        }

        this.FOrigin.Y = this.OriginLonLat.Y;
        this.FFalseShift = this.FalseEastingNorthing;
        this.FScaleFactor = this.ScaleValue;
    }

    /// <inheritdoc/>
    public override void SetUp(
         double _central_meridian,
         double _latitude_of_origin,
         double _false_easting,
         double _false_northing,
         double _standard_parallel_1,
         double _standard_parallel_2,
         int _zone,
         double _scale_factor,
         double _longitude_of_center,
         double _latitude_of_center,
         double _azimuth,
         double _longitude_of_point_1,
         double _latitude_of_point_1,
         double _longitude_of_point_2,
         double _latitude_of_point_2
    )
    {
        // Clears FErrorCnt before the clamps below can report corrections through setErrorMessage.
        this.FErrorCnt = 0;
        base.SetUp(_central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2);
        
        // Each parameter is clamped with a message rather than rejected: latitude of origin to
        // [-pi/2, pi/2], central meridian to [-pi, 2*pi], scale factor to [0.3, 3]. For example, a
        // scale factor of 0 becomes 0.3.
        if (_latitude_of_origin < ((-Math.PI) / 2))
        {
            _latitude_of_origin = ((-Math.PI) / 2);
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
        }
        else if (_latitude_of_origin > ((Math.PI) / 2))
        {
            _latitude_of_origin = ((Math.PI) / 2);
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
        }

        if (_central_meridian < -Math.PI)
        {
            _central_meridian = -Math.PI;
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
        }
        else if (_central_meridian > (2 * Math.PI))
        {
            _central_meridian = (2 * Math.PI);
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
        }

        if (_scale_factor < 0.3)
        {
            _scale_factor = 0.3;
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_SCALEFACTOR_FIXED);
        }
        else if (_scale_factor > 3)
        {
            _scale_factor = 3;
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_SCALEFACTOR_FIXED);
        }

        // Stores the clamped values and rebuilds the derived state; without the datumChanged call,
        // FOrigin, FFalseShift and FScaleFactor would keep their previous settings.
        this.OriginLonLat = LorlaRel.NDK.Units.GisDefs.GisPoint(_central_meridian, _latitude_of_origin);
        this.FalseEastingNorthing = LorlaRel.NDK.Units.GisDefs.GisPoint(_false_easting, _false_northing);
        this.ScaleValue = _scale_factor;
        this.datumChanged();
    }

    /// <inheritdoc/>
    public override TGIS_Coordinate Projected([System.Runtime.InteropServices.In]  TGIS_Coordinate _coords)
    {
        double b = default(double);
        
        double c = default(double);
        
        double e = default(double);
        
        double f = default(double);
        
        TGIS_Coordinate i = default(TGIS_Coordinate);
        
        double n = default(double);
        
        double p = default(double);
        
        double r = default(double);
        
        double s = default(double);
        
        double t = default(double);
        
        double w = default(double);
        
        double x = default(double);
        
        double y = default(double);
        
        double z = default(double);
        
        double m = default(double);
        
        double bc = default(double);
        
        double bd = default(double);
        
        double bl = default(double);
        
        double by = default(double);
        
        double cb = default(double);
        
        double cc = default(double);
        
        double ch = default(double);
        
        double ci = default(double);
        
        double cp = default(double);
        
        double cx = default(double);
        
        double cy = default(double);
        
        double dc = default(double);
        
        double cq = default(double);
        
        double dx = default(double);
        
        double dy = default(double);
        
        double fs = default(double);
        
        double hi = default(double);
        
        TGIS_Coordinate hr = _coords;
        this.FErrorCnt = 0;
        // Latitude outside [-pi/2, pi/2] is clamped with a message, and a longitude above pi is
        // shifted down by one turn.
        if (hr.Y < ((-Math.PI) / 2))
        {
            hr.Y = ((-Math.PI) / 2);
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
        }
        else if (hr.Y > ((Math.PI) / 2))
        {
            hr.Y = ((Math.PI) / 2);
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
        }

        if (hr.X > Math.PI)
        {
            hr.X -= 2 * Math.PI;
        }
        
        // Longitudes more than pi/2 from the origin are compared again on the 0 to 2*pi circle, so
        // points just across the antimeridian are not clamped. Example: origin 3.0 and longitude
        // -3.0 give hi = 3.283 - 3.0 = 0.283, within pi/2, so nothing changes. Only a real offset
        // beyond pi/2 moves the longitude to the origin plus or minus pi/2, with a message.
        if ((hr.X < (this.Origin.X - ((Math.PI) / 2))) || (hr.X > (this.Origin.X + ((Math.PI) / 2))))
        {
            if (hr.X < 0)
            {
                hi = hr.X + (2 * Math.PI);
            }
            else
            {
                hi = hr.X;
            }

            if (this.Origin.X < 0)
            {
                fs = this.Origin.X + (2 * Math.PI);
            }
            else
            {
                fs = this.Origin.X;
            }

            hi -= fs;
            if (hi > Math.PI)
            {
                hi -= 2 * Math.PI;
            }
            else if (hi < -Math.PI)
            {
                hi += 2 * Math.PI;
            }

            if (hi < -((Math.PI) / 2))
            {
                hr.X = this.Origin.X - ((Math.PI) / 2);
                this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
            }
            else if (hi > ((Math.PI) / 2))
            {
                hr.X = this.Origin.X + ((Math.PI) / 2);
                this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
            }
        }

        // b is the longitude offset from the central meridian and is the expansion variable of
        // both series below.
        b = hr.X - this.Origin.X;
        if (Math.Abs(b) > 0.15707963267948966)
        {
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_PRJ_DISTORTED);
        }

        // Wraps the offset by one turn; in the example above, b = -6.0 becomes about 0.283. An
        // offset smaller than 2e-10 is then treated as exactly 0.
        if (b > Math.PI)
        {
            b -= 2 * Math.PI;
        }
        
        if (b < -Math.PI)
        {
            b += 2 * Math.PI;
        }
        
        if (Math.Abs(b) < 2e-10)
        {
            b = 0;
        }

        // Powers of cos(lat): n is cos, p is cos^2, r is cos^3, s is cos^5 and t is cos^7. They
        // scale the successive terms of both series.
        z = Elrevia.Delphi.Units.System.Sin(hr.Y);
        n = Elrevia.Delphi.Units.System.Cos(hr.Y);
        p = n * n;
        r = p * n;
        s = r * p;
        t = s * p;
        m = hr.Y;
        {
            // Powers of tan(lat): c is tan^2, bd is tan^4 and by is tan^6. x is reused below for
            // e^3, so these powers have to be computed first.
            double s2 = Math.Tan(m);
            x = s2;
            c = x * x;
            bc = c * x;
            bd = bc * x;
            bl = bd * x;
            by = bl * x;
            // e is Ellipsoid.EcntrMinor times cos^2(lat), and w, x and y hold its 2nd to 4th
            // powers.
            e = this.Ellipsoid.EcntrMinor * p;
            w = e * e;
            x = w * e;
            y = x * e;
            f = this.PrimeVerticalRadius(hr.Y);
            dx = this.MeridianArcLength(hr.Y);
            dy = this.MeridianArcLength(this.Origin.Y);
            // cb is the scaled arc from the origin latitude to the point, so at b = 0 the northing
            // is the false northing plus cb.
            cb = (dx - dy) * this.ScaleFactor;
            cc = f * z * n * this.ScaleFactor / 2;
            ch = f * z * r * this.ScaleFactor * (5 - c + (9 * e) + (4 * w)) / 24;
            ci = f * z * s * this.ScaleFactor * (61 - (58 * c) + bd + (270 * e) - (330 * c * e) + (445 * w) + (324 * x) - (680 * c * w) + (88 * y) - (600 * c * x) - (192 * c * y)) / 720;
            cp = f * z * t * this.ScaleFactor * (1385 - (3111 * c) + (543 * bd) - by) / 40320;
            // Northing uses even powers of b up to the 8th, and easting uses odd powers up to the
            // 7th. At the central meridian the easting equals the false easting exactly.
            i.Y = this.FalseShift.Y + cb + (Math.Pow(b, 2) * cc) + (Math.Pow(b, 4) * ch) + (Math.Pow(b, 6) * ci) + (Math.Pow(b, 8) * cp);
            cx = f * n * this.ScaleFactor;
            cy = f * r * this.ScaleFactor * (1 - c + e) / 6;
            dc = f * s * this.ScaleFactor * (5 - (18 * c) + bd + (14 * e) - (58 * c * e) + (13 * w) + (4 * x) - (64 * c * w) - (24 * c * x)) / 120;
            cq = f * t * this.ScaleFactor * (61 - (479 * c) + (179 * bd) - by) / 5040;
            i.X = this.FalseShift.X + (b * cx) + (Math.Pow(b, 3) * cy) + (Math.Pow(b, 5) * dc) + (Math.Pow(b, 7) * cq);
            // Height is passed through unchanged.
            i.Z = hr.Z;
            return i;
        }
    }

    /// <inheritdoc/>
    public override TGIS_Coordinate Unprojected([System.Runtime.InteropServices.In]  TGIS_Coordinate _coords)
    {
        TGIS_Coordinate i = default(TGIS_Coordinate);
        
        double b = default(double);
        
        double c = default(double);
        
        double e = default(double);
        
        double f = default(double);
        
        int n = default(int);
        
        double p = default(double);
        
        double r = default(double);
        
        double s = default(double);
        
        double t = default(double);
        
        double w = default(double);
        
        double x = default(double);
        
        double y = default(double);
        
        double z = default(double);
        
        double c_1 = default(double);
        
        double v = default(double);
        
        double u = default(double);
        
        double cb = default(double);
        
        double cc = default(double);
        
        double ch = default(double);
        
        double cx = default(double);
        
        double lonOffset = default(double);
        
        TGIS_Coordinate cy = _coords;
        this.FErrorCnt = 0;
        // Inputs outside the extents measured in datumChanged throw, with the offending value
        // formatted to 15 significant digits in the message; nothing is clamped here. Easting is
        // checked first, then northing.
        if ((cy.X < (this.FalseShift.X - this.Delta.X)) || (cy.X > (this.FalseShift.X + this.Delta.X)))
        {
            b = cy.X;
            string _str = Elrevia.Vcl.Units.SysUtils.FloatToStrF(b, Elrevia.Vcl.TFloatFormat.ffGeneral, 15, 0);
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_INVALID, _str, 0);
        }

        if ((cy.Y < (this.FalseShift.Y - this.Delta.Y)) || (cy.Y > (this.FalseShift.Y + this.Delta.Y)))
        {
            b = cy.Y;
            string _str = Elrevia.Vcl.Units.SysUtils.FloatToStrF(b, Elrevia.Vcl.TFloatFormat.ffGeneral, 15, 0);
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_INVALID, _str, 0);
        }

        // c is the arc from the equator to the footpoint latitude: the origin's arc plus the
        // northing offset divided by the scale. The starting guess divides c by the meridian
        // radius at the equator.
        c = this.MeridianArcLength(this.Origin.Y) + (cy.Y - this.FalseShift.Y) / this.ScaleFactor;
        e = this.MeridianRadius(0);
        b = c / e;
        n = 5;
        // Runs exactly five Newton steps with no convergence test. Each step adds the remaining
        // arc error divided by the meridian radius, which is the rate of change of arc with
        // latitude.
        do {
            x = this.MeridianArcLength(b);
            e = this.MeridianRadius(b);
            b += (c - x) / e;
            n--;
        } while (!(n == 0));
        // Values at the footpoint b: r is cos, s is tan, c_1 is tan^2 and v is tan^4. f is
        // Ellipsoid.EcntrMinor times cos^2, with u, t and w as its 2nd to 4th powers.
        e = this.MeridianRadius(b);
        p = this.PrimeVerticalRadius(b);
        r = Elrevia.Delphi.Units.System.Cos(b);
        s = Math.Tan(b);
        c_1 = s * s;
        v = c_1 * c_1;
        f = this.Ellipsoid.EcntrMinor * Math.Pow(r, 2);
        u = f * f;
        t = u * f;
        w = t * f;
        // z is the easting offset from the false easting. Offsets under 0.0001 in coordinate units
        // become 0, so such points get a longitude offset of exactly 0.
        z = cy.X - this.FalseShift.X;
        if (Math.Abs(z) < 0.0001)
        {
            z = 0;
        }

        // Latitude is the footpoint latitude corrected by even powers of z. ch, cb and cc are
        // reassigned for the longitude terms after i.Y is computed, so that line has to stay
        // before their reassignment.
        y = s / (2 * e * p * Math.Pow(this.ScaleFactor, 2));
        ch = s * (5 + (3 * c_1) + f - (4 * Math.Pow(f, 2)) - (9 * c_1 * f)) / (24 * e * Math.Pow(p, 3) * Math.Pow(this.ScaleFactor, 4));
        cb = s * (61 + (90 * c_1) + (46 * f) + (45 * v) - (252 * c_1 * f) - (3 * u) + (100 * t) - (66 * c_1 * u) - (90 * v * f) + (88 * w) + (225 * v * u) + (84 * c_1 * t) - (192 * c_1 * w)) / (720 * e * Math.Pow(p, 5) * Math.Pow(this.ScaleFactor, 6));
        cc = s * (1385 + (3633 * c_1) + (4095 * v) + (1575 * Math.Pow(s, 6))) / (40320 * e * Math.Pow(p, 7) * Math.Pow(this.ScaleFactor, 8));
        i.Y = b - (Math.Pow(z, 2) * y) + (Math.Pow(z, 4) * ch) - (Math.Pow(z, 6) * cb) + (Math.Pow(z, 8) * cc);
        // The longitude offset uses odd powers of z and is added to the origin meridian.
        cx = 1 / (p * r * this.ScaleFactor);
        ch = (1 + (2 * c_1) + f) / (6 * Math.Pow(p, 3) * r * Math.Pow(this.ScaleFactor, 3));
        cb = (5 + (6 * f) + (28 * c_1) - (3 * u) + (8 * c_1 * f) + (24 * v) - (4 * t) + (4 * c_1 * u) + (24 * c_1 * t)) / (120 * Math.Pow(p, 5) * r * Math.Pow(this.ScaleFactor, 5));
        cc = (61 + (662 * c_1) + (1320 * v) + (720 * Math.Pow(s, 6))) / (5040 * Math.Pow(p, 7) * r * Math.Pow(this.ScaleFactor, 7));
        lonOffset = (z * cx) - (Math.Pow(z, 3) * ch) + (Math.Pow(z, 5) * cb) - (Math.Pow(z, 7) * cc);
        i.X = this.Origin.X + lonOffset;
        // Longitude is wrapped into [-pi, pi] and latitude clamped to [-pi/2, pi/2] without a
        // correction message.
        if (i.X > Math.PI)
        {
            i.X -= 2 * Math.PI;
        }

        if (i.X < -Math.PI)
        {
            i.X += 2 * Math.PI;
        }

        if (i.Y > ((Math.PI) / 2))
        {
            i.Y = ((Math.PI) / 2);
        }

        if (i.Y < ((-Math.PI) / 2))
        {
            i.Y = ((-Math.PI) / 2);
        }

        // The distortion message depends on the computed offset from the central meridian, not on
        // the wrapped longitude.
        if (Math.Abs(lonOffset) > 0.15707963267948966)
        {
            this.setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_PRJ_DISTORTED);
        }

        i.Z = cy.Z;
        return i;
    }

    /// <summary>
    /// <para>
    /// Proxy metaclass class.
    /// </para>
    /// </summary>
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class TransverseMercatorFactory : TGIS_ProjectionAbstract.ProjectionClassType
    {
        /// <summary>
        /// Single factory instance, created by the static constructor below.
        /// </summary>
        public static TGIS_ProjectionTransverseMercator.TransverseMercatorFactory Instance47;

        /// <summary>
        /// <para>
        /// Constructor.
        /// </para>
        /// </summary>
        public TransverseMercatorFactory(
        ) : base()
        {
            // Ties the factory to this projection type and to the base ProjectionClassType
            // instance as its parent.
            FInstanceTypeHandle = typeof(TGIS_ProjectionTransverseMercator).TypeHandle;
            FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
        }

        static TransverseMercatorFactory()
        {
            // Creating the instance also forces the projection's static constructor, which in turn
            // runs the GisProjections unit's.
            Instance47 = new LorlaRel.NDK.TGIS_ProjectionTransverseMercator.TransverseMercatorFactory();
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionTransverseMercator).TypeHandle);
        }

        /// <inheritdoc/>
        public override object CreateObject()
        {
            // Each call returns a new projection from the parameterless constructor, starting with
            // origin (0,0), no false shift and scale 1.
            object result = new TGIS_ProjectionTransverseMercator();
            return result;
        }
    }

}

}
