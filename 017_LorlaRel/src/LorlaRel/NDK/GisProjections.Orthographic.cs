/*
 * Converts geographic coordinates in radians to planar coordinates with an orthographic projection
 * on a sphere, and converts planar coordinates back. The sphere radius is derived from the datum.
 * SetUp clamps and normalizes the central meridian and origin latitude, then stores them with the
 * false easting and northing. It then calls datumChanged, which caches the sphere radius and the
 * sine and cosine of the origin latitude. Projected and Unprojected read those cached values, the
 * stored origin and the false shift, so any change to the origin must be followed by datumChanged.
 * Each conversion resets FErrorCnt and reports each clamped input through setErrorMessage while
 * still returning a result.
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
    public class TGIS_ProjectionOrthographic : TGIS_ProjectionAbstract
	{
		/// <summary>
		/// Sphere radius used in both directions, set by datumChanged from opSemiMajor and a series
		/// in opEcntrMajor.
		/// </summary>
		internal double Radius;
		/// <summary>
		/// Cosine and sine of FOrigin.Y, cached by datumChanged so that no conversion recomputes
		/// them. They go stale if FOrigin.Y changes without a later datumChanged.
		/// </summary>
		internal double CosOriginLatitude;
		internal double SinOriginLatitude;

		/// <summary>
		///   Only constructor.
		/// </summary>
		public TGIS_ProjectionOrthographic()
		{
			TGIS_ProjectionOrthographic r = this;
			// The defaults are longitude 0, latitude 0 and no false shift. datumChanged then fills
			// the cached radius and trig values; without it Radius stays 0 and every projected
			// point equals the false shift.
			FOrigin.X = 0;
			FOrigin.Y = 0;
			FFalseShift.X = 0;
			FFalseShift.Y = 0;
			r.datumChanged();
		}

		static TGIS_ProjectionOrthographic()
		{
			// Forces the static constructor of the GisProjections unit to run before this type is
			// used.
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
		}

		/// <inheritdoc/>
		protected internal override string getCode()
		{
			TGIS_ProjectionOrthographic r = this;
			// The code text is obtained from System.bah, given the GisProjections type and a key
			// decoded from Base64 Unicode text.
			string _result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBPAFIAVABfAEMATwBEAEUA"));
			return _result;
		}

		/// <inheritdoc/>
		protected internal override string getDescription()
		{
			TGIS_ProjectionOrthographic r = this;
			// Same lookup as getCode, with a different encoded key.
			string _result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBPAFIAVABfAEQARQBTAEMA"));
			return _result;
		}

		/// <inheritdoc/>
		protected internal override TGIS_ProjectionParameterSet getParametersSet()
		{
			TGIS_ProjectionOrthographic r = this;
			// Only these four parameters are reported, and SetUp uses only these four; it hands
			// the rest to the base class unchanged.
			TGIS_ProjectionParameterSet _result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppOriginLatitude | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing;
			return _result;
		}

		/// <inheritdoc/>
		protected internal override void datumChanged()
		{
			TGIS_ProjectionOrthographic r = this;
			double a;
			double b;

			base.datumChanged();
			// a and b are opEcntrMajor squared and cubed, as needed by the radius series below.
			a = r.opEcntrMajor * r.opEcntrMajor;
			b = a * r.opEcntrMajor;
			// Example: with opEcntrMajor = 0 the bracket is 1 and Radius equals opSemiMajor.
			// Positive values of opEcntrMajor make Radius smaller.
			r.Radius = r.opSemiMajor * (1 - r.opEcntrMajor / 6 - 17 * a / 360 - 67 * b / 3024);
			r.CosOriginLatitude = System.Math.Cos(r.FOrigin.Y);
			r.SinOriginLatitude = System.Math.Sin(r.FOrigin.Y);
		}

		/// <inheritdoc/>
		public override void SetUp(double _central_meridian, double _latitude_of_origin, double _false_easting, double _false_northing, double _standard_parallel_1, double _standard_parallel_2, int _zone, double _scale_factor, double _longitude_of_center, double _latitude_of_center, double _azimuth, double _longitude_of_point_1, double _latitude_of_point_1, double _longitude_of_point_2, double _latitude_of_point_2)
		{
			TGIS_ProjectionOrthographic r = this;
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
			// A meridian above π is shifted down one turn. For example, 4.0 becomes 4.0 − 2π ≈
			// −2.283, and 2π becomes 0.
			if (_central_meridian > System.Math.PI)
				_central_meridian -= 2 * System.Math.PI;

			r.FOrigin.X = _central_meridian;
			r.FOrigin.Y = _latitude_of_origin;
			r.FFalseShift.X = _false_easting;
			r.FFalseShift.Y = _false_northing;
			// datumChanged must run after FOrigin is stored, because it caches the sine and cosine
			// of the new origin latitude.
			r.datumChanged();
		}

		/// <inheritdoc/>
		public override TGIS_Coordinate Projected([System.Runtime.InteropServices.In] TGIS_Coordinate _coords)
		{
			TGIS_ProjectionOrthographic r = this;
			double n;
			double c;
			double b;
			double l;
			TGIS_Coordinate tmpPoint;
			TGIS_Coordinate inPoint;

			tmpPoint = default(TGIS_Coordinate);
            inPoint = _coords;
            r.FErrorCnt = 0;
			// Latitude is clamped to ±π/2 and longitude to [−π, 2π]. Each clamp logs an error, but
			// a point is still returned.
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
			n = System.Math.Sin(inPoint.Y);
			c = System.Math.Cos(inPoint.Y);
			// The longitude difference from the central meridian is wrapped once into [−π, π]. For
			// example, X = 3 with Origin.X = −3 gives 6, and 6 − 2π ≈ −0.283.
			b = inPoint.X - r.Origin.X;
			if (b > System.Math.PI)
				b -= 2 * System.Math.PI;
			if (b < -System.Math.PI)
				b += 2 * System.Math.PI;
			// Worked case: with origin (0, 0) and a point at latitude 0, longitude π/2, c = 1 and
			// b = π/2. So X = Radius + false easting and Y = false northing.
			l = c * System.Math.Cos(b);
			tmpPoint.X = r.Radius * c * System.Math.Sin(b) + r.FFalseShift.X;
			tmpPoint.Y = r.Radius * (r.CosOriginLatitude * n - r.SinOriginLatitude * l) + r.FFalseShift.Y;
			tmpPoint.Z = inPoint.Z;
			return tmpPoint;
		}

		/// <inheritdoc/>
		public override TGIS_Coordinate Unprojected([System.Runtime.InteropServices.In] TGIS_Coordinate _coords)
		{
			TGIS_ProjectionOrthographic r = this;
			double c;
			double n;
			double f;
			TGIS_Coordinate tmpPoint;
			double qt;
			double u;
			double k;
			double w;
			double m;
			double l;
			double v;
			TGIS_Coordinate inPoint;

			tmpPoint = default(TGIS_Coordinate);
            inPoint = _coords;
            r.FErrorCnt = 0;
			// Easting and northing are clamped separately to a square of half-width Radius around
			// the false shift. A corner point can therefore lie up to Radius·√2 from the centre.
			if (inPoint.X < r.FalseShift.X - r.Radius)
			{
				TGIS_Point __with1 = r.FalseShift;
				inPoint.X = __with1.X - r.Radius;
				r.setErrorMessage(GisResource.GIS_RS_ERR_EASTING_FIXED);
			}
			else if (inPoint.X > r.FalseShift.X + r.Radius)
			{
				TGIS_Point __with2 = r.FalseShift;
				inPoint.X = __with2.X + r.Radius;
				r.setErrorMessage(GisResource.GIS_RS_ERR_EASTING_FIXED);
			}
			if (inPoint.Y < r.FalseShift.Y - r.Radius)
			{
				TGIS_Point __with3 = r.FalseShift;
				inPoint.Y = __with3.Y - r.Radius;
				r.setErrorMessage(GisResource.GIS_RS_ERR_NORTHING_FIXED);
			}
			else if (inPoint.Y > r.FalseShift.Y + r.Radius)
			{
				inPoint.Y = r.FalseShift.Y + r.Radius;
				r.setErrorMessage(GisResource.GIS_RS_ERR_NORTHING_FIXED);
			}
			// c and n are the northing and easting relative to the false shift. k is their angle
			// from the northing axis, taking ±π/2 by the sign of n when c is 0, and is used only
			// for polar origins.
			c = inPoint.Y - r.FFalseShift.Y;
			n = inPoint.X - r.FFalseShift.X;
			if (c != 0)
				k = System.Math.Atan(n / c);
			else
			{
				if (n > 0)
					k = System.Math.PI / 2;
				else
					k = -(System.Math.PI / 2);
			}
			f = System.Math.Sqrt(n * n + c * c);
			// A point exactly at the false shift maps back to the origin, which also keeps f out
			// of the divisions below.
			if (f == 0)
			{
				tmpPoint.Y = r.FOrigin.Y;
				tmpPoint.X = r.FOrigin.X;
			}
			else
			{
				qt = f / r.Radius;
				// The ratio is clamped to [−1, 1] for ArcSin because the square clamp allows f >
				// Radius. For example, n = c = Radius gives f ≈ 1.414·Radius, so qt becomes 1 and
				// u = π/2.
				if (qt > 1)
					qt = 1;
				else if (qt < -1)
					qt = -1;
				u = Elrevia.Vcl.Units.Math.ArcSin(qt);
				w = System.Math.Cos(u);
				m = System.Math.Sin(u);
				// u is the angular distance from the origin. This expression gives the sine of the
				// latitude and is clamped again before ArcSin.
				qt = w * r.SinOriginLatitude + c * m * r.CosOriginLatitude / f;
				if (qt > 1)
					qt = 1;
				else if (qt < -1)
					qt = -1;
				tmpPoint.Y = Elrevia.Vcl.Units.Math.ArcSin(qt);
				// The comparison is exact, so only an origin latitude of exactly ±π/2 takes the
				// polar formulas. Otherwise Atan(l / v) is used, falling back to ±π/2 by the sign
				// of l when v is 0.
				if (r.FOrigin.Y == System.Math.PI / 2)
					tmpPoint.X = r.FOrigin.X - k;
				else if (r.FOrigin.Y == -(System.Math.PI / 2))
					tmpPoint.X = r.FOrigin.X + k;
				else
				{
					l = n * m;
					v = f * r.CosOriginLatitude * w - c * r.SinOriginLatitude * m;
					if (v != 0)
						tmpPoint.X = r.FOrigin.X + System.Math.Atan(l / v);
					else if (l > 0)
						tmpPoint.X = r.FOrigin.X + System.Math.PI / 2;
					else
						tmpPoint.X = r.FOrigin.X - System.Math.PI / 2;
				}
				if (tmpPoint.Y > System.Math.PI / 2)
					tmpPoint.Y = System.Math.PI / 2;
				else if (tmpPoint.Y < -(System.Math.PI / 2))
					tmpPoint.Y = -(System.Math.PI / 2);
				// The longitude is wrapped by one full turn, then hard-clamped to [−π, π] if it is
				// still outside.
				if (tmpPoint.X > System.Math.PI)
					tmpPoint.X = tmpPoint.X - 2 * System.Math.PI;
				if (tmpPoint.X < -System.Math.PI)
					tmpPoint.X = tmpPoint.X + 2 * System.Math.PI;
				if (tmpPoint.X > System.Math.PI)
					tmpPoint.X = System.Math.PI;
				else if (tmpPoint.X < -System.Math.PI)
					tmpPoint.X = -System.Math.PI;
			}
			// Z passes through unchanged in both directions.
			tmpPoint.Z = inPoint.Z;
			return tmpPoint;
		}

        /// <summary>
        /// Class reference of the orthographic projection.
        /// </summary>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class OrthographicFactory : TGIS_ProjectionAbstract.ProjectionClassType
		{
			/// <summary>
			/// Shared class reference instance.
			/// </summary>
			public static LorlaRel.NDK.TGIS_ProjectionOrthographic.OrthographicFactory Instance41;

			/// <summary>
			/// Create a class instance.
			/// </summary>
			public OrthographicFactory()
			{
				// The factory records the type handle of the projection and takes
				// ProjectionClassType.Instance as its parent.
				FInstanceTypeHandle = typeof(LorlaRel.NDK.TGIS_ProjectionOrthographic).TypeHandle;
				FClassParent = LorlaRel.NDK.TGIS_ProjectionAbstract.ProjectionClassType.Instance;
			}

			static OrthographicFactory()
			{
				// Instance41 is created once, when the factory type is first used. The static
				// constructor of the projection is also forced to run.
				Instance41 = new LorlaRel.NDK.TGIS_ProjectionOrthographic.OrthographicFactory();
				RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.TGIS_ProjectionOrthographic).TypeHandle);
			}

            /// <summary>
            /// Create an object of this class.
            /// </summary>
            /// <returns>
            /// Created object.
            /// </returns>
            public override object CreateObject()
			{
				// Each call returns a new projection with the constructor's defaults.
				object _result = new LorlaRel.NDK.TGIS_ProjectionOrthographic();
				return _result;
			}
		}
	}
}
