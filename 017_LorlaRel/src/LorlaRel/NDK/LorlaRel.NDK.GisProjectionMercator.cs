/*
 * Implements the ellipsoidal Mercator projection as a subclass of TGIS_ProjectionAbstract. SetUp
 * clamps the central meridian and latitude of origin, stores them together with the false shift,
 * and calls datumChanged. datumChanged derives the scale factor from the latitude of origin,
 * computes four series coefficients for the inverse, and sizes the Delta half-ranges by sending a
 * corner point through Projected. Projected uses a closed formula, while Unprojected inverts it
 * with a sine series rather than by iteration. Both conversions reset FErrorCnt, clamp
 * out-of-range input through setErrorMessage and pass Z through.
 */
namespace LorlaRel.NDK
{
#region Class TGIS_ProjectionMercator (declaration)


/// <summary>
///   Mercator Projection.<br />
///   It shows meridians, or places with same longitude, as equally spaced
///   vertical lines (parallel to each other), while parallels (places with same
///   latitude) are horizontal ones, which are not parallel to each other, and
///   are just to be far apart as same as meridians are. This leads to a great
///   distortion of areas away from the Equator, making the Tissot's
///   indicatrices show that areas in the polar regions are highly - exaggerated
///   compared to those in tropics.
/// </summary>
[Elrevia.Delphi.TUnitName( "LorlaRel.NDK.GisProjections" )]
public class TGIS_ProjectionMercator :
                                       TGIS_ProjectionAbstract
{

    #region Fields
        /// <summary>
        /// Coefficients of the sin 2φ, 4φ, 6φ and 8φ terms that Unprojected adds to its first
        /// latitude estimate. They are polynomials in opEcntrMajor and are set by datumChanged.
        /// </summary>
        internal double                                 SeriesCoefficientA ;
        internal double                                 SeriesCoefficientB ;
        internal double                                 SeriesCoefficientC ;
        internal double                                 SeriesCoefficientD ;
    /// <summary>
    /// Factory whose CreateObject returns a new TGIS_ProjectionMercator; its static constructor
    /// stores the single Instance37 and runs the projection's class constructor.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    [System.CLSCompliant(false)]
    public class MercatorFactory : TGIS_ProjectionAbstract.ProjectionClassType 
    {
        public static TGIS_ProjectionMercator.MercatorFactory Instance37;
        public override object CreateObject(  ) 
        {
            object result = (object)(new TGIS_ProjectionMercator(  ));
            return result;
        }
        public MercatorFactory(  ) 
        {
            FInstanceTypeHandle = typeof( TGIS_ProjectionMercator ).TypeHandle;
            FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
        }
        static MercatorFactory(  ) 
        {
            Instance37 = new TGIS_ProjectionMercator.MercatorFactory(  );
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ProjectionMercator ).TypeHandle );
        }
    }

    #endregion //Fields

    #region Constructors
        public TGIS_ProjectionMercator(  ) : 
                base(  )
        {
            // No parameters are set here, so datumChanged works from whatever origin, false shift
            // and ellipsoid values the base constructor left.
            datumChanged(  );
        } // TGIS_ProjectionMercator

        static TGIS_ProjectionMercator()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
        }
    #endregion Constructors

    #region Unit code
        protected internal override string 
                                                getCode(  )
        {
            string result ;
            // The result is whatever bah returns for the GisProjections type and this
            // Base64-encoded key; getDescription below uses the same lookup with another key.
            result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBNAEUAUgBfAEMATwBEAEUA" ) ) ;
            return result;
        } // getCode
    #endregion Unit code

    #region Unit description
        protected internal override string 
                                                getDescription(  )
        {
            string result ;
            result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBNAEUAUgBfAEQARQBTAEMA" ) ) ;
            return result;
        } // getDescription
    #endregion Unit description

    #region Parameters set
        protected internal override TGIS_ProjectionParameterSet 
                                                getParametersSet(  )
        {
            // SetUp stores only these four parameters. This class's own code never reads the
            // standard parallels or the scale-factor argument.
            TGIS_ProjectionParameterSet result = TGIS_ProjectionParameterSet.gppCentralMeridian|TGIS_ProjectionParameterSet.gppOriginLatitude|TGIS_ProjectionParameterSet.gppFalseEasting|TGIS_ProjectionParameterSet.gppFalseNorthing;
            return result;
        } // getParametersSet
    #endregion Parameters set

    #region Methods
        protected internal override void 
                                                datumChanged(  )
        {
            base.datumChanged(  );
            double _eccx;
            double _eccy;
            double _eccz;
            // _eccx, _eccy and _eccz are opEcntrMajor squared, cubed and raised to the fourth
            // power. With opEcntrMajor 0 all four coefficients are 0, and Unprojected returns its
            // first estimate unchanged.
            _eccx = opEcntrMajor * opEcntrMajor;
            _eccy = _eccx * opEcntrMajor;
            _eccz = _eccy * opEcntrMajor;
            SeriesCoefficientA = opEcntrMajor / 2 + 5 * _eccx / 24 + _eccy / 12 + 13 * _eccz / 360;
            SeriesCoefficientB = 7 * _eccx / 48 + 29 * _eccy / 240 + 811 * _eccz / 11520 ;
            SeriesCoefficientC = 7 * _eccy / 120 + 81 * _eccz / 1120 ;
            SeriesCoefficientD = 4279 * _eccz / 161280 ;
            // Brings a central meridian above π into (−π, π]; SetUp leaves this wrap to this
            // method.
            if( Origin.X > Elrevia.Delphi.Units.System.Pi )
            {
                FOrigin.X = Origin.X - ( 2*Elrevia.Delphi.Units.System.Pi ) ;
            }
            double cm_sin;
            cm_sin = Elrevia.Delphi.Units.System.Sin( Origin.Y ) ;
            // The scale factor is cos φ0/√(1 − opEcntrMajor·sin²φ0) at the latitude of origin φ0,
            // so it is 1 when the origin lies on the equator. It must be set before the Projected
            // call below, because Projected multiplies by ScaleFactor.
            FScaleFactor = 1 / ( Elrevia.Delphi.Units.System.Sqrt( 1 - opEcntrMajor * cm_sin * cm_sin ) / Elrevia.Delphi.Units.System.Cos( Origin.Y ) ) ;
            TGIS_Coordinate _tmp = new TGIS_Coordinate();
            // Projects the point half a world from the central meridian at the clamp latitude
            // 1.5664330036649108, so that X gives the half-width and Y the top northing. For a
            // positive central meridian, Projected wraps this longitude and Δλ comes back as −π,
            // making X − FalseShift.X negative; the sign check below corrects that.
            _tmp.X = Origin.X + Elrevia.Delphi.Units.System.Pi;
            _tmp.Y = 1.5664330036649108;
            _tmp.Z = 0;
            _tmp = Projected(_tmp );
            FDelta.X = _tmp.X - FalseShift.X;
            FDelta.Y = _tmp.Y;
            if( Delta.X < 0 )
            {
                FDelta.X = -Delta.X;
            }
            // Adds a 1% margin. The false easting, which Projected had included, was removed
            // above; the false northing is removed after the margin.
            // Example: with a false easting of 0 and a scale of 1, Delta.X = 1.01·a·π, where a is
            // opSemiMajor.
            FDelta.X = Delta.X * 1.01 ;
            FDelta.Y = Delta.Y * 1.01 ;
            FDelta.Y = Delta.Y - FalseShift.Y ;
        } // datumChanged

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
            // FErrorCnt is cleared before the range checks. base.SetUp then receives the raw
            // arguments, and the clamped values below overwrite FOrigin and FFalseShift.
            FErrorCnt = 0;
            base.SetUp(  _central_meridian,  _latitude_of_origin,  _false_easting,  _false_northing,  _standard_parallel_1,  _standard_parallel_2,  _zone,  _scale_factor,  _longitude_of_center,  _latitude_of_center,  _azimuth,  _longitude_of_point_1,  _latitude_of_point_1,  _longitude_of_point_2,  _latitude_of_point_2  );
            // The latitude of origin is clamped to ±1.5664330036649108, short of π/2. At π/2 the
            // cosine would make the scale factor 0, and the divisions by ScaleFactor·opSemiMajor
            // in Unprojected would be undefined.
            if( _latitude_of_origin < -1.5664330036649108 )
            {
                _latitude_of_origin = -1.5664330036649108 ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
            }
            else if( _latitude_of_origin > 1.5664330036649108 )
                {
                    _latitude_of_origin = 1.5664330036649108 ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
                }
            // The central meridian is accepted in [−π, 2π]; datumChanged wraps values above π.
            if( _central_meridian < -3.141592653589793 )
            {
                _central_meridian = -3.141592653589793 ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
            }
            else if( _central_meridian > 6.283185307179586 )
                {
                    _central_meridian = 6.283185307179586 ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
                }
            FOrigin.X = _central_meridian ;
            FOrigin.Y = _latitude_of_origin ;
            FFalseShift.X = _false_easting ;
            FFalseShift.Y = _false_northing ;
            // datumChanged sets FScaleFactor unconditionally from the latitude of origin, so the
            // _scale_factor argument has no lasting effect here.
            datumChanged(  );
        } // SetUp

        public override TGIS_Coordinate 
                                                Projected(
                                                            TGIS_Coordinate _coords
                                                          )
        {
            TGIS_Coordinate result = new TGIS_Coordinate();
            double delta_lon, m, t, r;
            TGIS_Coordinate coords ;
            TGIS_Point _tmp;
            coords = _coords ;
            FErrorCnt = 0;
            // The latitude is clamped to ±1.5664330036649108, where tan(π/4 + φ/2) stays finite.
            // The longitude is clamped to [−π, 2π] and then wrapped when above π.
            if( coords.Y < -1.5664330036649108 )
            {
                coords.Y = -1.5664330036649108 ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED );
            }
            else if( coords.Y > 1.5664330036649108 )
                {
                    coords.Y = 1.5664330036649108 ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED );
                }
            if( coords.X < -3.141592653589793 )
            {
                coords.X = -3.141592653589793 ;
                setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
            }
            else if( coords.X > 6.283185307179586 )
                {
                    coords.X = 6.283185307179586 ;
                    setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
                }
            if( coords.X > Elrevia.Delphi.Units.System.Pi )
            {
                coords.X = coords.X - ( 2*Elrevia.Delphi.Units.System.Pi );
            }
            // Northing = ScaleFactor·opSemiMajor·ln(tan(π/4 + φ/2)·((1 − t)/(1 + t))^(k/2)), with
            // t = k·sin φ and k = opEcntrMajorSqrt. Example: φ = 0 gives tan(π/4) = 1 and t = 0,
            // so ln 1 = 0 and Y equals the false northing.
            t = opEcntrMajorSqrt * Elrevia.Delphi.Units.System.Sin( coords.Y ) ;
            r = System.Math.Tan( 0.7853981633974483 + coords.Y / 2 );
            m = r * System.Math.Pow( ( ( 1 - t ) / ( 1 + t ) ), ( opEcntrMajorSqrt / 2 ) );
            _tmp = FalseShift;
            result.Y = ScaleFactor * opSemiMajor * Elrevia.Delphi.Units.System.Ln( m ) + _tmp.Y ;
            // Δλ is wrapped into [−π, π]; the easting is linear in it, ScaleFactor·opSemiMajor·Δλ
            // plus the false easting.
            delta_lon = coords.X - Origin.X;
            if( delta_lon > Elrevia.Delphi.Units.System.Pi )
            {
                delta_lon -= 2*Elrevia.Delphi.Units.System.Pi ;
            }
            if( delta_lon < ( 0-Elrevia.Delphi.Units.System.Pi ) )
            {
                delta_lon += 2*Elrevia.Delphi.Units.System.Pi ;
            }
            _tmp = FalseShift;
            result.X = ScaleFactor * opSemiMajor * delta_lon + _tmp.X ;
            result.Z = coords.Z ;
            return result;
        } // Projected

        public override TGIS_Coordinate 
                                                Unprojected(
                                                              TGIS_Coordinate _coords
                                                            )
        {
            double phid, dy, dx;
            TGIS_Coordinate result = new TGIS_Coordinate();
            TGIS_Coordinate coords ;
            coords = _coords ;
            FErrorCnt = 0;
            // Clamps to FalseShift ± Delta, the window that datumChanged sized with its 1% margin.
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
            dx = coords.X - FalseShift.X;
            dy = coords.Y - FalseShift.Y;
            // The first estimate is π/2 − 2·atan(exp(−dy/(ScaleFactor·opSemiMajor))), which is the
            // exact inverse when opEcntrMajorSqrt is 0. Example: dy = 0 gives atan(1) = π/4 and a
            // latitude of 0.
            phid = 1.5707963267948966 - 2 * Elrevia.Delphi.Units.System.ArcTan( 1.0 / 
              Elrevia.Delphi.Units.System.Exp( dy / ( ScaleFactor * opSemiMajor ) ) 
             ) ;
            // The longitude is linear in dx; dividing by the same ScaleFactor·opSemiMajor undoes
            // Projected.
            result.X = Origin.X + dx / ( ScaleFactor * opSemiMajor ) ;
            // Corrects the estimate with the sine series instead of iterating. At the equator
            // every sine is 0, so the latitude stays 0.
            result.Y = phid + SeriesCoefficientA * Elrevia.Delphi.Units.System.Sin( 2 * phid ) + SeriesCoefficientB * Elrevia.Delphi.Units.System.Sin( 
              4 * phid
            ) + SeriesCoefficientC * Elrevia.Delphi.Units.System.Sin( 6 * phid ) + SeriesCoefficientD * Elrevia.Delphi.Units.System.Sin( 8 * phid ) 
             ;
            // The longitude is wrapped once in each direction, back toward [−π, π].
            if( result.X > Elrevia.Delphi.Units.System.Pi )
            {
                result.X = result.X - ( 2*Elrevia.Delphi.Units.System.Pi );
            }
            if( result.X < ( 0-Elrevia.Delphi.Units.System.Pi ) )
            {
                result.X = result.X + ( 2*Elrevia.Delphi.Units.System.Pi );
            }
            result.Z = coords.Z ;
            return result;
        } // Unprojected
    #endregion Methods
} // TGIS_ProjectionMercator
#endregion Class TGIS_ProjectionMercator (declaration)
}
