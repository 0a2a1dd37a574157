/*
 * Defines three sphere-based map projections that share one pattern. SetUp clamps and stores the
 * central meridian (and, for TGIS_ProjectionEQC, the origin latitude) plus the false easting and
 * northing, then calls datumChanged. datumChanged derives one radius from opSemiMajor and
 * opEcntrMajor, sets XScale and YScale and picks the easting bounds. Projected clamps longitude
 * and latitude in radians, wraps the longitude difference from the origin and, in the two Eckert
 * classes, solves an auxiliary angle by Newton iteration before scaling; Unprojected clamps
 * easting and northing to the stored bounds, inverts the formulas and wraps the result back into
 * ±π and ±π/2. Each class has a nested factory whose static constructor builds a singleton and
 * forces the projection's static constructor, which in turn forces the GisProjections unit's
 * static constructor.
 */
namespace LorlaRel.NDK
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Projection whose forward transform finds an auxiliary angle θ from the latitude, then scales
    /// x by the longitude difference times 1 + cos θ and y by sin θ. XScale, YScale and the easting
    /// bounds are all rebuilt by datumChanged whenever the datum or the setup changes.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
    public class TGIS_ProjectionEckert4 : LorlaRel.NDK.TGIS_ProjectionAbstract
    {
        /// <summary>
        /// Multiplier for x: 0.4222382 times the radius from datumChanged. Projected multiplies it
        /// by the longitude difference and 1 + cos θ, and Unprojected divides by the same product.
        /// </summary>
        internal double XScale;
        /// <summary>
        /// Multiplier for y: 1.3265004 times the radius. Unprojected divides the northing by it to
        /// recover sin θ.
        /// </summary>
        internal double YScale;
        /// <summary>
        /// Only the X parts of the bounds are assigned in this class; they hold easting offsets
        /// relative to the false easting, and the Y parts take part in the northing window in
        /// Unprojected together with FDelta.Y.
        /// </summary>
        internal TGIS_Point EastingUpperBound;
        internal TGIS_Point EastingLowerBound;

        /// <summary>
        /// FDelta.Y is the slack added on both sides of the northing window in Unprojected. The
        /// bounds set here are overwritten by the closing datumChanged call, which with FOrigin.X =
        /// 0 picks the same symmetric pair.
        /// </summary>
        public TGIS_ProjectionEckert4()
            : base()
        {
            FOrigin.X = 0;
            FOrigin.Y = 0;
            EastingUpperBound.X = 16902288;
            FDelta.Y = 8451144;
            EastingLowerBound.X = -16902288;
            datumChanged();
        }

        /// <summary>
        /// Forces the GisProjections unit's static constructor to run before this type is used.
        /// </summary>
        static TGIS_ProjectionEckert4()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
        }

        /// <summary>
        /// Returns what Elrevia.Delphi.Units.System.bah yields for the GisProjections unit type and
        /// a key decoded from the Base64 literal; getDescription works the same way with a second
        /// key.
        /// </summary>
        protected internal override string getCode()
        {
            string result;
            result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBFAEMANABfAEMATwBEAEUA"));
            return result;
        }

        protected internal override string getDescription()
        {
            string result;
            result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBFAEMANABfAEQARQBTAEMA"));
            return result;
        }

        /// <summary>
        /// Reports which SetUp arguments this projection uses: central meridian, false easting and
        /// false northing. SetUp ignores the origin latitude and all other arguments beyond passing
        /// them to the base.
        /// </summary>
        protected internal override TGIS_ProjectionParameterSet getParametersSet()
        {
            TGIS_ProjectionParameterSet result;
            result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing;
            return result;
        }

        /// <summary>
        /// Runs the base datum update first so opSemiMajor and opEcntrMajor are current, then
        /// rebuilds both scales and the easting bounds.
        /// </summary>
        protected internal override void datumChanged()
        {
            double meanRadius;
            double eccCubed;
            double eccSquared;
            base.datumChanged();
            // Radius series: opSemiMajor times (1 − opEcntrMajor/6 − 17·opEcntrMajor²/360 −
            // 67·opEcntrMajor³/3024). With opEcntrMajor = 0 the radius equals opSemiMajor.
            eccSquared = (opEcntrMajor * opEcntrMajor);
            eccCubed = (eccSquared * opEcntrMajor);
            meanRadius = (opSemiMajor * (1 - (opEcntrMajor / 6) - ((17 * eccSquared) / 360) - ((67 * eccCubed) /
              3024)));
            XScale = 0.4222382 * meanRadius;
            YScale = 1.3265004 * meanRadius;
            // Fixed easting limits are chosen by the sign of the central meridian. A positive
            // origin shortens the upper limit, a negative one shortens the lower limit, and a zero
            // origin keeps them symmetric.
            if (FOrigin.X > 0)
            {
                EastingUpperBound.X = 16808386;
                EastingLowerBound.X = -16902288;
            }
            else
                if (FOrigin.X < 0)
                {
                    EastingUpperBound.X = 16902288;
                    EastingLowerBound.X = -16808386;
                }
                else
                {
                    EastingUpperBound.X = 16902288;
                    EastingLowerBound.X = -16902288;
                }
        }

        /// <summary>
        /// Order matters. The error count is cleared first, the raw values go to the base, and the
        /// corrected meridian and false shifts are stored before datumChanged recomputes the bounds
        /// from FOrigin.X.
        /// </summary>
        public override void SetUp(double _central_meridian, double _latitude_of_origin, double _false_easting, double _false_northing, double _standard_parallel_1, double _standard_parallel_2, int _zone, double _scale_factor, double _longitude_of_center, double _latitude_of_center, double _azimuth, double _longitude_of_point_1, double _latitude_of_point_1, double _longitude_of_point_2, double _latitude_of_point_2)
        {
            FErrorCnt = 0;
            base.SetUp(_central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2);
            // Range repair for the meridian: a value below −π is replaced by +π, one above 2π by
            // 2π, and anything then above π is shifted down by 2π. Examples: 4 becomes 4 − 2π ≈
            // −2.283, 7 becomes 2π and then 0, −4 becomes π and stays π.
            if (_central_meridian < (-Math.PI))
            {
                _central_meridian = Math.PI;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
            }
            else
                if (_central_meridian > (2 * Math.PI))
                {
                    _central_meridian = 2 * Math.PI;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
                }
            if (_central_meridian > (Math.PI))
            {
                _central_meridian -= 2 * Math.PI;
            }
            FOrigin.X = _central_meridian;
            FFalseShift.X = _false_easting;
            FFalseShift.Y = _false_northing;
            // Must come last: the easting bounds depend on the FOrigin.X just stored.
            datumChanged();
        }

        /// <summary>
        /// Forward transform from radians to projected units. It works on a copy of the input, and
        /// Z is carried over untouched.
        /// </summary>
        public override TGIS_Coordinate Projected([In()] TGIS_Coordinate _coords)
        {
            LorlaRel.NDK.TGIS_Coordinate result = default (LorlaRel.NDK.TGIS_Coordinate);
            double step;
            double sinLat;
            double cosTheta;
            double value;
            double sinTheta;
            double tolerance;
            double deltaLon;
            TGIS_Coordinate coords;
            coords = _coords;
            // Each call starts with a cleared error count, so any messages set below refer to this
            // call only.
            FErrorCnt = 0;
            if (coords.Y < (-Math.PI / 2))
            {
                coords.Y = -Math.PI / 2;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
            }
            else
                if (coords.Y > (Math.PI / 2))
                {
                    coords.Y = Math.PI / 2;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
                }
            // Longitude is accepted up to 2π, not only π; the wrap of the difference below brings
            // such inputs back into range.
            if (coords.X < (-Math.PI))
            {
                coords.X = -Math.PI;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
            }
            else
                if (coords.X > (2 * Math.PI))
                {
                    coords.X = 2 * Math.PI;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
                }
            // The Newton start value is half the latitude. sin of the latitude is the fixed
            // right-hand side of the equation being solved.
            sinLat = Math.Sin(coords.Y);
            result.Y = coords.Y / 2;
            step = 1;
            tolerance = 0.000000000485;
            // The difference from the origin gets one wrap in each direction, so it ends within ±π
            // as long as the raw difference stays within ±3π.
            deltaLon = coords.X - Origin.X;
            if (deltaLon > Math.PI)
            {
                deltaLon -= 2 * Math.PI;
            }
            if (deltaLon < (-Math.PI))
            {
                deltaLon += 2 * Math.PI;
            }
            // Newton iteration on f(θ) = θ + sinθ·cosθ + 2·sinθ − 3.5707963267948966·sin φ. It
            // stops once a step's magnitude is at or below the tolerance.
            while (Math.Abs(step) > tolerance)
            {
                sinTheta = Math.Sin(result.Y);
                cosTheta = Math.Cos(result.Y);
                value = result.Y + sinTheta * cosTheta + (2 * sinTheta);
                // Derivative of f: 1 + cos²θ − sin²θ + 2·cosθ, which simplifies to 2·cosθ·(1 +
                // cosθ), the denominator used here.
                step = -(value - 3.5707963267948966 * sinLat) / (2 * cosTheta * (1 + cosTheta));
                result.Y += step;
            }
            // Worked case: at latitude 0, sin φ = 0 and the start θ = 0 give value 0 and step 0.
            // The loop ends after one pass, and x = 2·XScale·Δλ + false easting while y = false
            // northing.
            result.X = XScale * deltaLon * (1 + Math.Cos(result.Y)) + FFalseShift.X;
            result.Y = YScale * Math.Sin(result.Y) + FFalseShift.Y;
            result.Z = coords.Z;
            return result;
        }

        /// <summary>
        /// Inverse transform from projected units back to radians. Inputs outside the window set by
        /// the bounds are pulled onto its limits, with an error message, before inversion.
        /// </summary>
        public override TGIS_Coordinate Unprojected([In()] TGIS_Coordinate _coords)
        {
            double ratio;
            double sinPhi;
            double phi;
            double cosPhi;
            double value;
            LorlaRel.NDK.TGIS_Coordinate result = default (LorlaRel.NDK.TGIS_Coordinate);
            double dx;
            double northing;
            double easting;
            TGIS_Coordinate coords;
            coords = _coords;
            FErrorCnt = 0;
            // The northing window is widened by |FDelta.Y| on each side, so a negative FDelta.Y
            // acts the same as a positive one.
            dx = FDelta.Y;
            if (dx < 0)
            {
                dx = -dx;
            }
            // Easting limits are absolute: false easting plus the relative bounds chosen in
            // datumChanged.
            if (coords.X < (FalseShift.X + EastingLowerBound.X))
            {
                coords.X = FalseShift.X + EastingLowerBound.X;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED);
            }
            else
                if (coords.X > (FalseShift.X + EastingUpperBound.X))
                {
                    coords.X = FalseShift.X + EastingUpperBound.X;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED);
                }
            // Below the lower window a northing is reset to false northing plus the lower bound's
            // Y part without the slack, and likewise at the top.
            if (coords.Y < (FalseShift.Y + EastingLowerBound.Y - dx))
            {
                coords.Y = FalseShift.Y + EastingLowerBound.Y;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED);
            }
            else
                if (coords.Y > (FalseShift.Y + EastingUpperBound.Y + dx))
                {
                    coords.Y = FalseShift.Y + EastingUpperBound.Y;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED);
                }
            northing = coords.Y - FFalseShift.Y;
            easting = coords.X - FFalseShift.X;
            // sin θ is recovered from the northing. It is clamped to [−1, 1] so ArcSin gets a
            // valid argument even for northings inside the slack but beyond the projection's
            // extent.
            ratio = northing / YScale;
            if (ratio > 1)
                ratio = 1;
            else
                if (ratio < (-1))
                    ratio = -1;
            phi = Elrevia.Vcl.Units.Math.ArcSin(ratio);
            sinPhi = Math.Sin(phi);
            cosPhi = Math.Cos(phi);
            // The same expression as the forward equation's left side. Dividing it by the constant
            // gives sin of the latitude.
            value = phi + sinPhi * cosPhi + 2 * sinPhi;
            result.Y = Elrevia.Vcl.Units.Math.ArcSin(value / 3.5707963267948966);
            // This inverts x = XScale·Δλ·(1 + cos θ). With θ = ±π/2 the divisor is XScale, so it
            // never becomes zero for a nonzero radius.
            result.X = FOrigin.X + easting / (XScale * (1 + cosPhi));
            if (result.Y > (Math.PI / 2))
            {
                result.Y = Math.PI / 2;
            }
            else
                if (result.Y < (-Math.PI / 2))
                {
                    result.Y = -Math.PI / 2;
                }
            // One wrap in each direction brings a longitude that overshot by up to 2π back into
            // range. The hard clamp that follows handles anything still outside ±π.
            if (result.X > Math.PI)
            {
                result.X = result.X - (2 * Math.PI);
            }
            if (result.X < (-Math.PI))
            {
                result.X = result.X + (2 * Math.PI);
            }
            if (result.X > Math.PI)
            {
                result.X = Math.PI;
            }
            else
                if (result.X < (-Math.PI))
                {
                    result.X = -Math.PI;
                }
            result.Z = coords.Z;
            return result;
        }

        /// <summary>
        /// Factory registered as a class type for the abstract projection. Its parent link is the
        /// base factory's Instance, and CreateObject builds a fresh projection each time.
        /// </summary>
        [ComVisible(false)]
        [System.CLSCompliant(false)]
        public class Eckert4Factory : LorlaRel.NDK.TGIS_ProjectionAbstract.ProjectionClassType
        {
            /// <summary>
            /// Singleton created by the static constructor below.
            /// </summary>
            public static LorlaRel.NDK.TGIS_ProjectionEckert4.Eckert4Factory Instance29;

            public Eckert4Factory()
                : base()
            {
                FInstanceTypeHandle = typeof(TGIS_ProjectionEckert4).TypeHandle;
                FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
            }

            /// <summary>
            /// Creates the singleton, then forces the projection's static constructor, which in
            /// turn forces the GisProjections unit's.
            /// </summary>
            static Eckert4Factory()
            {
                Instance29 = new LorlaRel.NDK.TGIS_ProjectionEckert4.Eckert4Factory();
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionEckert4).TypeHandle);
            }

            public override object CreateObject()
            {
                object result;
                result = new TGIS_ProjectionEckert4();
                return result;
            }
        }
    }

    /// <summary>
    /// Projection whose forward transform solves θ + sin θ for an auxiliary angle, then maps x to
    /// the longitude difference times 1 + cos θ and y linearly to θ. It shares the clamping, bounds
    /// and factory pattern of the class above.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
    public class TGIS_ProjectionEckert6 : LorlaRel.NDK.TGIS_ProjectionAbstract
    {
        internal double XScale;
        internal double YScale;
        internal TGIS_Point EastingUpperBound;
        internal TGIS_Point EastingLowerBound;

        /// <summary>
        /// As in the Eckert4 constructor, the bounds written here are replaced by datumChanged, and
        /// with a zero origin it writes the same values.
        /// </summary>
        public TGIS_ProjectionEckert6()
            : base()
        {
            FOrigin.X = 0;
            FOrigin.Y = 0;
            EastingUpperBound.X = 17653838;
            FDelta.Y = 8826919;
            EastingLowerBound.X = -17653838;
            datumChanged();
        }

        static TGIS_ProjectionEckert6()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
        }

        protected internal override string getCode()
        {
            string result;
            result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBFAEMANgBfAEMATwBEAEUA"));
            return result;
        }

        protected internal override string getDescription()
        {
            string result;
            result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBFAEMANgBfAEQARQBTAEMA"));
            return result;
        }

        protected internal override TGIS_ProjectionParameterSet getParametersSet()
        {
            TGIS_ProjectionParameterSet result;
            result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing;
            return result;
        }

        /// <summary>
        /// The radius comes from the same series as the other classes. Note that YScale here is the
        /// reciprocal of XScale, not a separate y multiplier.
        /// </summary>
        protected internal override void datumChanged()
        {
            double eccSquared;
            double eccCubed;
            double meanRadius;
            base.datumChanged();
            eccSquared = (opEcntrMajor * opEcntrMajor);
            eccCubed = (eccSquared * opEcntrMajor);
            meanRadius = (opSemiMajor * (1 - (opEcntrMajor / 6) - ((17 * eccSquared) / 360) - ((67 * eccCubed) /
              3024)));
            // XScale is the radius divided by the square root of the literal. Both x and y in
            // Projected use it: y = 2·XScale·θ.
            XScale = meanRadius / Math.Sqrt(5.141592653589793);
            YScale = 1 / XScale;
            // Bounds are chosen by the sign of FOrigin.X, as in the Eckert4 class, but with this
            // projection's literals; the two sides are not exact mirrors when the origin is
            // positive.
            if (FOrigin.X > 0)
            {
                EastingUpperBound.X = 17555761;
                EastingLowerBound.X = -17653839;
            }
            else
                if (FOrigin.X < 0)
                {
                    EastingUpperBound.X = 17653838;
                    EastingLowerBound.X = -17555761;
                }
                else
                {
                    EastingUpperBound.X = 17653838;
                    EastingLowerBound.X = -17653838;
                }
        }

        /// <summary>
        /// Same meridian repair and ordering as the Eckert4 SetUp. Only the meridian and the false
        /// shifts are stored, and datumChanged must run last because the bounds depend on
        /// FOrigin.X.
        /// </summary>
        public override void SetUp(double _central_meridian, double _latitude_of_origin, double _false_easting, double _false_northing, double _standard_parallel_1, double _standard_parallel_2, int _zone, double _scale_factor, double _longitude_of_center, double _latitude_of_center, double _azimuth, double _longitude_of_point_1, double _latitude_of_point_1, double _longitude_of_point_2, double _latitude_of_point_2)
        {
            FErrorCnt = 0;
            base.SetUp(_central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2);
            if (_central_meridian < (-Math.PI))
            {
                _central_meridian = Math.PI;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
            }
            else
                if (_central_meridian > (2 * Math.PI))
                {
                    _central_meridian = 2 * Math.PI;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
                }
            if (_central_meridian > (Math.PI))
            {
                _central_meridian -= 2 * Math.PI;
            }
            FOrigin.X = _central_meridian;
            FFalseShift.X = _false_easting;
            FFalseShift.Y = _false_northing;
            datumChanged();
        }

        /// <summary>
        /// Forward transform with the same latitude and longitude clamping as the Eckert4 class. Z
        /// passes through.
        /// </summary>
        public override TGIS_Coordinate Projected([In()] TGIS_Coordinate _coords)
        {
            double step;
            double deltaLon;
            LorlaRel.NDK.TGIS_Coordinate result = default (LorlaRel.NDK.TGIS_Coordinate);
            double sinLat;
            double tolerance;
            TGIS_Coordinate coords;
            coords = _coords;
            FErrorCnt = 0;
            if (coords.Y < (-Math.PI / 2))
            {
                coords.Y = -Math.PI / 2;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
            }
            else
                if (coords.Y > (Math.PI / 2))
                {
                    coords.Y = Math.PI / 2;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
                }
            if (coords.X < (-Math.PI))
            {
                coords.X = -Math.PI;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
            }
            else
                if (coords.X > (2 * Math.PI))
                {
                    coords.X = 2 * Math.PI;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
                }
            sinLat = Math.Sin(coords.Y);
            // Newton starts at θ = φ, and sin φ is the fixed right-hand side.
            result.Y = coords.Y;
            step = 1;
            tolerance = 4.85E-10;
            deltaLon = coords.X - Origin.X;
            if (deltaLon > Math.PI)
            {
                deltaLon -= 2 * Math.PI;
            }
            if (deltaLon < (-Math.PI))
            {
                deltaLon += 2 * Math.PI;
            }
            // Newton iteration on g(θ) = θ + sin θ − 2.5707963267948966·sin φ, whose derivative is
            // 1 + cos θ. It loops until the step magnitude falls to the tolerance.
            while (Math.Abs(step) > tolerance)
            {
                step = -(result.Y + Math.Sin(result.Y) - 2.5707963267948966 * sinLat) / (1 + Math.Cos(result.Y));
                result.Y += step;
            }
            // Worked case: latitude 0 gives θ = 0 after one pass, so x = 2·XScale·Δλ + false
            // easting and y = false northing.
            result.X = XScale * deltaLon * (1 + Math.Cos(result.Y)) + FFalseShift.X;
            result.Y = 2 * XScale * result.Y + FFalseShift.Y;
            result.Z = coords.Z;
            return result;
        }

        /// <summary>
        /// Inverse transform: clamps easting and northing against the bounds and |FDelta.Y| slack,
        /// recovers θ from the northing, then latitude and longitude from θ.
        /// </summary>
        public override TGIS_Coordinate Unprojected([In()] TGIS_Coordinate _coords)
        {
            double delta;
            double theta;
            double sinLat;
            double easting;
            LorlaRel.NDK.TGIS_Coordinate result = default (LorlaRel.NDK.TGIS_Coordinate);
            double northing;
            TGIS_Coordinate coords;
            coords = _coords;
            FErrorCnt = 0;
            delta = FDelta.Y;
            if (delta < 0)
            {
                delta = -delta;
            }
            if (coords.X < (FalseShift.X + EastingLowerBound.X))
            {
                coords.X = FalseShift.X + EastingLowerBound.X;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED);
            }
            else
                if (coords.X > (FalseShift.X + EastingUpperBound.X))
                {
                    coords.X = FalseShift.X + EastingUpperBound.X;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED);
                }
            if (coords.Y < (FalseShift.Y + EastingLowerBound.Y - delta))
            {
                coords.Y = FalseShift.Y + EastingLowerBound.Y;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED);
            }
            else
                if (coords.Y > (FalseShift.Y + EastingUpperBound.Y + delta))
                {
                    coords.Y = FalseShift.Y + EastingUpperBound.Y;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED);
                }
            northing = coords.Y - FFalseShift.Y;
            easting = coords.X - FFalseShift.X;
            // Inverts y = 2·XScale·θ: multiplying by YScale, the reciprocal of XScale, and halving
            // gives θ.
            theta = YScale * (northing / 2);
            // The forward equation solved for sin φ. Values beyond ±1 are mapped directly to the
            // poles instead of being passed to ArcSin.
            sinLat = (theta + Math.Sin(theta)) / 2.5707963267948966;
            if (sinLat > 1)
                result.Y = 1.5707963267948966;
            else
                if (sinLat < (-1))
                    result.Y = -1.5707963267948966;
                else
                    result.Y = Elrevia.Vcl.Units.Math.ArcSin(sinLat);
            // Inverts x = XScale·Δλ·(1 + cos θ) by multiplying by YScale, the reciprocal of
            // XScale.
            result.X = FOrigin.X + YScale * easting / (1 + Math.Cos(theta));
            if (result.Y > (Math.PI / 2))
            {
                result.Y = Math.PI / 2;
            }
            else
                if (result.Y < (-Math.PI / 2))
                {
                    result.Y = -Math.PI / 2;
                }
            // Wraps once each way, then clamps hard to ±π, as in the Eckert4 inverse.
            if (result.X > Math.PI)
            {
                result.X = result.X - (2 * Math.PI);
            }
            if (result.X < (-Math.PI))
            {
                result.X = result.X + (2 * Math.PI);
            }
            if (result.X > Math.PI)
            {
                result.X = Math.PI;
            }
            else
                if (result.X < (-Math.PI))
                {
                    result.X = -Math.PI;
                }
            result.Z = coords.Z;
            return result;
        }

        /// <summary>
        /// Factory for this projection. Its static constructor builds Instance30 and forces the
        /// projection's static constructor.
        /// </summary>
        [System.CLSCompliant(false)]
        [ComVisible(false)]
        public class Eckert6Factory : LorlaRel.NDK.TGIS_ProjectionAbstract.ProjectionClassType
        {
            public static LorlaRel.NDK.TGIS_ProjectionEckert6.Eckert6Factory Instance30;

            public Eckert6Factory()
                : base()
            {
                FInstanceTypeHandle = typeof(TGIS_ProjectionEckert6).TypeHandle;
                FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
            }

            static Eckert6Factory()
            {
                Instance30 = new LorlaRel.NDK.TGIS_ProjectionEckert6.Eckert6Factory();
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionEckert6).TypeHandle);
            }

            public override object CreateObject()
            {
                object result;
                result = new TGIS_ProjectionEckert6();
                return result;
            }
        }
    }

    /// <summary>
    /// Projection with linear scaling in both axes: x is proportional to the longitude difference
    /// and y to the latitude. The x scale shrinks with the cosine of the origin latitude, and the
    /// easting bounds are measured by projecting edge points rather than taken from literals.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
    public class TGIS_ProjectionEQC : LorlaRel.NDK.TGIS_ProjectionAbstract
    {
        /// <summary>
        /// The radius itself, so northing in projected units equals latitude in radians times this
        /// value.
        /// </summary>
        internal double YScale;
        /// <summary>
        /// The radius times cos of FOrigin.Y. It becomes smaller as the origin latitude moves
        /// toward a pole, and Unprojected guards the zero case.
        /// </summary>
        internal double XScale;
        internal TGIS_Point EastingUpperBound;
        internal TGIS_Point EastingLowerBound;

        /// <summary>
        /// The closing datumChanged call computes the bounds from a zero origin, which gives the
        /// symmetric pair.
        /// </summary>
        public TGIS_ProjectionEQC()
            : base()
        {
            FOrigin.X = 0;
            FOrigin.Y = 0;
            EastingUpperBound.X = 20015110;
            FDelta.Y = 10007555;
            EastingLowerBound.X = -20015110;
            datumChanged();
        }

        /// <summary>
        /// Forces the GisProjections unit's static constructor to run before this type is used.
        /// </summary>
        static TGIS_ProjectionEQC()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
        }

        protected internal override string getCode()
        {
            string result;
            result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBFAFEAQwBfAEMATwBEAEUA"));
            return result;
        }

        protected internal override string getDescription()
        {
            string result;
            result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBFAFEAQwBfAEQARQBTAEMA"));
            return result;
        }

        /// <summary>
        /// Unlike the Eckert classes, the origin latitude is a used parameter here, because it sets
        /// XScale.
        /// </summary>
        protected internal override TGIS_ProjectionParameterSet getParametersSet()
        {
            TGIS_ProjectionParameterSet result;
            result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppOriginLatitude | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing;
            return result;
        }

        /// <summary>
        /// XScale and YScale must be set before the bound branches, because those branches call
        /// Projected, which reads both. Each Projected call here also resets FErrorCnt.
        /// </summary>
        protected internal override void datumChanged()
        {
            double cosOrigin;
            double meanRadius;
            double eccCubed;
            double eccSquared;
            LorlaRel.NDK.TGIS_Coordinate edge = default (LorlaRel.NDK.TGIS_Coordinate);
            base.datumChanged();
            eccSquared = (opEcntrMajor * opEcntrMajor);
            eccCubed = (eccSquared * opEcntrMajor);
            meanRadius = (opSemiMajor * (1 - (opEcntrMajor / 6) - ((17 * eccSquared) / 360) - ((67 * eccCubed) /
              3024)));
            YScale = meanRadius;
            // The origin latitude only affects x. For example, an origin at 0 gives XScale equal
            // to the radius.
            cosOrigin = Math.Cos(FOrigin.Y);
            XScale = meanRadius * cosOrigin;
            // Positive origin: the upper bound comes from a longitude a small fixed step below
            // FOrigin.X − π. For FOrigin.X = 1 the raw difference is about −3.159, which wraps to
            // about 3.124, so the upper limit falls a little short of XScale·π. The lower bound
            // uses FOrigin.X − π itself.
            if (FOrigin.X > 0)
            {
                edge.Y = Math.PI / 2;
                edge.X = FOrigin.X - Math.PI - 0.017453292519943295;
                edge = this.Projected(edge);
                // Subtracting FFalseShift.X cancels the shift Projected added, so the bounds stay
                // relative to the false easting, as Unprojected expects.
                EastingUpperBound.X = edge.X - FFalseShift.X;
                edge.Y = Math.PI / 2;
                edge.X = FOrigin.X - Math.PI;
                edge = this.Projected(edge);
                this.EastingLowerBound.X = edge.X - FFalseShift.X;
            }
            else
                if (FOrigin.X < 0)
                {
                    edge.Y = Math.PI / 2;
                    edge.X = FOrigin.X + Math.PI;
                    edge = this.Projected(edge);
                    this.EastingUpperBound.X = edge.X - FFalseShift.X;
                    edge.Y = Math.PI / 2;
                    edge.X = FOrigin.X + Math.PI + 0.017453292519943295;
                    edge = this.Projected(edge);
                    this.EastingLowerBound.X = edge.X - FFalseShift.X;
                }
                else
                {
                    edge.Y = Math.PI / 2;
                    // With a zero origin, the range is symmetric: ±XScale·π, offset by the false
                    // easting in Unprojected.
                    edge.X = Math.PI;
                    edge = this.Projected(edge);
                    this.EastingUpperBound.X = edge.X - FFalseShift.X;
                    this.EastingLowerBound.X = -(edge.X - FFalseShift.X);
                }
        }

        /// <summary>
        /// Clamps the origin latitude to ±π/2 and repairs the meridian as in the Eckert classes. It
        /// then stores the origin, the false shifts, and the rebuilt scales and bounds, with
        /// datumChanged last.
        /// </summary>
        public override void SetUp(double _central_meridian, double _latitude_of_origin, double _false_easting, double _false_northing, double _standard_parallel_1, double _standard_parallel_2, int _zone, double _scale_factor, double _longitude_of_center, double _latitude_of_center, double _azimuth, double _longitude_of_point_1, double _latitude_of_point_1, double _longitude_of_point_2, double _latitude_of_point_2)
        {
            FErrorCnt = 0;
            base.SetUp(_central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2);
            // The latitude is clamped, not wrapped. Each clamp records its own error message after
            // the count was cleared above.
            if (_latitude_of_origin < (-Math.PI / 2))
            {
                _latitude_of_origin = -Math.PI / 2;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
            }
            else
                if (_latitude_of_origin > (Math.PI / 2))
                {
                    _latitude_of_origin = Math.PI / 2;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
                }
            if (_central_meridian < (-Math.PI))
            {
                _central_meridian = Math.PI;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
            }
            else
                if (_central_meridian > (2 * Math.PI))
                {
                    _central_meridian = 2 * Math.PI;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
                }
            if (_central_meridian > (Math.PI))
            {
                _central_meridian -= 2 * Math.PI;
            }
            FOrigin.X = _central_meridian;
            FOrigin.Y = _latitude_of_origin;
            FFalseShift.X = _false_easting;
            FFalseShift.Y = _false_northing;
            datumChanged();
        }

        /// <summary>
        /// Forward transform: no iteration is needed, so x and y are just the wrapped longitude
        /// difference and the latitude times their scales, plus the false shifts.
        /// </summary>
        public override TGIS_Coordinate Projected([In()] TGIS_Coordinate _coords)
        {
            double deltaLon;
            LorlaRel.NDK.TGIS_Coordinate result = default (LorlaRel.NDK.TGIS_Coordinate);
            TGIS_Coordinate coords;
            coords = _coords;
            FErrorCnt = 0;
            if (coords.Y < (-Math.PI / 2))
            {
                coords.Y = -Math.PI / 2;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
            }
            else
                if (coords.Y > (Math.PI / 2))
                {
                    coords.Y = Math.PI / 2;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
                }
            if (coords.X < (-Math.PI))
            {
                coords.X = -Math.PI;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
            }
            else
                if (coords.X > (2 * Math.PI))
                {
                    coords.X = 2 * Math.PI;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
                }
            // Same single wrap each way as the Eckert classes, keeping the difference within ±π
            // for raw differences up to ±3π.
            deltaLon = coords.X - Origin.X;
            if (deltaLon > Math.PI)
            {
                deltaLon -= 2 * Math.PI;
            }
            if (deltaLon < (-Math.PI))
            {
                deltaLon += 2 * Math.PI;
            }
            result.X = XScale * deltaLon + FFalseShift.X;
            result.Y = YScale * coords.Y + FFalseShift.Y;
            result.Z = coords.Z;
            return result;
        }

        /// <summary>
        /// Inverse transform: clamps against the measured easting bounds and the |FDelta.Y|
        /// northing slack, then divides by the scales.
        /// </summary>
        public override TGIS_Coordinate Unprojected([In()] TGIS_Coordinate _coords)
        {
            double delta;
            double northing;
            double easting;
            LorlaRel.NDK.TGIS_Coordinate result = default (LorlaRel.NDK.TGIS_Coordinate);
            TGIS_Coordinate coords;
            coords = _coords;
            FErrorCnt = 0;
            delta = FDelta.Y;
            if (delta < 0)
            {
                delta = -delta;
            }
            if (coords.X < (FalseShift.X + EastingLowerBound.X))
            {
                coords.X = FalseShift.X + EastingLowerBound.X;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED);
            }
            else
                if (coords.X > (FalseShift.X + EastingUpperBound.X))
                {
                    coords.X = FalseShift.X + EastingUpperBound.X;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED);
                }
            if (coords.Y < (FalseShift.Y + EastingLowerBound.Y - delta))
            {
                coords.Y = FalseShift.Y + EastingLowerBound.Y;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED);
            }
            else
                if (coords.Y > (FalseShift.Y + EastingUpperBound.Y + delta))
                {
                    coords.Y = FalseShift.Y + EastingUpperBound.Y;
                    setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED);
                }
            // Both offsets use FFalseShift directly, while the clamps above use FalseShift.
            northing = coords.Y - FFalseShift.Y;
            easting = coords.X - FFalseShift.X;
            // Latitude is the northing divided by the radius. It is clamped to ±π/2 afterwards,
            // not before.
            result.Y = northing / YScale;
            // Guards division by a zero XScale. In that case the longitude is 0 itself, not the
            // origin meridian.
            if (XScale == 0)
            {
                result.X = 0;
            }
            else
            {
                result.X = FOrigin.X + easting / XScale;
            }
            if (result.Y > (Math.PI / 2))
            {
                result.Y = Math.PI / 2;
            }
            else
                if (result.Y < (-Math.PI / 2))
                {
                    result.Y = -Math.PI / 2;
                }
            // Wraps once each way, then clamps hard to ±π, as in the Eckert inverses.
            if (result.X > Math.PI)
            {
                result.X = result.X - (2 * Math.PI);
            }
            if (result.X < (-Math.PI))
            {
                result.X = result.X + (2 * Math.PI);
            }
            if (result.X > Math.PI)
            {
                result.X = Math.PI;
            }
            else
                if (result.X < (-Math.PI))
                {
                    result.X = -Math.PI;
                }
            result.Z = coords.Z;
            return result;
        }

        /// <summary>
        /// Factory for this projection. Its static constructor builds Instance28 and forces the
        /// projection's static constructor.
        /// </summary>
        [ComVisible(false)]
        [System.CLSCompliant(false)]
        public class EqcFactory : LorlaRel.NDK.TGIS_ProjectionAbstract.ProjectionClassType
        {
            public static LorlaRel.NDK.TGIS_ProjectionEQC.EqcFactory Instance28;

            public EqcFactory()
                : base()
            {
                FInstanceTypeHandle = typeof(TGIS_ProjectionEQC).TypeHandle;
                FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
            }

            static EqcFactory()
            {
                Instance28 = new LorlaRel.NDK.TGIS_ProjectionEQC.EqcFactory();
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionEQC).TypeHandle);
            }

            /// <summary>
            /// Returns a new projection each call. The constructor's own datumChanged call has
            /// already set the scales and bounds.
            /// </summary>
            public override object CreateObject()
            {
                object result;
                result = new TGIS_ProjectionEQC();
                return result;
            }
        }
    }
}
