using System;

namespace LorlaRel.NDK
{
	#region TGIS_ProjectionCassini
	/// <summary>
	///   Cassini Projection.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
	public class TGIS_ProjectionCassini : TGIS_ProjectionAbstract
	{
		#region fields
		internal TGIS_Point MaxBounds;
		internal TGIS_Point MinBounds;
		internal double OriginMeridianArc;
		internal double ArcTermA;
		internal double ArcTermB;
		internal double ArcTermC;
		internal double ArcTermD;
		internal double InverseTermA;
		internal double InverseTermB;
		internal double InverseTermC;
		internal double InverseTermD;
		internal double EccentricitySquared;
		#endregion // fields
		#region .ctor
		public TGIS_ProjectionCassini()
		{
			FOrigin.X = 0.0;
			FOrigin.Y = 0.0;
			// extent need to be initiated before Projected using
			MaxBounds.X = 2.00375084e+07;
			MaxBounds.Y = 5.6575846e+07;
			MinBounds.X = -MaxBounds.X;
			MinBounds.Y = -MaxBounds.Y;
			// Fills every derived term. Without it Projected would run with all terms zero.
			datumChanged();
		}

		static TGIS_ProjectionCassini()
		{
			// Forces the GisProjections type initializer to run before this class is first used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
		}
		#endregion .ctor

		//---

		#region protected methods
		#region getCode
		/// <summary>
		/// Get Unique Projection Code.
		///  </summary>
		/// <returns>
		/// Abstracted Projection Description
		/// </returns>
		protected internal override String getCode()
		{
			var s = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections),
				TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBDAEEAUwBfAEMATwBEAEUA")) ;
			return s;
		}
		#endregion getCode

		//---
		#region getDescription
		/// <summary>
		/// Get Projection Description.
		/// </summary>
		/// <returns>
		/// Abstracted Projection Description
		/// </returns>
		protected internal override String getDescription()
		{
			var s = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections),
				TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBDAEEAUwBfAEQARQBTAEMA")) ;
			return s;
		}
		#endregion getDescription
		//---
		#region getParametersSet
		/// <summary>
		/// Get parameters set.
		/// </summary>
		/// <returns>
		///   Parameter set
		/// </returns>
		protected internal override TGIS_ProjectionParameterSet getParametersSet()
		{
			// Only these four parameters are read by SetUp. The others pass only to the base.
			var result = TGIS_ProjectionParameterSet.gppCentralMeridian |
												 TGIS_ProjectionParameterSet.gppOriginLatitude |
												 TGIS_ProjectionParameterSet.gppFalseEasting |
												 TGIS_ProjectionParameterSet.gppFalseNorthing;
			return result;
		}
		#endregion getParametersSet
		//---
		#region ComputeW
		internal double ComputeW(double t)
		{
			// With t = sinφ, opSemiMajor/W is the prime-vertical radius of curvature. With e² = 0,
			// W = 1.
			double result = Math.Sqrt(1.0 - EccentricitySquared * t * t);
			return result;
		}
		#endregion ComputeW
		//---
		#region ComputeMeridianArc
		internal double ComputeMeridianArc(double t0, double t2, double t4, double t6)
		{
			// The caller passes terms already scaled by the ArcTerm coefficients. Only the
			// alternating signs and the semi-major axis are applied here.
			double  result = opSemiMajor * (t0 - t2 + t4 - t6);
			return result;
		}
		#endregion ComputeMeridianArc
		//---
		#region IsNear
		internal bool IsNear(double l, double _pi, double eps)
		{
			bool result;
			// The interval is open, so a value exactly eps away from _pi is not near.
			if ((_pi - eps < l) && (l < _pi + eps))
			   result = true;
			else
			   result = false;

			return result;
		}
		#endregion IsNear
		//---
		#region DatumChanged
		/// <summary>
		/// Create necessary structures and recalculate additional parameteres
		/// after changing datum
		/// </summary>
		protected internal override void datumChanged()
		{
			base.datumChanged();

			double           e4, e6, e6term, e4x3;

			double           y, s2, s4, s6;

			double           root, n, n2, n3, n4;

			// e² is taken directly from the datum's first eccentricity squared. A sphere gives 0.
			EccentricitySquared = opEcntrMajor;

			e4 = EccentricitySquared * EccentricitySquared;
			e6 = e4 * EccentricitySquared;
			e6term = 45.0 * e6 / 1024.0;
			e4x3 = 3.0 * e4;

			// Meridian-arc series coefficients in powers of e². With e² = 0, ArcTermA = 1 and the
			// others are 0, so the arc is just a·φ.
			ArcTermA = 1.0 - EccentricitySquared / 4.0 - e4x3 / 64.0 - 5.0 * e6 / 256.0;
			ArcTermB = 3.0 * EccentricitySquared / 8.0 + e4x3 / 32.0 + e6term;
			ArcTermC = 15.0 * e4 / 256.0 + e6term;
			ArcTermD = 35.0 * e6 / 3072.0;

			y  = ArcTermA * FOrigin.Y;
			s2 = ArcTermB * Math.Sin(2.0 * FOrigin.Y);
			s4 = ArcTermC * Math.Sin(4.0 * FOrigin.Y);
			s6 = ArcTermD * Math.Sin(6.0 * FOrigin.Y);
			// OriginMeridianArc must be set before the Projected calls below, because Projected
			// subtracts it from every northing.
			OriginMeridianArc = ComputeMeridianArc(y, s2, s4, s6);

			root = Math.Sqrt(1.0 - EccentricitySquared);
			// n comes from √(1 − e²) and drives the footpoint-latitude series in Unprojected. With
			// e² = 0, n = 0 and all InverseTerms vanish.
			n  = (1.0 - root) / (1.0 + root);
			n2 = n * n;
			n3 = n2 * n;
			n4 = n3 * n;
			InverseTermA = 3.0 * n / 2.0 - 27.0 * n3 / 32.0;
			InverseTermB = 21.0 * n2 / 16.0 - 55.0 * n4 / 32.0;
			InverseTermC = 151.0 * n3 / 96.0;
			InverseTermD = 1097.0 * n4 / 512.0;

			TGIS_Coordinate p1 = new TGIS_Coordinate();
			// The northing extent is taken by projecting the fixed latitudes ±0.54105206811824210
			// at the longitude opposite the origin. The easting extent uses fixed constants per
			// branch.
			if (FOrigin.X > 0) {
				// left
				p1.Y = 0.54105206811824210;
				// dlam becomes exactly −π in Projected, so it is not wrapped.
				p1.X = FOrigin.X - 3.14159265358979320;
				p1 = Projected(p1);
				MaxBounds.Y = p1.Y - FFalseShift.Y;
				p1.Y = -0.54105206811824210;
				p1.X = FOrigin.X - 3.14159265358979320;
				p1 = Projected(p1);
				MinBounds.Y = p1.Y - FFalseShift.Y;
				MaxBounds.X = 1.99261889e+07;
				MinBounds.X = -2.00375084e+07;
			} else if (FOrigin.X < 0) {
				// right
				p1.Y = 0.54105206811824210;
				p1.X = 3.14159265358979320 + FOrigin.X;
				p1 = Projected(p1);
				MaxBounds.Y = p1.Y - FFalseShift.Y;
				p1.Y = -0.54105206811824210;
				p1.X = FOrigin.X + 3.14159265358979320;
				p1 = Projected(p1);
				MinBounds.Y = p1.Y - FFalseShift.Y;
				MaxBounds.X = 2.00375084e+07;
				MinBounds.X = -1.99261889e+07;
			} else {
				p1.Y = 0.54105206811824210;
				p1.X = 3.14159265358979320;
				p1 = Projected(p1);
				MaxBounds.Y = p1.Y - FFalseShift.Y;
				p1.Y = -0.54105206811824210;
				p1.X = 3.14159265358979320;
				p1 = Projected(p1);
				MinBounds.Y = p1.Y - FFalseShift.Y;
				MaxBounds.X = 2.00375084e+07;
				MinBounds.X = -2.00375084e+07;
			}
		}
		#endregion DatumChanged
		#endregion protected methods
		//---
		#region Public methods
		#region SetUp
		/// <summary>
		/// Initialize projection with standard parameter set.
		/// </summary>
		///<param name="_central_meridian">
		///  Central meridian
		///</param>
		///<param name="_latitude_of_origin">
		///  Origin latitude
		///</param>
		///<param name="_false_easting">
		///  False Easting
		///</param>
		///<param name="_false_northing">
		///  False Northing
		///</param>
		///<param name="_standard_parallel_1">
		///  Standard Parallel 1 (may be ommited)
		///</param>
		/// <param name="_standard_parallel_2">
		///  Standard Parallel 2 (may be ommited)
		///</param>
		/// <param name="_zone">
		///  UTM Zone (may be ommited)
		///</param>
		/// <param name="_scale_factor">
		///  Scale factor
		///</param>
		/// <param name="_longitude_of_center">
		///  Longitude of center
		///</param>
		/// <param name="_latitude_of_center">
		///  Latitude of center
		///</param>
		/// <param name="_azimuth">
		///  Azimuth
		///</param>
		/// <param name="_longitude_of_point_1">
		///  Longitude of the 1st point
		///</param>
		/// <param name="_latitude_of_point_1">
		///  Latitude of the 1st point
		///</param>
		/// <param name="_longitude_of_point_2">
		///  Longitude of the 2nd point
		///</param>
		/// <param name="_latitude_of_point_2">
		///  Latitude of the 2nd point
		///</param>
		public override void SetUp(double _central_meridian,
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
									double _latitude_of_point_2)
		{
			// Starts this call with a zero error count, before the clamps below can add to it.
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

			// An out-of-range origin latitude is clamped and noted, and setup continues.
			if (_latitude_of_origin < -Math.PI / 2)
			{
				_latitude_of_origin = -Math.PI / 2;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
			}
			else if (_latitude_of_origin > Math.PI / 2)
			{
				_latitude_of_origin = Math.PI / 2;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
			}

			if (_central_meridian < -Math.PI)
			{
				_central_meridian = Math.PI;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
			}
			else if (_central_meridian > 2 * Math.PI)
			{
				_central_meridian = 2 * Math.PI;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
			}
			if (_central_meridian > Math.PI)
			{
				FOrigin.Y = _central_meridian - 2 * Math.PI;
			}
			else
				FOrigin.X = _central_meridian;

			FOrigin.X = _central_meridian;
			FOrigin.Y = _latitude_of_origin;
			this.FFalseShift.X = _false_easting;
			this.FFalseShift.Y = _false_northing;

			// This must run after FOrigin and FFalseShift are set, because the arc terms and the
			// extent depend on them.
			datumChanged();
		}
		#endregion SetUp
		//---
		#region Projected
		/// <summary>
		/// Create a 2D transformation from a system coordinates to a projected
		/// coordinates. Only results are affected (system coordinates are in the
		/// internal radians); no other internal fields are changed.
		/// </summary>
		/// <param name="_coords">
		///    input/output horizontal system coordinate in the internal Radians
		/// </param>
		/// <returns>
		///   output X/Y horizontal coordinate in map units.
		///   Only vertical units depends on the internal datum units (meters
		///     or feet).
		///   Vertical coordinate is not affected.
		/// </returns>
		public override  TGIS_Coordinate Projected(TGIS_Coordinate _coords)
		{
			double          dlam;
			double          cosphi, sinphi, e2;

			TGIS_Coordinate Result = new TGIS_Coordinate();

			TGIS_Coordinate coords = _coords;
			FErrorCnt = 0;

			if (coords.Y < -Math.PI / 2)
			{
				coords.Y = -Math.PI / 2;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
			}
			else if (coords.Y > Math.PI / 2)
			{
				coords.Y = Math.PI / 2;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED);
			}

			// Longitudes from −π up to 2π are accepted unchanged. Anything outside is clamped and
			// an error is noted, but the result is still computed.
			if (coords.X < -Math.PI)
			{
				coords.X = -Math.PI;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
			}
			else if (coords.X > 2 * Math.PI)
			{
				coords.X = 2 * Math.PI;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);

			}
			// dlam is folded into [−π, π]. For example, X = 3π/2 with origin 0 gives −π/2.
			dlam = coords.X - Origin.X;
			if (dlam > Math.PI)     /* Ajust if out of bounds */
			{
				dlam -= 2 * Math.PI;
			}
			if (dlam < -Math.PI)
			{
				dlam += 2 * Math.PI;
			}

			cosphi = Math.Cos(coords.Y);
			sinphi = Math.Sin(coords.Y);
			{
				double temp = coords.Y;
				double temp1 = Math.Tan(temp);
				double opTan = temp1;
				double opEE = ComputeW(sinphi);
				double opSemi = opSemiMajor / opEE;
				e2 = opTan * opTan;
				double opDlam = dlam * cosphi;
				double dlam2 = opDlam * opDlam;
				double opDlam3 = opDlam * dlam2;
				double opDlam4 = opDlam * opDlam3;
				double opDlam5 = opDlam * opDlam4;
				// Inside this block e2 holds tan²φ, f_opSqr1 is e²cos²φ/(1 − e²), and opDlam is
				// dlam·cosφ. The x and y series below depend on these three meanings.
				double f_opSqr1 = EccentricitySquared * cosphi * cosphi / (1 - EccentricitySquared);
				double opPjHaf = ArcTermA * coords.Y;
				double opPjHaf1 = ArcTermB * Math.Sin(2 * coords.Y);
				double opPjHaf2 = ArcTermC * Math.Sin(4 * coords.Y);
				double opPjHaf3 = ArcTermD * Math.Sin(6 * coords.Y);
				double opPjFftt = ComputeMeridianArc(opPjHaf, opPjHaf1, opPjHaf2, opPjHaf3);

				// At dlam = 0 every term vanishes, so X equals the false easting.
				Result.X = opSemi * (opDlam - e2 * opDlam3 / 6.0 -
				  (8.0 - e2 + 8.0 * f_opSqr1) * (e2 * opDlam5 / 120.0))
				  + FFalseShift.X;
				// The northing is measured from the origin latitude's arc. At the origin latitude
				// with dlam = 0, Y equals the false northing.
				Result.Y = opPjFftt -
				  OriginMeridianArc + opSemi *
				  opTan * (dlam2 / 2.0 + (5.0 - e2 + 6.0 * f_opSqr1) *
				  (opDlam4 / 24.0)) + FFalseShift.Y;
				Result.Z = coords.Z;

				return Result;
			}
		}
		#endregion Projected
		//---
		#region Unprojected
		/// <summary>
		/// Create a 2D transformation from a projected coordinates to a system
		/// coordinates. Only results are affected (system coordinates are in the
		/// internal radians); no other internal fields are changed.
		/// </summary>
		/// <param name="_coords">
		///    input/output horizontal coordinate in map units
		/// </param>
		/// <returns>
		///    output horizontal system coordinate
		///    radians
		/// </returns>
		public override TGIS_Coordinate Unprojected(TGIS_Coordinate _coords)
		{
			double           e1;
			TGIS_Coordinate Result = new TGIS_Coordinate();

			double Fllfxx, Fllfyy, Total, Temp, Arc;

			TGIS_Coordinate coords = _coords;
			FErrorCnt = 0;

			// Northings up to 0.1 map units past the bound pass without clamping or an error.
			// Eastings get no such slack.
			Temp = 0.1;
			if (coords.X < FalseShift.X + MinBounds.X)
			{
				coords.X = FalseShift.X + MinBounds.X;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_EASTING_FIXED);
			}
			else if (coords.X > FalseShift.X + MaxBounds.X)
			{
				coords.X = FalseShift.X + MaxBounds.X;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_EASTING_FIXED);
			}
			if (coords.Y < FalseShift.Y + MinBounds.Y - Temp)
			{
				coords.Y = FalseShift.Y + MinBounds.Y;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_NORTHING_FIXED);
			}
			else if (coords.Y > FalseShift.Y + MaxBounds.Y + Temp)
			{
				coords.Y = FalseShift.Y + MaxBounds.Y;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_NORTHING_FIXED);
			}

			Fllfyy = coords.Y - FFalseShift.Y;
			Fllfxx = coords.X - FFalseShift.X;
			// Meridian arc of the footpoint. Dividing by a·ArcTermA gives the rectifying latitude.
			// With e² = 0 and y = 0, e1 is the origin latitude.
			Arc = OriginMeridianArc + Fllfyy;
			e1 = Arc / (opSemiMajor * ArcTermA);
			double Fll2x2 = InverseTermA * Math.Sin(2.0 * e1);
			double Fll2x4 = InverseTermB * Math.Sin(4.0 * e1);
			double Fll2x6 = InverseTermC * Math.Sin(6.0 * e1);
			double Fll2x8 = InverseTermD * Math.Sin(8.0 * e1);
			// Total is the footpoint latitude φ1. The series below use its tan, sin and cos.
			Total = e1 + Fll2x2 + Fll2x4 + Fll2x6 + Fll2x8;

			// Within 1e-5 rad of a pole, tan(Total) is unusable, so the pole is returned with the
			// origin longitude.
			if (IsNear(Total, Math.PI / 2, 1.0e-5) == true)   /* North Pole */
			{
				Result.Y = Math.PI / 2;
				Result.X = FOrigin.X;
			}
			else if (IsNear(Total, -Math.PI / 2, 1.0e-5) == true)
			{                   /* South Pole */
				Result.Y = -Math.PI / 2;
				Result.X = FOrigin.X;
			}
			else
			{
				double llx = Math.Tan(Total);
				double sinp = Math.Sin(Total);
				double cosp = Math.Cos(Total);

				double opTTT = llx * llx;
				double opDD = ComputeW(sinp);
				double opEE = opSemiMajor / opDD;
				// opEE is the prime-vertical radius a/W, and opE is the meridian radius a(1 −
				// e²)/W³.
				double opE = opEE * (1.0 - EccentricitySquared) / (opDD * opDD);

				double opD  = Fllfxx / opEE;
				double opEE3 = opD * opD;
				double opEE4 = opEE3 * opD;
				double opEE5 = opEE4 * opD;
				double opEE6 = opEE5 * opD;

				// 1 + 3·tan²φ1 is shared by the latitude and longitude series.
				double ops6 = 1.0 + 3.0 * (opTTT);

				Result.Y = Total - opEE * llx / opE * (opEE3 / 2 - ops6 * opEE5 / 24);
				Result.X = FOrigin.X + (opD - (opTTT) * opEE4 / 3.0 +
				  ops6 * opTTT * opEE6 / 15.0) / cosp;

				if (Result.Y > Math.PI / 2)
				{
					// answer slightly out of range 
					Result.Y = Math.PI / 2;
				}
				else if (Result.Y < -Math.PI / 2)
				{
					Result.Y = -Math.PI / 2;
				}

				// A single ±2π wrap, then the hard clamp below catches anything still outside [−π,
				// π].
				if (Result.X > Math.PI)
				{  
					Result.X = Result.X - 2 * Math.PI;
				}
				if (Result.X < -Math.PI)
				{    
					Result.X = Result.X + 2 * Math.PI;
				}

				// answer slightly out of range 
				if (Result.X > Math.PI)
				{
					Result.X = Math.PI;
				}
				else if (Result.X < -Math.PI)
				{
					Result.X = -Math.PI;
				}
			}

			// Fllfyy is reused as scratch. If the result lies more than 0.06981317007977318 rad
			// from the origin meridian, an error is noted but the result is kept.
			Fllfyy = Result.X - FOrigin.X;
			if (Fllfyy < 0)
			{
				Fllfyy = -Fllfyy;
			}
			if (Fllfyy > 0.06981317007977318)
			{
				setErrorMessage(Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
			}

			Result.Z = coords.Z;

			return Result;
		}
		#endregion Unprojected
		#endregion Public methods
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class CassiniClassInfo : TGIS_ProjectionAbstract.ProjectionClassType
		{
			public static TGIS_ProjectionCassini.CassiniClassInfo Instance27;

			#region .ctor
			public CassiniClassInfo()
			{
				FInstanceTypeHandle = typeof(TGIS_ProjectionCassini).TypeHandle;
				FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
			}
			#endregion // .ctor

			static CassiniClassInfo()
			{
				// Creating the instance here also forces the projection's own type initializer,
				// which in turn runs GisProjections.
				Instance27 = new TGIS_ProjectionCassini.CassiniClassInfo();

				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionCassini).TypeHandle);
			}

			//==============================
			public override object CreateObject()
			{
				// Each call returns a new projection whose constructor has already run
				// datumChanged.
				object @this = new TGIS_ProjectionCassini();
				return @this;
			}
		}
	}
	#endregion // TGIS_ProjectionCassini

	#region TGIS_ProjectionCEA
	/// <summary>
	///   Cylindrical Equal Area projection.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
	public class TGIS_ProjectionCEA : TGIS_ProjectionAbstract
	{
		#region fields
		internal TGIS_Point MaxBounds;
		internal TGIS_Point MinBounds;
		internal double EastingScale;
		internal double NorthingScale;
		internal double ArcTermA;
		internal double ArcTermB;
		internal double ArcTermC;
		#endregion // fields

		//==============================

		#region .ctor
		/// <summary>
		/// Constructor
		/// </summary>
		public TGIS_ProjectionCEA()
		{
			FOrigin.X = 0.0;
			FOrigin.Y = 0.0;
			// extent need to be initiated before Projected using
			MaxBounds.X = 2.0037509e+07;
			// A starting pole northing, so Unprojected has a slack value even before datumChanged
			// replaces it.
			FDelta.Y = 6.363886e+06;
			MinBounds.X = -MaxBounds.X;
			datumChanged();
		}

		static TGIS_ProjectionCEA()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
		}
		#endregion .ctor

		//==============================

		#region protected methods
		#region getCode
		/// <summary>
		/// Get Unique Projection Code.
		/// </summary>
		/// <returns>
		///  Abstracted Projection Description
		/// </returns>
		protected internal override String getCode()
		{
			var s = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections),
				TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBDAEUAQQBfAEMATwBEAEUA"));
			return s;
		}
		#endregion getCode

		//==============================

		#region getDescription
		/// <summary>
		/// Get Projection Description.
		/// </summary>
		/// <returns>
		/// Abstracted Projection Description
		/// </returns>
		protected internal override String getDescription()
		{
			var s = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections),
				TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBDAEUAQQBfAEQARQBTAEMA"));
			return s;
		}
		#endregion getDescription

		//==============================

		#region getParametersSet
		/// <summary>
		/// Get parameters set.
		/// </summary>
		/// <returns>
		///   Parameter set
		/// </returns>
		protected internal override TGIS_ProjectionParameterSet getParametersSet()
		{
			var result = TGIS_ProjectionParameterSet.gppCentralMeridian |
												 TGIS_ProjectionParameterSet.gppOriginLatitude |
												 TGIS_ProjectionParameterSet.gppFalseEasting |
												 TGIS_ProjectionParameterSet.gppFalseNorthing;
			return result;
		}
		#endregion getParametersSet

		//==============================

		#region ComputeAuthalicQ
		/// <summary>
		/// Calculate the authalic q term for a given sine of latitude.
		/// </summary>
		internal double ComputeAuthalicQ(double sinphi, double esphi)
		{
			// Authalic q, with opEcntrMajor in the place of e² and opEcntrMajorSqrt in the place
			// of e. esphi is e·sinφ. Swapping these two fields changes every result. A sphere
			// gives the limit 2·sinφ.
			if (opEcntrMajorSqrt < 1e-10)
				return 2.0 * sinphi;
			double result = (1.0 - opEcntrMajor) * (sinphi /
											(1.0 - esphi * esphi) -
											1.0 / (2.0 * opEcntrMajorSqrt) *
											Math.Log((1.0 - esphi) / (1.0 + esphi)));
			return result;
		}
		#endregion ComputeAuthalicQ

		//==============================

		#region DatumChanged
		/// <summary>
		/// Create necessary structures and recalculate additional parameteres
		/// after changing datum
		/// </summary>
		protected internal override void datumChanged()
		{
			base.datumChanged();

			double PjHaf1, PjHaf2;
			double div, sinphi;

			PjHaf1 = opEcntrMajor * opEcntrMajor;
			PjHaf2 = PjHaf1 * opEcntrMajor;

			// Series coefficients that turn authalic latitude back into geodetic latitude in
			// Unprojected. They grow in powers of opEcntrMajor, and all three are 0 when it is 0.
			ArcTermA = opEcntrMajor / 3.0 + 31.0 * PjHaf1 / 180.0 + 517.0 * PjHaf2 / 5040.0;
			ArcTermB = 23.0 * PjHaf1 / 360.0 + 251.0 * PjHaf2 / 3780.0;
			ArcTermC = 761.0 * PjHaf2 / 45360.0;
			sinphi = Math.Sin(FOrigin.Y);
			// div is cosφ0/√(1 − opEcntrMajor·sin²φ0). Forward x is a·div·dlam and forward y is
			// a·q/(2·div), so both scales must be refreshed together. With origin latitude 0, div
			// = 1, EastingScale = opSemiMajor and NorthingScale = 2.
			div = Math.Cos(FOrigin.Y) / Math.Sqrt(1 - opEcntrMajor * sinphi * sinphi);
			EastingScale = opSemiMajor * div;
			NorthingScale = 2.0 * div;

			TGIS_Coordinate p1 = new TGIS_Coordinate();
			if (FOrigin.X > 0)
			{                      // left exterior
				p1.Y = Math.PI / 2;
				// The extra 0.017453292519943295 rad pushes dlam just below −π, so the wrap in
				// Projected moves it to just under +π. That point gives the eastern X bound, and
				// the next one, at dlam = −π exactly, gives the western.
				p1.X = FOrigin.X - Math.PI - 0.017453292519943295;
				p1 = Projected(p1);
				MaxBounds.X = p1.X - FFalseShift.X;
				p1.Y = Math.PI / 2;
				p1.X = FOrigin.X - Math.PI;
				p1 = Projected(p1);
				MinBounds.X = p1.X - FFalseShift.X;
				p1.Y = Math.PI / 2;
				p1.X = Math.PI;
				p1 = Projected(p1);
				// FDelta.Y is the projected Y of the pole less the false northing. Unprojected
				// uses its absolute value as the northing slack.
				FDelta.Y = p1.Y - FFalseShift.Y;
			}
			else if (FOrigin.X < 0)
			{                // right exterior
				p1.Y = Math.PI / 2;
				p1.X = FOrigin.X + Math.PI;
				p1 = Projected(p1);
				MaxBounds.X = p1.X - FFalseShift.X;
				p1.Y = Math.PI / 2;
				// Mirror of the left case. Exactly +π stays as dlam = π for the eastern bound,
				// while the extra offset wraps dlam to just above −π for the western.
				p1.X = FOrigin.X + Math.PI + 0.017453292519943295;
				p1 = Projected(p1);
				MinBounds.X = p1.X - FFalseShift.X;
				p1.Y = Math.PI / 2;
				p1.X = Math.PI;
				p1 = Projected(p1);
				FDelta.Y = p1.Y - FFalseShift.Y;
			}
			else
			{                      // both interior
				p1.Y = Math.PI / 2;
				p1.X = Math.PI ; // interior cylinder (-180,180)
				p1 = Projected(p1);
				MaxBounds.X = p1.X - FFalseShift.X;
				MinBounds.X = -(p1.X - FFalseShift.X);
				FDelta.Y = p1.Y - FFalseShift.Y;
			}
		}
		#endregion DatumChanged

		//==============================
		#endregion protected methods

		#region Public methods
		#region SetUp
		/// <summary>
		/// Initialize projection with standard parameter set.
		/// </summary>
		///<param name="_central_meridian">
		///  Central meridian
		///</param>
		///<param name="_latitude_of_origin">
		///  Origin latitude
		///</param>
		///<param name="_false_easting">
		///  False Easting
		///</param>
		///<param name="_false_northing">
		///  False Northing
		///</param>
		///<param name="_standard_parallel_1">
		///  Standard Parallel 1 (may be ommited)
		///</param>
		/// <param name="_standard_parallel_2">
		///  Standard Parallel 2 (may be ommited)
		///</param>
		/// <param name="_zone">
		///  UTM Zone (may be ommited)
		///</param>
		/// <param name="_scale_factor">
		///  Scale factor
		///</param>
		/// <param name="_longitude_of_center">
		///  Longitude of center
		///</param>
		/// <param name="_latitude_of_center">
		///  Latitude of center
		///</param>
		/// <param name="_azimuth">
		///  Azimuth
		///</param>
		/// <param name="_longitude_of_point_1">
		///  Longitude of the 1st point
		///</param>
		/// <param name="_latitude_of_point_1">
		///  Latitude of the 1st point
		///</param>
		/// <param name="_longitude_of_point_2">
		///  Longitude of the 2nd point
		///</param>
		/// <param name="_latitude_of_point_2">
		///  Latitude of the 2nd point
		///</param>
		public override void SetUp(double _central_meridian,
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

			if (_latitude_of_origin < -Math.PI / 2)
			{
				_latitude_of_origin = -Math.PI / 2;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED) ;
			}
			else if (_latitude_of_origin > Math.PI / 2)
			{
				_latitude_of_origin = Math.PI / 2;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED) ;
			}

			if (_central_meridian < -Math.PI)
			{
				_central_meridian = Math.PI;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED) ;
			}
			else if (_central_meridian > 2 * Math.PI)
			{
				_central_meridian = 2 * Math.PI;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED) ;
			}
			if (_central_meridian > Math.PI)
			{
				FOrigin.Y = _central_meridian - 2 * Math.PI;
			}
			else
			{
				FOrigin.X = _central_meridian;
			}

			FOrigin.X = _central_meridian;
			FOrigin.Y = _latitude_of_origin;
			this.FFalseShift.X = _false_easting;
			this.FFalseShift.Y = _false_northing;

			datumChanged();
		}
		#endregion SetUp

		//==============================

		#region Projected
		/// <summary>
		/// Create a 2D transformation from a system coordinates to a projected
		/// coordinates. Only results are affected (system coordinates are in the
		/// internal radians); no other internal fields are changed.
		/// </summary>
		/// <param name="_coords">
		///    input/output horizontal system coordinate in the internal Radians
		///</param>
		/// <returns>
		///   output X/Y horizontal coordinate in map units. 
		///   Only vertical units depends on the internal datum units (meters 
		///     or feet).
		///   Vertical coordinate is not affected.
		///</returns>
		public override TGIS_Coordinate Projected(TGIS_Coordinate  _coords)
		{
			double dlam, sinphi, q;
			TGIS_Coordinate coords = _coords;

			TGIS_Coordinate Result = new TGIS_Coordinate();

			FErrorCnt = 0;

			if (coords.Y < -Math.PI / 2)
			{
				coords.Y = -Math.PI / 2;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED) ;
			}
			else if (coords.Y > Math.PI / 2)
			{
				coords.Y = Math.PI / 2;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_LATITUDE_FIXED) ;
			}
			if (coords.X < -Math.PI)
			{
				coords.X = -Math.PI;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED) ;
			}
			else if (coords.X > 2 * Math.PI)
			{
				coords.X = 2 * Math.PI;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_LONGITUDE_FIXED) ;
			}
			dlam = coords.X - Origin.X;
			if (dlam > Math.PI)     /* Ajust if out of bounds */
			{
				dlam -= 2 * Math.PI;
			}
			if (dlam < -Math.PI)
			{
				dlam += 2 * Math.PI;
			}

			sinphi = Math.Sin(coords.Y);
			// q here is e·sinφ, passed as esphi, and is then overwritten by the authalic q.
			q = opEcntrMajorSqrt * sinphi;
			q = ComputeAuthalicQ(sinphi, q);
			Result.X = EastingScale * dlam + FFalseShift.X;
			// At the equator q is 0, so Y equals the false northing.
			Result.Y = opSemiMajor * q / NorthingScale + FFalseShift.Y;
			Result.Z = coords.Z;

			return Result;
		}
		#endregion Projected

		//==============================

		#region Unprojected
		/// <summary>
		/// Create a 2D transformation from a projected coordinates to a system
		/// coordinates. Only results are affected (system coordinates are in the
		/// internal radians); no other internal fields are changed.
		/// </summary>
		/// <param name="_coords">
		/// 	input/output horizontal coordinate in map units
		///</param>
		/// <returns>
		///    output horizontal system coordinate
		///    radians
		///</returns>
		public  override TGIS_Coordinate Unprojected( TGIS_Coordinate _coords)
		{
			double y, dlam, tolerance, sinphi, qp, sc;

			TGIS_Coordinate Result = new TGIS_Coordinate();
			TGIS_Coordinate coords = _coords;

			FErrorCnt = 0;

			double sic;
			// The slack is the projected pole Y from datumChanged, taken as absolute so a negative
			// value still widens the range.
			tolerance = FDelta.Y;
			if (tolerance < 0)
			{
				tolerance = -tolerance;
			}
			if (coords.X < FalseShift.X + MinBounds.X)
			{
				coords.X = FalseShift.X + MinBounds.X;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_EASTING_FIXED) ;
			}
			else if (coords.X > FalseShift.X + MaxBounds.X)
			{
				coords.X = FalseShift.X + MaxBounds.X;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_EASTING_FIXED) ;
			}
			if (coords.Y < FalseShift.Y + MinBounds.Y - tolerance)
			{
				coords.Y = FalseShift.Y + MinBounds.Y;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_NORTHING_FIXED) ;
			}
			else if (coords.Y > FalseShift.Y + MaxBounds.Y + tolerance)
			{
				coords.Y = FalseShift.Y + MaxBounds.Y;
				setErrorMessage(Units.GisResource.GIS_RS_ERR_NORTHING_FIXED) ;
			}

			// sin(π/2) is 1, so qp is q at the pole, the largest q any latitude can give.
			sic = Math.Sin(Math.PI / 2);

			y = coords.Y - FFalseShift.Y;
			dlam = coords.X - FFalseShift.X;
			sinphi = opEcntrMajorSqrt * sic;
			qp = ComputeAuthalicQ(sic, sinphi);
			// sc is the sine of the authalic latitude. It is clamped because the northing slack
			// lets |y| pass the pole value, which would put ArcSin outside [−1, 1].
			sc = NorthingScale * y / (opSemiMajor * qp);
			if (sc > 1.0)
				sc = 1.0;
			else if (sc < -1.0)
			{
				sc = -1.0;
			}
			// y is reused from here on to hold the authalic latitude.
			y = Elrevia.Vcl.Units.Math.ArcSin(sc);

			double PjHaf1 = ArcTermA * Math.Sin(2.0 * y);
			double PjHaf2 = ArcTermB * Math.Sin(4.0 * y);
			double PjHaf3 = ArcTermC * Math.Sin(6.0 * y);
			Result.Y = y + PjHaf1 + PjHaf2 + PjHaf3;

			// No series for longitude, since X is linear in dlam.
			Result.X = FOrigin.X + dlam / EastingScale;

			if (Result.Y > Math.PI / 2)
			{
				// answer slightly out of range 
				Result.Y = Math.PI / 2;
			}
			else if (Result.Y < -Math.PI / 2)
			{
				Result.Y = -Math.PI / 2;
			}

			if (Result.X > Math.PI)
			{     
				Result.X = Result.X - 2 * Math.PI;
			}
			if (Result.X < -Math.PI)
			{    
				Result.X = Result.X + 2 * Math.PI;
			}

			// answer slightly out of range 
			if (Result.X > Math.PI)
			{
				Result.X = Math.PI;
			}
			else if (Result.X < -Math.PI)
			{
				Result.X = -Math.PI;
			}

			Result.Z = coords.Z;
			return Result;
		}
		#endregion Unprojected
		#endregion Public methods
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class CeaClassInfo : TGIS_ProjectionAbstract.ProjectionClassType
		{
			public static TGIS_ProjectionCEA.CeaClassInfo Instance26;

			#region .ctor
			public CeaClassInfo()
			{
				FInstanceTypeHandle = typeof(TGIS_ProjectionCEA).TypeHandle;
				FClassParent = TGIS_ProjectionAbstract.ProjectionClassType.Instance;
			}
			#endregion // .ctor

			static CeaClassInfo()
			{
				// Same registration pattern as the Cassini class info.
				Instance26 = new TGIS_ProjectionCEA.CeaClassInfo();

				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionCEA).TypeHandle);
			}

			//==============================
			public override  object CreateObject()
			{
				object @this = new TGIS_ProjectionCEA();
				return @this;
			}
		}
	}
	#endregion // TGIS_ProjectionCEA
}
