/*
 * Converts between geographic coordinates in radians and sinusoidal map coordinates on the datum
 * held by the base class. SetUp normalises the central meridian and stores it with the false
 * easting and northing, then calls datumChanged. datumChanged rebuilds three things from
 * opEcntrMajor and FOrigin.X: the meridian-arc series (ArcTerm*), the inverse series
 * (InverseTerm*) and the easting limits. Projected and Unprojected read only those cached values,
 * so any change to the origin or datum must be followed by datumChanged before converting.
 * Out-of-range inputs are clamped and reported through setErrorMessage after FErrorCnt is reset.
 */
using System;

namespace LorlaRel.NDK
{
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
    public class TGIS_ProjectionSinusoid : TGIS_ProjectionAbstract
    {
        #region .ctor

        /// <summary>
        /// Starts with a zero central meridian and zero false shift. datumChanged is called last so
        /// the series match these defaults; with a zero meridian it sets the same ±20037509 easting
        /// limits assigned here. FDelta.Y bounds the northing that Unprojected accepts to
        /// FalseShift.Y ± that value.
        /// </summary>
        public TGIS_ProjectionSinusoid()
            : base()
        {
            FOrigin.X = 0.0;
            FFalseShift.X = 0.0;
            FFalseShift.Y = 0.0;
            MaxEasting.X = 20037509.0;
            MinEasting.X = - 20037509.0;
            FDelta.Y = 10001966.0;
        datumChanged();
        }


        /// <summary>
        /// Forces the class constructor of the GisProjections unit type to run before this type is
        /// first used.
        /// </summary>
        static TGIS_ProjectionSinusoid()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
        }

        #endregion

        #region internals

        /// <summary>
        /// Largest easting offset from FalseShift.X that Unprojected accepts; only X is used, and
        /// datumChanged picks it from the sign of the central meridian.
        /// </summary>
        internal TGIS_Point MaxEasting;

        /// <summary>
        /// Smallest easting offset. With a positive central meridian it stays at −20037509 while
        /// MaxEasting shrinks to 19926189, and the reverse holds for a negative one.
        /// </summary>
        internal TGIS_Point MinEasting;

        /// <summary>
        /// Coefficients of the meridian arc series in powers of opEcntrMajor, used by Projected as
        /// opSemiMajor·(ArcTerm0·φ − ArcTerm2·sin2φ + ArcTerm4·sin4φ − ArcTerm6·sin6φ).
        /// </summary>
        internal double ArcTerm0;

        internal double ArcTerm2;

        internal double ArcTerm4;

        internal double ArcTerm6;

        /// <summary>
        /// Coefficients that Unprojected adds as InverseTerm2·sin2φ1 + … + InverseTerm8·sin8φ1 to
        /// its first latitude estimate φ1.
        /// </summary>
        internal double InverseTerm2;

        internal double InverseTerm4;

        internal double InverseTerm6;

        internal double InverseTerm8;

        /// <summary>
        /// Class factory: FInstanceTypeHandle names TGIS_ProjectionSinusoid and CreateObject builds
        /// a new instance on each call.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [System.CLSCompliant(false)]
        public class SinusoidFactory : TGIS_ProjectionAbstract.ProjectionClassType
        {
            public static SinusoidFactory Instance45;

            public SinusoidFactory()
                : base()
            {
                FInstanceTypeHandle = typeof(TGIS_ProjectionSinusoid).TypeHandle;
                FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
            }

            /// <summary>
            /// Creates the shared Instance45 and then runs the projection's class constructor,
            /// which in turn runs the GisProjections unit initialisation.
            /// </summary>
            static SinusoidFactory()
            {
                Instance45 = new TGIS_ProjectionSinusoid.SinusoidFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionSinusoid).TypeHandle);
            }

            public override object CreateObject()
            {
                object Result = new TGIS_ProjectionSinusoid();
            return Result;
            }
        }
        #endregion

        /// <inheritdoc/>
        protected internal override string getCode()
        {
            string Result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBTAEkATgBfAEMATwBEAEUA"));
        return Result;
        }

        /// <inheritdoc/>
        protected internal override string getDescription()
        {
            string Result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBTAEkATgBfAEQARQBTAEMA"));
        return Result;
        }

        /// <inheritdoc/>
        protected internal override TGIS_ProjectionParameterSet getParametersSet()
        {
            // Only the central meridian and false origin are accepted; SetUp ignores the latitude
            // of origin and the scale factor.
            TGIS_ProjectionParameterSet Result = TGIS_ProjectionParameterSet.gppCentralMeridian|TGIS_ProjectionParameterSet.gppFalseEasting|TGIS_ProjectionParameterSet.gppFalseNorthing;
        return Result;
        }

        /// <inheritdoc/>
        protected internal override void datumChanged()
        {
            double tmp;
            double es2;
            double es3;
            double es4;
            double n;

            // The base runs first; the series below are then rebuilt from opEcntrMajor.
            base.datumChanged();

            es2 = opEcntrMajor * opEcntrMajor;
            es3 = es2 * opEcntrMajor;
            ArcTerm0 = 1.0 - opEcntrMajor / 4.0 - 3.0 * es2 / 64.0 - 5.0 * es3 / 256.0;
            ArcTerm2 = 3.0 * opEcntrMajor / 8.0 + 3.0 * es2 / 32.0 + 45.0 * es3 / 1024.0;
            ArcTerm4 = 15.0 * es2 / 256.0 + 45.0 * es3 / 1024.0;
            ArcTerm6 = 35.0 * es3 / 3072.0;
            // With n = √(1 − opEcntrMajor), tmp = (1 − n)/(1 + n); n is then reused for tmp², and
            // es4 holds tmp³. For opEcntrMajor = 0, n = 1 and tmp = 0, so every inverse term is
            // zero, while ArcTerm0 = 1 and the other ArcTerm values are zero.
            n = Elrevia.Delphi.Units.System.Sqrt(1 - opEcntrMajor);
            tmp = (1.0 - n) / (1.0 + n);
            n = tmp * tmp;
            es4 = n * tmp;
            InverseTerm2 = 3.0 * tmp / 2.0 - 27.0 * es4 / 32.0;
            InverseTerm4 = 21.0 * n / 16.0 - 55.0 * n * n / 32.0;
            InverseTerm6 = 151.0 * es4 / 96.0;
            InverseTerm8 = 1097.0 * n * n / 512.0;

            // The easting range depends on the sign of the central meridian, so this must run
            // after FOrigin.X is set. A zero meridian gives the symmetric ±20037509.
            if (FOrigin.X > 0) {
                MaxEasting.X = 19926189.0;
                MinEasting.X = - 20037509.0;
            }
            else if (FOrigin.X < 0) {
                MaxEasting.X = 20037509.0;
                MinEasting.X = - 19926189.0;
            }
            else {
                MaxEasting.X = 20037509.0;
                MinEasting.X = - 20037509.0;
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

            // The error count is cleared before any of the fixes below can report through
            // setErrorMessage.
            FErrorCnt = 0;
            base.SetUp(
                _central_meridian,
                _latitude_of_origin,
                _false_easting,
                _false_northing,
                _standard_parallel_1,
                _standard_parallel_2,
                _zone,
                _scale_factor,
                _longitude_of_center,
                _latitude_of_center,
                _azimuth,
                _longitude_of_point_1,
                _latitude_of_point_1,
                _longitude_of_point_2,
                _latitude_of_point_2
            );

            // A meridian below −π is replaced by +π, and one above 2π by 2π, each with a message.
            // Values in (π, 2π] are then shifted down by 2π, so 4.0 becomes about −2.283 and 2π
            // becomes 0.
            if( _central_meridian < -Math.PI )
            {
                _central_meridian = Math.PI;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
            } else if( _central_meridian > 2 * Math.PI )
            {
                _central_meridian = 2 * Math.PI;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
            }

            if( _central_meridian > Math.PI )
            {
                _central_meridian = _central_meridian - 2 * Math.PI;
            }

            FOrigin.X = _central_meridian;
            FFalseShift.X = _false_easting;
            FFalseShift.Y = _false_northing;

            // datumChanged must follow these assignments because the easting limits read
            // FOrigin.X.
            datumChanged();
        }

        /// <inheritdoc/>
        public override TGIS_Coordinate Projected([System.Runtime.InteropServices.In] TGIS_Coordinate _coords)
        {
            double dlam, tanphi, ms, tmp;
            TGIS_Coordinate Result = default( TGIS_Coordinate );
            double phi2, s4ph, s6ph;
            TGIS_Coordinate ResultPrivate = _coords;

            FErrorCnt = 0;

            // Latitude is clamped to ±π/2 and longitude to [−π, 2π], each fix reported through
            // setErrorMessage.
            if (ResultPrivate.Y < -1.5707963267948966) {
                ResultPrivate.Y = -1.5707963267948966;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
            }
            else if (ResultPrivate.Y > 1.5707963267948966) {
                ResultPrivate.Y = 1.5707963267948966;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
            }


    	    if( ResultPrivate.X < - Math.PI )
            {
                ResultPrivate.X = - Math.PI;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
            }
            else if( ResultPrivate.X > 2 * Math.PI )
            {
                ResultPrivate.X = 2 * Math.PI;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
            }

            // The longitude difference is wrapped once into [−π, π]. For example, a longitude of
            // 3.5 with a zero meridian gives 3.5 − 2π ≈ −2.783.
            dlam = ResultPrivate.X - Origin.X;
            if (dlam > Math.PI) {
                dlam = dlam - 2 * Math.PI;
            }
            if (dlam < -Math.PI) {
                dlam = dlam + 2 * Math.PI;
            }

            tanphi = Elrevia.Delphi.Units.System.Sin(ResultPrivate.Y);
            // tanphi holds sin φ, so tmp is √(1 − opEcntrMajor·sin²φ).
            tmp = Math.Sqrt(1.0 - opEcntrMajor * tanphi * tanphi);
            phi2 = ArcTerm2 * Elrevia.Delphi.Units.System.Sin(2 * ResultPrivate.Y);
            s4ph = ArcTerm4 * Elrevia.Delphi.Units.System.Sin(4 * ResultPrivate.Y);
            s6ph = ArcTerm6 * Elrevia.Delphi.Units.System.Sin(6 * ResultPrivate.Y);
            ms   = opSemiMajor * (ArcTerm0 * ResultPrivate.Y - phi2 + s4ph - s6ph);

            // Easting is opSemiMajor·Δλ·cos φ / tmp plus the false easting, so it is zero at the
            // poles for any Δλ. Northing is the meridian arc ms plus the false northing. For
            // opEcntrMajor = 0 this reduces to x = opSemiMajor·Δλ·cos φ and y = opSemiMajor·φ.
            Result.X = opSemiMajor * dlam * Elrevia.Delphi.Units.System.Cos( ResultPrivate.Y ) / tmp + FFalseShift.X;
            Result.Y = ms + FFalseShift.Y;
            Result.Z = ResultPrivate.Z;

        return Result;
        }

        /// <inheritdoc/>
        public override TGIS_Coordinate Unprojected([System.Runtime.InteropServices.In] TGIS_Coordinate _coords)
        {
            double phi1;
            TGIS_Coordinate Result = default( TGIS_Coordinate );
            double cosphi1, tmp, ms, s2ph1, s4ph1, s6ph1, s8ph1;
            TGIS_Coordinate ResultPrivate = _coords;

            FErrorCnt = 0;
            // Easting is clamped to FalseShift.X plus the MinEasting/MaxEasting range, and
            // northing to FalseShift.Y ± FDelta.Y. The offsets below are then taken from
            // FFalseShift.
            if( ResultPrivate.X < FalseShift.X + MinEasting.X )
            {
                ResultPrivate.X = FalseShift.X + MinEasting.X;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED );
            } else if( ResultPrivate.X > FalseShift.X + MaxEasting.X )
            {
                ResultPrivate.X = FalseShift.X + MaxEasting.X;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED );
            }
            if( ResultPrivate.Y < FalseShift.Y - FDelta.Y)
            {
                ResultPrivate.Y = FalseShift.Y - FDelta.Y;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED );
            } else if( ResultPrivate.Y > FalseShift.Y + FDelta.Y)
            {
                ResultPrivate.Y = FalseShift.Y + FDelta.Y;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED );
            }

            ms = ResultPrivate.Y - FFalseShift.Y;
            tmp = ResultPrivate.X - FFalseShift.X;

            // φ1 = northing offset / (opSemiMajor·ArcTerm0) is the first latitude estimate,
            // corrected by the inverse series. For opEcntrMajor = 0 the corrections vanish and φ =
            // y/opSemiMajor.
            phi1 = ms / (opSemiMajor * ArcTerm0);
            s2ph1 = InverseTerm2 * Math.Sin(2 * phi1);
            s4ph1 = InverseTerm4 * Math.Sin(4 * phi1);
            s6ph1 = InverseTerm6 * Math.Sin(6 * phi1);
            s8ph1 = InverseTerm8 * Math.Sin(8 * phi1);
            Result.Y = phi1 + s2ph1 + s4ph1 + s6ph1 +s8ph1;
            if (Result.Y > 1.5707963267948966) {
                Result.Y = 1.5707963267948966;
            }
            else if (Result.Y < -1.5707963267948966) {
                Result.Y = -1.5707963267948966;
            }

            // Within 1e-8 of a pole cos φ is near zero, so the longitude is set to the central
            // meridian instead of dividing.
            if (LorlaRel.NDK.Units.GisProjections.GisFloatEQ(Math.Abs(Result.Y), 1.5707963267948966, 1E-8))
                Result.X = FOrigin.X;
            else {
                // cosphi1 holds sin φ.
                cosphi1 = Math.Sin(Result.Y);
                // Inverts the forward easting: Δλ = x·√(1 − opEcntrMajor·sin²φ)/(opSemiMajor·cos
                // φ), added to FOrigin.X. The result is then wrapped once by 2π and clamped to
                // [−π, π].
                Result.X = FOrigin.X + tmp * Math.Sqrt(1.0-opEcntrMajor*cosphi1*cosphi1) / (opSemiMajor*Math.Cos(Result.Y));
                if (Result.X > Math.PI) {
                    Result.X = Result.X - 2*Math.PI;
                }
                if (Result.X < -Math.PI) {
                    Result.X = Result.X + 2*Math.PI;
                }
                if (Result.X > Math.PI) {
                    Result.X = Math.PI;
                }
                else if (Result.X < -Math.PI) {
                    Result.X = -Math.PI;
                }
            }

            Result.Z = ResultPrivate.Z;

            return Result;
        }
    }
}
