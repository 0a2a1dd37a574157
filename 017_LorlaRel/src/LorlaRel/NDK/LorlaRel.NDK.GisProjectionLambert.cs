/*
 * Implements the ellipsoidal Lambert conformal conic projection as a subclass of
 * TGIS_ProjectionAbstract. SetUp clamps the user parameters and stores them in FOrigin,
 * FFalseShift and FStandardParallel. It then calls datumChanged, which derives the three cone
 * fields RadiusScale, ConeConstant and OriginRadius from opSemiMajor and opEcntrMajorSqrt.
 * Projected and Unprojected read only those cached fields, so datumChanged must run after any
 * change of origin, parallels or ellipsoid before either conversion is used. Both conversions
 * reset FErrorCnt, clamp out-of-range input while reporting it through setErrorMessage, and pass Z
 * through unchanged.
 */
using System;

namespace LorlaRel.NDK
{
#region Class TGIS_ProjectionLambert (declaration)


/// <summary>
///   Lambert Conformal Conic Projection.<br />
///   Puts the globe on a cone. Divided into two types: 1SP is symmetrical and 
///   2SP is asymmetrical.
/// </summary>
[Elrevia.Delphi.TUnitName( "LorlaRel.NDK.GisProjections" )]
public class TGIS_ProjectionLambert :
                  TGIS_ProjectionAbstract
{

    #region Fields
        /// <summary>
        /// Scale of the cone radius, so that rho = RadiusScale · t^ConeConstant, where t is the
        /// ComputeIsometricT value of a latitude; set by datumChanged.
        /// </summary>
        internal double                                 RadiusScale        ;
        /// <summary>
        /// Exponent of the cone; longitude differences are multiplied by it, and its sign decides
        /// which pole is the cone apex (rho 0) in Projected and Unprojected.
        /// </summary>
        internal double                                 ConeConstant       ;
        /// <summary>
        /// Rho at the latitude of origin; at the origin Δλ is 0 and rho equals this value, so Y =
        /// OriginRadius − rho·cos(0) + FFalseShift.Y reduces to the false northing.
        /// </summary>
        internal double                                 OriginRadius       ;
    /// <summary>
    /// Factory whose CreateObject returns a new TGIS_ProjectionLambert; its constructor records the
    /// instance type and the parent class.
    /// </summary>
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class LambertFactory : TGIS_ProjectionAbstract.ProjectionClassType 
    {
        public static TGIS_ProjectionLambert.LambertFactory Instance36;
        public override object CreateObject(  ) 
        {
            object result = (object)(new TGIS_ProjectionLambert(  ));
            return result;
        }
        public LambertFactory(  ) 
        {
            FInstanceTypeHandle = typeof( TGIS_ProjectionLambert ).TypeHandle;
            FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
        }
        static LambertFactory(  ) 
        {
            // Creates the single factory instance, then runs the class constructor of
            // TGIS_ProjectionLambert, which in turn runs that of GisProjections.
            Instance36 = new TGIS_ProjectionLambert.LambertFactory(  );
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ProjectionLambert ).TypeHandle );
        }
    }

    #endregion //Fields

    #region Constructors
        /// <summary>
        /// Defaults are central meridian 0, latitude of origin π/4, two distinct standard parallels
        /// (so datumChanged takes the two-parallel branch) and no false shift. Delta is set to
        /// 40,000,000, the half-range that Unprojected uses to clamp eastings and northings.
        /// datumChanged runs last so that the cone fields match these values.
        /// </summary>
        public TGIS_ProjectionLambert(  ) : 
                base(  )
        {
            FOrigin.X = 0.0;
            FOrigin.Y = 0.7853981633974483;
            FStandardParallel.X = 0.6981317007977318;
            FStandardParallel.Y = 0.8726646259971648;
            FFalseShift.X = 0.0;
            FFalseShift.Y = 0.0;
            FDelta.X = 40000000.0;
            FDelta.Y = 40000000.0;
            datumChanged(  );
        } // TGIS_ProjectionLambert

        static TGIS_ProjectionLambert()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
        }
    #endregion Constructors

    #region Unit code
        protected internal override string 
                                                getCode(  )
        {
            string result ;
            // The result is whatever Elrevia.Delphi.Units.System.bah returns for the
            // GisProjections type and this Base64-encoded key.
            result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBMAEEATQBfAEMATwBEAEUA" ) ) ;
            return result;
        } // getCode
    #endregion Unit code

    #region Unit description
        protected internal override string 
                                                getDescription(  )
        {
            string result ;
            // Same lookup as getCode, but with the description key.
            result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBMAEEATQBfAEQARQBTAEMA" ) ) ;
            return result;
        } // getDescription
    #endregion Unit description

    #region Parameters set
        protected internal override TGIS_ProjectionParameterSet 
                                                getParametersSet(  )
        {
            // These six flags are exactly the values SetUp stores. The zone, scale factor, centre
            // and point arguments only reach base.SetUp.
            TGIS_ProjectionParameterSet result = TGIS_ProjectionParameterSet.gppCentralMeridian|TGIS_ProjectionParameterSet.gppOriginLatitude|TGIS_ProjectionParameterSet.gppFalseEasting|TGIS_ProjectionParameterSet.gppFalseNorthing|TGIS_ProjectionParameterSet.gppStandardParallel_1|TGIS_ProjectionParameterSet.gppStandardParallel_2;
            return result;
        } // getParametersSet
    #endregion Parameters set

    #region Methods
        protected internal override void 
                                                datumChanged(  )
        {
            // Runs before the formulas below, which read opSemiMajor and opEcntrMajorSqrt. With k
            // = opEcntrMajorSqrt the method takes t0 at the origin and t1, m1 at the first
            // parallel, and t2, m2 at the second when the parallels differ. It then computes n =
            // ln(m1/m2)/ln(t1/t2), RadiusScale = opSemiMajor·m1/(n·t1^n) and OriginRadius =
            // RadiusScale·t0^n.
            base.datumChanged(  );
            double a;
            double s, c;
            double pm;
            double sw, h;
            double pm1;
            double hs;
            double ehs;
            s = Elrevia.Delphi.Units.System.Sin( FOrigin.Y ) ;
            a = opEcntrMajorSqrt * s;
            // pm must be taken now, because a is overwritten for the first parallel a few lines
            // below.
            pm = ComputeIsometricT( FOrigin.Y, a );
            sw = Elrevia.Delphi.Units.System.Sin( FStandardParallel.X ) ;
            c = Elrevia.Delphi.Units.System.Cos( FStandardParallel.X ) ;
            // This one value of a feeds both ComputeLambertM and ComputeIsometricT for the first
            // parallel.
            a = opEcntrMajorSqrt * sw;
            h = ComputeLambertM( c, a );
            pm1 = ComputeIsometricT( FStandardParallel.X, a );
            // When the parallels are closer than 1e-10 rad, both logarithms would be near zero, so
            // that case uses the one-parallel form instead.
            if( Math.Abs( FStandardParallel.X - FStandardParallel.Y ) > 1e-10 )
            {
                s = Elrevia.Delphi.Units.System.Sin( FStandardParallel.Y ) ;
                c = Elrevia.Delphi.Units.System.Cos( FStandardParallel.Y ) ;
                a = opEcntrMajorSqrt * s;
                hs = ComputeLambertM( c, a );
                ehs = ComputeIsometricT( FStandardParallel.Y, a );
                ConeConstant = Elrevia.Delphi.Units.System.Ln( h / hs ) / Elrevia.Delphi.Units.System.Ln( pm1 / ehs ) ;
            }
            else
            {
                // In the one-parallel case n is the sine of that parallel. Example: a parallel of
                // π/6 gives ConeConstant 0.5, and a negative parallel gives a negative n with the
                // apex at the south pole.
                ConeConstant = sw;
            }
            // Worked example on a sphere (opEcntrMajorSqrt 0) with both parallels at π/6: n = 0.5,
            // m1 = cos(π/6) ≈ 0.866 and t1 = tan(π/6) ≈ 0.577, so RadiusScale =
            // opSemiMajor·0.866/(0.5·0.577^0.5) ≈ 2.28·opSemiMajor.
            RadiusScale = opSemiMajor * ( h / ( ConeConstant * Math.Pow( pm1, ConeConstant ) ) ) ;
            OriginRadius = RadiusScale * Math.Pow( pm , ConeConstant ) ;
        } // datumChanged

        /// <summary>
        /// Returns v/√(1 − e²). Callers pass v = cos φ and e = opEcntrMajorSqrt·sin φ, which gives
        /// m = cos φ/√(1 − (opEcntrMajorSqrt·sin φ)²); with opEcntrMajorSqrt 0 this is just cos φ.
        /// </summary>
        internal double ComputeLambertM(
                                          double v,
                                          double e
                                        )
        {
            double result;
            result = v / Elrevia.Delphi.Units.System.Sqrt( 1 - e * e ) ;
            return result;
        } // ComputeLambertM

        /// <summary>
        /// Returns tan(π/4 − d/2) divided by ((1 − e)/(1 + e)) raised to opEcntrMajorSqrt/2; note
        /// that the exponent reads the field, not e. Example: d = 0 and e = 0 give tan(π/4) = 1. At
        /// d = π/2 the tangent is 0, so the result is 0 and a positive cone gives rho 0.
        /// </summary>
        internal double ComputeIsometricT(
                                          double d,
                                          double e
                                        )
        {
            double result;
            result = Math.Tan( Elrevia.Delphi.Units.System.Pi / 4 - d / 2 ) / Math.Pow( 
              ( 1 - e ) / ( 1 + e ),
              ( opEcntrMajorSqrt / 2 )
            ) ;
            return result;
        } // ComputeIsometricT

        public override void 
                                                SetUp(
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
            // FErrorCnt is cleared before the range checks below call setErrorMessage.
            FErrorCnt = 0;
            // base.SetUp receives the raw arguments; the clamped values assigned further down then
            // overwrite FOrigin, FFalseShift and FStandardParallel.
            base.SetUp(  _central_meridian,  _latitude_of_origin,  _false_easting,  _false_northing,  _standard_parallel_1,  _standard_parallel_2,  _zone,  _scale_factor,  _longitude_of_center,  _latitude_of_center,  _azimuth,  _longitude_of_point_1,  _latitude_of_point_1,  _longitude_of_point_2,  _latitude_of_point_2  );
            // The latitude of origin is clamped to [−π/2, π/2].
            if( _latitude_of_origin < ( 0-Elrevia.Delphi.Units.System.Pi / 2 ) )
            {
                _latitude_of_origin = 0-Elrevia.Delphi.Units.System.Pi / 2 ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
            }
            else if( _latitude_of_origin > ( Elrevia.Delphi.Units.System.Pi / 2 ) )
                {
                    _latitude_of_origin = Elrevia.Delphi.Units.System.Pi / 2 ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
                }
            // The central meridian is accepted in [−π, 2π]; values above π are shifted down by 2π
            // further on.
            if( _central_meridian < ( 0-Elrevia.Delphi.Units.System.Pi ) )
            {
                _central_meridian = Elrevia.Delphi.Units.System.Pi ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
            }
            else if( _central_meridian > ( 2*Elrevia.Delphi.Units.System.Pi ) )
                {
                    _central_meridian = 2*Elrevia.Delphi.Units.System.Pi ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
                }
            // Both standard parallels are clamped to ±1.5533430342749532, short of π/2. At exactly
            // ±π/2 the cosine would be 0, so m1 or m2 would be 0 and the logarithm in datumChanged
            // undefined.
            if( _standard_parallel_1 < ( 0-1.5533430342749532 ) )
            {
                _standard_parallel_1 = 0-1.5533430342749532 ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_STANDARDPARALLEL_1_FIXED );
            }
            else if( _standard_parallel_1 > 1.5533430342749532 )
                {
                    _standard_parallel_1 = 1.5533430342749532 ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_STANDARDPARALLEL_1_FIXED );
                }
            if( _standard_parallel_2 < ( 0-1.5533430342749532 ) )
            {
                _standard_parallel_2 = 0-1.5533430342749532 ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_STANDARDPARALLEL_2_FIXED );
            }
            else if( _standard_parallel_2 > 1.5533430342749532 )
                {
                    _standard_parallel_2 = 1.5533430342749532 ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_STANDARDPARALLEL_2_FIXED );
                }
            // Brings the meridian into (−π, π]; for example 4.0 becomes 4.0 − 2π ≈ −2.283.
            if( _central_meridian > Elrevia.Delphi.Units.System.Pi )
            {
                _central_meridian = _central_meridian - ( 2*Elrevia.Delphi.Units.System.Pi );
            }
            FOrigin.X = _central_meridian ;
            FOrigin.Y = _latitude_of_origin ;
            FFalseShift.X = _false_easting ;
            FFalseShift.Y = _false_northing ;
            FStandardParallel.X = _standard_parallel_1 ;
            FStandardParallel.Y = _standard_parallel_2 ;
            // Recomputes the cone fields from the new parameters, which Projected and Unprojected
            // depend on.
            datumChanged(  );
        } // SetUp

        public override TGIS_Coordinate 
                                                Projected(
                                                            TGIS_Coordinate _coords
                                                          )
        {
            TGIS_Coordinate result = new TGIS_Coordinate();
            TGIS_Coordinate coords ;
            double delta_lon, lon, rho, g;
            double t, m;
            coords = _coords ;
            // The latitude is clamped to [−π/2, π/2] and the longitude to [−π, 2π]; each
            // correction is recorded through setErrorMessage.
            FErrorCnt = 0;
            if( coords.Y < ( 0-Elrevia.Delphi.Units.System.Pi / 2 ) )
            {
                coords.Y = 0-Elrevia.Delphi.Units.System.Pi / 2 ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED );
            }
            else if( coords.Y > ( Elrevia.Delphi.Units.System.Pi / 2 ) )
                {
                    coords.Y = Elrevia.Delphi.Units.System.Pi / 2 ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED );
                }
            if( coords.X < ( 0-Elrevia.Delphi.Units.System.Pi ) )
            {
                coords.X = 0-Elrevia.Delphi.Units.System.Pi ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
            }
            else if( coords.X > ( 2*Elrevia.Delphi.Units.System.Pi ) )
                {
                    coords.X = 2*Elrevia.Delphi.Units.System.Pi ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
                }
            // Away from a pole, rho = RadiusScale·t^n, with t from ComputeIsometricT. A latitude
            // within 1e-10 of ±π/2 is handled separately.
            if( Math.Abs( Math.Abs( coords.Y ) - ( Elrevia.Delphi.Units.System.Pi / 2 ) ) > 1e-10 )
            {
                t = Elrevia.Delphi.Units.System.Sin( coords.Y ) ;
                m = opEcntrMajorSqrt * t;
                g = ComputeIsometricT( coords.Y, m );
                rho = RadiusScale * Math.Pow( g, ConeConstant ) ;
            }
            else
            {
                // A pole on the side away from the apex has no finite rho; this covers a latitude
                // and n of opposite sign, or n equal to 0. In that case the method records an
                // error and returns a default result with X, Y and Z unset.
                if( ( coords.Y * ConeConstant ) <= 0 )
                {
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED );
                    return result;
                }
                // The pole at the apex maps onto the apex itself.
                rho = 0 ;
            }
            // Wraps the longitude difference into [−π, π]. Example: with Origin.X −3.0 and a
            // longitude of 3.0, the difference 6.0 becomes 6.0 − 2π ≈ −0.283.
            delta_lon = coords.X - Origin.X;
            if( delta_lon > Elrevia.Delphi.Units.System.Pi )
            {
                delta_lon -= 2*Elrevia.Delphi.Units.System.Pi ;
            }
            if( delta_lon < ( 0-Elrevia.Delphi.Units.System.Pi ) )
            {
                delta_lon += 2*Elrevia.Delphi.Units.System.Pi ;
            }
            // The angle around the cone is n·Δλ; X and Y are polar coordinates measured from the
            // apex, which lies OriginRadius above the origin's northing.
            lon = ConeConstant * delta_lon;
            result.X = rho * Elrevia.Delphi.Units.System.Sin( lon ) + FFalseShift.X ;
            result.Y = OriginRadius - rho * Elrevia.Delphi.Units.System.Cos( lon ) + FFalseShift.Y ;
            result.Z = coords.Z ;
            return result;
        } // Projected

        public override TGIS_Coordinate 
                                                Unprojected(
                                                              TGIS_Coordinate _coords
                                                            )
        {
            double t;
            double lat_m, phi_m, lat_s, dx, dy;
            TGIS_Coordinate result = new TGIS_Coordinate();
            double s, pm, eps, r, theta;
            TGIS_Coordinate coords ;
            coords = _coords ;
            FErrorCnt = 0;
            // Eastings and northings are clamped to FalseShift ± Delta. With the constructor's
            // Delta this is ±40,000,000 around the false shift.
            if( coords.X < ( FalseShift.X - Delta.X ) )
            {
                coords.X = FalseShift.X - Delta.X ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED );
            }
            else if( coords.X > ( FalseShift.X + Delta.X ) )
                {
                    coords.X = FalseShift.X + Delta.X ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED );
                }
            if( coords.Y < ( FalseShift.Y - Delta.Y ) )
            {
                coords.Y = FalseShift.Y - Delta.Y ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED );
            }
            else if( coords.Y > ( FalseShift.Y + Delta.Y ) )
                {
                    coords.Y = FalseShift.Y + Delta.Y ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED );
                }
            lat_s = 0 ;
            // lat_s starts at 0, so the iteration runs at least once unless the first estimate
            // already lies within eps of 0.
            eps = 4.85e-10;
            dx = coords.X - FalseShift.X;
            dy = coords.Y - FalseShift.Y;
            // r is the Y distance from the apex, so s = √(dx² + r²) is rho.
            r = OriginRadius - dy;
            s = Elrevia.Delphi.Units.System.Sqrt( dx * dx + r * r ) ;
            // For a negative cone RadiusScale is negative as well. Negating s, dx and r therefore
            // keeps s/RadiusScale positive for Math.Pow and mirrors the atan2 angle.
            if( ConeConstant < 0 )
            {
                s = 0-s;
                dx = 0-dx;
                r = 0-r;
            }
            if( s != 0 )
            {
                theta = Math.Atan2( dx, r ) ;
                // Inverts rho = RadiusScale·t^n to recover t. The first estimate, π/2 − 2·atan(t),
                // is exact when opEcntrMajorSqrt is 0.
                pm = Math.Pow( s / RadiusScale, 1 / ConeConstant ) ;
                phi_m = Elrevia.Delphi.Units.System.Pi / 2 - 2 * Elrevia.Delphi.Units.System.ArcTan( pm ) ;
                // Fixed-point iteration with k = opEcntrMajorSqrt: each pass rebuilds the latitude
                // from t and the factor ((1 − k·sinφ)/(1 + k·sinφ))^(k/2) at the last estimate. It
                // stops once two estimates differ by no more than eps; with k = 0 the second value
                // equals the first, so one pass suffices.
                while( Math.Abs( phi_m - lat_s ) > eps )
                {
                    lat_s = phi_m;
                    t = Elrevia.Delphi.Units.System.Sin( phi_m ) ;
                    lat_m = opEcntrMajorSqrt * t;
                    phi_m = Elrevia.Delphi.Units.System.Pi / 2 - 2 * 
                      Elrevia.Delphi.Units.System.ArcTan( pm * Math.Pow( ( 1 - lat_m ) / ( 1 + lat_m ), ( opEcntrMajorSqrt / 2 ) ) ) 
                     ;
                }
                result.Y = phi_m ;
                // The longitude is θ/n plus the central meridian, wrapped once in each direction
                // and finally clamped to [−π, π].
                result.X = theta / ConeConstant + FOrigin.X ;
                if( result.Y > ( Elrevia.Delphi.Units.System.Pi / 2 ) )
                {
                    result.Y = Elrevia.Delphi.Units.System.Pi / 2 ;
                }
                else if( result.Y < ( 0-Elrevia.Delphi.Units.System.Pi / 2 ) )
                    {
                        result.Y = 0-Elrevia.Delphi.Units.System.Pi / 2 ;
                    }
                if( result.X > Elrevia.Delphi.Units.System.Pi )
                {
                    result.X = result.X - 2*Elrevia.Delphi.Units.System.Pi ;
                }
                if( result.X < ( 0-Elrevia.Delphi.Units.System.Pi ) )
                {
                    result.X = result.X + 2*Elrevia.Delphi.Units.System.Pi ;
                }
                if( result.X > Elrevia.Delphi.Units.System.Pi )
                {
                    result.X = Elrevia.Delphi.Units.System.Pi ;
                }
                else if( result.X < ( 0-Elrevia.Delphi.Units.System.Pi ) )
                    {
                        result.X = 0-Elrevia.Delphi.Units.System.Pi ;
                    }
            }
            else
            {
                // s equal to 0 means the point is the apex itself: the north pole for a positive
                // cone and the south pole otherwise, placed on the central meridian.
                if( ConeConstant > 0 )
                {
                    result.Y = Elrevia.Delphi.Units.System.Pi / 2 ;
                }
                else
                {
                    result.Y = 0-Elrevia.Delphi.Units.System.Pi / 2 ;
                }
                result.X = FOrigin.X ;
            }
            result.Z = coords.Z ;
            return result;
        } // Unprojected
    #endregion Methods
} // TGIS_ProjectionLambert
#endregion Class TGIS_ProjectionLambert (declaration)
}
