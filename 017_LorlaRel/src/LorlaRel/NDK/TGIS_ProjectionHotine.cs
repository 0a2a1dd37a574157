/*
 * Implements the ellipsoidal Hotine Oblique Mercator projection inside the GIS projection
 * framework. SetUp clamps and stores the origin, false shift, scale factor and azimuth, then calls
 * datumChanged. datumChanged derives the cached constants (B, A, D, K, the sines and cosines of
 * gamma0 and of the azimuth, the centre offset) and shifts the origin longitude in place.
 * Projected and Unprojected read only those cached fields, so datumChanged must run after every
 * parameter change. Projected maps latitude/longitude in radians to rotated, offset plane
 * coordinates; Unprojected undoes the rotation and finds latitude by fixed-point iteration.
 */
using System;
using System.Windows.Forms;

using Elrevia.Delphi;
using Elrevia.Vcl;

namespace LorlaRel.NDK
{
    /// <summary>
    ///   The Hotine Oblique Mercator projection.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
    public class TGIS_ProjectionHotine : TGIS_ProjectionAbstract
    {
        #region private

        /// <summary>
        /// Sine and cosine of the origin latitude, cached by datumChanged for its own formulas.
        /// </summary>
        internal double SinOriginLatitude;
        internal double CosOriginLatitude;
        /// <summary>
        /// B, the exponent applied to the isometric value and the divisor that scales longitude
        /// differences.
        /// </summary>
        internal double ParamB;
        /// <summary>
        /// A, the radius-like factor built from the semi-major axis, B and the scale factor; plane
        /// distances are multiples of A/B.
        /// </summary>
        internal double ParamA;
        /// <summary>
        /// D, the ratio that decides whether the hemisphere-dependent square-root term enters the
        /// constant K.
        /// </summary>
        internal double ParamD;
        internal double ParamK;
        /// <summary>
        /// Distance along the centre line subtracted in Projected and added back in Unprojected;
        /// its sign follows the hemisphere of the origin.
        /// </summary>
        internal double CenterOffset;
        /// <summary>
        /// Sine and cosine of gamma0, the angle derived from the azimuth and D that both transforms
        /// rotate by.
        /// </summary>
        internal double SinGamma0;
        internal double CosGamma0;
        /// <summary>
        /// Sine and cosine of the azimuth, used for the final plane rotation in both directions.
        /// </summary>
        internal double SinAzimuth;
        internal double CosAzimuth;
        #endregion // private

        #region .ctor

        /// <summary>
        ///   Constructor.
        /// </summary>
        public TGIS_ProjectionHotine()
            : base()
        {
            // π/4 lies away from zero and from the poles, where datumChanged raises the
            // invalid-origin-latitude exception, so a default instance can be built.
            FOrigin.Y = Math.PI / 4;
            datumChanged();
        }
        #endregion // .ctor

        #region override

        /// <inheritdoc/>
        ///
        protected internal override string getCode()
        {
            // The result is whatever bah returns for the GisProjections type and a key decoded by
            // TextHelpers.DecodeBase64Unicode; getDescription below uses a second key.
            return Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBIAE8AVABfAEMATwBEAEUA"));
        }

        /// <inheritdoc/>
        ///
        protected internal override string getDescription()
        {
            return Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBIAE8AVABfAEQARQBTAEMA"));
        }

        /// <inheritdoc/>
        ///
        protected internal override TGIS_ProjectionParameterSet getParametersSet()
        {
            TGIS_ProjectionParameterSet res;
            // Only these six parameters feed this projection; SetUp hands the remaining arguments
            // to the base class alone.
            res = TGIS_ProjectionParameterSet.gppCentralMeridian |
                  TGIS_ProjectionParameterSet.gppOriginLatitude |
                  TGIS_ProjectionParameterSet.gppFalseEasting |
                  TGIS_ProjectionParameterSet.gppFalseNorthing |
                  TGIS_ProjectionParameterSet.gppScaleFactor |
                  TGIS_ProjectionParameterSet.gppAzimuth;
            return res;
        }

        /// <summary>
        /// Returns tan(π/4 − APhi/2) divided by ((1 − AValue·ASinPhi)/(1 +
        /// AValue·ASinPhi))^(AValue/2). The caller passes sin APhi, which it already holds.
        /// Example: APhi = 0 gives tan(π/4) = 1 and a divisor of 1, so the result is 1. At APhi =
        /// π/2 the result is 0, so callers test for the poles before dividing by a power of it.
        /// </summary>
        internal double ComputeIsometricT(double AValue, double APhi, double ASinPhi)
        {
            double t;
            double result;

            t = AValue * ASinPhi;
            t = Math.Pow((1.0 - t) / (1.0 + t), 0.5 * AValue);
            result = Math.Tan(0.5 * (Math.PI / 2 - APhi)) / t;

            return result;
        }

        internal double ArcSinClamped(double AValue)
        {
            double result;

            // Values just past ±1 from rounding give ±π/2 instead of NaN: 1.0000001 yields π/2. A
            // NaN input fails this test and still reaches Asin.
            if (Math.Abs(AValue) > 1.0)
            {
                if (AValue > 1.0)
                    result = Math.Asin(1.0);
                else
                    result = Math.Asin(-1.0);
            }
            else
                result = Math.Asin(AValue);

            return result;
        }

        internal double NormalizeAngle(double AValue)
        {
            double result;

            // Values within ±π return unchanged. Between π and 2π in magnitude, one full turn is
            // taken off toward zero: 4 becomes 4 − 2π ≈ −2.283. Larger values drop whole turns by
            // truncated division and keep their sign: 7π becomes π.
            if (Math.Abs(AValue) <= Math.PI)
                result = AValue;
            else if ((long)(Math.Abs(AValue / Math.PI)) < 2)
                result = AValue - Math.Sign(AValue) * (2.0 * Math.PI);
            else if ((long)(Math.Abs(AValue / (2.0 * Math.PI))) < System.Int32.MaxValue)
                result = AValue - ((long)(AValue / (2.0 * Math.PI))) * (2.0 * Math.PI);
            else if ((long)(Math.Abs(AValue / 1.3493037698238834e+10)) < System.Int32.MaxValue)
                result = AValue - ((long)(AValue / 1.3493037698238834e+10)) * 1.3493037698238834e+10;
            else if ((long)(Math.Abs(AValue / 2.6986075402760853e+10)) < System.Int32.MaxValue)
                result = AValue - ((long)(AValue / 2.6986075402760853e+10)) * 2.6986075402760853e+10;
            else
                result = AValue - Math.Sign(AValue) * (2.0 * Math.PI);

            return result;
        }

        /// <summary>
        /// Iterates φ = π/2 − 2·atan(ATs·((1 − e·sinφ)/(1 + e·sinφ))^(e/2)), with AValue as e, for
        /// up to 16 passes. It returns as soon as a step is within 1e-10.
        /// </summary>
        internal double ComputeLatitude(double AValue, double ATs, ref bool AError)
        {
            double phi, di, dphi, half;
            int fc;

            AError = false;

            half = 0.5 * AValue;
            phi = Math.PI / 2 * Math.Atan(ATs);
            fc = 16;
            do
            {
                di = AValue * Math.Sin(phi);
                dphi = Math.PI / 2 - 2.0 * Math.Atan(ATs * Math.Pow((1.0 - di) / (1.0 + di), half)) - phi;
                phi += dphi;
                if (Math.Abs(dphi) <= 1e-10)
                    return phi;
            }
            while (--fc != 0);
            // No convergence: AError is set and 2.0 comes back. That value is not a usable
            // latitude, so callers must test AError first.
            AError = true;

            return 2.0;
        }

        /// <inheritdoc/>
        protected internal override void datumChanged()
        {
            const double EPS = 1e-10;
            double con, cosph, t, q, g, gamma0;

            base.datumChanged();
            Elrevia.Vcl.Units.Math.SinCos(FOrigin.Y, ref SinOriginLatitude, ref CosOriginLatitude);

            // t here is 1 − opEcntrMajor·sin²φ0 and cosph is sqrt(1 − opEcntrMajor). Both are
            // reused, and t is later replaced by its square root.
            t = 1.0 - opEcntrMajor * SinOriginLatitude * SinOriginLatitude;
            cosph = Math.Sqrt(1.0 - opEcntrMajor);
            ParamB = Math.Sqrt(1.0 + opEcntrMajor * (Math.Pow(CosOriginLatitude, 4)) / (1.0 - opEcntrMajor));
            ParamA = opSemiMajor * ParamB * FScaleFactor * cosph / t;
            // An origin latitude within EPS of zero fixes D, K and con at 1. The check further
            // down still raises for such a latitude.
            if (Math.Abs(FOrigin.Y) < EPS)
            {
                ParamD = 1.0;
                ParamK = 1.0;
                con = 1.0;
            }
            else
            {
                q = ComputeIsometricT(opEcntrMajorSqrt, FOrigin.Y, SinOriginLatitude);
                t = Math.Sqrt(t);
                ParamD = ParamB * cosph / (CosOriginLatitude * t);
                // When D² − 1 is not positive, con falls back to D, which avoids a square root of
                // a negative number.
                if (ParamD * ParamD - 1.0 > 0)
                {
                    // The sign of the square-root term follows the hemisphere of the origin
                    // latitude.
                    if (FOrigin.Y >= 0.0)
                        con = ParamD + Math.Sqrt(ParamD * ParamD - 1.0);
                    else
                        con = ParamD - Math.Sqrt(ParamD * ParamD - 1.0);
                }
                else
                    con = ParamD;
                ParamK = con * Math.Pow(q, ParamB);
            }
            // g is half of con − 1/con; for con = 1 it is 0.
            g = 0.5 * (con - 1.0 / con);
            // gamma0 = asin(sin azimuth / D), clamped so that D slightly below |sin azimuth| still
            // gives ±π/2.
            gamma0 = ArcSinClamped(Math.Sin(FAzimuth) / ParamD);
            // The origin longitude is changed in place, so each call shifts it again; SetUp
            // reloads it from the central meridian before calling this.
            FOrigin.X = FOrigin.X - ArcSinClamped(g * Math.Tan(gamma0)) / ParamB;
            con = Math.Abs(FOrigin.Y);
            // Only origin latitudes clear of zero and of ±π/2 by more than EPS reach here; the
            // rest raise GIS_RS_ERR_ORIGINLATITUDE_INVALID.
            if (con > EPS && Math.Abs(con - Math.PI / 2) > EPS)
            {
                Elrevia.Vcl.Units.Math.SinCos(gamma0, ref SinGamma0, ref CosGamma0);
                Elrevia.Vcl.Units.Math.SinCos(FAzimuth, ref SinAzimuth, ref CosAzimuth);
                if (FOrigin.Y >= 0.0)
                    CenterOffset = ParamA / ParamB * Math.Atan(Math.Sqrt(ParamD * ParamD - 1.0) / CosAzimuth);
                else
                    CenterOffset = -(ParamA / ParamB) * Math.Atan(Math.Sqrt(ParamD * ParamD - 1.0) / CosAzimuth);
            }
            else
                throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_INVALID, "", 0);
        }

        /// <inheritdoc/>
        public override void SetUp(double _central_meridian,
                                   double _latitude_of_origin,
                                   double _false_easting,
                                   double _false_northing,
                                   double _standard_parallel_1,
                                   double _standard_parallel_2,
                                   Int32 _zone,
                                   double _scale_factor,
                                   double _longitude_of_center,
                                   double _latitude_of_center,
                                   double _azimuth,
                                   double _longitude_of_point_1,
                                   double _latitude_of_point_1,
                                   double _longitude_of_point_2,
                                   double _latitude_of_point_2)
        {
            // The error count is cleared before base.SetUp and before the range fixes below report
            // through setErrorMessage.
            FErrorCnt = 0;

            base.SetUp(_central_meridian,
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
                       _latitude_of_point_2);

            // fix parameters if out of range
            if (_latitude_of_origin < -Math.PI / 2.0)
            {
                // Latitudes beyond the poles are clamped to ±π/2; datumChanged then rejects an
                // exact pole.
                _latitude_of_origin = -Math.PI / 2.0;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
            }
            else if (_latitude_of_origin > Math.PI / 2.0)
            {
                _latitude_of_origin = Math.PI / 2.0;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
            }

            // A meridian below −π is replaced by π and one above 2π by 2π, for example −4 becomes
            // π.
            if (_central_meridian < -Math.PI)
            {
                _central_meridian = Math.PI;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
            }
            else if (_central_meridian > 2.0 * Math.PI)
            {
                _central_meridian = 2.0 * Math.PI;
                setErrorMessage(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
            }

            FOrigin.X = _central_meridian;
            FOrigin.Y = _latitude_of_origin;
            FFalseShift.X = _false_easting;
            FFalseShift.Y = _false_northing;
            FScaleFactor = _scale_factor;
            FAzimuth = _azimuth;

            // Recomputes every cached constant; Projected and Unprojected are only valid after
            // this.
            datumChanged();
        }

        /// <inheritdoc/>
        public override TGIS_Coordinate Projected(TGIS_Coordinate _coords)
        {
            double us, ul, vl, vs;
            TGIS_Coordinate ocoord;
            double u, du, Q, S, q, Ts, cosBdu;
            TGIS_Coordinate coord;

            coord = _coords;
            ocoord = new TGIS_Coordinate();

            u = Math.Sin(coord.Y);
            // The longitude difference is wrapped by NormalizeAngle so that sin(B·du) and
            // cos(B·du) see a bounded angle.
            du = NormalizeAngle(coord.X - FOrigin.X);
            vs = Math.Sin(ParamB * du);
            // Away from the poles the isometric route is used; at a pole that value would be 0 and
            // K/q^B would divide by zero.
            if (Math.Abs(Math.Abs(coord.Y) - Math.PI / 2) > 1e-10)
            {
                q = ComputeIsometricT(opEcntrMajorSqrt, coord.Y, u);
                Ts = ParamK / Math.Pow(q, ParamB);
                // Q and S are the half-difference and half-sum of Ts and 1/Ts; for Ts = 1, Q = 0
                // and S = 1.
                Q = 0.5 * (Ts - 1.0 / Ts);
                S = 0.5 * (Ts + 1.0 / Ts);
                us = (Q * SinGamma0 - vs * CosGamma0) / S;
                cosBdu = Math.Cos(ParamB * du);
                // When cos(B·du) is near zero the Atan argument would blow up, so the small linear
                // form A·B·du stands in.
                if (Math.Abs(cosBdu) < 1e-07)
                    vl = ParamA * ParamB * du;
                else
                {
                    vl = ParamA * Math.Atan((Q * CosGamma0 + vs * SinGamma0) / cosBdu) / ParamB;
                    // Atan covers only ±π/2, and adding or subtracting π·A/B, by the sign of the
                    // numerator, moves the result to the opposite half-turn.
                    if (cosBdu < 0.0)
                    {
                        if (Q * CosGamma0 + vs * SinGamma0 < 0.0)
                            vl -= Math.PI * ParamA / ParamB;
                        else
                            vl += Math.PI * ParamA / ParamB;
                    }
                }
            }
            else
            {
                // At a pole the result depends only on the hemisphere: us is ±sin gamma0 and vl
                // scales the latitude by A/B.
                if (coord.Y >= 0.0)
                    us = SinGamma0;
                else
                    us = -SinGamma0;
                vl = ParamA * coord.Y / ParamB;
            }

            // us = ±1 would make the logarithm below infinite, so the point is reported as not
            // solvable.
            if (Math.Abs(Math.Abs(us) - 1.0) <= 1e-10)
                throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_PRJ_NOTSOLVABELE, "", 0);

            // ul = (A/2B)·ln((1 − us)/(1 + us)), which is 0 for us = 0 and grows without bound as
            // us nears ±1.
            ul = 0.5 * ParamA * Math.Log((1.0 - us) / (1.0 + us)) / ParamB;
            // Removing CenterOffset puts the origin point on the centre line at zero.
            vl -= CenterOffset;
            // Rotates by the azimuth and adds the false shift; Z passes through unchanged.
            ocoord.X = FFalseShift.X + ul * CosAzimuth + vl * SinAzimuth;
            ocoord.Y = FFalseShift.Y + vl * CosAzimuth - ul * SinAzimuth;
            ocoord.Z = coord.Z;

            return ocoord;
        }

        /// <inheritdoc/>
        public override TGIS_Coordinate Unprojected(TGIS_Coordinate _coords)
        {
            double ts, q, s, t, up, us, vl, vs, cosv;
            TGIS_Coordinate ocoord;
            TGIS_Coordinate coord;
            bool err;

            coord = _coords;
            // The false shift comes off first, undoing the last step of Projected.
            coord.X -= FFalseShift.X;
            coord.Y -= FFalseShift.Y;
            ocoord = new TGIS_Coordinate();

            err = false;
            // This is the inverse of the azimuth rotation, and CenterOffset is added back to match
            // its removal in Projected.
            vl = coord.X * CosAzimuth - coord.Y * SinAzimuth;
            us = coord.Y * CosAzimuth + coord.X * SinAzimuth;
            us += CenterOffset;

            // q = exp(−B·vl/A), and s and t are its half-difference and half-sum, mirroring Q and
            // S in Projected.
            q = Math.Exp(-ParamB * vl / ParamA);
            s = 0.5 * (q - 1.0 / q);
            t = 0.5 * (q + 1.0 / q);
            vs = Math.Sin(ParamB * us / ParamA);
            up = (vs * CosGamma0 + s * SinGamma0) / t;
            // up = ±1 is a pole: longitude is set to the origin longitude and latitude to ±π/2 by
            // its sign.
            if (Math.Abs(Math.Abs(up) - 1.0) <= 1e-10)
            {
                ocoord.X = FOrigin.X;
                if (up >= 0.0)
                    ocoord.Y = Math.PI / 2;
                else
                    ocoord.Y = -Math.PI / 2;
            }
            else
            {
                // Rebuilds the isometric value from up, K and B, then solves for latitude by
                // iteration.
                ts = Math.Pow(ParamK / Math.Sqrt((1.0 + up) / (1.0 - up)), 1.0 / ParamB);
                ocoord.Y = ComputeLatitude(opEcntrMajorSqrt, ts, ref err);
                // Non-convergence raises the same not-solvable exception as Projected uses.
                if (err)
                    throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_PRJ_NOTSOLVABELE, "", 0);
                cosv = Math.Cos(ParamB * us / ParamA);
                // Atan2 keeps the full quadrant of the angle, and the result is divided by B and
                // wrapped by NormalizeAngle.
                ocoord.X = NormalizeAngle(FOrigin.X - Math.Atan2(s * CosGamma0 - vs * SinGamma0, cosv) / ParamB);
            }
            ocoord.Z = coord.Z;

            return ocoord;
        }
        #endregion //override

        /// <inheritdoc/>
        ///
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class HotineClassInfo : TGIS_ProjectionAbstract.ProjectionClassType
        {
            /// <summary>
            /// Shared class-info object, created once in the static constructor.
            /// </summary>
            public static TGIS_ProjectionHotine.HotineClassInfo Instance34;

            public HotineClassInfo()
                : base()
            {
                // Links this info to the projection type and to the parent class info, so the
                // framework can find it through the class hierarchy.
                this.FInstanceTypeHandle = typeof(TGIS_ProjectionHotine).TypeHandle;
                this.FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
            }

            static HotineClassInfo()
            {
                Instance34 = new TGIS_ProjectionHotine.HotineClassInfo();
            }

            /// <inheritdoc/>
            public override object CreateObject()
            {
                // Each call returns a new projection, already set up by its constructor with the
                // π/4 origin latitude.
                return new TGIS_ProjectionHotine();
            }
        }
    }//TGIS_ProjectionHotine =====================================================
}
// end of file
