/*
 * Converts geographic coordinates in radians to planar coordinates and back, for a projection that
 * fits the whole world inside a circle of radius ProjectionRadius around the false easting and
 * northing. datumChanged derives BaseScale and ProjectionRadius from the ellipsoid. SetUp stores
 * the central meridian and false shifts and then calls datumChanged again, so both transforms
 * depend on the constructor or SetUp having run first. Projected clamps its input, then uses one
 * of three branches: the equator, the central meridian or a pole, or a general closed form.
 * Unprojected clamps its input to a bounding square, solves a cubic for latitude and uses a closed
 * form for longitude. Each transform resets FErrorCnt and reports any clamped value through
 * setErrorMessage.
 */
using System;

#pragma warning disable 1591
#pragma warning disable 1573

namespace LorlaRel.NDK
{
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
	public class TGIS_ProjectionGrinten : LorlaRel.NDK.TGIS_ProjectionAbstract
	{
		/// <summary>
		/// Linear scale per radian along the equator, set by datumChanged from the semi-major axis
		/// and the eccentricity term.
		/// </summary>
		internal double BaseScale;
		/// <summary>
		/// Radius of the circle holding the whole map, pi times BaseScale. A pole maps to this
		/// distance from the false origin, and Unprojected uses it to bound and normalise its
		/// input.
		/// </summary>
		internal double ProjectionRadius;
		#region Constructors

		/// <summary>
		/// Starts with origin longitude zero and no false shift, then calls datumChanged so
		/// BaseScale and ProjectionRadius are valid before any SetUp.
		/// </summary>
		public TGIS_ProjectionGrinten() : base()
		{
			this.FOrigin.X = 0d;
			this.FFalseShift.X = 0d;
			this.FFalseShift.Y = (double)0d;
			datumChanged();
		}

		static TGIS_ProjectionGrinten()
		{
			{
				// Forces the GisProjections unit's class constructor to run before this type is
				// used.
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( LorlaRel.NDK.Units.GisProjections).TypeHandle);
			}
		}

		#endregion Constructors

		#region Protected

		protected internal override string getCode()
		{
			string Result = default(string);
			Result = Elrevia.Delphi.Units.System.bah(typeof( LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBHAFIASQBfAEMATwBEAEUA"));
			return Result;
		}

		protected internal override string getDescription()
		{
			string Result = default(string);
			Result = Elrevia.Delphi.Units.System.bah(typeof( LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBHAFIASQBfAEQARQBTAEMA"));
			return Result;
		}

		protected internal override TGIS_ProjectionParameterSet getParametersSet()
		{
			TGIS_ProjectionParameterSet Result = default(TGIS_ProjectionParameterSet);
			// Lists only the central meridian and false easting/northing, which are the only SetUp
			// arguments this class reads itself.
			Result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing;
			return Result;
		}

		/// <summary>
		/// True when b lies strictly inside the open interval (c - e, c + e). For example, b =
		/// 1.570790, c = pi/2 and e = 0.00001 give true. Projected uses it to treat latitudes
		/// within 0.00001 rad of a pole as the pole.
		/// </summary>
		internal bool IsNear([System.Runtime.InteropServices.InAttribute()]   double b, [System.Runtime.InteropServices.InAttribute()]   double c, [System.Runtime.InteropServices.InAttribute()]   double e)
		{
			bool Result = default(bool);
			int i = 0;
			if ( ( ( c - e < b ) && ( b < c + e ) ) )
				{
					i = 1;
				}
			else
				{
					i = 0;
				}
			Result = i != 0;
			return Result;
		}

		protected internal override void datumChanged()
		{
			double b, c, e;
			// The base runs first so that opSemiMajor and opEcntrMajor reflect the current datum.
			base.datumChanged();
			b = opEcntrMajor * opEcntrMajor;
			c = b * opEcntrMajor;
			// BaseScale = a·(1 - E/6 - 17E²/360 - 67E³/3024), where E is opEcntrMajor. With E = 0
			// and a = 6378137, BaseScale is 6378137 and ProjectionRadius is about 20037508.34.
			e = (double)( opSemiMajor * ( 1d - opEcntrMajor / (double)6d - (double)17d * b / 360d - (double)67d * c / 3024d ) );
			this.BaseScale = (double)( e );
			this.ProjectionRadius = (double)( 3.141592653589793 * this.BaseScale );
		}

		#endregion Protected

		#region Public

		public override void SetUp(double _central_meridian, double _latitude_of_origin, double _false_easting, double _false_northing, double _standard_parallel_1, double _standard_parallel_2, int _zone, double _scale_factor, double _longitude_of_center, double _latitude_of_center, double _azimuth, double _longitude_of_point_1, double _latitude_of_point_1, double _longitude_of_point_2, double _latitude_of_point_2)
		{
			// Resets the error count, lets the base store every parameter, and then replaces an
			// out-of-range central meridian, reporting the adjustment.
			this.FErrorCnt = 0;
			base.SetUp( _central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2 );
			if ( _central_meridian < -3.141592653589793 )
				{
					_central_meridian = 3.141592653589793;
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
				}
			else
				if ( _central_meridian > 6.283185307179586 )
				{
					_central_meridian = 6.283185307179586;
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
				}
			if ( _central_meridian > 3.141592653589793 )
				{
					this.FOrigin.Y = _central_meridian - 6.283185307179586;
				}
			else
				{
					this.FOrigin.X = _central_meridian;
				}
			this.FOrigin.X = _central_meridian;
			this.FFalseShift.X = _false_easting;
			this.FFalseShift.Y = _false_northing;
			// Recomputes BaseScale and ProjectionRadius from the current datum after the
			// parameters are stored.
			datumChanged();
		}

		/// <summary>
		/// Returns X and Y in semi-major-axis units shifted by the false easting and northing.
		/// Latitude is clamped to ±pi/2 and longitude to [-pi, 2pi], with an error message for each
		/// adjustment.
		/// </summary>
		public override TGIS_Coordinate Projected([System.Runtime.InteropServices.InAttribute()]   TGIS_Coordinate _coords)
		{
			TGIS_Coordinate Result = default(TGIS_Coordinate);
			double b, c, e, f, n, p, r, s, t, w, x, y, z;
			Result = new TGIS_Coordinate();
			TGIS_Coordinate @as;
			@as = _coords;
			this.FErrorCnt = 0;
			if ( @as.Y < -1.5707963267948966 )
				{
					@as.Y = (double)-1.5707963267948966;
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED );
				}
			else
				if ( @as.Y > 1.5707963267948966 )
				{
					@as.Y = (double)1.5707963267948966;
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED );
				}
			if ( @as.X < -3.141592653589793 )
				{
					@as.X = (double)-3.141592653589793;
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
				}
			else
				if ( @as.X > 6.283185307179586 )
				{
					@as.X = (double)6.283185307179586;
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
				}
			// Longitude offset from the origin, wrapped into [-pi, pi]. For example, X = 3.5 with
			// origin 0 gives b = 3.5 - 2pi ≈ -2.783.
			b = @as.X - Origin.X;
			if ( b > 3.141592653589793 )
				{
					b -= 6.283185307179586;
				}
			if ( b < -3.141592653589793 )
				{
					b += 6.283185307179586;
				}
			// On the equator the map is linear in longitude, so b = pi reaches ProjectionRadius at
			// the rim.
			if ( @as.Y == (double)0f )
				{
					Result.X = (double)( this.BaseScale * b + FFalseShift.X );
					Result.Y = (double)FFalseShift.Y;
				}
			else
				if ( ( b == (double)0f ) || IsNear( @as.Y, 1.5707963267948966, (double)0.00001d ) || IsNear( @as.Y, -1.5707963267948966, (double)0.00001d ) )
				{
					c = (double)( 0.6366197723675814 * @as.Y );
					if ( c < (double)0f )
						{
							c = (double)-c;
						}
					if ( c > (double)1f )
						{
							c = (double)1d;
						}
					else
						if ( c < (double)-1f )
						{
							c = (double)-1d;
						}
					w = (double)Elrevia.Vcl.Units.Math.ArcSin( c );
					Result.X = (double)FFalseShift.X;
					Result.Y = (double)( this.ProjectionRadius * Math.Tan( w / 2d ) );
					if ( @as.Y < (double)0f )
						{
							Result.Y = (double)-Result.Y;
						}
					Result.Y += FFalseShift.Y;
				}
			else
				{
					// f is half of |pi/b - b/pi|; for example, b = pi/2 gives f = 0.75. c is
					// 2|lat|/pi, and w = asin(c) supplies the sine x and cosine y.
					f = (double)( 0.5d * Math.Abs( 3.141592653589793 / b - b / (double)3.141592653589793 ) );
					c = (double)Math.Abs( 0.6366197723675814 * @as.Y );
					if ( c > (double)1f )
						{
							c = (double)1d;
						}
					else
						if ( c < (double)-1f )
						{
							c = (double)-1d;
						}
					w = (double)Elrevia.Vcl.Units.Math.ArcSin( c );
					x = (double)Elrevia.Delphi.Units.System.Sin( w );
					y = (double)Elrevia.Delphi.Units.System.Cos( w );
					// e and p feed n, r, s, t and z, so that X and Y each need one square root.
					e = (double)( y / ( x + y - 1d ) );
					p = (double)( e * ( 2d / x - (double)1d ) );
					n = f * f;
					r = p * p;
					s = e - r;
					t = r + n;
					z = n + e;
					Result.X = (double)( this.ProjectionRadius * ( f * s + Elrevia.Delphi.Units.System.Sqrt( n * s * s - t * ( e * e - r ) ) ) / t );
					// The formulas give first-quadrant magnitudes, so the signs of b and of the
					// latitude are applied afterwards.
					if ( b < (double)0f )
						{
							Result.X = (double)-Result.X;
						}
					Result.X += FFalseShift.X;
					Result.Y = (double)( this.ProjectionRadius * ( p * z - f * Elrevia.Delphi.Units.System.Sqrt( ( n + 1d ) * t - z * z ) ) / t );
					if ( @as.Y < (double)0f )
						{
							Result.Y = (double)-Result.Y;
						}
					Result.Y += FFalseShift.Y;
				}
			// Height passes through unchanged in every branch.
			Result.Z = @as.Z;
			return Result;
		}

		/// <summary>
		/// Clamps input to a square of half-side ProjectionRadius around the false origin,
		/// reporting easting or northing errors, then works on the normalised offsets b = dx/R and
		/// s = dy/R.
		/// </summary>
		public override TGIS_Coordinate Unprojected([System.Runtime.InteropServices.InAttribute()]   TGIS_Coordinate _coords)
		{
			TGIS_Coordinate Result = default(TGIS_Coordinate);
			double b, c, e, f, n, p, r, s, t, w, x, y, z, bk, bl, bm, by, cb;
			Result = new TGIS_Coordinate();
			TGIS_Coordinate @as;
			@as = _coords;
			this.FErrorCnt = 0;
			// Tolerance in map units, so a point within 0.01 beyond the edge is left as is.
			e = (double)0.01d;
			if ( @as.X < (double)FalseShift.X - this.ProjectionRadius - e )
				{
					TGIS_Point ci = (TGIS_Point)(FalseShift);
					@as.X = (double)( ci.X - this.ProjectionRadius );
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED );
				}
			else
				if ( @as.X > (double)FalseShift.X + this.ProjectionRadius + e )
				{
					TGIS_Point cx = (TGIS_Point)(FalseShift);
					@as.X = (double)( cx.X + this.ProjectionRadius );
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_EASTING_FIXED );
				}
			if ( @as.Y < (double)FalseShift.Y - this.ProjectionRadius - e )
				{
					TGIS_Point dc = (TGIS_Point)(FalseShift);
					@as.Y = (double)( dc.Y - this.ProjectionRadius );
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED );
				}
			else
				if ( @as.Y > (double)FalseShift.Y + this.ProjectionRadius + e )
				{
					@as.Y = (double)FalseShift.Y + this.ProjectionRadius;
					setErrorMessage( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_NORTHING_FIXED );
				}
			p = (double)( @as.Y - FFalseShift.Y );
			n = (double)( @as.X - FFalseShift.X );
			b = (double)( n / this.ProjectionRadius );
			s = (double)( p / this.ProjectionRadius );
			r = b * b;
			t = s * s;
			c = r + t;
			w = 2d * t;
			// A zero northing offset is the equator, so latitude is 0 without solving the cubic.
			if ( p == (double)0f )
				{
					Result.Y = (double)0d;
				}
			else
				{
					// Latitude comes from a cubic built from |s| and c = b² + s². bk shifts it to
					// depressed form, bm and bl are its coefficients, and the root
					// -by·cos(acos(...)/3 + pi/3) - bk is scaled by pi.
					x = (double)( -Math.Abs( s ) * ( 1d + c ) );
					f = (double)( x - w + r );
					y = (double)( -2d * x + 1d + w + c * c );
					bk = (double)( f / ( 3d * y ) );
					z = (double)( y * y );
					bl = (double)( t / y + ( 2d * f * f * f / ( z * y ) - 9d * x * f / z ) / (double)27d );
					bm = (double)( ( x - f * bk ) / y );
					by = (double)( 2d * Elrevia.Delphi.Units.System.Sqrt( -0.3333333333333333 * bm ) );
					cb = (double)( 3d * bl / ( bm * by ) );
					// When the arccos argument falls outside [-1, 1], latitude is set to pi/2
					// instead of calling ArcCos.
					if ( ( cb > (double)1f ) || ( cb < (double)-1f ) )
						{
							Result.Y = (double)1.5707963267948966;
						}
					else
						{
							cb = (double)( 0.3333333333333333 * Elrevia.Vcl.Units.Math.ArcCos( 3d * bl / ( bm * by ) ) );
							Result.Y = (double)( 3.141592653589793 * ( -by * Elrevia.Delphi.Units.System.Cos( cb + 1.0471975511965979 ) - bk ) );
						}
				}
			// The cubic used |s|, so the sign of the northing offset restores the hemisphere.
			if ( p < (double)0f )
				{
					Result.Y = (double)-Result.Y;
				}
			// A zero easting offset lies on the central meridian. Otherwise the formula divides by
			// 2b; for example, b = 1 and s = 0 give pi·(1 - 1 + sqrt(4))/2 = pi from the origin.
			if ( b == (double)0f )
				{
					Result.X = (double)FOrigin.X;
				}
			else
				{
					Result.X = (double)( 3.141592653589793 * ( c - 1d + Elrevia.Delphi.Units.System.Sqrt( 1d + ( 2d * r - w ) + c * c ) ) / ( 2d * b ) + FOrigin.X );
				}
			// Keeps latitude in [-pi/2, pi/2], then wraps and clamps longitude into [-pi, pi].
			if ( Result.Y > 1.5707963267948966 )
				{
					Result.Y = 1.5707963267948966;
				}
			else
				if ( Result.Y < -1.5707963267948966 )
				{
					Result.Y = -1.5707963267948966;
				}
			if ( Result.X > 3.141592653589793 )
				{
					Result.X = (double)Result.X - 6.283185307179586;
				}
			if ( Result.X < -3.141592653589793 )
				{
					Result.X = (double)Result.X + 6.283185307179586;
				}
			if ( Result.X > 3.141592653589793 )
				{
					Result.X = (double)3.141592653589793;
				}
			else
				if ( Result.X < -3.141592653589793 )
				{
					Result.X = (double)-3.141592653589793;
				}
			Result.Z = @as.Z;
			return Result;
		}

		#endregion Public

		#region Public static

		/// <summary>
		/// Factory that lets the projection framework create this class by type. Its static
		/// constructor builds the shared Instance33 and then runs the projection's class
		/// constructor.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class GrintenFactory : LorlaRel.NDK.TGIS_ProjectionAbstract. ProjectionClassType
		{
			#region Public static
			public static LorlaRel.NDK.TGIS_ProjectionGrinten.GrintenFactory Instance33;
			#endregion Public static
			#region Constructors

			public GrintenFactory() : base()
			{
				// Records the type it produces and links to the abstract projection factory as its
				// parent.
				FInstanceTypeHandle = typeof( TGIS_ProjectionGrinten).TypeHandle;
				FClassParent = LorlaRel.NDK.TGIS_ProjectionAbstract. ProjectionClassType.Instance;
			}

			static GrintenFactory()
			{
				{
					Instance33 = new LorlaRel.NDK.TGIS_ProjectionGrinten.GrintenFactory();
					System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( LorlaRel.NDK.TGIS_ProjectionGrinten).TypeHandle);
				}
			}

			#endregion Constructors

			#region Public

			/// <summary>
			/// Each call returns a new projection with default origin and no false shift; SetUp is
			/// needed for other parameters.
			/// </summary>
			public override object CreateObject()
			{
				object Result = default(object);
                Result = (object)(new TGIS_ProjectionGrinten());
				return Result;
			}
			#endregion Public
		}
		#endregion Public static
	}
}
