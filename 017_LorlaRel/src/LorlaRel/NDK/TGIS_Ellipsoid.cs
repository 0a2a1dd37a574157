namespace LorlaRel.NDK
{
    using System;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;
    using LorlaRel.NDK.Units;

    /// <summary>
    ///   Reference ellipsoid: its axes, flattening and eccentricities, and the conversions between
    ///   geodetic (X longitude, Y latitude in radians, Z height) and geocentric coordinates.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDatums")]
    public class TGIS_Ellipsoid
    {
        internal string code;
        internal string description;
        internal string wkt;
        internal double semiMajor;
        internal double semiMinor;
        internal double flattering;
        internal double ecntrMajor;
        internal double ecntrMinor;

        /// <param name="_code">code</param>
        /// <param name="_description">description</param>
        /// <param name="_wkt">WKT name</param>
        /// <param name="_semiMajor">semi-major axis, in metres</param>
        /// <param name="_inverseFlattering">inverse flattening (0 for a sphere)</param>
        public TGIS_Ellipsoid([In] string _code, [In] string _description, [In] string _wkt,
                              [In] double _semiMajor, [In] double _inverseFlattering)
        {
            code = _code;
            description = _description;
            wkt = _wkt;
            semiMajor = _semiMajor;
            flattering = _inverseFlattering == 0 ? 0 : 1 / _inverseFlattering;
            semiMinor = semiMajor * (1 - flattering);
            ecntrMajor = 2 * flattering - flattering * flattering;
            ecntrMinor = ecntrMajor / (1 - ecntrMajor);
        }

        public string Code { get { return code; } }
        public string Description { get { return description; } }
        public string WKT { get { return wkt; } }
        /// <summary>Semi-major axis a.</summary>
        public double SemiMajor { get { return semiMajor; } }
        /// <summary>Semi-minor axis b = a(1 - f).</summary>
        public double SemiMinor { get { return semiMinor; } }
        public double SemiMajorSq { get { return semiMajor * semiMajor; } }
        public double SemiMinorSq { get { return semiMinor * semiMinor; } }
        /// <summary>Flattening f.</summary>
        public double Flattering { get { return flattering; } }
        /// <summary>First eccentricity squared, e^2 = 2f - f^2.</summary>
        public double EcntrMajor { get { return ecntrMajor; } }
        /// <summary>First eccentricity e.</summary>
        public double EcntrMajorSqrt { get { return Math.Sqrt(ecntrMajor); } }
        /// <summary>Second eccentricity squared, e'^2 = e^2 / (1 - e^2).</summary>
        public double EcntrMinor { get { return ecntrMinor; } }

        /// <summary>Geodetic (longitude, latitude in radians, height) to geocentric X, Y, Z.</summary>
        public TGIS_Coordinate Geocentric([In] TGIS_Coordinate _coords)
        {
            double sinLat = Math.Sin(_coords.Y), cosLat = Math.Cos(_coords.Y);
            double n = semiMajor / Math.Sqrt(1 - ecntrMajor * sinLat * sinLat);
            TGIS_Coordinate result = _coords;
            result.X = (n + _coords.Z) * cosLat * Math.Cos(_coords.X);
            result.Y = (n + _coords.Z) * cosLat * Math.Sin(_coords.X);
            result.Z = (n * (1 - ecntrMajor) + _coords.Z) * sinLat;
            return result;
        }

        /// <summary>Geocentric X, Y, Z to geodetic (longitude, latitude in radians, height).</summary>
        public TGIS_Coordinate Geodetic([In] TGIS_Coordinate _coords)
        {
            double x = _coords.X, y = _coords.Y, z = _coords.Z;
            double p = Math.Sqrt(x * x + y * y);
            TGIS_Coordinate result = _coords;
            result.X = Math.Atan2(y, x);
            if (p < 1e-9)
            {
                result.Y = z >= 0 ? Math.PI / 2 : -Math.PI / 2;
                result.Z = Math.Abs(z) - semiMinor;
                return result;
            }
            // Latitude by fixed-point iteration; it converges to below a micrometre in a few steps.
            double lat = Math.Atan2(z, p * (1 - ecntrMajor)), h = 0;
            for (int i = 0; i < 20; i++)
            {
                double sinLat = Math.Sin(lat);
                double n = semiMajor / Math.Sqrt(1 - ecntrMajor * sinLat * sinLat);
                h = p / Math.Cos(lat) - n;
                double next = Math.Atan2(z, p * (1 - ecntrMajor * n / (n + h)));
                bool done = Math.Abs(next - lat) < 1e-12;
                lat = next;
                if (done) break;
            }
            result.Y = lat;
            result.Z = h;
            return result;
        }

        public void Free() { Elrevia.Delphi.TObjectHelper.Free(this); }
    }

    /// <summary>
    ///   List of the known ellipsoids, found by code. GisDatums fills it and keeps the positions
    ///   of the WGS 84 and WGS 72 ellipsoids.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDatums")]
    public class TGIS_EllipsoidList : TGIS_ThreadClass
    {
        internal TStringList ellipsoids;

        public TGIS_EllipsoidList()
        {
            ellipsoids = new TStringList();
            ellipsoids.Sorted = true;
        }

        static TGIS_EllipsoidList()
        {
            RuntimeHelpers.RunClassConstructor(typeof(GisDatums).TypeHandle);
        }

        [Browsable(false)]
        public int Count
        {
            get
            {
                LockThread();
                try { return ellipsoids.Count; }
                finally { UnlockThread(); }
            }
        }

        [IndexerName("Ellipsoid"), Browsable(false)]
        public TGIS_Ellipsoid this[int _idx]
        {
            get
            {
                LockThread();
                try { return ellipsoids.get_Objects(_idx) as TGIS_Ellipsoid; }
                finally { UnlockThread(); }
            }
        }

        /// <summary>Add (or replace) an ellipsoid.</summary>
        public void AddEx([In] string _code, [In] string _description, [In] string _wkt,
                          [In] double _semiMajor, [In] double _inverseFlattering)
        {
            int idx = 0;
            LockThread();
            try
            {
                if (ellipsoids.Find(_code, out idx))
                {
                    if (ellipsoids.get_Objects(idx) != null) (ellipsoids.get_Objects(idx) as TGIS_Ellipsoid).Free();
                    ellipsoids.Delete(idx);
                }
                idx = ellipsoids.Add(_code);
                ellipsoids.set_Objects(idx, new TGIS_Ellipsoid(_code, _description, _wkt, _semiMajor, _inverseFlattering));
                // Positions shift as codes are inserted in order, so they are looked up again.
                if (ellipsoids.Find(TextHelpers.DecodeBase64Unicode("VwBFAA=="), out idx)) GisDatums.EllipsoidListSlot = idx;
                if (ellipsoids.Find(TextHelpers.DecodeBase64Unicode("VwBEAA=="), out idx)) GisDatums.EllipsoidListIndex = idx;
            }
            finally
            {
                UnlockThread();
            }
        }

        /// <summary>Ellipsoid of a code, or null.</summary>
        public TGIS_Ellipsoid FindEx([In] string _code)
        {
            int idx = 0;
            LockThread();
            try
            {
                return ellipsoids.Find(_code, out idx) ? ellipsoids.get_Objects(idx) as TGIS_Ellipsoid : null;
            }
            finally
            {
                UnlockThread();
            }
        }

        public override void Dispose()
        {
            if (!Disposed_)
            {
                for (int i = ellipsoids.Count - 1; i >= 0; i--)
                    if (ellipsoids.get_Objects(i) != null) (ellipsoids.get_Objects(i) as TGIS_Ellipsoid).Free();
                object list = ellipsoids;
                GisDefs.FreeObject(ref list);
                ellipsoids = list as TStringList;
                base.Dispose();
            }
        }
    }
}
