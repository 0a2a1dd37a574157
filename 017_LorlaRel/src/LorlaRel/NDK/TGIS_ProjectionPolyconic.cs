/*
 * Converts geographic coordinates in radians to the polyconic plane and back, using the ellipsoid
 * given by opSemiMajor and opEcntrMajor. SetUp normalizes the central meridian and origin latitude
 * and stores them with the false shift. It then calls datumChanged, which derives the four
 * meridian-arc coefficients, the arc to the origin latitude and the easting and northing bounds.
 * Projected and Unprojected read those derived fields, so any change to the origin, false shift or
 * ellipsoid must be followed by datumChanged.
 */
namespace LorlaRel.NDK {
	using System ;
	using System.Runtime.CompilerServices ;
	using System.Runtime.InteropServices ;
	using LorlaRel.NDK.Units ;
	using Elrevia.Delphi ;

	#region TGIS_ProjectionPolyconic

	/// <summary>
	///   Polyconic Parameters.
	///   Polyconic Projections.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
	public class TGIS_ProjectionPolyconic : 
		TGIS_ProjectionAbstract
	{
		/// <summary>
		/// Easting and northing limits that Unprojected adds to the false shift to clamp its input.
		/// datumChanged overwrites the constructor defaults on every call.
		/// </summary>
		internal TGIS_Point UpperBound; // Right top corner.
		internal TGIS_Point LowerBound; // Left bottom corner.
		/// <summary>
		/// Meridian arc from the equator to the origin latitude, in opSemiMajor units. Projected
		/// subtracts it and Unprojected adds it back. On a sphere (opEcntrMajor 0) with origin
		/// latitude 0.5 it is 0.5 * opSemiMajor.
		/// </summary>
		internal double OriginArc;
		
		/// <summary>
		///   Computational variables.
		/// </summary>
		internal double ArcCoeffA ;

		/// <summary>
		///   Computational variables.
		/// </summary>
		internal double ArcCoeffB ;

		/// <summary>
		///   Computational variables.
		/// </summary>
		internal double ArcCoeffC ;

		/// <summary>
		///   Computational variables.
		/// </summary>
		internal double ArcCoeffD ;
		public TGIS_ProjectionPolyconic()
			: base(  ) 
		{
			// datumChanged must run last, because it reads these fields and replaces the bounds
			// set above.
			FOrigin.X = 0 ;
			FOrigin.Y = 0 ;
			FFalseShift.X = 0 ;
			FFalseShift.Y = 0 ;
			OriginArc = 0 ;
			UpperBound.X =  2.0037509e+7;
			UpperBound.Y =  1.5348215e+7;
			LowerBound.X = -2.0037509e+7;
			LowerBound.Y = -1.5348215e+7;
			datumChanged();
		}

		static TGIS_ProjectionPolyconic()
		{
			// Forces the static initializer of GisProjections to run before this type is first
			// used.
			RuntimeHelpers.RunClassConstructor(typeof (LorlaRel.NDK.Units.GisProjections).TypeHandle);
		}

		/// <inheritdoc/>
		protected internal override string getCode()
		{
			string rDefault_result = default( string );
			// The text comes from bah, given the GisProjections type and a key decoded from
			// Base64; getDescription does the same with its own key.
			rDefault_result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBQAEwAQwBfAEMATwBEAEUA" ) ) ;
			return rDefault_result ;
		}

		/// <inheritdoc/>
		protected internal override string getDescription()
		{
			string rDefault_result = default( string );
			rDefault_result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBQAEwAQwBfAEQARQBTAEMA" ) ) ;
			return rDefault_result ;
		}

		/// <inheritdoc/>
		protected internal override TGIS_ProjectionParameterSet getParametersSet()
		{
			TGIS_ProjectionParameterSet rDefault_result = default( TGIS_ProjectionParameterSet );
			// SetUp reads only these four arguments; it passes the rest to the base and otherwise
			// ignores them.
			rDefault_result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppOriginLatitude | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing ;
			return rDefault_result ;
		}

		/// <inheritdoc/>
		protected internal override void datumChanged()
		{
			double tmp ;
			double tmp1 ;
			double temp ;

			// The base runs first, and the coefficients are then derived from opEcntrMajor and
			// opSemiMajor.
			base.datumChanged();
			// Writing E for opEcntrMajor, tmp1 holds E², temp holds E³ and tmp holds 45E³/1024.
			// tmp1 is then tripled, so that A gets 3E²/64 and B gets 3E²/32.
			tmp1 = opEcntrMajor * opEcntrMajor;
			temp = tmp1 * opEcntrMajor ;
			tmp = 45.0 * temp / 1024.0;
			tmp1 = 3.0 * tmp1 ;
			// A to D are the coefficients of the arc series M = a(Aφ − B sin2φ + C sin4φ − D
			// sin6φ), which OriginArc, Projected and Unprojected all evaluate. For E = 0, A is 1
			// and the others are 0, so M = aφ.
			ArcCoeffA = 1.0 - opEcntrMajor / 4.0 - tmp1 / 64.0 - 5.0 * temp / 256.0;
			ArcCoeffB = 3.0 * opEcntrMajor / 8 + tmp1 / 32.0 + tmp;
			ArcCoeffC = 15.0 * opEcntrMajor * opEcntrMajor / 256.0 + tmp; 
			ArcCoeffD = 35.0 * temp / 3072.0;
			temp = ArcCoeffA * FOrigin.Y ;
			temp -= ArcCoeffB * Elrevia.Delphi.Units.System.Sin( 2.0 * FOrigin.Y );
			temp += ArcCoeffC * Elrevia.Delphi.Units.System.Sin( 4.0 * FOrigin.Y );
			temp -= ArcCoeffD * Elrevia.Delphi.Units.System.Sin( 6.0 * FOrigin.Y );
			OriginArc   = opSemiMajor * temp;

			TGIS_Coordinate tmp2 = new TGIS_Coordinate();

			// The northing bounds come from projecting latitude ±0.7155849933176751 at a longitude
			// offset of π from the central meridian, e.g. longitude 0.5 − π for FOrigin.X 0.5.
			// Projected needs the coefficients and OriginArc computed above, and each call resets
			// FErrorCnt and calls setErrorMessage for that offset.
			if(FOrigin.X>0) // center meridian - sth meridian
			{
				tmp2.Y = 0.7155849933176751;
				tmp2.X = FOrigin.X   - 3.1415926535897932 ;
				tmp2 = Projected( tmp2 );
				UpperBound.Y = tmp2.Y;
				tmp2.Y = -0.7155849933176751;
				tmp2.X = FOrigin.X   - 3.1415926535897932 ;
				tmp2 = Projected( tmp2 );
				LowerBound.Y  = tmp2.Y;
				UpperBound.X = 1.9926189E+07;
				LowerBound.X = -2.0037509E+07;
			}
			else if(FOrigin.X<0) // center meridian + sth meridian
			{
				tmp2.Y = 0.7155849933176751;
				tmp2.X = FOrigin.X   + 3.1415926535897932 ;
				tmp2 = Projected( tmp2 );
				UpperBound.Y = tmp2.Y;
				tmp2.Y = -0.7155849933176751;
				tmp2.X = FOrigin.X   + 3.1415926535897932 ;
				tmp2 = Projected( tmp2 );
				LowerBound.Y  = tmp2.Y;
				UpperBound.X  =  2.0037509E+07;
				LowerBound.X = -1.9926189E+07;
			}
			else // center meridian + 180
			{
				tmp2.Y = 0.7155849933176751;
				tmp2.X = 3.1415926535897932;
				tmp2   = Projected( tmp2 );
				UpperBound.Y = tmp2.Y;
				tmp2.Y = -0.7155849933176751;
				tmp2.X = 3.1415926535897932;
				tmp2   = Projected( tmp2 );
				LowerBound.Y = tmp2.Y;
				UpperBound.X =  2.0037509E+07;
				LowerBound.X = -2.0037509E+07;
			}
		}

		/// <inheritdoc/>
		public override void SetUp(
			double _central_meridian ,
			double _latitude_of_origin ,
			double _false_easting ,
			double _false_northing ,
			double _standard_parallel_1 ,
			double _standard_parallel_2 ,
			int    _zone  ,
			double _scale_factor  ,
			double _longitude_of_center  ,
			double _latitude_of_center  ,
			double _azimuth  ,
			double _longitude_of_point_1  ,
			double _latitude_of_point_1  ,
			double _longitude_of_point_2  ,
			double _latitude_of_point_2 
		) {
			// FErrorCnt is zeroed before any setErrorMessage call below.
			FErrorCnt = 0 ;
			base.SetUp( _central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2 );
			if (_latitude_of_origin < (-System.Math.PI/2))
			{
				_latitude_of_origin = (-System.Math.PI/2) ;
				setErrorMessage ( GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
			}
			else if (_latitude_of_origin > (System.Math.PI/2))
			{
				_latitude_of_origin = (System.Math.PI/2) ;
				setErrorMessage ( GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED );
			}
			// A central meridian below −π becomes π and one above 2π becomes 2π. Anything above π
			// then drops by 2π, so the stored value lies in [−π, π]; for example 3π/2 becomes
			// −π/2.
			if(_central_meridian < -System.Math.PI){
				_central_meridian = System.Math.PI ;
				setErrorMessage ( GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
			}
			else if(_central_meridian > (2*System.Math.PI)){
				_central_meridian = (2*System.Math.PI) ;
				setErrorMessage ( GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
			}
			if(_central_meridian > System.Math.PI){
				_central_meridian -= (2*System.Math.PI) ;
			}
			// These fields must be set before datumChanged, which derives OriginArc and the bounds
			// from them.
			FOrigin.X = _central_meridian;
			FOrigin.Y = _latitude_of_origin ;
			FFalseShift.X = _false_easting;
			FFalseShift.Y = _false_northing;
			datumChanged();
		}

		/// <inheritdoc/>
		public override TGIS_Coordinate Projected(
			[In] TGIS_Coordinate _coords
		)
		{
			double tmp ;
			double n1 ;
			double sin_phi ;
			double temp ;
			double j2 ;
			double j4;
			double j6 ;
			double tmp1 ;
			double tmp2 ;
			TGIS_Coordinate Result = new TGIS_Coordinate();
			TGIS_Coordinate xy = _coords ;

			// Latitude is clamped to [−π/2, π/2] and longitude to [−π, 2π], and each clamp records
			// a message.
			FErrorCnt = 0 ;
			if (xy.Y < (- System.Math.PI/2))
			{
				xy.Y = (- System.Math.PI/2) ;
				setErrorMessage ( GisResource.GIS_RS_ERR_LATITUDE_FIXED );
			}
			else if (xy.Y > (System.Math.PI/2))
			{
				xy.Y = (System.Math.PI/2) ;
				setErrorMessage ( GisResource.GIS_RS_ERR_LATITUDE_FIXED );
			}
			if (xy.X < -System.Math.PI){
				xy.X = -System.Math.PI ;
				setErrorMessage ( GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
			}
			else if (xy.X > (2*System.Math.PI)){
				xy.X = (2*System.Math.PI) ;
				setErrorMessage ( GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
			}
			// tmp is the longitude offset from the central meridian, wrapped into [−π, π].
			tmp = xy.X - Origin.X ;
			if (System.Math.Abs(tmp) > System.Math.PI/2)
			{
				xy.X = System.Math.PI/2;
				setErrorMessage ( GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
			}
			if (tmp > System.Math.PI)
			{
				tmp -= (2*System.Math.PI);
			}
			if (tmp < -System.Math.PI)
			{
				tmp += (2*System.Math.PI);
			}
			sin_phi = Elrevia.Delphi.Units.System.Sin( xy.Y );
			// On the equator tan φ is zero and N/tan φ would divide by zero. The point therefore
			// maps directly to x = a·Δλ, y = −OriginArc, each plus the false shift.
			if (xy.Y == 0.0)
			{
				Result.X = opSemiMajor * tmp ;
				Result.X += FFalseShift.X ;
				Result.Y = -OriginArc;
				Result.Y += FFalseShift.Y ;
			}
			else
			{
				// n1 = a/√(1 − E sin²φ), tmp2 = n1·cot φ, tmp1 is the arc M at φ, and temp =
				// Δλ·sin φ. Then x = tmp2·sin(temp) and y = M − OriginArc + tmp2·(1 − cos(temp)).
				// On a unit sphere with origin 0, φ = π/4 and Δλ = π/2 give x ≈ 0.8960 and y ≈
				// 0.7854 + 0.5560 = 1.3414.
				n1 = opSemiMajor / Elrevia.Delphi.Units.System.Sqrt( 1.0 - opEcntrMajor * (sin_phi * sin_phi) );
				temp =  xy.Y ;
				tmp1 = System.Math.Tan( temp );
				tmp2 = n1 / tmp1;
				temp = ArcCoeffA * xy.Y ;
				j2 = ArcCoeffB * Elrevia.Delphi.Units.System.Sin( 2.0 * xy.Y );
				j4 = ArcCoeffC * Elrevia.Delphi.Units.System.Sin( 4.0 * xy.Y );
				j6 = ArcCoeffD * Elrevia.Delphi.Units.System.Sin( 6.0 * xy.Y );
				tmp1 = opSemiMajor * (temp - j2 + j4 - j6);
				temp = tmp * sin_phi;
				Result.X = tmp2 * Elrevia.Delphi.Units.System.Sin( temp ) ;
				Result.X +=  FFalseShift.X ;
				Result.Y = tmp1 - OriginArc + tmp2 * (1.0 - Elrevia.Delphi.Units.System.Cos( temp )) ;
				Result.Y +=  FFalseShift.Y ;
			}
			Result.Z = xy.Z;
			return Result ;
		}

		/// <inheritdoc/>
		public override TGIS_Coordinate Unprojected( [In] TGIS_Coordinate _coords )
		{
			const double epsilon = 0.000000000001 ;
			double tmp ;
			double sin_phi ;
			double cos_phi;
			double com ;
			double n1 ;
			double East ;
			double West ;
			double itmp;
			double itmp2 = 1.0 ;
			double it2;
			double it3;
			double it4;
			double it5 ;
			double it6;
			double it7;
			double M;
			double North , South;
			TGIS_Coordinate Result = new TGIS_Coordinate();
			TGIS_Coordinate xy = _coords ;

			// The input is clamped to the false shift plus LowerBound or UpperBound, and each
			// clamp records a message.
			FErrorCnt = 0 ;
			com = 0.0 ;
			itmp2 = 1.0 ;
			if (xy.X < FalseShift.X + LowerBound.X)
			{
				TGIS_Point shift = FalseShift;
				xy.X = shift.X   + LowerBound.X ;
				setErrorMessage ( GisResource.GIS_RS_ERR_EASTING_FIXED );
			}
			else if (xy.X > FalseShift.X + UpperBound.X)
			{
				TGIS_Point shift = FalseShift;
				xy.X = shift.X   + UpperBound.X ;
				setErrorMessage ( GisResource.GIS_RS_ERR_EASTING_FIXED );
			}
			if(xy.Y < FalseShift.Y + LowerBound.Y)
			{
				TGIS_Point shift = FalseShift;
				xy.Y = shift.Y   + LowerBound.Y ;
				setErrorMessage ( GisResource.GIS_RS_ERR_NORTHING_FIXED );
			}
			else if (xy.Y > FalseShift.Y + UpperBound.Y)
			{
				xy.Y = FalseShift.Y   + UpperBound.Y ;
				setErrorMessage ( GisResource.GIS_RS_ERR_NORTHING_FIXED );
			}
			// West holds the easting divided by opSemiMajor.
			North = xy.Y - FFalseShift.Y;
			East = xy.X - FFalseShift.X ;
			West = East / opSemiMajor;
			// Northings within 1.0 of −OriginArc count as the equator. There the forward formula
			// is x = a·Δλ, so the longitude is West plus the central meridian.
			if ( LorlaRel.NDK.Units.GisProjections.GisFloatEQ(North, -OriginArc, 1.0) )
			{
				Result.Y = 0.0;
				Result.X = West + FOrigin.X;
			} else {
				// South = (OriginArc + North)/a, and East is reused for West² + South²; these stay
				// fixed while latitude is iterated from a start value of South. Each pass
				// evaluates com = √(1 − E sin²φ)·tan φ, the arc M and its derivative factor it3,
				// then subtracts the correction itmp2. The loop stops once the correction is at
				// most 1e-12 in magnitude.
				South = (OriginArc + North) / opSemiMajor ;
				East = West * West + South * South;
				tmp = South;
				itmp2 = 1.0;
				while (System.Math.Abs(itmp2) > epsilon)
				{
					sin_phi = Elrevia.Delphi.Units.System.Sin( tmp ) ;
					com = Elrevia.Delphi.Units.System.Sqrt(1.0 - opEcntrMajor * sin_phi * sin_phi) * System.Math.Tan(tmp);
					itmp = ArcCoeffA * tmp ;
					it2 = ArcCoeffB * Elrevia.Delphi.Units.System.Sin( 2.0 * tmp );
					it5 = ArcCoeffC * Elrevia.Delphi.Units.System.Sin(4.0 * tmp);
					it7 = ArcCoeffD * Elrevia.Delphi.Units.System.Sin(6.0 * tmp);
					M = opSemiMajor * (itmp - it2 + it5 - it7);
					it3 = ArcCoeffA - 2.0 * ArcCoeffB * Elrevia.Delphi.Units.System.Cos(2.0 * tmp) + 4.0 * ArcCoeffC * Elrevia.Delphi.Units.System.Cos(4.0 * tmp) - 6.0 * ArcCoeffD * Elrevia.Delphi.Units.System.Cos(6.0 * tmp);
					n1 = M/opSemiMajor ;
					it4 = South*n1 ;
					it5 = n1*n1+East;
					it6 = South-n1 ;
					itmp2 = ((it4 * com + it6 - 0.5 * it5 * com) / (opEcntrMajor * it2 * (it5 - 2.0 * it4) / 4.0 * com + it6 * (com * it3 - 2.0 / it2) - it3));
					tmp = tmp - itmp2 ;
				}
				Result.Y = tmp;
				if(Result.Y > (System.Math.PI/2)){
					Result.Y = (System.Math.PI/2);
				}
				else if (Result.Y < -(System.Math.PI/2)){
					Result.Y = -(System.Math.PI/2);
				}
				// At a pole (within 1e-5) or exactly on the equator, longitude is the central
				// meridian, which avoids dividing by sin φ below.
				if (LorlaRel.NDK.Units.GisProjections.GisFloatEQ(System.Math.Abs(Result.Y), (System.Math.PI / 2), 0.00001) ||
					(Result.Y == 0.0) )
				{
					Result.X = FOrigin.X;
				} else {
					// Longitude is asin(West·com)/sin φ + λ0, using com from the last pass.
					// Clamping West·com to [−1, 1] keeps ArcSin in its domain.
					it5 = West * com ;
					if (it5 > 1.0) {
						it5 = 1.0 ;
					}
					else if (it5 < -1.0) {
						it5 = -1.0 ;
					}
					if(Result.Y != 0.0){
						Result.X = Elrevia.Vcl.Units.Math.ArcSin(  it5 ) / Elrevia.Delphi.Units.System.Sin( Result.Y ) + FOrigin.X ;
					}
					else {
						if( it5 > 0.0) {
							Result.X = ((System.Math.PI/2)) ;
						}
						else {
							Result.X = -((System.Math.PI/2)) ;
						}
					}
				}

				// The result is wrapped once by 2π in each direction, then clamped to [−π, π]; for
				// example 3.5 becomes 3.5 − 2π ≈ −2.7832.
				if(Result.X > System.Math.PI){
					Result.X =  Result.X - (2 * System.Math.PI);
				}

				if(Result.X < -System.Math.PI){
					Result.X = Result.X + (2 * System.Math.PI);
				}

				if(Result.X > System.Math.PI){
					Result.X = System.Math.PI;
				}else if(Result.X < -System.Math.PI){
					Result.X = -System.Math.PI;
				}
			}
			Result.Z = xy.Z;

			return Result ;
		}

		/// <summary>
		///   Class fields.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class PolyconicFactory : TGIS_ProjectionAbstract.ProjectionClassType
		{
			/// <summary>
			///   Shared instance.
			/// </summary>
			public static PolyconicFactory Instance43 = new  PolyconicFactory();
	
			/// <summary>
			///   Constructor.
			/// </summary>
			public PolyconicFactory() : base()
			{
				// The factory records this projection's type handle and the base factory as its
				// parent. CreateObject returns an instance with default parameters.
				FInstanceTypeHandle = typeof (TGIS_ProjectionPolyconic).TypeHandle;
				FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance ;
			}
	
			static PolyconicFactory()
			{
				// Running this type's static constructor also runs the GisProjections initializer
				// first.
				RuntimeHelpers.RunClassConstructor(typeof (TGIS_ProjectionPolyconic).TypeHandle);
			}
	
			/// <inheritdoc/>
			public override object CreateObject()
			{
				return new TGIS_ProjectionPolyconic();
			}
		}
	}
	#endregion

}
