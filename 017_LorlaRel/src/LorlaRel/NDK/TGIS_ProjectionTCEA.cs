/*
 * Converts between geographic coordinates in radians and transverse cylindrical equal-area
 * coordinates on the datum held by the base class. Projected turns latitude into an authalic
 * latitude through ComputeQ and PolarQ, then rotates it by the longitude difference. It maps the
 * rotated latitude back through the ArcTerm series and measures northing along the meridian with
 * the MeridianScale/ForwardTerm series, relative to MeridianOffset. Unprojected reverses these
 * steps using the InverseTerm series. datumChanged caches all coefficients from opEcntrMajor,
 * opEcntrMajorSqrt and FOrigin.Y, so the constructor and SetUp call it after storing the origin.
 * Out-of-range inputs are clamped and reported through setErrorMessage.
 */
using System;

namespace LorlaRel.NDK
{
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
    public class TGIS_ProjectionTCEA : TGIS_ProjectionAbstract
    {
        #region .ctor

        /// <summary>
        /// Defaults are an origin at (0, 0) and a scale factor of 1, so datumChanged leaves
        /// MeridianOffset at 0. The bounds are set only here; datumChanged and SetUp do not change
        /// them.
        /// </summary>
        public TGIS_ProjectionTCEA()
            : base()
        {
            FOrigin.X = 0.0;
            FOrigin.Y = 0.0;
            MaxBounds.X = 6398628.0;
            MaxBounds.Y = 20003931.0;
            MinBounds.X = -6398628.0;
            MinBounds.Y = -20003931.0;
            FScaleFactor = 1.0;
        datumChanged();
        }


        /// <summary>
        /// Forces the class constructor of the GisProjections unit type to run before this type is
        /// first used.
        /// </summary>
        static TGIS_ProjectionTCEA()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
        }

        #endregion

        #region internals

        /// <summary>
        /// MaxBounds and MinBounds are offsets from FalseShift within which Unprojected clamps
        /// easting (X) and northing (Y).
        /// </summary>
        internal TGIS_Point MaxBounds;

        internal TGIS_Point MinBounds;

        /// <summary>
        /// q at the pole. Dividing q(φ) by PolarQ gives sin θ of the authalic latitude, which
        /// reaches ±1 at ±90°.
        /// </summary>
        internal double PolarQ;

        /// <summary>
        /// Meridian arc from the equator to FOrigin.Y; Projected subtracts it from the arc before
        /// scaling, and Unprojected adds it back.
        /// </summary>
        internal double MeridianOffset;

        /// <summary>
        /// ArcTerm2..ArcTerm6 map an authalic latitude β to latitude as β + ArcTerm2·sin2β +
        /// ArcTerm4·sin4β + ArcTerm6·sin6β.
        /// </summary>
        internal double ArcTerm2;

        internal double ArcTerm4;

        internal double ArcTerm6;

        /// <summary>
        /// InverseTerm2..InverseTerm8 correct the first estimate φ1 in Unprojected. They are built
        /// from tmp = (1 − n)/(1 + n) with n = √(1 − opEcntrMajor).
        /// </summary>
        internal double InverseTerm2;

        internal double InverseTerm4;

        internal double InverseTerm6;

        internal double InverseTerm8;

        /// <summary>
        /// MeridianScale and ForwardTerm2..6 give the meridian arc opSemiMajor·(MeridianScale·φ −
        /// ForwardTerm2·sin2φ + ForwardTerm4·sin4φ − ForwardTerm6·sin6φ).
        /// </summary>
        internal double MeridianScale;

        internal double ForwardTerm2;

        internal double ForwardTerm4;

        internal double ForwardTerm6;

        /// <summary>
        /// Class factory: FInstanceTypeHandle names TGIS_ProjectionTCEA and CreateObject builds a
        /// new instance on each call.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class TceaFactory : TGIS_ProjectionAbstract.ProjectionClassType
        {
            public static TGIS_ProjectionTCEA.TceaFactory Instance46;

            public TceaFactory()
                : base()
            {
                FInstanceTypeHandle = typeof(TGIS_ProjectionTCEA).TypeHandle;
                FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
            }

            /// <summary>
            /// Creates the shared Instance46 and then runs the projection's class constructor.
            /// </summary>
            static TceaFactory()
            {
                Instance46 = new TGIS_ProjectionTCEA.TceaFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionTCEA).TypeHandle);
            }

            public override object CreateObject()
            {
                object Result = new TGIS_ProjectionTCEA();
            return Result;
            }
        }
        #endregion

        /// <inheritdoc/>
        protected internal override string getCode()
        {
            string Result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBUAEMARQBfAEMATwBEAEUA"));
        return Result;
        }

        /// <inheritdoc/>
        protected internal override string getDescription()
        {
            string Result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBUAEMARQBfAEQARQBTAEMA"));
        return Result;
        }

        /// <inheritdoc/>
        protected internal override TGIS_ProjectionParameterSet getParametersSet()
        {
            // Origin latitude and scale factor are accepted here as well as the central meridian
            // and false origin; SetUp stores all of them.
            TGIS_ProjectionParameterSet Result = TGIS_ProjectionParameterSet.gppCentralMeridian|TGIS_ProjectionParameterSet.gppOriginLatitude|TGIS_ProjectionParameterSet.gppFalseEasting|TGIS_ProjectionParameterSet.gppFalseNorthing|TGIS_ProjectionParameterSet.gppScaleFactor;
        return Result;
        }

        /// <summary>
        /// The q function of the authalic latitude. Callers pass sin φ and opEcntrMajorSqrt·sin φ.
        /// The logarithm needs the second argument strictly inside (−1, 1). A sphere gives the
        /// limit 2·sin φ.
        /// </summary>
        internal double ComputeQ([System.Runtime.InteropServices.In] double es, [System.Runtime.InteropServices.In] double sinphi)
        {
            if (opEcntrMajorSqrt < 1e-10)
                return 2 * es;
            // At the equator both arguments are 0, so the log term is Ln(1) = 0 and the result is
            // 0. Both terms are odd in sin φ, so a negative latitude gives the negated result.
            double Result = (1-opEcntrMajor)*( es / (1 - opEcntrMajor*es*es) - 1/(2*opEcntrMajorSqrt) * Elrevia.Delphi.Units.System.Ln((1-sinphi)/(1+sinphi)) );
        return Result;
        }

        /// <inheritdoc/>
        protected internal override void datumChanged()
        {
            double es2;
            double es3;
            double n;
            double tmp;
            double m, n1, cosphi0c;

            // After the base runs, PolarQ is taken at sin 90° = 1 with opEcntrMajorSqrt as the
            // second argument.
            base.datumChanged();


            es2 = opEcntrMajor * opEcntrMajor;
            es3 = es2 * opEcntrMajor;
            PolarQ = ComputeQ(1.0,opEcntrMajorSqrt);
            ArcTerm2 = opEcntrMajor/3.0 + 31.0*es2/180.0 + 517.0*es3/5040.0;
            ArcTerm4 = 23.0*es2/360.0 + 251.0*es3/3780.0;
            ArcTerm6 = 761*es3/45360.0;

            // For opEcntrMajor = 0, n = 1 and tmp = 0, so every InverseTerm is zero; the ArcTerm
            // and ForwardTerm values are also zero, and MeridianScale is 1.
            n = Elrevia.Delphi.Units.System.Sqrt(1-opEcntrMajor);
            tmp = (1-n)/(1+n);
            InverseTerm2 = 3.0*tmp/2.0-27.0*tmp*tmp*tmp/32.0;
            InverseTerm4 = 21.0*tmp*tmp/16.0-55.0*tmp*tmp*tmp*tmp/32.0;
            InverseTerm6 = 151.0*tmp*tmp*tmp/96.0;
            InverseTerm8 = 1097.0*tmp*tmp*tmp*tmp/512.0;
            // n and tmp are reused as 45·es3/1024 and 3·es2, which the ForwardTerm lines share.
            n = 45.0*es3/1024.0;
            tmp = 3.0*es2;
            MeridianScale = 1.0 - opEcntrMajor/4.0 - tmp/64.0 - 5.0*es3/256.0;
            ForwardTerm2 = 3.0*opEcntrMajor/8.0 + tmp/32.0 + n;
            ForwardTerm4 = 15.0*es2/256.0 + n;
            ForwardTerm6 = 35.0*es3/3072.0;
            // MeridianOffset is the arc at FOrigin.Y, so datumChanged must run after FOrigin.Y
            // changes; m, n1, tmp and cosphi0c are just the four series terms. With FOrigin.Y = 0
            // every term is 0 and so is the offset.
            m = MeridianScale*FOrigin.Y;
            n1 = ForwardTerm2*Elrevia.Delphi.Units.System.Sin(2*FOrigin.Y);
            tmp = ForwardTerm4*Elrevia.Delphi.Units.System.Sin(4*FOrigin.Y);
            cosphi0c = ForwardTerm6*Elrevia.Delphi.Units.System.Sin(6*FOrigin.Y);
            MeridianOffset = opSemiMajor*(m-n1+tmp-cosphi0c);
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

            // The origin latitude is clamped to ±π/2 with a message. The central meridian then
            // becomes +π if below −π and 2π if above 2π; values above π drop by 2π, so 3π/2
            // becomes −π/2.
            if( _latitude_of_origin < -1.5707963267948966 )
            {
                _latitude_of_origin = -1.5707963267948966;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
            } else if( _latitude_of_origin > 1.5707963267948966 )
            {
                _latitude_of_origin = 1.5707963267948966;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
            }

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

            // FScaleFactor is stored as given and scales both easting and northing.
            FOrigin.X = _central_meridian;
            FOrigin.Y = _latitude_of_origin;
            FFalseShift.X = _false_easting;
            FFalseShift.Y = _false_northing;
            FScaleFactor = _scale_factor;

            // Must follow the assignments because MeridianOffset depends on FOrigin.Y.
            datumChanged();
        }

        /// <inheritdoc/>
        public override TGIS_Coordinate Projected([System.Runtime.InteropServices.In] TGIS_Coordinate _coords)
        {
            double dlam, lat_ts, theta, phi;
            TGIS_Coordinate Result = default( TGIS_Coordinate );
            double cosphi, s4ph, s6ph, sinhtheta, qs, sinphi, beta;
            double s2, cosphi0, s2ph, s4, s6, ms;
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

            // The longitude difference is wrapped once into [−π, π].
            dlam = ResultPrivate.X - Origin.X;
            if (dlam > Math.PI) {
                dlam = dlam - 2 * Math.PI;
            }
            if (dlam < -Math.PI) {
                dlam = dlam + 2 * Math.PI;
            }

            sinphi = Elrevia.Delphi.Units.System.Sin(ResultPrivate.Y);
            // At exactly +π/2, beta is set to 1 directly; otherwise beta = q(φ)/PolarQ. Either way
            // it is clamped to [−1, 1], because Math.Asin returns NaN outside that range and
            // rounding can step just past ±1.
            if (ResultPrivate.Y == 1.5707963267948966) {
                    beta = 1.0;
            }
            else {
                qs = opEcntrMajorSqrt*sinphi;
                sinhtheta = ComputeQ( sinphi, qs );
                beta = sinhtheta/PolarQ;
            }
            if( beta > 1 )
            {
                beta = 1;
            }
            else if( beta < -1 )
            {
                beta = -1;
            }

            // theta is the authalic latitude, and phi is the latitude in the rotated frame,
            // atan(tan θ / cos Δλ). On the central meridian Δλ = 0, so phi = theta.
            theta = Math.Asin( beta );
            phi = Math.Atan(Math.Tan(theta)/Math.Cos( dlam ));

            // lat_ts is phi passed through the ArcTerm series, turning the rotated authalic
            // latitude into a latitude, unless the |phi| test selects phi unchanged.
            if ((Math.Abs(phi)-1.5707963267948966) > 1E-8) {
                lat_ts = phi;
            }
            else {
                s2 = ArcTerm2*Elrevia.Delphi.Units.System.Sin(2*phi);
                s4 = ArcTerm4*Elrevia.Delphi.Units.System.Sin(4*phi);
                s6 = ArcTerm6*Elrevia.Delphi.Units.System.Sin(6*phi);
                lat_ts = phi + s2 + s4 + s6;
            }

            // cosphi0 holds sin(lat_ts). Easting is opSemiMajor·cosθ·cos(lat_ts)·sinΔλ /
            // (FScaleFactor·cos phi·√(1 − opEcntrMajor·sin²lat_ts)) plus the false easting. On the
            // central meridian sinΔλ = 0, so easting equals the false easting.
            cosphi0 = Elrevia.Delphi.Units.System.Sin(lat_ts);
            Result.X = opSemiMajor*Math.Cos( theta )*Math.Cos( lat_ts )*Math.Sin( dlam )/(FScaleFactor*Math.Cos( phi )*Math.Sqrt(1-opEcntrMajor*cosphi0*cosphi0)) + FFalseShift.X;
            // Northing is FScaleFactor·(meridian arc to lat_ts − MeridianOffset) plus the false
            // northing. s2ph, s4ph, s6ph and cosphi only hold the four series terms.
            s2ph = MeridianScale*lat_ts;
            s4ph = ForwardTerm2*Elrevia.Delphi.Units.System.Sin(2*lat_ts);
            s6ph = ForwardTerm4*Elrevia.Delphi.Units.System.Sin(4*lat_ts);
            cosphi = ForwardTerm6*Elrevia.Delphi.Units.System.Sin(6*lat_ts);
            ms   = opSemiMajor*(s2ph-s4ph+s6ph-cosphi);
            Result.Y = FScaleFactor*(ms - MeridianOffset)+FFalseShift.Y;
            Result.Z = ResultPrivate.Z;

        return Result;
        }

        /// <inheritdoc/>
        public override TGIS_Coordinate Unprojected([System.Runtime.InteropServices.In] TGIS_Coordinate _coords)
        {
            double phi, phi1;
            TGIS_Coordinate Result = default( TGIS_Coordinate );
            double sinphi1, theta, dlam1, qs1, t, sinhtheta, cosblam, s2ph1, s4ph1, s6ph1, s8ph1;
            double ms, cosphi, cosphi2, beta1;
            TGIS_Coordinate ResultPrivate = _coords;

            FErrorCnt = 0;
            // Input is clamped to FalseShift plus MinBounds/MaxBounds. For example, with zero
            // false easting, an easting of 7000000 becomes 6398628 and a message is set.
            if( ResultPrivate.X < FalseShift.X + MinBounds.X )
            {
                ResultPrivate.X = FalseShift.X + MinBounds.X;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED );
            } else if( ResultPrivate.X > FalseShift.X + MaxBounds.X )
            {
                ResultPrivate.X = FalseShift.X + MaxBounds.X;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED );
            }
            if( ResultPrivate.Y < FalseShift.Y + MinBounds.Y )
            {
                ResultPrivate.Y = FalseShift.Y + MinBounds.Y;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED );
            } else if( ResultPrivate.Y > FalseShift.Y + MaxBounds.Y )
            {
                ResultPrivate.Y = FalseShift.Y + MaxBounds.Y;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED );
            }

            ms = (ResultPrivate.Y-FFalseShift.Y);
            dlam1 = ResultPrivate.X-FFalseShift.X;

            // Undoes the northing: t = MeridianOffset + northing/FScaleFactor is the meridian arc,
            // and φ1 = t/(opSemiMajor·MeridianScale) is the first estimate. The InverseTerm series
            // then yields phi on the rotated meridian.
            t = MeridianOffset + ms/((FScaleFactor));
            phi1 = t/(opSemiMajor*MeridianScale);
            s2ph1 = InverseTerm2*Math.Sin(2*phi1);
            s4ph1 = InverseTerm4*Math.Sin(4*phi1);
            s6ph1 = InverseTerm6*Math.Sin(6*phi1);
            s8ph1 = InverseTerm8*Math.Sin(8*phi1);
            phi = phi1 + s2ph1 + s4ph1 + s6ph1 +s8ph1;

            // cosphi holds sin(phi); q(phi)/PolarQ, clamped to [−1, 1], gives sin θ for Math.Asin.
            cosphi = Math.Sin( phi );
            qs1 = opEcntrMajorSqrt*cosphi;
            sinhtheta = ComputeQ( cosphi, qs1 );

            beta1 = sinhtheta/PolarQ;
            if( beta1 < -1 )
            {
                beta1 = -1;
            }
            else if( beta1 > 1 )
            {
                beta1 = 1;
            }

            theta = Math.Asin( beta1 );
            cosphi2 = Math.Cos( theta );
            // sinphi1 inverts the forward easting into the sine of the rotated longitude and is
            // clamped before Math.Asin; cosblam is that angle negated.
            sinphi1 = FScaleFactor*dlam1 * cosphi2
                    * Math.Sqrt(1-opEcntrMajor*cosphi*cosphi)/(opSemiMajor*Math.Cos( phi ));
            if( sinphi1 > 1 )
            {
                sinphi1 = 1;
            }
            else if( sinphi1 < -1 )
            {
                sinphi1 = -1;
            }
            cosblam = - Math.Asin( sinphi1 );

            // dlam1 is reused for the authalic latitude asin(cos(cosblam)·sin θ), which the
            // ArcTerm series converts to latitude. Longitude is FOrigin.X − atan(tan(cosblam)/cos
            // θ). Example: a zero easting offset gives sinphi1 = 0 and cosblam = 0, so longitude
            // is FOrigin.X and dlam1 = θ.
            dlam1 = Math.Asin( Math.Cos( cosblam ) * Math.Sin( theta ) );
            s2ph1 = ArcTerm2*Elrevia.Delphi.Units.System.Sin(2*dlam1);
            s4ph1 = ArcTerm4*Elrevia.Delphi.Units.System.Sin(4*dlam1);
            s6ph1 = ArcTerm6*Elrevia.Delphi.Units.System.Sin(6*dlam1);
            Result.Y = dlam1 + s2ph1 + s4ph1 + s6ph1;
            Result.X = FOrigin.X - Math.Atan(Math.Tan( cosblam )/cosphi2);

            // Latitude is clamped to ±π/2; longitude is wrapped once by 2π and then clamped to
            // [−π, π].
            if (Result.Y > 1.5707963267948966) {
                Result.Y = 1.5707963267948966;
            }
            else if (Result.Y < -1.5707963267948966) {
                Result.Y = -1.5707963267948966;
            }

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

            Result.Z = ResultPrivate.Z;

            return Result;
        }
    }
}
