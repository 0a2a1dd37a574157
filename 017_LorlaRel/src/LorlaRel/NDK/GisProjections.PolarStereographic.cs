/*
 * Converts geographic coordinates in radians to polar stereographic planar coordinates on an
 * ellipsoid, and converts planar coordinates back. SetUp clamps the parameters; for a negative
 * origin latitude it sets SouthHemisphereFlag and stores the origin negated, so the math always
 * works as if centred on the north pole. datumChanged then derives the scale fields from FOrigin
 * and the op* datum values, and finally calls Projected to size the FDelta clamp window. Projected
 * and Unprojected mirror inputs and outputs when SouthHemisphereFlag is 1. Both choose between the
 * polar-origin and general formulas by the same 1e-10 test on FOrigin.Y.
 */
using System;
using LorlaRel.NDK;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	using System.Runtime.CompilerServices;
	using Elrevia.Delphi;

	/// <summary>
	///   This class implements projection.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
    public class TGIS_ProjectionPolarStereographic : TGIS_ProjectionAbstract
	{
		/// <summary>
		/// Scale values set by datumChanged. For a non-polar origin, PrimeVerticalFactor is cos φ0
		/// / √(1 − (opEcntrMajorSqrt·sin φ0)²), ScaledSemiMajor is opSemiMajor times that factor,
		/// and ScaleFactor2 is tan(π/4 − φ0/2) / ConformalLatitudeTerm. For a polar origin, only
		/// PolarRadiusScale is recomputed.
		/// </summary>
		internal double PrimeVerticalFactor;
		internal double ScaleFactor2;
		internal double ScaledSemiMajor;
		internal double PolarRadiusScale;
		/// <summary>
		/// 1 when the configured origin latitude is negative, otherwise 0. It decides whether
		/// coordinates are negated on the way in and out.
		/// </summary>
		internal double SouthHemisphereFlag;

		/// <summary>
		///   Only constructor.
		/// </summary>
		public TGIS_ProjectionPolarStereographic()
		{
			TGIS_ProjectionPolarStereographic r = this;
			FOrigin.X = 0;
			FOrigin.Y = System.Math.PI / 2;
			// Initial values set before datumChanged. With the origin at latitude π/2,
			// datumChanged takes the polar branch: it recomputes PolarRadiusScale and overwrites
			// FDelta, while the other scale fields keep these defaults.
			FDelta.X = 1.2713601e+007;
			FDelta.Y = 1.2713601e+007;
			FFalseShift.X = 0;
			FFalseShift.Y = 0;
			r.PrimeVerticalFactor = 1;
			r.ScaleFactor2 = 1;
			r.PolarRadiusScale = 1.0033565552493;
			r.ScaledSemiMajor = 6378137;
			r.SouthHemisphereFlag = 0;
			r.datumChanged();
		}

		static TGIS_ProjectionPolarStereographic()
		{
			// Forces the static constructor of the GisProjections unit to run before this type is
			// used.
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
		}

		/// <inheritdoc/>
		protected internal override string getCode()
		{
			TGIS_ProjectionPolarStereographic r = this;
			// The code text is obtained from System.bah, given the GisProjections type and a key
			// decoded from Base64 Unicode text.
			string _result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBQAE8ATABfAEMATwBEAEUA"));
			return _result;
		}

		/// <inheritdoc/>
		protected internal override string getDescription()
		{
			TGIS_ProjectionPolarStereographic r = this;
			string _result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBQAE8ATABfAEQARQBTAEMA"));
			return _result;
		}

		/// <inheritdoc/>
		protected internal override TGIS_ProjectionParameterSet getParametersSet()
		{
			TGIS_ProjectionPolarStereographic r = this;
			// Only these four parameters are reported, and SetUp uses only these four.
			TGIS_ProjectionParameterSet _result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppOriginLatitude | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing;
			return _result;
		}

		/// <summary>
		/// Returns ((1 − b)/(1 + b)) raised to the power opEcntrMajorSqrt/2. Callers pass
		/// opEcntrMajorSqrt·sin φ, and b = 0 (the equator) yields 1.
		/// </summary>
		internal double ConformalLatitudeTerm(double b)
		{
			TGIS_ProjectionPolarStereographic r = this;
			double c = r.opEcntrMajorSqrt / 2;
			double d = System.Math.Pow((1 - b) / (1 + b), c);
			return d;
		}

		/// <inheritdoc/>
		protected internal override void datumChanged()
		{
			TGIS_ProjectionPolarStereographic r = this;
			double a;
			double b, c, e;
			double g, h;
			TGIS_Coordinate i;

			base.datumChanged();
			// The general branch runs unless the origin latitude is within 1e-10 of a pole, the
			// same test that Projected and Unprojected use.
			if (System.Math.Abs(System.Math.Abs(r.FOrigin.Y) - System.Math.PI / 2) > 1e-10)
			{
				h = System.Math.Sin(r.FOrigin.Y);
				a = r.opEcntrMajorSqrt * h;
				e = r.ConformalLatitudeTerm(a);
				g = System.Math.Cos(r.FOrigin.Y);
				r.PrimeVerticalFactor = g / System.Math.Sqrt(1 - a * a);
				r.ScaledSemiMajor = r.opSemiMajor * r.PrimeVerticalFactor;
				b = System.Math.PI / 4 - r.FOrigin.Y / 2;
				c = System.Math.Tan(b);
				r.ScaleFactor2 = c / e;
			}
			else
			{
				// Example: with opEcntrMajorSqrt = 0, both bases are 1 and PolarRadiusScale is 1.
				b = 1 + r.opEcntrMajorSqrt;
				c = 1 - r.opEcntrMajorSqrt;
				r.PolarRadiusScale = System.Math.Sqrt(System.Math.Pow(b, b) * System.Math.Pow(c, c));
			}
			// Unprojected's clamp half-width is the projected Y of the equator on the central
			// meridian, less the false northing, plus 0.01. It must run last, because Projected
			// reads the factors set above.
			i = default(TGIS_Coordinate);
			i.Y = 0;
			i.X = r.FOrigin.X;
			i = r.Projected(i);
			r.FDelta.Y = System.Math.Abs(i.Y - r.FFalseShift.Y) + 0.01;
			// FDelta.X copies FDelta.Y, which makes the clamp window square.
			r.FDelta.X = r.FDelta.Y;
		}

		/// <inheritdoc/>
		public override void SetUp(double _central_meridian, double _latitude_of_origin, double _false_easting, double _false_northing, double _standard_parallel_1, double _standard_parallel_2, int _zone, double _scale_factor, double _longitude_of_center, double _latitude_of_center, double _azimuth, double _longitude_of_point_1, double _latitude_of_point_1, double _longitude_of_point_2, double _latitude_of_point_2)
		{
			TGIS_ProjectionPolarStereographic r = this;
			r.FErrorCnt = 0;
			base.SetUp(_central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2);
			// The origin latitude is clamped to [−π/2, π/2] with an error message rather than
			// rejected.
			if (_latitude_of_origin < -(System.Math.PI / 2))
			{
				_latitude_of_origin = -(System.Math.PI / 2);
				r.setErrorMessage(GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
			}
			else if (_latitude_of_origin > System.Math.PI / 2)
			{
				_latitude_of_origin = System.Math.PI / 2;
				r.setErrorMessage(GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
			}
			if (_central_meridian < -System.Math.PI)
			{
				_central_meridian = System.Math.PI;
				r.setErrorMessage(GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
			}
			else if (_central_meridian > 2 * System.Math.PI)
			{
				_central_meridian = 2 * System.Math.PI;
				r.setErrorMessage(GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
			}
			// A meridian above π is shifted down one turn. For example, 4.0 becomes about −2.283.
			if (_central_meridian > System.Math.PI)
				_central_meridian -= 2 * System.Math.PI;
			// A southern origin is stored negated. For example, latitude −1.2 with meridian 0.5
			// becomes FOrigin (−0.5, 1.2) with SouthHemisphereFlag 1. Latitude 0 counts as
			// northern.
			if (_latitude_of_origin < 0)
			{
				r.SouthHemisphereFlag = 1;
				r.FOrigin.X = -_central_meridian;
				r.FOrigin.Y = -_latitude_of_origin;
			}
			else
			{
				r.SouthHemisphereFlag = 0;
				r.FOrigin.X = _central_meridian;
				r.FOrigin.Y = _latitude_of_origin;
			}
			r.FFalseShift.X = _false_easting;
			r.FFalseShift.Y = _false_northing;
			// datumChanged must come last: it reads FOrigin and the false shift, and through
			// Projected it also reads SouthHemisphereFlag.
			r.datumChanged();
		}

		/// <inheritdoc/>
		public override TGIS_Coordinate Projected([System.Runtime.InteropServices.In] TGIS_Coordinate _coords)
		{
			TGIS_ProjectionPolarStereographic r = this;
			double c;
			double d;
			double e;
			double b;
			double f;
			double m;
			double q;
			TGIS_Coordinate tmpPoint;
			TGIS_Coordinate inPoint;

			tmpPoint = default(TGIS_Coordinate);
            inPoint = _coords;
            r.FErrorCnt = 0;
			// Latitude is clamped to ±π/2 and longitude to [−π, 2π], each with an error message.
			if (inPoint.Y < -(System.Math.PI / 2))
			{
				inPoint.Y = -(System.Math.PI / 2);
				r.setErrorMessage(GisResource.GIS_RS_ERR_LATITUDE_FIXED);
			}
			else if (inPoint.Y > System.Math.PI / 2)
			{
				inPoint.Y = System.Math.PI / 2;
				r.setErrorMessage(GisResource.GIS_RS_ERR_LATITUDE_FIXED);
			}
			if (inPoint.X < -System.Math.PI)
			{
				inPoint.X = -System.Math.PI;
				r.setErrorMessage(GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
			}
			else if (inPoint.X > 2 * System.Math.PI)
			{
				inPoint.X = 2 * System.Math.PI;
				r.setErrorMessage(GisResource.GIS_RS_ERR_LONGITUDE_FIXED);
			}
			// Latitudes on the far side of the equator from the projection's pole are set to 0
			// with an error. For example, latitude −0.3 with SouthHemisphereFlag 0 projects as a
			// point on the equator.
			if (inPoint.Y > 0 && r.SouthHemisphereFlag == 1)
			{
				inPoint.Y = 0;
				r.setErrorMessage(GisResource.GIS_RS_ERR_LATITUDE_FIXED);
			}
			if (inPoint.Y < 0 && r.SouthHemisphereFlag == 0)
			{
				inPoint.Y = 0;
				r.setErrorMessage(GisResource.GIS_RS_ERR_LATITUDE_FIXED);
			}
			// A point within 1e-10 of a pole returns the false shift directly.
			if (System.Math.Abs(System.Math.Abs(inPoint.Y) - System.Math.PI / 2) < 1e-10)
			{
				tmpPoint.X = r.FFalseShift.X;
				tmpPoint.Y = r.FFalseShift.Y;
			}
			else
			{
				// For a southern projection the point is negated, so the formulas below only
				// handle the north-pole case.
				if (r.SouthHemisphereFlag != 0)
				{
					inPoint.X = -inPoint.X;
					inPoint.Y = -inPoint.Y;
				}
				b = inPoint.X - r.Origin.X;
				if (b > System.Math.PI)
					b -= 2 * System.Math.PI;
				if (b < -System.Math.PI)
					b += 2 * System.Math.PI;
				// e becomes tan(π/4 − φ/2) divided by ConformalLatitudeTerm(opEcntrMajorSqrt·sin
				// φ). At φ = 0 it equals 1.
				m = System.Math.Sin(inPoint.Y);
				f = r.opEcntrMajorSqrt * m;
				q = r.ConformalLatitudeTerm(f);
				d = System.Math.PI / 4 - inPoint.Y / 2;
				e = System.Math.Tan(d);
				e = e / q;
				// c is the planar distance from the pole. It is scaled by the origin-latitude
				// factors, or by 2·opSemiMajor / PolarRadiusScale for a polar origin.
				if (System.Math.Abs(System.Math.Abs(r.FOrigin.Y) - System.Math.PI / 2) > 1e-10)
					c = r.ScaledSemiMajor * e / r.ScaleFactor2;
				else
					c = 2 * r.opSemiMajor * e / r.PolarRadiusScale;
				// Northern example: b = 0 gives X = false easting and Y = false northing − c, so
				// the central meridian runs straight down from the pole. A southern projection
				// mirrors X about the false easting and flips the sign of the Y term, undoing the
				// earlier negation.
				tmpPoint.X = c * System.Math.Sin(b) + r.FFalseShift.X;
				if (r.SouthHemisphereFlag != 0)
				{
					tmpPoint.X = 2 * r.FFalseShift.X - tmpPoint.X;
					tmpPoint.Y = c * System.Math.Cos(b) + r.FFalseShift.Y;
				}
				else
					tmpPoint.Y = -c * System.Math.Cos(b) + r.FFalseShift.Y;
			}
			tmpPoint.Z = inPoint.Z;
			return tmpPoint;
		}

		/// <inheritdoc/>
		public override TGIS_Coordinate Unprojected([System.Runtime.InteropServices.In] TGIS_Coordinate _coords)
		{
			TGIS_ProjectionPolarStereographic r = this;
			double e;
			double x;
			double u;
			double l;
			double f;
			double q;
			double m, n, k;
			TGIS_Coordinate tmpPoint;
			TGIS_Coordinate inPoint;

			tmpPoint = default(TGIS_Coordinate);
            inPoint = _coords;
            r.FErrorCnt = 0;
            x = 0;
			// The input is clamped to the FDelta window that datumChanged computed around the
			// false shift.
			if (inPoint.X < r.FalseShift.X - r.FDelta.X)
			{
				TGIS_Point __with1 = r.FalseShift;
				inPoint.X = __with1.X - r.FDelta.X;
				r.setErrorMessage(GisResource.GIS_RS_ERR_EASTING_FIXED);
			}
			else if (inPoint.X > r.FalseShift.X + r.FDelta.X)
			{
				TGIS_Point __with2 = r.FalseShift;
				inPoint.X = __with2.X + r.FDelta.X;
				r.setErrorMessage(GisResource.GIS_RS_ERR_EASTING_FIXED);
			}
			if (inPoint.Y < r.FalseShift.Y - r.FDelta.Y)
			{
				TGIS_Point __with3 = r.FalseShift;
				inPoint.Y = __with3.Y - r.FDelta.Y;
				r.setErrorMessage(GisResource.GIS_RS_ERR_NORTHING_FIXED);
			}
			else if (inPoint.Y > r.FalseShift.Y + r.FDelta.Y)
			{
				inPoint.Y = r.FalseShift.Y + r.FDelta.Y;
				r.setErrorMessage(GisResource.GIS_RS_ERR_NORTHING_FIXED);
			}
			k = inPoint.Y - r.FFalseShift.Y;
			m = inPoint.X - r.FFalseShift.X;
			// The exact false-shift point returns the pole. For a southern projection, the final
			// flip turns this into −π/2 and the configured central meridian; for example,
			// FOrigin.X −0.5 becomes 0.5 again.
			if (k == 0 && m == 0)
			{
				tmpPoint.Y = System.Math.PI / 2;
				tmpPoint.X = r.FOrigin.X;
			}
			else
			{
				if (r.SouthHemisphereFlag != 0)
				{
					k = -k;
					m = -m;
				}
				// n is the planar distance from the pole. It is inverted to e using the same
				// factors that Projected used to compute c.
				n = System.Math.Sqrt(m * m + k * k);
				if (System.Math.Abs(System.Math.Abs(r.FOrigin.Y) - System.Math.PI / 2) > 1e-10)
					e = n * r.ScaleFactor2 / r.ScaledSemiMajor;
				else
					e = n * r.PolarRadiusScale / (2 * r.opSemiMajor);
				l = System.Math.PI / 2 - 2 * System.Math.Atan(e);
				// Fixed-point iteration: the latitude is recomputed from e and
				// ConformalLatitudeTerm(opEcntrMajorSqrt·sin l) until two successive values differ
				// by at most 1e-10. Because x starts at 0, the loop runs unless the first estimate
				// is within 1e-10 of 0.
				while (System.Math.Abs(l - x) > 1e-10)
				{
					x = l;
					u = System.Math.Sin(l);
					f = r.opEcntrMajorSqrt * u;
					q = r.ConformalLatitudeTerm(f);
					l = System.Math.PI / 2 - 2 * System.Math.Atan(e * q);
				}
				tmpPoint.Y = l;
				// Atan2(m, −k) measures the bearing from the downward axis, matching the −c·cos b
				// used in Projected. For example, m = 0 and k < 0 give 0, which is the central
				// meridian.
				tmpPoint.X = r.FOrigin.X + System.Math.Atan2(m, -k);
				if (tmpPoint.X > System.Math.PI)
					tmpPoint.X = tmpPoint.X - 2 * System.Math.PI;
				else if (tmpPoint.X < -System.Math.PI)
					tmpPoint.X = tmpPoint.X + 2 * System.Math.PI;
				if (tmpPoint.Y > System.Math.PI / 2)
					tmpPoint.Y = System.Math.PI / 2;
				else if (tmpPoint.Y < -(System.Math.PI / 2))
					tmpPoint.Y = -(System.Math.PI / 2);
				if (tmpPoint.X > System.Math.PI)
					tmpPoint.X = tmpPoint.X - 2 * System.Math.PI;
				if (tmpPoint.X < -System.Math.PI)
					tmpPoint.X = tmpPoint.X + 2 * System.Math.PI;
				if (tmpPoint.X > System.Math.PI)
					tmpPoint.X = System.Math.PI;
				else if (tmpPoint.X < -System.Math.PI)
					tmpPoint.X = -System.Math.PI;
			}
			// Southern results are negated back, undoing the negation applied to the inputs and
			// stored in FOrigin.
			if (r.SouthHemisphereFlag != 0)
			{
				tmpPoint.Y = -tmpPoint.Y;
				tmpPoint.X = -tmpPoint.X;
			}
			tmpPoint.Z = inPoint.Z;
			return tmpPoint;
		}
        /// <summary>
        /// Class reference of the polar stereographic projection.
        /// </summary>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class PolarStereographicFactory : TGIS_ProjectionAbstract.ProjectionClassType
		{
			/// <summary>
			/// Shared class reference instance.
			/// </summary>
			public static LorlaRel.NDK.TGIS_ProjectionPolarStereographic.PolarStereographicFactory Instance42;

			/// <summary>
			/// Create a class instance.
			/// </summary>
			public PolarStereographicFactory()
			{
				// The factory records the type handle of the projection and takes
				// ProjectionClassType.Instance as its parent.
				FInstanceTypeHandle = typeof(LorlaRel.NDK.TGIS_ProjectionPolarStereographic).TypeHandle;
				FClassParent = LorlaRel.NDK.TGIS_ProjectionAbstract.ProjectionClassType.Instance;
			}

			static PolarStereographicFactory()
			{
				// Instance42 is created once, when the factory type is first used. The static
				// constructor of the projection is also forced to run.
				Instance42 = new LorlaRel.NDK.TGIS_ProjectionPolarStereographic.PolarStereographicFactory();
				RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.TGIS_ProjectionPolarStereographic).TypeHandle);
			}

            /// <summary>
            /// Create an object of this class.
            /// </summary>
            /// <returns>
            /// Created object.
            /// </returns>
            public override object CreateObject()
			{
				// Each call returns a new projection with the constructor's north-pole defaults.
				object _result = new LorlaRel.NDK.TGIS_ProjectionPolarStereographic();
				return _result;
			}
		}
	}
}
