/*
 * Converts coordinates between geographic and projected systems in one of two ways: through a
 * projection object taken by code from TGIS_Utils.ProjectionList, or, for the code "_JDLP",
 * through a local linear projection that scales degree offsets from a base point by per-degree
 * distances computed from ellipsoid curvature. One of the Initialize overloads must run first. It
 * records the code and copies the library projection, and for "UTM" it also builds a second
 * projection with the zone negated, which Unproject falls back on when the first throws.
 * ProjectExtent and UnProjectExtent pass Project or Unproject to DensifyExtent, which samples the
 * edges of an extent to bound the converted area. The public properties read parameters back from
 * the library object or from the local-projection fields, and IsCompatible compares those
 * parameters between two projections.
 */
namespace RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    using System;
    using System.Collections;
    using System.Globalization;
    using LorlaRel.NDK;
    using RallaRia.GISGeneral;
    using RallaRia.Exceptions;

    
    /// <summary>
    /// This class wraps the Obdatec Projection library. The projection
    /// decisions are made at the Object Model layer
    /// </summary>
    public class GisProjection : IGisProjection, IDisposable
    {

        // True polar projections in Obdatec library, so no polar projections supported.
        // It needs correcting for values greater or smaller exactly this.
        private const Double _maxYFalseShift = 10000000;

        // Tools
        private string _code;
        /// <summary>
        /// Working copy of the library projection found for _code. It is null before initialization
        /// and stays unset for the local code, and ChkInitialized rejects that combination.
        /// </summary>
        private TGIS_ProjectionAbstract _proj;
        /// <summary>
        /// Holds the same parameters as _proj but with the zone negated. It is set only for UTM
        /// codes, and Unproject uses it as the fallback when _proj throws.
        /// </summary>
        private TGIS_ProjectionAbstract _negProj;

        // Local projection scale
        private const double _refEllipEccSq = 0.006694379990141317;
        private const double _refEllipA = 6378137;
        /// <summary>
        /// Per-degree scales of the local projection, for latitude here and for longitude in
        /// _metricMultLon. They are computed by InitializeLocalProjection or taken from the
        /// scaleFactor and azimuth arguments of the ten-argument Initialize. The ScaleFactor and
        /// Azimuth properties return them in local mode.
        /// </summary>
        private double _metricMultLat;
        private double _metricMultLon;
        /// <summary>
        /// Base point of the local projection. Project subtracts it before scaling, so the base
        /// point itself maps to (0,0).
        /// </summary>
        private Coordinate _minPoint;

        #region IDisposable interface

        /// <summary>
        /// Frees both library projection objects. Clearing _code makes IsLocalProjection false from
        /// then on.
        /// </summary>
        public void Dispose()
        {
            if (_proj != null)
            {
                _proj.Free();
            }
            if (_negProj != null)
            {
                _negProj.Free();
            }
            _code = null;
        }

        #endregion

        #region Projection Support
        /// <summary>
        /// Project a point from earth to coordinate system.
        /// </summary>
        /// <param name="unprojected"></param>
        /// <returns></returns>
        public Coordinate Project(Coordinate unprojected)
        {
            Coordinate projectedPoint;

            // On the library path the input is multiplied by Coordinate.DegreeRadianFactor before
            // Projected is called, which is the reverse of the division Unproject applies to
            // library output. Z is always passed as 0.
            if (!IsLocalProjection)
            {
                TGIS_Coordinate coord = new TGIS_Coordinate();
                coord.X = unprojected.X * Coordinate.DegreeRadianFactor;
                coord.Y = unprojected.Y * Coordinate.DegreeRadianFactor;
                coord.Z = 0;

                try
                {
                    TGIS_Coordinate projected = _proj.Projected(coord);
                    projectedPoint = new Coordinate(projected.X, projected.Y);
                }
                catch (EGIS_Exception ex)
                {
                    // Assigning (0,0) keeps projectedPoint definitely assigned, because the
                    // compiler does not treat the ExceptionManager.Throw call as leaving the
                    // method. The exception receives latitude (Y) before longitude (X).
                    projectedPoint = new Coordinate(0, 0);
                    Console.WriteLine("{0} for {1},{2}", ex.Message, unprojected.X, unprojected.Y);

                    ExceptionManager.Throw(new UnableToProjectPointException(unprojected.Y, unprojected.X, ex));
                }
            }
            else
            {
                // On the local path each axis is the degree offset from _minPoint multiplied by
                // that axis's per-degree scale. For example, at base latitude 0 _metricMultLon is
                // about 111319.5, so a point 0.01 degrees east of the base gives X of about
                // 1113.2.
                projectedPoint = new Coordinate(_metricMultLon * (unprojected.X - _minPoint.X),
                           _metricMultLat * (unprojected.Y - _minPoint.Y));
            }

            return projectedPoint;
        }

        /// <summary>
        /// Convert a point from specified projected coordinate system to earth coordinate system.
        /// </summary>
        /// <param name="projected"></param>
        /// <returns></returns>
        public Coordinate Unproject(Coordinate projected)
        {
            Coordinate unprojectedPoint;
            if (!IsLocalProjection)
            {
                TGIS_Coordinate unprojected;
                
                TGIS_Coordinate projPoint = new TGIS_Coordinate();
                double projX = projected.X;
                double projY = projected.Y;

                // A Y value outside 0.._maxYFalseShift is moved into that range by one shift:
                // -500000 becomes 9500000, and 10500000 becomes 500000. Both tests read the
                // original Y, so at most one of them applies. Exactly 0 and exactly 10000000 pass
                // through unchanged.
                if (projected.Y < 0)
                {
                    projY = projected.Y + _maxYFalseShift;
                }

                if (projected.Y > _maxYFalseShift)
                {
                    projY = projected.Y - _maxYFalseShift;
                }

                try
                {
                    projPoint.X = projX;
                    projPoint.Y = projY;
                    projPoint.Z = 0;

                    unprojected = _proj.Unprojected(projPoint);
                }
                catch (EGIS_Exception ex)
                {
                    Console.WriteLine("{0} for {1},{2}", ex.Message, projected.X, projected.Y);
                    // On a library error the same shifted point is retried with _negProj, the
                    // negated-zone copy that exists only after UTM initialization. An error raised
                    // there propagates to the caller.
                    unprojected = _negProj.Unprojected(projPoint);
                }
                // The library result is divided by Coordinate.DegreeRadianFactor, which reverses
                // the multiplication in Project.
                unprojectedPoint = new Coordinate(unprojected.X / Coordinate.DegreeRadianFactor, unprojected.Y / Coordinate.DegreeRadianFactor);
            }
            else
            {
                // Local inverse of Project: each offset is divided by its per-degree scale and
                // added to the base point, so Unproject(Project(p)) returns p up to rounding.
                unprojectedPoint = new Coordinate(_minPoint.X + projected.X / _metricMultLon,
                                              _minPoint.Y + projected.Y / _metricMultLat);
            }

            return unprojectedPoint;
        }

        /// <summary>
        /// Initializes the projection
        /// </summary>
        /// <param name="code">projection code.</param>
        /// <param name="point">
        /// The world coordinate at which the local projection is centered.
        /// </param>
        /// <returns>
        /// Coordinate of the input point in the projection coordinates.
        /// </returns>
        public Coordinate Initialize(string code, Coordinate point)
        {
            // Sets _code and, for non-local codes, replaces _proj with a copy from the library
            // list. It throws if the code is not in that list.
            Initialize(code);

            Coordinate retVal = new Coordinate();

            // For the local code the point becomes the base, so Project(point) returns (0,0). For
            // "UTM" the point is projected before the negated-zone copy is built. Any other code
            // returns a default-constructed Coordinate.
            if (IsLocalProjectionCode(code))
            {
                InitializeLocalProjection(point);
                retVal = Project(point);
            }
            else if (IsUTMProjectionCode(code))
            {
                retVal = Project(point);
                CreateNegativeProjection();
            }
            
            return retVal;
        }

        /// <summary>
        /// Get a UTM projection of the specified zone
        /// </summary>
        /// <param name="zone">The zone for the projection</param>
        /// <returns>The projection</returns>
        public static GisProjection GetUTMProjection(int zone)
        {
            // Only the zone is meaningful; every other SetUp argument is a zero or
            // Coordinate.Empty. The ten-argument Initialize also creates the negated-zone
            // fallback.
            GisProjection projection = new GisProjection();
            projection.Initialize(
                "UTM",
                zone,
                0,  //_scaleFactor,
                0,  //_azimuth,
                Coordinate.Empty,  //origin,
                Coordinate.Empty,  //falseShift,
                Coordinate.Empty,  //stdParallel,
                Coordinate.Empty,  //center,
                Coordinate.Empty,  //point1,
                Coordinate.Empty); //point2

            return projection;
        }

        /// <summary>
        /// Initializes the projection
        /// </summary>
        /// <param name="code"></param>
        /// <param name="zone"></param>
        /// <param name="scaleFactor"></param>
        /// <param name="azimuth"></param>
        /// <param name="origin"></param>
        /// <param name="falseShift"></param>
        /// <param name="stdParallel"></param>
        /// <param name="center">center</param>
        /// <param name="point1"></param>
        /// <param name="point2"></param>
        public void Initialize(string code, int zone, Double scaleFactor, Double azimuth, Coordinate origin, Coordinate falseShift,
            Coordinate stdParallel, Coordinate center, Coordinate point1, Coordinate point2)
        {
            Initialize(code);

            // Library codes take all their parameters through SetUp. SetUp must run before
            // CreateNegativeProjection below, because that method copies the current parameters of
            // _proj.
            if (!IsLocalProjectionCode(code))
            {
                _proj.SetUp(
                    origin.X, 
                    origin.Y, 
                    falseShift.X, 
                    falseShift.Y, 
                    stdParallel.X, 
                    stdParallel.Y, 
                    zone,
                    scaleFactor, 
                    center.X,
                    center.Y, 
                    azimuth, 
                    point1.X, 
                    point1.Y, 
                    point2.X, 
                    point2.Y);
            }
            else
            {
                // The local code has no library object, so origin, scaleFactor and azimuth are
                // stored as the base point and the latitude and longitude scales. Origin,
                // ScaleFactor and Azimuth return them unchanged, so a local projection can be
                // rebuilt from its own properties.
                _minPoint = origin;
                _metricMultLat = scaleFactor;
                _metricMultLon = azimuth;
            }

            if (IsUTMProjectionCode(code))
            {
                // UTM codes get the negated-zone copy so that Unproject has its fallback.
                CreateNegativeProjection();
            }
        }

        /// <summary>
        /// Checks whether projection of the other layer is compatible to this layer
        /// </summary>
        public bool IsCompatible(IGisProjection projection2)
        {
            // A null other projection counts as compatible. Otherwise the codes must match
            // ignoring case. After that, UTM needs equal zones, local needs origins less than 1000
            // apart by MyPoint.Distance, and any other code needs every parameter to be exactly
            // equal as a double. When the codes differ, every nested branch keeps false.
            bool ret = projection2 == null;
            if (!ret)
            {
                ret = (0 == String.Compare(this.Code, projection2.Code, true, CultureInfo.InvariantCulture));
                if (ret && IsUTMProjectionCode(this.Code))
                {
                    ret = (this.Zone == projection2.Zone);
                }
                else
                {
                    if (ret && this.IsLocalProjection)
                    {
                        ret = MyPoint.Distance(this.Origin, projection2.Origin) < 1000;
                    }
                    else
                    {
                        if (ret)
                            ret = (
                                (this.ScaleFactor == projection2.ScaleFactor) &&
                                (this.Azimuth == projection2.Azimuth) &&
                                (this.Origin.X == projection2.Origin.X) &&
                                (this.Origin.Y == projection2.Origin.Y) &&
                                (this.FalseShift.X == projection2.FalseShift.X) &&
                                (this.FalseShift.Y == projection2.FalseShift.Y) &&
                                (this.StandardParallel.X == projection2.StandardParallel.X) &&
                                (this.StandardParallel.Y == projection2.StandardParallel.Y) &&
                                (this.Center.X == projection2.Center.X) &&
                                (this.Center.Y == projection2.Center.Y) &&
                                (this.Point1.X == projection2.Point1.X) &&
                                (this.Point1.Y == projection2.Point1.Y) &&
                                (this.Point2.X == projection2.Point2.X) &&
                                (this.Point2.Y == projection2.Point2.Y)
                                );
                    }
                }
            }

            return ret;
        }

        public GisExtent UnProjectExtent(GisExtent projectedExtent)
        {
            // Sends each sampled edge point of a projected extent through Unproject. ProjectExtent
            // below does the same with Project.
            return DensifyExtent(projectedExtent, new Convert(Unproject));                        
        }

        public GisExtent ProjectExtent(GisExtent worldExtent)
        {
            return DensifyExtent(worldExtent, new Convert(Project));
        }
        #endregion

        #region Static Helpers
        /// <summary>
        /// Searches the list of supported projections for the given name string.
        /// Returns the projection code or an empty string if not found.
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        public static string GetProjectionCode(string name)
        {
            TGIS_ProjectionList projectionList = TGIS_Utils.ProjectionList;
            string code = string.Empty;
            // Every listed projection whose Description occurs inside name, ignoring case,
            // overwrites code, so the last match in list order wins. Every entry is also written
            // to the console. If the list is not empty, a null name throws on IndexOf.
            for (int i = 0; i < projectionList.Count; i++)
            {
                TGIS_ProjectionAbstract projection = projectionList.get_Projection(i);
                Console.WriteLine(projection.Code + " ---- " + projection.Description);
                if (name.IndexOf(projection.Description, StringComparison.InvariantCultureIgnoreCase) >= 0)
                {
                    code = projection.Code;
                }
            }
            return code;
        }

        public static int GetZone(double centralMeridian)
        {
            // The int cast truncates toward zero. A central meridian of -3 gives 177/6 = 29.5,
            // truncated to 29, so zone 30. A central meridian of 9 gives 31.5, truncated to 31, so
            // zone 32.
            int zone = (int)((centralMeridian+180) / 6)+1 ;
            return zone;
        }

        /// <summary>
        /// Returns a list of all datums supported by the Obdatec library.
        /// Each value is a CoordinateSystem containing the datum code and the datum name.
        /// </summary>
        /// <returns></returns>
        public static System.Collections.ArrayList GetSupportedDatums()
        {
            // Wraps every datum in the library list as a CoordinateSystem of code and description,
            // in list order.
            ArrayList datums = new ArrayList();

            TGIS_DatumList datumList = TGIS_Utils.DatumList;
            for (int i = 0; i < datumList.Count; i++)
            {
                TGIS_Datum datum = datumList.get_Datum(i);
                CoordinateSystem cs = new CoordinateSystem(datum.Code, datum.Description);
                datums.Add(cs);
            }
            return datums;
        }

        public static System.Collections.ArrayList GetSupportedProjections()
        {
            // Same walk as GetSupportedDatums, over the projection list.
            ArrayList projections = new ArrayList();

            TGIS_ProjectionList projectionList = TGIS_Utils.ProjectionList;
            for (int i = 0; i < projectionList.Count; i++)
            {
                TGIS_ProjectionAbstract projection = projectionList.get_Projection(i);
                CoordinateSystem cs = new CoordinateSystem(projection.Code, projection.Description);
                projections.Add(cs);
            }
            return projections;
        }
        #endregion

        #region Public Properties

        public string Code
        {
            get
            {
                // Throws until an Initialize call has set either the local code or a library
                // projection.
                this.ChkInitialized();
                return _code;
            }
        }

        public string Description
        {
            get
            {
                this.ChkInitialized();
                // Local projections have no library object, so the description is empty.
                if (this.IsLocalProjection)
                {
                    return String.Empty;
                }
                else
                {
                    return _proj.Description;
                }
            }
        }

        public int Zone
        {
            get
            {
                this.ChkInitialized();
                if (this.IsLocalProjection)
                {
                    // Local mode returns the fixed 999. IsCompatible compares zones only for UTM
                    // codes, so this value never takes part in a local comparison.
                    return 999;
                }
                else
                {
                    return _proj.Zone;
                }
            }
        }

        public Double ScaleFactor
        {
            get
            {
                this.ChkInitialized();
                if (this.IsLocalProjection)
                {
                    // Local mode returns the latitude scale that Initialize stored in the
                    // scale-factor slot.
                    return _metricMultLat;
                }
                else
                {
                    return _proj.ScaleFactor;
                }
            }
        }

        public Double Azimuth
        {
            get
            {
                this.ChkInitialized();
                if (this.IsLocalProjection)
                {
                    // Local mode returns the longitude scale that Initialize stored in the azimuth
                    // slot.
                    return _metricMultLon;
                }
                else
                {
                    return _proj.Azimuth;
                }
            }
        }

        public Coordinate Origin
        {
            get
            {
                this.ChkInitialized();
                if (this.IsLocalProjection)
                {
                    // Local mode returns the base point as given. A library origin is in library
                    // units, which Dump converts with Coordinate.DegreeRadianFactor.
                    return _minPoint;
                }
                else
                {
                    return new Coordinate(_proj.Origin.X, _proj.Origin.Y);
                }
            }
        }

        public Coordinate FalseShift
        {
            get
            {
                this.ChkInitialized();
                if (this.IsLocalProjection)
                {
                    // Parameters with no local counterpart come back as default-constructed
                    // Coordinates in local mode.
                    return new Coordinate();
                }
                else
                {
                    return new Coordinate(_proj.FalseShift.X, _proj.FalseShift.Y);
                }
            }
        }

        public Coordinate StandardParallel
        {
            get
            {
                this.ChkInitialized();
                if (this.IsLocalProjection)
                {
                    return new Coordinate();
                }
                else
                {
                    return new Coordinate(_proj.StandardParallel.X, _proj.StandardParallel.Y);
                }
            }
        }

        public Coordinate Center
        {
            get
            {
                this.ChkInitialized();
                if (this.IsLocalProjection)
                {
                    return new Coordinate();
                }
                else
                {
                    return new Coordinate(_proj.Center.X, _proj.Center.Y);
                }
            }
        }

        public Coordinate Point1
        {
            get
            {
                this.ChkInitialized();
                if (this.IsLocalProjection)
                {
                    return new Coordinate();
                }
                else
                {
                    return new Coordinate(_proj.Point1.X, _proj.Point1.Y);
                }
            }
        }

        public Coordinate Point2
        {
            get
            {
                this.ChkInitialized();
                if (this.IsLocalProjection)
                {
                    return new Coordinate();
                }
                else
                {
                    return new Coordinate(_proj.Point2.X, _proj.Point2.Y);
                }
            }
        }

        #endregion

        #region Private Methods

        private void Initialize(string code)
        {
            // _code is set before the test so that IsLocalProjection reflects the new code at
            // once. The local code needs no library object and leaves _proj as it was.
            _code = code;
            if (!IsLocalProjectionCode(code))
            {
                _proj = TGIS_Utils.ProjectionList.FindEx(code);
                if (_proj == null)
                {
                    ExceptionManager.Throw(new InvalidOperationException(String.Format(System.Globalization.CultureInfo.CurrentCulture, Strings.ProjectionNotSupported, code)));
                }
                // SetUp is later applied to this copy, not to the instance held by the library
                // list.
                _proj = _proj.CreateCopy();
            }
        }

        /// <summary>
        /// Checks if the projection has been initialized
        /// </summary>
        private void ChkInitialized()
        {
            // Before any Initialize call, _code is null. Null does not equal the local code, so
            // with a null _proj this throws.
            if (_proj == null && !this.IsLocalProjection)
            {
                ExceptionManager.Throw(new InvalidOperationException(Strings.ProjectionNotInitialized));
            }
        }

        /// <summary>
        /// Creates Negative projection to unproject coordinates outside the normal bound
        /// </summary>
        private void CreateNegativeProjection()
        {
            this.ChkInitialized();
            //obtain the negative projection
            _negProj = _proj.CreateCopy();
            _negProj.SetUp(
                _proj.Origin.X,
                _proj.Origin.Y,
                _proj.FalseShift.X,
                _proj.FalseShift.Y,
                _proj.StandardParallel.X,
                _proj.StandardParallel.Y,
                -_proj.Zone,
                _proj.ScaleFactor,
                _proj.Center.X,
                _proj.Center.Y,
                _proj.Azimuth,
                _proj.Point1.X,
                _proj.Point1.Y,
                _proj.Point2.X,
                _proj.Point2.Y);
        }

        /// <summary>
        /// Initializes the local projection
        /// </summary>
        /// <param name="worldPoint">
        /// The world coordinate at which the local projection is centered.
        /// </param>
        private void InitializeLocalProjection(Coordinate worldPoint)
        {
            // Curvature radii at the base latitude φ turn degree offsets into distances. N = A /
            // sqrt(1 - e² sin²φ) and M = A(1 - e²) / (1 - e² sin²φ)^(3/2), each multiplied by
            // π/180 to give a distance per degree.
            _minPoint = worldPoint;

            // Approx. values of meridian (M) and normal (N) curvature radius

            double tempSc = Math.Sin(_minPoint.Y * Math.PI / 180);
            double sp2 = Math.Sqrt(1 - _refEllipEccSq * tempSc * tempSc);

            double normalRad;
            // Near the equator (|sin φ| < 0.0001), N uses the series 1/sqrt(1 - x) ≈ 1 + x/2. At φ
            // = 0 both forms give exactly A.
            if (Math.Abs(tempSc) < 0.0001)
                normalRad = _refEllipA * (1 + _refEllipEccSq * tempSc * tempSc * 0.5);
            else
                normalRad = _refEllipA / sp2;

            // The longitude scale is N cos φ per degree; at φ = 0 that is 6378137 × π/180 ≈
            // 111319.5. The sign flip keeps the scale positive when cos φ is negative.
            _metricMultLon = normalRad * Math.Cos(_minPoint.Y * Math.PI / 180) * Math.PI / 180;
            if (_metricMultLon < 0)
                _metricMultLon = -_metricMultLon;

            // The latitude scale is M per degree; at φ = 0 that is 6378137 × (1 - 0.0066944) ×
            // π/180 ≈ 110574.3.
            _metricMultLat = ((_refEllipA * (1 - _refEllipEccSq)) / (sp2 * sp2 * sp2)) * Math.PI / 180;
            if (_metricMultLat < 0)
                _metricMultLat = -_metricMultLat;
        }

        private static bool IsLocalProjectionCode(string code)
        {
            // The comparison ignores case under the invariant culture, so "_jdlp" also selects the
            // local projection. A null code compares unequal.
            return (0 == String.Compare(code, "_JDLP", true, System.Globalization.CultureInfo.InvariantCulture));
        }

        private static bool IsUTMProjectionCode(string code)
        {
            return (0 == String.Compare(code, "UTM", true, System.Globalization.CultureInfo.InvariantCulture));
        }
        #endregion

        #region private Methods

        /// <summary>
        /// Matches the signatures of Project and Unproject, so DensifyExtent can run in either
        /// direction.
        /// </summary>
        private delegate Coordinate Convert(Coordinate coordinate);

        private static GisExtent DensifyExtent(GisExtent currentExtent, Convert conversion)
        {
            // Both edges are sampled at 20 steps so that curved projected edges still bound the
            // result. The x loop sets only Y limits and the y loop only X limits. A zero-width
            // side never enters its loop and is handled by the checks below. If the span is NaN or
            // negative, the loops do not run and only the samples at the far edges set the extent.
            double xIncrement = (currentExtent.XMax - currentExtent.XMin) / 20.0;
            double yIncrement = (currentExtent.YMax - currentExtent.YMin) / 20.0;
            GisExtent newExtent = new GisExtent();
            // Double.MinValue is the most negative double, so the first sample replaces each
            // limit. For example, an X span of 0 to 100 steps by 5: the loop samples x = 0, 5, …,
            // 95 and the code after it samples 100, giving 21 positions per edge.
            newExtent.XMin = newExtent.YMin = Double.MaxValue;
            newExtent.XMax = newExtent.YMax = Double.MinValue;
            for (double x = currentExtent.XMin;
                x < currentExtent.XMax;
                x += xIncrement)
            {
                Coordinate min = conversion(new Coordinate(x, currentExtent.YMin));                
                newExtent.YMin = Math.Min(newExtent.YMin, min.Y);

                Coordinate max = conversion(new Coordinate(x, currentExtent.YMax));
                newExtent.YMax = Math.Max(newExtent.YMax, max.Y);
            }
            // The loop stops before XMax, so the XMax corners are converted here. maxEnd is reused
            // below for the XMax limit.
            Coordinate minEnd = conversion(new Coordinate(currentExtent.XMax, currentExtent.YMin));
            newExtent.YMin = Math.Min(newExtent.YMin, minEnd.Y);
            Coordinate maxEnd = conversion(new Coordinate(currentExtent.XMax, currentExtent.YMax));
            newExtent.YMax = Math.Max(newExtent.YMax, maxEnd.Y);

            for (double y = currentExtent.YMin;
                y < currentExtent.YMax;
                y += yIncrement)
            {
                Coordinate min = conversion(new Coordinate(currentExtent.XMin, y));
                newExtent.XMin = Math.Min(newExtent.XMin, min.X);

                Coordinate max = conversion(new Coordinate(currentExtent.XMax, y));
                newExtent.XMax = Math.Max(newExtent.XMax, max.X);
            }
            // The y loop never reaches YMax, so the (XMin, YMax) corner is converted here. The
            // already converted maxEnd covers the right-hand end.
            Coordinate minTop = conversion(new Coordinate(currentExtent.XMin, currentExtent.YMax));
            newExtent.XMin = Math.Min(newExtent.XMin, minTop.X);
            newExtent.XMax = Math.Max(newExtent.XMax, maxEnd.X);
            if (xIncrement == 0)
            {
                // A zero-width or zero-height extent replaces the collapsed axis with the
                // converted (XMin, YMin) corner, so that axis gets equal minimum and maximum.
                Coordinate min1 = conversion(new Coordinate(currentExtent.XMin, currentExtent.YMin));                
                newExtent.XMin = newExtent.XMax = min1.X;
            }    
                       
            if (yIncrement == 0)
            {
                Coordinate min = conversion(new Coordinate(currentExtent.XMin, currentExtent.YMin));
                newExtent.YMin = newExtent.YMax = min.Y;
            }
            return newExtent;            
        }
        #endregion

        #region private Properties

        private bool IsLocalProjection
        {
            get
            {
                // Derived from _code on every read, so an Initialize call with a new code switches
                // every branch between library and local mode.
                return IsLocalProjectionCode(_code);
            }
        }

        #endregion

        public void Dump()
        {
            // Reads everything through the public properties, so it throws before initialization
            // just as they do.
            Console.WriteLine("Projection properties\n");
            Console.WriteLine("Code: {0}; description: {1}", Code, Description);
            Origin.Dump("Origin:");

            // The library origin is converted back with the same factor and wrapped when above
            // 180: 270 becomes -90.
            double originDegreeLongitude = Origin.X / Coordinate.DegreeRadianFactor;
            if (originDegreeLongitude > 180)
                originDegreeLongitude -= 360; // return from degrees to normal -180..180 range
            Coordinate originInDegrees = new Coordinate(originDegreeLongitude, Origin.Y / Coordinate.DegreeRadianFactor);
            originInDegrees.Dump("Origin in degrees:");

            FalseShift.Dump("FalseShift:");
            StandardParallel.Dump("StandardParallel:");
            Console.WriteLine("Zone: {0}", Zone);
            Console.WriteLine("Scale factor: {0}", ScaleFactor);
            Center.Dump("Center:");
            Console.WriteLine("Azimuth: {0}", Azimuth);
            Point1.Dump("Point1:");
            Point2.Dump("Point2:");
        }
    }
}
