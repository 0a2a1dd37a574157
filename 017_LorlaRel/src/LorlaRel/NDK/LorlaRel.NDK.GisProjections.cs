/*
 * Converts between geographic coordinates in radians and planar easting/northing for two map
 * projections: an equal-area conic with one or two standard parallels, and a Bonne projection.
 * Each class follows the same cycle. The constructor or SetUp stores the origin, false shift and
 * parallels, then calls datumChanged. datumChanged calls base.datumChanged and caches constants
 * built from those fields and the inherited op* values. Projected and Unprojected read those
 * cached constants without changing them. Out-of-range input is replaced by a boundary value and
 * reported through setErrorMessage rather than thrown. A nested factory per class creates default
 * instances for the projection class hierarchy.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Elrevia.Delphi;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	/// <summary>
	/// Equal-area conic: datumChanged derives the cone constant n, the constant C and the origin
	/// radius ρ0. Projected then places a point at radius ρ = a/n·√(C − n·q) and angle θ = n·Δλ,
	/// where a is opSemiMajor and q is AuthalicFunction's result.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
	public class TGIS_ProjectionAlbers : TGIS_ProjectionAbstract
	{
		private const double PI_HALF = 1.5707963267948966;

		/// <summary>
		/// Cached by datumChanged: SquaredConstant is C, OriginRadius is ρ0, ConeConstant is n.
		/// They are stale until datumChanged runs again after any change to the origin, the
		/// parallels or the datum.
		/// </summary>
		internal double SquaredConstant, OriginRadius, ConeConstant, OneMinusEcc, TwiceEccentricity;

		/// <summary>
		/// The defaults are origin latitude π/4 (45°) and parallels 2π/9 and 5π/18 (40° and 50°).
		/// Delta bounds the eastings and northings Unprojected accepts around the false shift.
		/// datumChanged must run last so the cached constants match these fields.
		/// </summary>
		public TGIS_ProjectionAlbers()
		{
			FOrigin.X = 0;
			FOrigin.Y = 0.7853981633974483;
			FStandardParallel.X = 0.6981317007977318;
			FStandardParallel.Y = 0.8726646259971648;
			FDelta.X = 40000000;
			FDelta.Y = 40000000;
			datumChanged();
		}

		protected internal override string getCode()
		{
			string Result;

			// Looks up text through bah for the GisProjections unit with a decoded key;
			// getDescription follows the same pattern with a different key.
			Result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBBAEwAQgBfAEMATwBEAEUA" ) );
			return Result;
		}

		protected internal override string getDescription()
		{
			string Result;

			Result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBBAEwAQgBfAEQARQBTAEMA" ) );
			return Result;
		}

		protected internal override TGIS_ProjectionParameterSet getParametersSet()
		{
			TGIS_ProjectionParameterSet Result;

			// Declares the SetUp arguments this projection uses: central meridian, origin
			// latitude, false easting and northing, and both standard parallels.
			Result = ((((TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppOriginLatitude) | TGIS_ProjectionParameterSet.gppFalseEasting) | TGIS_ProjectionParameterSet.gppFalseNorthing) | TGIS_ProjectionParameterSet.gppStandardParallel_1) | TGIS_ProjectionParameterSet.gppStandardParallel_2;
			return Result;
		}

		/// <summary>
		/// Returns q = (1 − opEcntrMajor)·(sinφ/denominator − ln((1 − e·sinφ)/(1 +
		/// e·sinφ))/TwiceEccentricity). Callers pass denominator = 1 − (e·sinφ)². For a
		/// near-spherical datum it returns the spherical limit 2·sinφ.
		/// </summary>
		internal double AuthalicFunction( double sinPhi, double denominator, double eSinPhi )
		{
			double f = 0;

			// TwiceEccentricity is the divisor below, so near-zero eccentricity takes the
			// closed-form branch instead of dividing by almost zero.
			if (opEcntrMajorSqrt < 1e-10)
				f = 2 * sinPhi;
			else
				f = (1 - opEcntrMajor) * ((sinPhi/denominator) - (1/TwiceEccentricity)*System.Math.Log((1 - eSinPhi)/(1 + eSinPhi)));

			return f;
		}

		/// <summary>
		/// Spherical example with the defaults (q = 2·sinφ): n = (sin40° + sin50°)/2 = 0.7044, C =
		/// 0.5868 + 0.7044·1.2856 = 1.4924, n·q0 = 0.7044·1.4142 = 0.9962. That gives ρ0 =
		/// a/0.7044·√0.4962 ≈ a.
		/// </summary>
		protected internal override void datumChanged()
		{
			base.datumChanged();

			 //////////////////////////////////////////////////
			 // convert datum constants to more useful values
			 /////////////////////////////////////////////////
			 
			OneMinusEcc = 1 - opEcntrMajor;
			// Zero on a sphere, which is why AuthalicFunction and Unprojected's iteration both
			// test opEcntrMajorSqrt against 1e-10 before dividing by it.
			TwiceEccentricity = 2 * opEcntrMajorSqrt;

			double temp, sinPhi;
			 //////////////////////////////
			 // First Standard Parallel
			 //////////////////////////////
			 
			sinPhi = System.Math.Sin(Origin.Y);
			temp = opEcntrMajorSqrt * sinPhi;
			// Despite its name, cosPhi holds 1 − (opEcntrMajorSqrt·sinφ)², the denominator
			// AuthalicFunction expects.
			double cosPhi = 1 - temp*temp;
			// ql1 is q at the origin latitude; it is used only for ρ0.
			double ql1 = this.AuthalicFunction( sinPhi, cosPhi, temp );
			 
			sinPhi = System.Math.Sin(FStandardParallel.X);
			double cosFS = System.Math.Cos(FStandardParallel.X);
			temp = opEcntrMajorSqrt * sinPhi;
			cosPhi = 1 - temp*temp;
			// ms1 = cosφ1/√(1 − (e·sinφ1)²) for the first parallel; its square ns0 enters both n
			// and C.
			double ms1 = cosFS/Math.Sqrt( cosPhi );
			double ql2 = this.AuthalicFunction( sinPhi, cosPhi, temp );
		 
			double ns0 = ms1 * ms1;
			 
				  //////////////////////////////
				  // Second Standard Parallel
				  //////////////////////////////
				  
			 if (Math.Abs( FStandardParallel.X - FStandardParallel.Y ) > 1.0e-10)//' Not the same Standard Parallel, thus no special case
			{
				double sinPhi2 = System.Math.Sin(FStandardParallel.Y);
				cosFS = System.Math.Cos(FStandardParallel.Y);
				temp = opEcntrMajorSqrt * sinPhi2;
				cosPhi = 1 - temp*temp;
				double ms2 = cosFS/Math.Sqrt( cosPhi );
				double qp = this.AuthalicFunction( sinPhi2, cosPhi, temp );
				// Two-parallel case: n = (m1² − m2²)/(q2 − q1). On a sphere this reduces to (sinφ1
				// + sinφ2)/2.
				ConeConstant = (ns0 - (ms2 * ms2))/(qp - ql2);
			} else
				 //It is the same Standard Parallel, thus it is a special case.
				ConeConstant = sinPhi;
					  

					  //////////////////////////////
					  // official operation
					  //////////////////////////////
			 
			 double originTerm = ConeConstant * ql1;
			 // C = m1² + n·q1, so the first parallel is mapped at its true scale.
			 SquaredConstant = ns0 + ConeConstant * ql2;
			 // A negative radicand would make Sqrt return NaN, so ρ0 falls back to 0.
			 if (SquaredConstant < originTerm) {
			   OriginRadius = 0;
			 }
			 else {
			   // n is 0 for symmetric parallels such as ±30° on a sphere ((0.5 − 0.5)/2), or for a
			   // single parallel at the equator. The radius would then divide by zero, so this
			   // throws instead.
			   if (ConeConstant == 0) {
				 throw new EGIS_Exception( GisResource.GIS_RS_ERR_PRJ_NOTSOLVABELE, "", 0 );
			   }
			   else {
				 OriginRadius = opSemiMajor/ConeConstant * System.Math.Sqrt( SquaredConstant - originTerm );
			   }
			 }
		}

		public override void SetUp(double _central_meridian, double _latitude_of_origin, double _false_easting, 
			double _false_northing, double _standard_parallel_1, double _standard_parallel_2, int _zone, 
			double _scale_factor, double _longitude_of_center, double _latitude_of_center, 
			double _azimuth, double _longitude_of_point_1, double _latitude_of_point_1, double _longitude_of_point_2,
			double _latitude_of_point_2) 
		{

			// The error count is reset before anything else, so only messages raised by this call
			// are counted.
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

			// Each out-of-range argument is replaced and reported, and setup continues with the
			// replacement rather than failing.
			if (_latitude_of_origin < -PI_HALF) {
				_latitude_of_origin = -PI_HALF;
				setErrorMessage( GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
		   }
			else
			if (_latitude_of_origin > PI_HALF) {
				_latitude_of_origin = PI_HALF;
				setErrorMessage( GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
		   }


			 // The central meridian is accepted from −π to 2π; Projected and Unprojected later
			 // wrap longitude differences by one turn.
			 if (_central_meridian < -Math.PI) {
				_central_meridian = Math.PI;
				setErrorMessage( GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
			 }
			  else
			 if (_central_meridian > Math.PI*2) {
				_central_meridian = Math.PI*2;
				setErrorMessage( GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
			 }

			if (_standard_parallel_1 < -PI_HALF) {
				_standard_parallel_1 = -PI_HALF;
				setErrorMessage( GisResource.GIS_RS_ERR_STANDARDPARALLEL_1_FIXED );
			}
			else
			if (_standard_parallel_1 > PI_HALF) {
				_standard_parallel_1 = PI_HALF;
				setErrorMessage( GisResource.GIS_RS_ERR_STANDARDPARALLEL_1_FIXED );
		   }


			 if (_standard_parallel_2 < -PI_HALF) {
				_standard_parallel_2 = -PI_HALF;
				setErrorMessage( GisResource.GIS_RS_ERR_STANDARDPARALLEL_2_FIXED );
		   }
			else  
			 if (_standard_parallel_2 > PI_HALF) {
				_standard_parallel_2 = PI_HALF;
				setErrorMessage( GisResource.GIS_RS_ERR_STANDARDPARALLEL_2_FIXED );
			 }
				if (_central_meridian > Math.PI) {
					FOrigin.Y = _central_meridian - Math.PI*2;
				}
				else {
					FOrigin.X = _central_meridian; 
				}
				// The fields are written first and datumChanged runs last, because it reads
				// FOrigin and FStandardParallel to rebuild n, C and ρ0.
				FOrigin.X = _central_meridian; 
				FOrigin.Y = _latitude_of_origin;
				FFalseShift.X = _false_easting;
				FFalseShift.Y = _false_northing;
				FStandardParallel.X = _standard_parallel_1;
				FStandardParallel.Y = _standard_parallel_2;
				datumChanged();
	}

		/// <summary>
		/// X is longitude and Y latitude in radians; Z passes through unchanged.
		/// </summary>
		public override TGIS_Coordinate Projected( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords )
		{
			double sinPhi, cosPhi, temp, distance;
			TGIS_Coordinate Result = default(TGIS_Coordinate);

			double lon, lat;
			double rh;

			TGIS_Coordinate _temp_coord_ = _coords;

			FErrorCnt = 0;

			if (_temp_coord_.Y < -PI_HALF) 
			{
			  _temp_coord_.Y = -PI_HALF;
			 setErrorMessage( GisResource.GIS_RS_ERR_LATITUDE_FIXED );
			}
			else if (_temp_coord_.Y > PI_HALF) 
			{
			  _temp_coord_.Y = PI_HALF;
			  setErrorMessage( GisResource.GIS_RS_ERR_LATITUDE_FIXED );
			}

			// Longitude is accepted from −π to 2π, matching the central meridian range allowed by
			// SetUp.
			if (_temp_coord_.X < -Math.PI) 
			{
			  _temp_coord_.X = -Math.PI;
			  setErrorMessage( GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
			}
			else
				if (_temp_coord_.X > Math.PI*2) 
			{
			  _temp_coord_.X = Math.PI*2;
			  setErrorMessage( GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
			}


				lat = _temp_coord_.Y;
				// The offset from the central meridian is wrapped by one turn into [−π, π].
				// Example: X = 3.0 with origin −3.0 gives 6.0, then 6.0 − 2π = −0.283.
				lon = _temp_coord_.X - Origin.X;
				if (lon > Math.PI) {
					lon -= Math.PI*2;
				}
				if (lon < -Math.PI) {
					lon += Math.PI*2;
				}
			

			sinPhi = Math.Sin(lat);
			temp = opEcntrMajorSqrt * sinPhi;
			cosPhi = 1 - temp*temp;
			
			// rh holds n·q at this stage, not a radius.
			rh = ConeConstant * this.AuthalicFunction( sinPhi, cosPhi, temp );
			// Same guard as ρ0 in datumChanged: a point beyond the apex gets ρ = 0 instead of NaN.
			if (SquaredConstant < rh) 
			{
				distance = 0;
			}
			else 
			{
				distance = opSemiMajor/ConeConstant * Math.Sqrt(SquaredConstant - rh);
			}

			double theta = ConeConstant * lon;


			  //////////////////////////////
			  // Official Operation
			  //////////////////////////////
		
			Result.X = distance * System.Math.Sin(theta) + FalseShift.X;
			// Y is measured down from ρ0, so the origin latitude on the central meridian (ρ = ρ0,
			// θ = 0) lands exactly on the false easting and northing.
			Result.Y = OriginRadius - distance * Math.Cos(theta) + FalseShift.Y;
			Result.Z = _temp_coord_.Z;
			return Result;
		}

		public override TGIS_Coordinate Unprojected( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords )
		{
			// northern starts at 1.0 so the refinement loop body runs at least once; deps is its
			// stopping tolerance in radians.
			double northern = 1.0,
					 deps = 4.85e-10;
			double x, y, rh;
			double lon, lat, s, temp, ql, phidot, cos_temp, sin_temp, esin;
			TGIS_Coordinate Result = default(TGIS_Coordinate);
			int i;

			TGIS_Coordinate _temp_coord_ = _coords;

			FErrorCnt = 0;

			// Eastings and northings are limited to FalseShift ± Delta on each axis, with a
			// message for each replacement.
			if (_temp_coord_.X < FalseShift.X - Delta.X) 
			{
				double _temp_ParamA = FalseShift.X;
			  _temp_coord_.X = _temp_ParamA - Delta.X;
			  setErrorMessage( GisResource.GIS_RS_ERR_EASTING_FIXED );
			}
			else 
				if (_temp_coord_.X > FalseShift.X + Delta.X) 
			{
				double _temp_ParamA_1 = FalseShift.X;
				_temp_coord_.X = _temp_ParamA_1 + Delta.X;
			  setErrorMessage( GisResource.GIS_RS_ERR_EASTING_FIXED );
			}
			 
			if (_temp_coord_.Y < FalseShift.Y - Delta.Y) 
			{
				double _temp_ParamA_2 = FalseShift.Y;

			  _temp_coord_.Y =  _temp_ParamA_2 - Delta.Y;
			  setErrorMessage( GisResource.GIS_RS_ERR_NORTHING_FIXED );
			}
			else
				if (_temp_coord_.Y > FalseShift.Y + Delta.Y) 
			{
			  double _temp_ParamA_3 = FalseShift.Y;

			  _temp_coord_.Y = _temp_ParamA_3 + Delta.Y;
			  setErrorMessage( GisResource.GIS_RS_ERR_NORTHING_FIXED );
			}

				lon = 0;
				x = _temp_coord_.X - FalseShift.X;
				y = _temp_coord_.Y - FalseShift.Y;
				// Rebuilds ρ = √(x² + (ρ0 − y)²) from the forward formulas X = ρ·sinθ and Y = ρ0 −
				// ρ·cosθ.
				temp = OriginRadius - y;
				 rh = Math.Sqrt(x * x + temp * temp);
				// For a negative cone constant, flipping the signs gives ρ the sign of n, so atan2
				// yields θ consistent with θ = n·Δλ.
				if (ConeConstant < 0) {
					rh = -rh;
					x  = -x;
					temp = -temp;
				}
				// At the apex (ρ = 0) the angle is undefined and the longitude offset stays 0,
				// i.e. the central meridian.
				if (rh != 0) {
					lon = Math.Atan2(x, temp);
				}
				s = rh * ConeConstant;

			// Recovers q = (C − ρ²n²/a²)/n, which inverts ρ = a/n·√(C − n·q) when opSemiMajorSq is
			// opSemiMajor squared.
			temp = (SquaredConstant - s * s / opSemiMajorSq) / ConeConstant;
			// q evaluated at sinφ = 1, the value reached at a pole; a point whose |q| is within
			// 1e-6 of it is snapped to ±π/2 by the sign of q.
			ql = this.AuthalicFunction( 1.0, OneMinusEcc, opEcntrMajorSqrt );

			if (System.Math.Abs(System.Math.Abs(ql) - System.Math.Abs(temp)) > 1e-06) 
			{
				// asin(q/2) is the exact spherical answer and the starting estimate for the
				// ellipsoid; |q/2| > 1 is clamped to a pole instead.
				phidot = temp / 2.0;
				if (phidot > 1.0) 
			  lat = PI_HALF;
				else 
					if (phidot < -1.0) 
			  lat = -PI_HALF;
			  else 
			  {
				  lat =  System.Math.Asin( phidot);
				if (opEcntrMajorSqrt >= 1e-10)
				{
					// At most 15 corrections are added to the estimate. The loop stops when a
					// correction is within deps or the counter reaches 0, and keeps the last
					// estimate either way.
					i = 15;
					while (System.Math.Abs(northern) > deps) 
					{
						sin_temp = System.Math.Sin(lat);
						esin = opEcntrMajorSqrt * sin_temp;
						cos_temp = 1.0 - esin * esin;
						northern =  ((cos_temp * cos_temp) / (2.0 * Math.Cos(lat))) * (temp / OneMinusEcc - ( sin_temp / cos_temp) + (System.Math.Log((1-esin)/(1+esin))/TwiceEccentricity));
						lat = lat + northern;
						i = i - 1;
						if (i == 0)
							break;
					}
				}
				if (lat > PI_HALF) 
				{
					lat = PI_HALF;
				}
				else if (lat < -PI_HALF) 
				{
					lat = -PI_HALF;
				}
			  }
			}
			else if (temp >= 0) 
			{
				lat = PI_HALF;
			}
			else 
			{
				lat = -PI_HALF;
			}
		
			Result.Y = lat;

			// λ = λ0 + θ/n, wrapped once and then clamped to [−π, π]. Example: θ = 0.5 with n =
			// 0.7044 adds 0.710 rad to the central meridian.
			Result.X = Origin.X + (lon/ConeConstant);
			if (Result.X > Math.PI) {
				Result.X = Result.X - (Math.PI*2);
			}
			if (Result.X < -Math.PI) {
				Result.X = Result.X + (Math.PI*2);
			}

			
			  if (Result.X > Math.PI)
			{
				Result.X = Math.PI;
			}
			 else if (Result.X < -Math.PI)
			{
			 Result.X = -Math.PI;
			 }

			Result.Z = _temp_coord_.Z;
			return Result;
		}

		/// <summary>
		/// The static constructor creates the shared Instance24 descriptor and forces
		/// TGIS_ProjectionAlbers's static initialisation; each instance records the projection type
		/// handle and links to the abstract projection's descriptor as its parent.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class AlbersFactory : TGIS_ProjectionAbstract.ProjectionClassType
		{
			public static TGIS_ProjectionAlbers.AlbersFactory Instance24;
			public AlbersFactory()
				: base()
			{
				this.FInstanceTypeHandle = typeof( TGIS_ProjectionAlbers ).TypeHandle;
				this.FClassParent = LorlaRel.NDK.TGIS_ProjectionAbstract.ProjectionClassType.Instance;
			}
			static AlbersFactory()
			{
				Instance24 = new TGIS_ProjectionAlbers.AlbersFactory();
				RuntimeHelpers.RunClassConstructor( typeof( TGIS_ProjectionAlbers ).TypeHandle );
			}

			/// <summary>
			/// Returns an instance with constructor defaults; other parameters need a later SetUp
			/// call.
			/// </summary>
			public override object CreateObject()
			{
				object Result;
				Result = new TGIS_ProjectionAlbers();
				return Result;
			}
		}

	}

	
	/// <summary>
	/// Bonne projection: a point lies at radius ρ = ρ0 + M0 − M and angle θ = a·m·Δλ/ρ, where M is
	/// the meridian arc, m is PrimeVerticalRadius's value and a is opSemiMajor.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
	public class TGIS_ProjectionBonne : TGIS_ProjectionAbstract
	{
		private const double PI_HALF = 1.5707963267948966;

		/// <summary>
		/// Set by datumChanged: ρ0 and M0 for the origin latitude, the A–D series coefficients for
		/// the meridian arc, and the inverse A–D coefficients that recover latitude from an arc
		/// length.
		/// </summary>
		internal double OriginParallelRadius, OriginMeridianArc, MeridianCoefficientA, MeridianCoefficientB, MeridianCoefficientC, MeridianCoefficientD, InverseCoefficientA, InverseCoefficientB, InverseCoefficientC,
		InverseCoefficientD;

		/// <summary>
		/// Defaults to origin latitude π/4 with a Delta of 25,000,000. No standard parallels are
		/// used.
		/// </summary>
		public TGIS_ProjectionBonne()
		{
			FOrigin.X = 0;
			FOrigin.Y = 0.7853981633974483;
			FDelta.X = 25000000;
			FDelta.Y = 25000000;
			datumChanged();
		}

		protected internal override string getCode()
		{
			string Result;

			Result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBCAE8ATgBfAEMATwBEAEUA" ) );
			return Result;
		}

		protected internal override string getDescription()
		{
			string Result;

			Result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBCAE8ATgBfAEQARQBTAEMA" ) );
			return Result;
		}

		protected internal override TGIS_ProjectionParameterSet getParametersSet()
		{
			TGIS_ProjectionParameterSet Result;

			// Only four parameters apply; SetUp ignores the standard parallels and the other
			// arguments.
			Result = (((TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppOriginLatitude) | TGIS_ProjectionParameterSet.gppFalseEasting) | TGIS_ProjectionParameterSet.gppFalseNorthing);
			return Result;
		}

		/// <summary>
		/// Returns cosφ/√(1 − opEcntrMajor·sin²φ); callers multiply by opSemiMajor. On a sphere it
		/// is just cosφ.
		/// </summary>
		internal double PrimeVerticalRadius( [System.Runtime.InteropServices.In] double cosPhi, [System.Runtime.InteropServices.In] double sinPhi )
		{
			double Result;

			Result = cosPhi/Math.Sqrt( 1 - opEcntrMajor*sinPhi*sinPhi );
			return Result;
		}

		/// <summary>
		/// Computes a·(t0 − t2 + t4 − t6); callers pass A·φ, B·sin2φ, C·sin4φ and D·sin6φ. On a
		/// sphere A = 1 and the rest are 0, so the result is a·φ.
		/// </summary>
		internal double MeridianArcLength( [System.Runtime.InteropServices.In] double term0, [System.Runtime.InteropServices.In] double term2, [System.Runtime.InteropServices.In] double term4, [System.Runtime.InteropServices.In] double term6 )
		{
			double Result;

			Result = opSemiMajor*(term0 -
			term2 + term4 - term6);
			return Result;
		}

		internal bool IsNear( [System.Runtime.InteropServices.In] double value, [System.Runtime.InteropServices.In] double target, [System.Runtime.InteropServices.In] double tolerance )
		{
			bool Result;

			// Open interval: a value exactly at target ± tolerance does not count as near.
			Result = (((target - tolerance) < value) && (value < (target + tolerance)));
			return Result;
		}
		
		/// <summary>
		/// Spherical example (opEcntrMajor 0) with origin π/4: A = 1 and B, C, D are 0, so M0 =
		/// 0.7854a. ef1 is 0, so all inverse coefficients vanish. ρ0 = a·cos45°/sin45° = a.
		/// </summary>
		protected internal override void datumChanged()
		{
			 base.datumChanged();

			 double ef2, ef3, efp, s, s2p;

			double c = opEcntrMajor;
			////////////////////////////////////////////////
			// convert datum constants to more useful values
			////////////////////////////////////////////////
			double s3p;
			ef2 = c * c;
			ef3 = ef2 * c;
			// The float literals here are small integers, exact in both float and double, so
			// mixing them with double arithmetic does not alter the coefficients.
			MeridianCoefficientA  = 1.0f - c/4.0f - 3.0*ef2/64.0 - 5.0*ef3/256.0;
			MeridianCoefficientB  = 3.0f*c/8.0f + 3.0f*ef2/32.0 + 45.0f*ef3/1024.0f;
			MeridianCoefficientC = 15.0f*ef2/256.0f + 45.0*ef3/1024.0f;
			MeridianCoefficientD  = 35.0f*ef3/3072.0f;

			double sinPhi = Math.Sin(FOrigin.Y);
			double cosPhi = Math.Cos(FOrigin.Y);
			double ddd = PrimeVerticalRadius( cosPhi, sinPhi );

			OriginMeridianArc  = MeridianArcLength( MeridianCoefficientA * FOrigin.Y, MeridianCoefficientB * Math.Sin(2.0 * FOrigin.Y),
				MeridianCoefficientC * Math.Sin(4.0 * FOrigin.Y), MeridianCoefficientD * Math.Sin(6.0 * FOrigin.Y) );

			efp  = Math.Sqrt( 1.0f - c ) ;

			// ef1 = (1 − √(1 − c))/(1 + √(1 − c)), the small parameter of the inverse series; it
			// is 0 when c is 0.
			double ef1 = (1.0f - efp) / (1.0f + efp);
			s   = ef1 *ef1;
			s2p = s  * ef1;
			s3p = s2p* ef1;


			InverseCoefficientA = 3.0f * ef1/2.0f - 27.0f * s2p/32.0;
			InverseCoefficientB = 21.0 * s/16.0 - 55.0 * s3p/32.0;
			InverseCoefficientC =  151.0 * s2p/96.0;
			InverseCoefficientD = 1097.0 * s3p/512.0;

			// At an equator origin sinφ0 is 0, so ρ0 is set to 0 instead of dividing by zero.
			if (sinPhi == 0.0) 
				OriginParallelRadius = 0.0;
			else 
				OriginParallelRadius = opSemiMajor*ddd/sinPhi;
	}


		public override void SetUp(double _central_meridian, double _latitude_of_origin, double _false_easting, 
			double _false_northing, double _standard_parallel_1, double _standard_parallel_2, int _zone, 
			double _scale_factor, double _longitude_of_center, double _latitude_of_center, 
			double _azimuth, double _longitude_of_point_1, double _latitude_of_point_1, double _longitude_of_point_2,
			double _latitude_of_point_2)
		{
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

			if (_latitude_of_origin < -PI_HALF) {
				_latitude_of_origin = -PI_HALF;
				setErrorMessage( GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
		   }
			else
			if (_latitude_of_origin > PI_HALF) {
				_latitude_of_origin = PI_HALF;
				setErrorMessage( GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
		   }

			 if (_central_meridian < -Math.PI) {
				_central_meridian = Math.PI;
				setErrorMessage( GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
			 }
			  else
			 if (_central_meridian > Math.PI*2) {
				_central_meridian = Math.PI*2;
				setErrorMessage( GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
			 }
			  
				if (_central_meridian > Math.PI) {
					FOrigin.Y = _central_meridian - Math.PI*2;
				}
				else {
					FOrigin.X = _central_meridian; 
				}
				FOrigin.X = _central_meridian; 
				FOrigin.Y = _latitude_of_origin;
				FFalseShift.X = _false_easting;
				FFalseShift.Y = _false_northing;
				// datumChanged must follow the field writes because ρ0 and M0 depend on FOrigin.Y.
				datumChanged();
			
		}

		public override TGIS_Coordinate Projected( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords )
		{
			double c, theta, lon, lat;
			TGIS_Coordinate Result = default(TGIS_Coordinate);
			double nn, rh1, ml, absLat;
			double sinphi, cosphi, temp, temp1, temp2, temp3;

			TGIS_Coordinate _temp_coord_ = _coords;

			FErrorCnt = 0;

			if (_temp_coord_.Y < -PI_HALF) 
			{
			  _temp_coord_.Y = -PI_HALF;
			 setErrorMessage( GisResource.GIS_RS_ERR_LATITUDE_FIXED );
			}
			else if ( _temp_coord_.Y > PI_HALF) 
			{
			  _temp_coord_.Y = PI_HALF;
			  setErrorMessage( GisResource.GIS_RS_ERR_LATITUDE_FIXED );
			}

			if (_temp_coord_.X < -Math.PI) 
			{
			  _temp_coord_.X = -Math.PI;
			  setErrorMessage( GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
			}
			else
				if (_temp_coord_.X > Math.PI*2) 
			{
			  _temp_coord_.X = Math.PI*2;
			  setErrorMessage( GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
			}

				lat = _temp_coord_.Y;
				lon = _temp_coord_.X - Origin.X;
				if (lon > Math.PI) {
					lon -= Math.PI*2;
				}
				if (lon < -Math.PI) {
					lon += Math.PI*2;
				}
				absLat = Math.Abs(lat);
				// Special case: at the origin latitude and within 1e-5 of a pole, the result is
				// (0, 0) with no false shift applied.
				if (lat - FOrigin.Y == 0 && IsNear(absLat, PI_HALF, 0.00001)) {
					Result.X = 0;
					Result.Y = 0;
				}
				else {
					
					cosphi = Math.Cos(lat);
					sinphi = Math.Sin(lat);

					nn = this.PrimeVerticalRadius(cosphi, sinphi);
					ml = this.MeridianCoefficientA * lat;
					temp1 = this.MeridianCoefficientB * Math.Sin(2.0 * lat);
					temp2 = this.MeridianCoefficientC * Math.Sin(4.0 * lat);
					temp3 = this.MeridianCoefficientD * Math.Sin(6.0 * lat);

					temp = MeridianArcLength(ml, temp1, temp2,temp3); 
					// Spherical example with origin 45°, a point at latitude 45° and Δλ = 0.1: ρ =
					// a + 0.7854a − 0.7854a = a, and θ = a·0.7071·0.1/a = 0.0707.
					rh1 = this.OriginParallelRadius + this.OriginMeridianArc - temp;

					// A zero radius would divide by zero, so θ is forced to 0.
					if (rh1 == 0) 
						theta = 0;
					else
						theta = this.opSemiMajor * nn * lon / rh1;

					c = rh1 * Math.Sin(theta);

					// Continuing the example: X = a·sin0.0707 = 0.0707a and Y = a − a·cos0.0707 =
					// 0.0025a, each plus the false shift.
					Result.X = c  + FFalseShift.X;
					Result.Y = this.OriginParallelRadius - rh1 * Math.Cos(theta) + FFalseShift.Y;


				}

			Result.Z = _temp_coord_.Z;
			return Result;
		}

		public override TGIS_Coordinate Unprojected( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords )
		{
			 double s, s2p, s3p, s4p, s5p, den1, ml, bl;
				double de2, x;
			TGIS_Coordinate Result = default(TGIS_Coordinate);
			double temp, temp1, temp2, temp3;
			double sl1;

			TGIS_Coordinate _temp_coord_ = _coords;

			FErrorCnt = 0;

			if (_temp_coord_.X < FalseShift.X - Delta.X) 
			{
				double _temp_ParamA = FalseShift.X;
			  _temp_coord_.X = _temp_ParamA - Delta.X;
			  setErrorMessage( GisResource.GIS_RS_ERR_EASTING_FIXED );
			}
			else 
				if ( _temp_coord_.X > FalseShift.X + Delta.X) 
			{
				double _temp_ParamA_1 = FalseShift.X;
				_temp_coord_.X = _temp_ParamA_1 + Delta.X;
			  setErrorMessage( GisResource.GIS_RS_ERR_EASTING_FIXED );
			}
			 
			if (_temp_coord_.Y < FalseShift.Y - Delta.Y) 
			{
				double _temp_ParamA_2 = FalseShift.Y;

			  _temp_coord_.Y =  _temp_ParamA_2 - Delta.Y;
			  setErrorMessage( GisResource.GIS_RS_ERR_NORTHING_FIXED );
			}
			else
				if (_temp_coord_.Y > FalseShift.Y + Delta.Y) 
			{
			  double _temp_ParamA_3 = FalseShift.Y;

			  _temp_coord_.Y = _temp_ParamA_3 + Delta.Y;
			  setErrorMessage( GisResource.GIS_RS_ERR_NORTHING_FIXED );
			}

				temp3 = _temp_coord_.X - FFalseShift.X;
				temp  = _temp_coord_.Y - FFalseShift.Y;
				temp2 = this.OriginParallelRadius - temp;
				// Rebuilds ρ from the forward formulas; for a southern origin it becomes negative
				// so the arc arithmetic keeps a consistent sign.
				temp1 = Math.Sqrt(temp3 * temp3 + temp2 * temp2);
				if (FOrigin.Y < 0) {
					temp1 = -temp1;
				}

				// M = ρ0 + M0 − ρ inverts the forward radius. Dividing by a·A gives μ, and the
				// inverse series turns μ into φ (on a sphere φ = μ).
				ml = this.OriginParallelRadius + this.OriginMeridianArc - temp1;
				bl = ml / (this.opSemiMajor * this.MeridianCoefficientA);

				s = this.InverseCoefficientA * Math.Sin(2.0 * bl);
				s2p= this.InverseCoefficientB * Math.Sin(4.0 * bl);
				s3p = this.InverseCoefficientC * Math.Sin(6.0 * bl);
				s4p = this.InverseCoefficientD * Math.Sin(8.0 * bl);

				Result.Y = bl + s + s2p + s3p + s4p;

				if (Result.Y < 0) 
				{
				  s5p = -Result.Y;
				}
				else 
				{
				  s5p = Result.Y;
				}

				// Near a pole longitude is undefined, so the central meridian is returned.
				if (this.IsNear(s5p, PI_HALF, 0.00001) == true) 
				{
					Result.X = FOrigin.X;
				}
				else 
				{

				den1 = Math.Cos(Result.Y);
				de2 = Math.Sin(Result.Y);

				sl1 = this.PrimeVerticalRadius(den1, de2);
				// For a southern origin both atan2 arguments are negated, matching the negated ρ.
				if (FOrigin.Y < 0.0) 
				{
					temp3 = -temp3;
					temp2 = -temp2;
				}

				x = temp1 * Math.Atan2(temp3, temp2);
				// Inverts θ = a·m·Δλ/ρ: Δλ = ρ·θ/(a·m).
				Result.X = FOrigin.X + x / (sl1 * this.opSemiMajor);

				}

			

			  if (Result.Y > PI_HALF) 
			{
			  Result.Y = PI_HALF;
			}
			 else if (Result.Y < -PI_HALF) 
			{
				 Result.Y = -PI_HALF;
			}

			// Wrapped by one turn, then clamped to [−π, π] for values still outside.
			if (Result.X > Math.PI) 
			{
				Result.X = Result.X - (Math.PI*2);

			}
			if (Result.X < -Math.PI) 
			{
				Result.X = Result.X + (Math.PI*2);
			}

				if (Result.X > Math.PI)
			{
				Result.X = Math.PI;
			}
			 else if (Result.X < -Math.PI)
			{
			 Result.X = -Math.PI;
			 }

			Result.Z = _temp_coord_.Z;

			return Result;
		}

		/// <summary>
		/// The static constructor creates the shared Instance25 descriptor and forces
		/// TGIS_ProjectionBonne's static initialisation; CreateObject returns a default-configured
		/// projection.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class BonneFactory : TGIS_ProjectionAbstract.ProjectionClassType
		{
			public static TGIS_ProjectionBonne.BonneFactory Instance25;
			public BonneFactory()
				: base()
			{
				this.FInstanceTypeHandle = typeof( TGIS_ProjectionBonne ).TypeHandle;
				this.FClassParent = LorlaRel.NDK.TGIS_ProjectionAbstract.ProjectionClassType.Instance;
			}
			static BonneFactory()
			{
				Instance25 = new TGIS_ProjectionBonne.BonneFactory();
				RuntimeHelpers.RunClassConstructor( typeof( TGIS_ProjectionBonne ).TypeHandle );
			}
			public override object CreateObject()
			{
				object Result;
				Result = new TGIS_ProjectionBonne();
				return Result;
			}
		}
	}
}
