/*
 * Converts geographic coordinates in radians to the Robinson plane and back by interpolating two
 * 20-entry tables spaced 5 degrees of latitude apart. Projected fits a quadratic through three
 * neighbouring entries. Unprojected estimates the interval by inverting that quadratic, refines
 * latitude by re-evaluating the same interpolation until the northing matches, and finally divides
 * out the longitude scale. datumChanged fills FDelta, which Unprojected uses as clamp limits, so
 * SetUp must store the central meridian and false shift before calling it.
 */
namespace LorlaRel.NDK {
	using System ;
	using System.Runtime.CompilerServices ;
	using System.Runtime.InteropServices ;
	using LorlaRel.NDK.Units ;
	using Elrevia.Delphi ;

	#region TGIS_ProjectionRobinson

	/// <summary>
	///   Robinson Parameters.
	///   Robinson Projection.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
	public class TGIS_ProjectionRobinson : 
		TGIS_ProjectionAbstract
	{
		/// <summary>
		/// Entry k+1 belongs to latitude 5k degrees, running from 0 at the equator to 1.0 at 90
		/// degrees. Entry 0 mirrors entry 2, so the equator interval has a point below it. Northing
		/// = opSemiMajor * ratio * π/2.
		/// </summary>
		internal double[] LatitudeRatios = new double[ 20 ] ;
		/// <summary>
		/// Scales on the same grid, again with entry 0 equal to entry 2. Easting = opSemiMajor *
		/// scale * Δλ.
		/// </summary>
		internal double[] LongitudeScales = new double[ 20 ] ;
		public TGIS_ProjectionRobinson()
			: base(  ) 
		{
			LatitudeRatios[ (0+1)-1] = -0.062;
			LatitudeRatios[ (1+1)-1] = 0;
			LatitudeRatios[ (2+1)-1] = 0.062;
			LatitudeRatios[ (3+1)-1] = 0.124;
			LatitudeRatios[ (4+1)-1] = 0.186;
			LatitudeRatios[ (5+1)-1] = 0.248;
			LatitudeRatios[ (6+1)-1] = 0.31;
			LatitudeRatios[ (7+1)-1] = 0.372;
			LatitudeRatios[ (8+1)-1] = 0.434;
			LatitudeRatios[ (9+1)-1] = 0.4958;
			LatitudeRatios[ (10+1)-1] = 0.5571;
			LatitudeRatios[ (11+1)-1] = 0.6176;
			LatitudeRatios[ (12+1)-1] = 0.6769;
			LatitudeRatios[ (13+1)-1] = 0.7346;
			LatitudeRatios[ (14+1)-1] = 0.7903;
			LatitudeRatios[ (15+1)-1] = 0.8435;
			LatitudeRatios[ (16+1)-1] = 0.8936;
			LatitudeRatios[ (17+1)-1] = 0.9394;
			LatitudeRatios[ (18+1)-1] = 0.9761;
			LatitudeRatios[ (19+1)-1] = 1.0;

			LongitudeScales[ (0+1)-1] = 0.98441988;
			LongitudeScales[ (1+1)-1] =  0.9858;
			LongitudeScales[ (2+1)-1] =  0.98441988;
			LongitudeScales[ (3+1)-1] =  0.98126532;
			LongitudeScales[ (4+1)-1] =  0.97594200;
			LongitudeScales[ (5+1)-1] =  0.96825276;
			LongitudeScales[ (6+1)-1] =  0.95918340;
			LongitudeScales[ (7+1)-1] =  0.94636800;
			LongitudeScales[ (8+1)-1] =  0.92931366;
			LongitudeScales[ (9+1)-1] =  0.90851328;
			LongitudeScales[ (10+1)-1] =  0.88347396;
			LongitudeScales[ (11+1)-1] =  0.85557582;
			LongitudeScales[ (12+1)-1] =  0.82314300;
			LongitudeScales[ (13+1)-1] =  0.78725988;
			LongitudeScales[ (14+1)-1] =  0.74891226;
			LongitudeScales[ (15+1)-1] =  0.70839588;
			LongitudeScales[ (16+1)-1] =  0.66364056;
			LongitudeScales[ (17+1)-1] =  0.61247754;
			LongitudeScales[ (18+1)-1] =  0.56407476;
			LongitudeScales[ (19+1)-1] =  0.52464276;

			// datumChanged must follow the table fill, because it projects through the tables.
			datumChanged();
		}

		static TGIS_ProjectionRobinson()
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
			// Base64; getDescription does the same.
			rDefault_result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBSAE8AQgBfAEMATwBEAEUA" ) ) ;
			return rDefault_result ;
		}

		/// <inheritdoc/>
		protected internal override string getDescription()
		{
			string rDefault_result = default( string );
			rDefault_result = Elrevia.Delphi.Units.System.bah( typeof( LorlaRel.NDK.Units.GisProjections ), TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBSAE8AQgBfAEQARQBTAEMA" ) ) ;
			return rDefault_result ;
		}

		/// <inheritdoc/>
		protected internal override TGIS_ProjectionParameterSet getParametersSet()
		{
			TGIS_ProjectionParameterSet rDefault_result = default( TGIS_ProjectionParameterSet );
			// Latitude of origin is absent from the set, and SetUp never stores it.
			rDefault_result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing ;
			return rDefault_result ;
		}

		/// <inheritdoc/>
		protected internal override void datumChanged()
		{
			TGIS_Coordinate xy = new TGIS_Coordinate();

			base.datumChanged();
			// FDelta.X is the easting, less the false easting, reached at longitude PI for the
			// current central meridian.
			xy.X = System.Math.PI;
			xy.Y = 0;
			xy   = Projected( xy );
			FDelta.X = xy.X - FFalseShift.X;
			xy.X = 0;
			// FDelta.Y is the northing, less the false northing, at the pole, which Projected
			// clamps to its latitude limit.
			// Unprojected uses both FDelta values as clamp limits.
			xy.Y = System.Math.PI/2;
			xy   = Projected( xy );
			FDelta.Y = xy.Y - FFalseShift.Y;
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
			// The central meridian is clamped to [−π, 2π], with a message when it changes.
			FErrorCnt = 0;
			base.SetUp( _central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2 );
			if (_central_meridian < (-System.Math.PI))
			{
				_central_meridian = (-System.Math.PI);
				setErrorMessage ( GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
			}
			else if (_central_meridian > (2*System.Math.PI))
			{
				_central_meridian = (2*System.Math.PI);
				setErrorMessage ( GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED );
			}
			// The false shift must be stored before datumChanged, because FDelta subtracts it from
			// the projected values.
			FOrigin.X = _central_meridian;
			FFalseShift.X = _false_easting;
			FFalseShift.Y = _false_northing;
			datumChanged();
		}

		/// <inheritdoc/>
		public override TGIS_Coordinate Projected(
			[In] TGIS_Coordinate _coords
		)
		{
			int I;
			double fi;
			double tmp;
			double tmp1 ;
			TGIS_Coordinate Result = new TGIS_Coordinate();
			TGIS_Coordinate xy = _coords ;

			// Latitude is clamped to ±89.833333 degrees, which is below 18 of the 5-degree steps
			// used for the table index.
			FErrorCnt = 0 ;
			if (xy.Y < (-89.833333 * (System.Math.PI / 180.0)))
			{
				xy.Y = (-89.833333 * (System.Math.PI / 180.0));
				setErrorMessage ( GisResource.GIS_RS_ERR_LATITUDE_FIXED );
			}
			else if (xy.Y > (89.833333 * (System.Math.PI / 180.0)))
			{
				xy.Y = (89.833333 * (System.Math.PI / 180.0));;
				setErrorMessage ( GisResource.GIS_RS_ERR_LATITUDE_FIXED );
			}

			// Longitude is clamped to [−π, 2π], and values above π drop by 2π before the offset
			// from the central meridian is taken.
			if (xy.X < -System.Math.PI){
				xy.X = -System.Math.PI;
				setErrorMessage ( GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
			}
			else if (xy.X > (2*System.Math.PI)){
				xy.X = (2*System.Math.PI);;
				setErrorMessage ( GisResource.GIS_RS_ERR_LONGITUDE_FIXED );
			}

			if (xy.X > System.Math.PI)
			{
				xy.X = (xy.X - (2*System.Math.PI));
			}
			tmp = xy.X - FOrigin.X;
			fi  = System.Math.Abs(xy.Y/5/0.01745329252);
			I   = (int)Elrevia.Delphi.Units.System.baj(fi - 0.0000000001);
			fi -= I;
			// Quadratic through entries I, I+1, I+2 at fi = −1, 0, 1: L1 + fi(L2 − L0)/2 + fi²(L2
			// − 2L1 + L0)/2. It returns L1 at fi = 0 and L2 at fi = 1.
			Result.X = ( ( opSemiMajor * (LongitudeScales[(I+1)+1-1] + fi * (LongitudeScales[(I+2)+1-1] - LongitudeScales[(I)+1-1]) / 2 +
					fi * fi * (LongitudeScales[(I+2)+1-1] - 2 * LongitudeScales[(I+1)+1-1] + LongitudeScales[(I)+1-1]) / 2))) * tmp ;
			Result.X += FFalseShift.X;

			// The ratios are for |latitude|, so the sign comes from ±opSemiMajor. For example, I =
			// 0 and fi = 1 give a northing of a·0.062·π/2.
			if(xy.Y>=0){
				tmp1 = opSemiMajor;
			}else{
				tmp1 = -opSemiMajor;
			}
			Result.Y = ( ( tmp1 * (LatitudeRatios[(I+1)+1-1] + fi * (LatitudeRatios[(I+2)+1-1] - LatitudeRatios[(I)+1-1]) / 2 +
					fi * fi * (LatitudeRatios[(I+2)+1-1] - 2 * LatitudeRatios[(I+1)+1-1] + LatitudeRatios[(I)+1-1]) / 2))) * (System.Math.PI/2) ;
			Result.Y += FFalseShift.Y;
			return Result ;
		}

		/// <inheritdoc/>
		public override TGIS_Coordinate Unprojected( [In] TGIS_Coordinate _coords )
		{
			int I;
			double fi ;
			double tmp;
			double C;
			double Fi;
			TGIS_Coordinate Result = new TGIS_Coordinate();
			int loops;
			double tmp1 ;
			double tmp2 ;
			double fC1 ;
			double fC2 ;
			double tmp3 ;
			TGIS_Coordinate xy = _coords ;

			FErrorCnt = 0 ;
			// The input is clamped to the false shift ± FDelta, then the false shift is removed.
			if (xy.X < FalseShift.X - Delta.X)
			{
				TGIS_Point shift = FalseShift;
				xy.X = shift.X   - Delta.X ;
				setErrorMessage ( GisResource.GIS_RS_ERR_EASTING_FIXED );
			}
			else if (xy.X > FalseShift.X + Delta.X)
			{
				TGIS_Point shift = FalseShift;
				xy.X = shift.X   + Delta.X ;
				setErrorMessage ( GisResource.GIS_RS_ERR_EASTING_FIXED );
			}

			if (xy.Y < FalseShift.Y - Delta.Y)
			{
				TGIS_Point shift = FalseShift;
				xy.Y = shift.Y   - Delta.Y ;
				setErrorMessage ( GisResource.GIS_RS_ERR_NORTHING_FIXED );
			}
			else if (xy.Y > FalseShift.Y + Delta.Y)
			{
				TGIS_Point shift = FalseShift;
				xy.Y = shift.Y   + Delta.Y ;
				setErrorMessage ( GisResource.GIS_RS_ERR_NORTHING_FIXED );
			}
			xy.X = xy.X - FFalseShift.X;
			xy.Y = xy.Y - FFalseShift.Y;

			// Fi is the ratio Projected would have produced (y divided by a·π/2). tmp is a first
			// latitude guess in degrees that treats the ratio as linear; for example, 0.062 gives
			// 5.58.
			Fi = 2*xy.Y/System.Math.PI/opSemiMajor;
			tmp = Fi * 90;

			fi = System.Math.Abs(tmp/5);
			I   = (int)Elrevia.Delphi.Units.System.baj(fi - 0.0000000001);
			// A start at interval 0 is moved to 1, whose centre entry is 5 degrees.
			if(I == 0){
				I = 1;
			}
			loops = 0;
			while(true) {
				tmp1 = (LatitudeRatios[(I+2)+1-1]-LatitudeRatios[(I)+1-1]);
				tmp2 = (LatitudeRatios[(I+2)+1-1]-2*LatitudeRatios[(I+1)+1-1]+LatitudeRatios[(I)+1-1]);
				fC1 = 2 * (System.Math.Abs(Fi) - LatitudeRatios[(I+1)+1-1]) / tmp1 ;
				fC2 = tmp2 / tmp1;
				fi = fC1*(1-fC2*fC1*(1-2*fC2*fC1));

				if(fi >= 0 || I == 1){
					if(xy.Y>=0){
						tmp = (fi+I)*5;
					}else{
						tmp = -(fi+I)*5;
					}
					while(true){
						fi = System.Math.Abs(tmp/5);
						I = (int)Elrevia.Delphi.Units.System.baj(fi-0.0000000001);
						fi = fi - I;

						if(xy.Y>=0){
							tmp1 = opSemiMajor;
						}else{
							tmp1 = -opSemiMajor;
						}

						tmp2 = LatitudeRatios[(I+1)+1-1];
						tmp3 = (LatitudeRatios[(I+2)+1-1] - LatitudeRatios[(I)+1-1]);
						tmp2 = tmp2 + fi * tmp3 / 2 + fi * fi * (LatitudeRatios[(I+2)+1-1] - 2 *
								  LatitudeRatios[(I+1)+1-1] + LatitudeRatios[(I)+1-1]) / 2;

						tmp2 = tmp1 * tmp2;
						tmp2 = tmp2 * (System.Math.PI/2) ;
						C = tmp2 ;

						tmp = tmp + ((-180) * (C - xy.Y) / System.Math.PI / opSemiMajor);
						loops += 1;
						if(loops > 75)
						{
							throw new EGIS_Exception( GisResource.GIS_RS_ERR_PRJ_NOTSOLVABELE,"",0) ;
						}
						if (System.Math.Abs(C - xy.Y) <= 0.00001)
						{
							break;
						}
					}
					break;
				}

				I = I - 1;
				if(I<0){
					throw new EGIS_Exception( GisResource.GIS_RS_ERR_PRJ_NOTSOLVABELE,"",0) ;
				}
			}

			Result.Y= tmp*0.01745329252;
			// The easting divided by opSemiMajor and the interpolated scale gives the longitude
			// offset, which is added to the central meridian without wrapping.
			tmp1 = (LongitudeScales[(I+1)+1-1] + fi * (LongitudeScales[(I+2)+1-1] - LongitudeScales[(I)+1-1]) / 2
					+ fi * fi * (LongitudeScales[(I+2)+1-1] - 2 * LongitudeScales[(I+1)+1-1] + LongitudeScales[(I)+1-1]) / 2);
			tmp2 = xy.X/opSemiMajor/tmp1;
			Result.X = FOrigin.X + tmp2;
			Result.Z = xy.Z;

			return Result ;
		}

		/// <summary>
		///   Class fields.
		/// </summary>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class RobinsonFactory : TGIS_ProjectionAbstract.ProjectionClassType
		{
			/// <summary>
			///   Shared instance.
			/// </summary>
			public static RobinsonFactory Instance44 = new  RobinsonFactory();
	
			/// <summary>
			///   Constructor.
			/// </summary>
			public RobinsonFactory() : base()
			{
				// The factory records this projection's type handle and the base factory as its
				// parent. CreateObject returns an instance with default parameters.
				FInstanceTypeHandle = typeof (TGIS_ProjectionRobinson).TypeHandle;
				FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance ;
			}
	
			static RobinsonFactory()
			{
				RuntimeHelpers.RunClassConstructor(typeof (TGIS_ProjectionRobinson).TypeHandle);
			}
	
			/// <inheritdoc/>
			public override object CreateObject()
			{
				return new TGIS_ProjectionRobinson();
			}
		}
	}
	#endregion

}
