/*
 * Produces UTM coordinates by reconfiguring an owned Transverse Mercator instance on every call
 * and delegating the conversion to it. Each Projected or Unprojected call resets the origin, the
 * 500000 false easting and the 0.9996 scale. It then derives the central meridian from the zone
 * number and the false northing from the hemisphere, copies the datum across and calls the inner
 * SetUp before converting. The zone comes from SetUp or, when it is 0, from DetermineZone applied
 * to the point being projected; the zone's sign records the hemisphere. Inputs and results outside
 * fixed UTM ranges raise EGIS_Exception instead of being clamped.
 */
namespace LorlaRel.NDK {
using System;

/// <summary>
/// UTM projection based on transverse Mercator algorithm (NDK version).
/// </summary>
[Elrevia.Delphi.TUnitName(@"LorlaRel.NDK.GisProjections")]
public class TGIS_ProjectionUTM : TGIS_ProjectionAbstract, System.IDisposable
{
    /// <summary>
    /// Owned inner projection, reconfigured on every call and freed by Dispose.
    /// </summary>
    internal TGIS_ProjectionTransverseMercator TransverseMercator;
    /// <summary>
    /// Guards Dispose so the inner projection is freed only once.
    /// </summary>
    protected internal bool Disposed_;

    /// <summary>
    /// <para>
    /// Create instance.
    /// </para>
    /// </summary>
    public TGIS_ProjectionUTM() : base() 
    {
        TransverseMercator = new TGIS_ProjectionTransverseMercator();
        datumChanged();
    }

    static TGIS_ProjectionUTM()
    {
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
    }

    /// <inheritdoc/>
    protected internal override string getCode()
    {
        string result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode(@"VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBVAFQATQBfAEMATwBEAEUA"));
        return result;
    }

    /// <inheritdoc/>
    protected internal override string getDescription()
    {
        string result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode(@"VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBVAFQATQBfAEQARQBTAEMA"));
        return result;
    }

    /// <inheritdoc/>
    protected internal override TGIS_ProjectionParameterSet getParametersSet()
    {
        // Only the zone is a user parameter; Projected and Unprojected fix the origin, false shift
        // and scale themselves.
        TGIS_ProjectionParameterSet result = TGIS_ProjectionParameterSet.gppZone;
        return result;
    }

    /// <summary>
    /// Chooses a zone for a point whose longitude Projected has already moved into [0, 2*pi]
    /// radians, and stores it in FZone, negated for southern latitudes. c and e hold the longitude
    /// and latitude in degrees for the special-area tests.
    /// </summary>
    internal void DetermineZone([System.Runtime.InteropServices.In]  TGIS_Coordinate b)
    {
        const double RAD2DEG = 180 / Math.PI;
        
        double c = default(double);
        
        double e = default(double);
        
        int f = default(int);
        
        double i = b.X;
        {
            double s4 = i;
            double s3 = s4 * RAD2DEG;
            c = s3;
            double s2 = b.Y;
            double s1 = s2 * RAD2DEG;
            e = s1;
            // The argument is the longitude in degrees divided by 6, offset by 31 below pi and by
            // -29 from pi on, plus 5e-08. For example, 15 degrees gives 33.5 and 237 degrees gives
            // 10.5. Results above 60 wrap to 1.
            if (b.X < Math.PI)
            {
                f = (int)(Elrevia.Delphi.Units.System.baj(31 + ((180 * b.X) / (6 * Math.PI)) + (5e-08)));
            }
            else
            {
                f = (int)(Elrevia.Delphi.Units.System.baj(((180 * b.X) / (6 * Math.PI)) - 29 + (5e-08)));
            }

            if (f > 60)
            {
                f = 1;
            }

            // Fixed latitude and longitude boxes override the computed zone. The tests run in
            // order, so where boxes overlap the later one wins: latitude 60 with longitude 2.5
            // degrees first gets 31, then 32.
            if ((e > 55) && (e < 64) && (c > -1) && (c < 3))
            {
                f = 31;
            }

            if ((e > 55) && (e < 64) && (c > 2) && (c < 12))
            {
                f = 32;
            }

            if ((e > 71) && (c > -1) && (c < 9))
            {
                f = 31;
            }

            if ((e > 71) && (c > 8) && (c < 21))
            {
                f = 33;
            }

            if ((e > 71) && (c > 20) && (c < 33))
            {
                f = 35;
            }

            if ((e > 71) && (c > 32) && (c < 42))
            {
                f = 37;
            }

            // A positive Zone already set is kept when it is within one of the computed zone,
            // including the 1/60 wrap. Otherwise an exception reports the rejected Zone.
            if (Zone > 0)
            {
                if ((f == 1) && (Zone == 60))
                {
                    f = Zone;
                }
                else if ((f == 60) && (Zone == 1))
                {
                    f = Zone;
                }
                else if (((f - 1) <= Zone) && (Zone <= (f + 1)))
                {
                    f = Zone;
                }
                else
                {
                    throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ZONE_OVERRIDEERROR, "", Zone);
                }
            }

            // The sign encodes the hemisphere, with latitude 0 counted as north; Unprojected reads
            // it to choose the false northing.
            if (b.Y >= 0)
            {
                FZone = f;
            }
            else
            {
                FZone = -f;
            }
        }
    }

    public virtual void Dispose()
    {
        if (!Disposed_)
        {
            TransverseMercator.Free();
            Disposed_ = true;
        }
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
        base.SetUp(_central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2);
        // Rejects zones whose magnitude exceeds 60. Zero passes and leads Projected to call
        // DetermineZone; a negative zone marks the southern hemisphere for Unprojected.
        if ((Math.Abs(_zone) < 0) || (Math.Abs(_zone) > 60))
        {
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ZONE_INVALID, "", _zone);
        }

        FZone = _zone;
        datumChanged();
    }

    /// <inheritdoc/>
    public override TGIS_Coordinate Projected([System.Runtime.InteropServices.In]  TGIS_Coordinate _coords)
    {
        double b = default(double);
        
        double c = default(double);
        
        TGIS_Coordinate e = default(TGIS_Coordinate);
        
        TGIS_Coordinate f = _coords;
        // Origin, false easting and scale are reapplied on every call before they are passed to
        // the inner projection.
        this.FErrorCnt = 0;
        this.FOrigin.Y = 0;
        this.FOrigin.X = 0;
        this.FFalseShift.X = 500000;
        this.FFalseShift.Y = 0;
        this.FScaleFactor = 0.9996;
        // Latitude beyond a fixed bound and longitude outside [-pi, 2*pi] throw. Negative
        // longitudes then move up one turn, so -2.0 becomes about 4.283, the range DetermineZone
        // expects.
        if ((f.Y < -1.4748032179352084) || (f.Y > 1.4748032179352084))
        {
            b = f.Y;
            string _str = Elrevia.Vcl.Units.SysUtils.FloatToStrF(b, Elrevia.Vcl.TFloatFormat.ffGeneral, 15, 0);
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_INVALID, _str, 0);
        }

        if ((f.X < (-Math.PI)) || (f.X > (2 * Math.PI)))
        {
            c = f.X;
            string _str = Elrevia.Vcl.Units.SysUtils.FloatToStrF(c, Elrevia.Vcl.TFloatFormat.ffGeneral, 15, 0);
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_INVALID, _str, 0);
        }

        if (f.X < 0)
        {
            f.X = f.X + (2 * Math.PI);
        }

        if (Zone == 0)
        {
            this.DetermineZone(f);
        }

        // Central meridian in degrees is 6*|Zone|-183 from zone 31 up and 6*|Zone|+177 below it.
        // Zone 33 gives 15 degrees, and zone 10 gives 237, which the inner datumChanged wraps to
        // -123.
        if (Math.Abs(Zone) >= 31)
        {
            this.FOrigin.X = ((6 * Math.Abs(Zone) - 183) * Math.PI) / 180;
        }
        else
        {
            this.FOrigin.X = ((6 * Math.Abs(Zone) + 177) * Math.PI) / 180;
        }

        // Southern points get a false northing of 10000000, so their northings can pass the range
        // check below.
        if (f.Y < 0)
        {
            this.FFalseShift.Y = 10000000;
        }
        else
        {
            this.FFalseShift.Y = 0;
        }

        // Copying the datum and calling SetUp here rebuilds the inner coefficients and extents for
        // this instance's datum and zone before each conversion.
        this.TransverseMercator.Datum = this.Datum;
        this.TransverseMercator.SetUp(this.FOrigin.X, this.FOrigin.Y, this.FalseShift.X, this.FalseShift.Y, 0, 0, 0, this.FScaleFactor, 0, 0, 0, 0, 0, 0, 0);
        e = this.TransverseMercator.Projected(f);
        // An easting outside [100000, 900000] or a northing outside [0, 10000000] is reported as
        // an invalid zone.
        if ((e.X < 100000) || (e.X > 900000))
        {
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ZONE_INVALID, "", Zone);
        }

        if ((e.Y < 0) || (e.Y > 10000000))
        {
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ZONE_INVALID, "", Zone);
        }

        e.Z = f.Z;
        return e;
    }

    /// <inheritdoc/>
    public override TGIS_Coordinate Unprojected([System.Runtime.InteropServices.In]  TGIS_Coordinate _coords)
    {
        double b = default(double);
        
        double c = default(double);
        
        TGIS_Coordinate e = default(TGIS_Coordinate);
        
        TGIS_Coordinate f = _coords;
        this.FErrorCnt = 0;
        this.FOrigin.Y = 0;
        this.FOrigin.X = 0;
        this.FFalseShift.X = 500000;
        this.FFalseShift.Y = 0;
        this.FScaleFactor = 0.9996;
        // Input easting and northing outside the same ranges that Projected enforces on its output
        // throw before any conversion.
        if ((f.X < 100000) || (f.X > 900000))
        {
            b = f.X;
            string _str = Elrevia.Vcl.Units.SysUtils.FloatToStrF(b, Elrevia.Vcl.TFloatFormat.ffGeneral, 15, 0);
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_INVALID, _str, 0);
        }

        if ((f.Y < 0) || (f.Y > 10000000))
        {
            c = f.Y;
            string _str = Elrevia.Vcl.Units.SysUtils.FloatToStrF(c, Elrevia.Vcl.TFloatFormat.ffGeneral, 15, 0);
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_INVALID, _str, 0);
        }

        // Uses the same zone-to-meridian rule as Projected plus 5e-08 radians. The hemisphere
        // comes from the sign of Zone here, because a northing alone cannot show it.
        if (Math.Abs(Zone) >= 31)
        {
            this.FOrigin.X = ((6 * Math.Abs(Zone) - 183) * Math.PI) / 180 + (5e-08);
        }
        else
        {
            this.FOrigin.X = ((6 * Math.Abs(Zone) + 177) * Math.PI) / 180 + (5e-08);
        }

        if (Zone < 0)
        {
            this.FFalseShift.Y = 10000000;
        }
        else
        {
            this.FFalseShift.Y = 0;
        }

        this.TransverseMercator.Datum = this.Datum;
        this.TransverseMercator.SetUp(this.Origin.X, this.Origin.Y, this.FalseShift.X, this.FalseShift.Y, 0, 0, 0, this.ScaleFactor, 0, 0, 0, 0, 0, 0, 0);
        e = this.TransverseMercator.Unprojected(f);
        // Latitudes outside an asymmetric pair of fixed bounds are rejected as an invalid zone.
        if ((e.Y < -1.4049900478554354) || (e.Y > 1.4748032179352084))
        {
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ZONE_INVALID, "", Zone);
        }

        e.Z = f.Z;
        return e;
    }

    /// <summary>
    /// <para>
    /// Proxy metaclass class.
    /// </para>
    /// </summary>
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class UtmFactory : TGIS_ProjectionAbstract.ProjectionClassType
    {
        /// <summary>
        /// Single factory instance, created by the static constructor below.
        /// </summary>
        public static TGIS_ProjectionUTM.UtmFactory Instance48;

        /// <summary>
        /// <para>
        /// Constructor.
        /// </para>
        /// </summary>
        public UtmFactory(
        ) : base()
        {
            FInstanceTypeHandle = typeof(TGIS_ProjectionUTM).TypeHandle;
            FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
        }

        static UtmFactory()
        {
            // Creating the instance also forces the UTM type's static constructor.
            Instance48 = new LorlaRel.NDK.TGIS_ProjectionUTM.UtmFactory();
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionUTM).TypeHandle);
        }

        /// <inheritdoc/>
        public override object CreateObject()
        {
            // Each call returns a new projection with its own inner Transverse Mercator instance.
            object result = new TGIS_ProjectionUTM();
            return result;
        }
    }

}

}
