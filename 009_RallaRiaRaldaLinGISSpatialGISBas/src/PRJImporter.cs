/*
 * Reads a projection file as text, turns its bracketed well-known text into a tree of named
 * elements with string attributes, and maps that tree onto plain coordinate-system objects. The
 * constructor drives the whole path. The tokenizer consumes the text through a shared ref string
 * and recurses once per nested bracket. The parser then walks the tree and fills either a
 * projected or a geographic system, setting exactly one of two flags. On request, ProjCS turns its
 * stored string parameters into a GisProjection, choosing a short projection code from the
 * projection name.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Globalization;
using System.IO;
using System.Text;

using RallaRia.Exceptions;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using RallaRia.GISGeneral;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// All parsing happens in the constructor, so an instance is either complete or construction
    /// throws; afterwards it only exposes the results.
    /// </summary>
    public class PRJImporter
    {
        /// <summary>
        /// Set as a pair by ParseProjectionWKT, so after construction exactly one of the two flags
        /// is true.
        /// </summary>
        private bool _isInGeographicCoordinates;
        private bool _isInProjectedCoordinates;
        /// <summary>
        /// Filled only for a PROJCS root and null otherwise; the geographic system of a projected
        /// file is kept on ProjCS.GeographicCS, not in the field below.
        /// </summary>
        private ProjCS _projectedSystem;
        /// <summary>
        /// Filled only for a root other than PROJCS and null for projected files.
        /// </summary>
        private GeoCS _geographicCoordinates;
		
        /// <summary>
        /// Reads the whole file, tokenizes it from the top with readingElement false so the first
        /// bracket names the root, then parses the tree. Any tokenizer or parse exception escapes
        /// the constructor.
        /// </summary>
        public PRJImporter( string filePath )
        {
            FileInfo file = new FileInfo(filePath);
            // FileInfo.Exists is also false for a path that names a directory, so that case throws
            // here too.
            if( !file.Exists )
            {
                // The message comes from the Strings resource, and the full path is attached as
                // the file name.
                throw new FileNotFoundException(Strings.noProjectionFile, file.FullName );
            }

            TextReader textReader = file.OpenText();
            string content = textReader.ReadToEnd();

            // The root starts unnamed; the tokenizer names it from the text before the first
            // opening bracket, and an empty file leaves it with no name and no attributes.
            ProjectionWKTElement root = new ProjectionWKTElement();
            // content is passed by ref and shortened as it is read; any text after the root's
            // closing bracket remains in it and is never parsed.
            this.ExtractWKTProjectionTokens( ref content, root, false );
            this.ParseProjectionWKT(root);
        }

        /// <summary>
        /// Only the root name is compared case-insensitively, and any root other than PROJCS,
        /// including an empty one, takes the geographic branch. Child names in the switches match
        /// with exact case, and unknown children are skipped. When a child kind repeats, the later
        /// one replaces the object built from the earlier one, except PARAMETER, which adds an
        /// entry.
        /// </summary>
        private void ParseProjectionWKT( ProjectionWKTElement rootWKT )
        {
            if( string.Compare( rootWKT.name, "PROJCS", true, CultureInfo.InvariantCulture ) == 0 )
            {
                this._isInProjectedCoordinates = true;
                this._isInGeographicCoordinates = false;

                this._projectedSystem = new ProjCS();
                // Attributes[0] is the first quoted or bare value after the bracket, e.g. Name in
                // PROJCS["Name",...]; a root with no attributes makes this index throw
                // ArgumentOutOfRangeException.
                this._projectedSystem.ProjectionAndCSName = rootWKT.Attributes[0].ToString();
                for( int i = 0 ; i < rootWKT.ChildElements.Count; i++ )
                {
                    ProjectionWKTElement element = rootWKT.ChildElements[i] as ProjectionWKTElement;
                    switch( element.name )
                    {
                        case "GEOGCS":
                            // A GEOGCS nested in a PROJCS is stored on the ProjCS, so
                            // _geographicCoordinates stays null for projected files.
                            this._projectedSystem.GeographicCS = new GeoCS();
                            this._projectedSystem.GeographicCS.Name = element.Attributes[0].ToString();
                            for( int j = 0 ; j < element.ChildElements.Count ; j++ )
                            {
                                ProjectionWKTElement geogcsChild  = element.ChildElements[j] as ProjectionWKTElement;
                                switch( geogcsChild.name )
                                {
                                    case "DATUM":
                                        this._projectedSystem.GeographicCS.Datum = new GeoDatum();
                                        this._projectedSystem.GeographicCS.Datum.Name = geogcsChild.Attributes[0].ToString();
                                        // Only the first child of DATUM is examined. A DATUM
                                        // without children throws from the ArrayList index, and a
                                        // first child not named SPHEROID leaves Spheroid null.
                                        ProjectionWKTElement sphereoid = geogcsChild.ChildElements[0] as ProjectionWKTElement;
                                        if( sphereoid.name == "SPHEROID" )
                                        {
                                            this._projectedSystem.GeographicCS.Datum.Spheroid = new Spheroid();
                                            this._projectedSystem.GeographicCS.Datum.Spheroid.name = sphereoid.Attributes[0].ToString();
                                            // The axis values are parsed with the invariant
                                            // culture, as the file writes numbers with a period.
                                            this._projectedSystem.GeographicCS.Datum.Spheroid.a = Convert.ToDouble( sphereoid.Attributes[1].ToString(), CultureInfo.InvariantCulture.NumberFormat );
                                            // Values are positional: Attributes[1] goes to a and
                                            // Attributes[2] to b; a missing value throws
                                            // ArgumentOutOfRangeException and a non-numeric one
                                            // throws FormatException.
                                            this._projectedSystem.GeographicCS.Datum.Spheroid.b = Convert.ToDouble( sphereoid.Attributes[2].ToString(), CultureInfo.InvariantCulture.NumberFormat );
                                        }
                                        break;
                                    case "PRIMEM":
                                        this._projectedSystem.GeographicCS.PrimeMeridian = new PrimeM();
                                        this._projectedSystem.GeographicCS.PrimeMeridian.name = geogcsChild.Attributes[0].ToString();
                                        // Parsed with the invariant culture, so 0.0 reads as zero
                                        // in any locale; a bare comma-decimal value such as 0,5
                                        // would already have been split by the tokenizer into the
                                        // two attributes 0 and 5.
                                        this._projectedSystem.GeographicCS.PrimeMeridian.DegreeOffsetFromGreenwich = Convert.ToDouble( geogcsChild.Attributes[1].ToString(), CultureInfo.InvariantCulture.NumberFormat );
                                        break;
                                    case "UNIT":
                                        this._projectedSystem.GeographicCS.Unit = new Unit();
                                        this._projectedSystem.GeographicCS.Unit.name = geogcsChild.Attributes[0].ToString();
                                        // The factor is kept as the raw string from the file;
                                        // nothing in this document parses it.
                                        this._projectedSystem.GeographicCS.Unit.conversionFactor = geogcsChild.Attributes[1].ToString();
                                        break;
                                    default:
                                        break;
                                }
                            }
                            break;
                        case "PROJECTION":
                            this._projectedSystem.ProjectionName = element.Attributes[0].ToString();
                            break;
                        case "PARAMETER":
                            // StringDictionary stores keys in lower case, so later lookups such as
                            // Scale_Factor match any casing in the file; a second PARAMETER with
                            // the same name throws ArgumentException from Add.
                            this._projectedSystem.Parameters.Add( element.Attributes[0].ToString(), element.Attributes[1].ToString() );
                            break;
                        case "UNIT":
                            // This top-level UNIT is kept apart from the UNIT nested inside
                            // GEOGCS, which lands on GeographicCS.Unit.
                            this._projectedSystem.ProjectionUnit = new Unit();
                            this._projectedSystem.ProjectionUnit.name = element.Attributes[0].ToString();
                            this._projectedSystem.ProjectionUnit.conversionFactor = element.Attributes[1].ToString();
                            break;
                        default:
                            break;
                    }
                }
			}
            else
            {
                // Reads the root as a geographic system, with the same DATUM, PRIMEM and UNIT
                // handling as the nested GEOGCS above, but stores it directly on this importer.
                this._isInProjectedCoordinates = false;
                this._isInGeographicCoordinates = true;

                this._geographicCoordinates = new GeoCS();
                this._geographicCoordinates.Name = rootWKT.Attributes[0].ToString();

                for( int i = 0 ; i < rootWKT.ChildElements.Count; i++ )
                {
                    ProjectionWKTElement element = rootWKT.ChildElements[i] as ProjectionWKTElement;
                    switch( element.name )
                    {
                        case "DATUM":
                            this._geographicCoordinates.Datum = new GeoDatum();
                            this._geographicCoordinates.Datum.Name = element.Attributes[0].ToString();
                            // As in the projected branch, only the first DATUM child is checked
                            // for SPHEROID, and a DATUM with no children throws here.
                            ProjectionWKTElement sphereoid = element.ChildElements[0] as ProjectionWKTElement;
                            if( sphereoid.name == "SPHEROID" )
                            {
                                this._geographicCoordinates.Datum.Spheroid = new Spheroid();
                                this._geographicCoordinates.Datum.Spheroid.name = sphereoid.Attributes[0].ToString();
                                this._geographicCoordinates.Datum.Spheroid.a = Convert.ToDouble( sphereoid.Attributes[1].ToString(), CultureInfo.InvariantCulture.NumberFormat );
                                this._geographicCoordinates.Datum.Spheroid.b = Convert.ToDouble( sphereoid.Attributes[2].ToString(), CultureInfo.InvariantCulture.NumberFormat );
                            }
                            break;
                        case "PRIMEM":
                            this._geographicCoordinates.PrimeMeridian = new PrimeM();
                            this._geographicCoordinates.PrimeMeridian.name = element.Attributes[0].ToString();
                            this._geographicCoordinates.PrimeMeridian.DegreeOffsetFromGreenwich = Convert.ToDouble( element.Attributes[1].ToString(), CultureInfo.InvariantCulture.NumberFormat );
                            break;
                        case "UNIT":
                            this._geographicCoordinates.Unit = new Unit();
                            this._geographicCoordinates.Unit.name = element.Attributes[0].ToString();
                            this._geographicCoordinates.Unit.conversionFactor = element.Attributes[1].ToString();
                            break;
                        default:
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Writes the tree depth-first to the console: the element name, each attribute on a
        /// tab-indented line, then every child between start and end marker lines. It only reads
        /// the tree and changes no state.
        /// </summary>
        private void PrintOut( ProjectionWKTElement element )
        {
            Console.Out.WriteLine( element.name );
            for( int i = 0 ; i < element.Attributes.Count ; i++ )
            {
                Console.Out.WriteLine( "\t" + element.Attributes[i].ToString() );
            }
            Console.Out.WriteLine( "childs of -----" + element.name );
            for( int i = 0 ; i < element.ChildElements.Count ; i++ )
            {
                PrintOut( element.ChildElements[i] as ProjectionWKTElement );
            }
            Console.Out.WriteLine( "end of childs of -----" + element.name );
        }

        /// <summary>
        /// Single-pass character reader that builds the element tree by recursion. With
        /// readingElement false, the first opening bracket names toElement itself. After that, each
        /// opening bracket outside quotes creates a child named by the buffered text and recurses
        /// into it, and the matching closing bracket returns. Because content is passed by ref, the
        /// caller resumes right after the child's closing bracket. Square and round brackets are
        /// interchangeable and are not checked against each other.
        /// </summary>
        private void ExtractWKTProjectionTokens( ref string content , ProjectionWKTElement toElement , bool readingElement )
        {
            StringBuilder sb = new StringBuilder();
            // True between a pair of double quotes; while it is set, brackets and commas are
            // buffered as text instead of acting as structure.
            bool readingString = false;

            while( content.Length > 0 )
            {
                char c = content[0];
                // Dropping the character here is what advances the shared text for every recursion
                // level at once.
                content = content.Substring(1);
                if(  c == '[' || c == '(' )
                {
                    if( !readingString )
                    {
                        if( readingElement )
                        {
                            ProjectionWKTElement child = new ProjectionWKTElement();
                            child.name = sb.ToString();
                            toElement.ChildElements.Add( child );
                            sb.Remove( 0,sb.Length);
                            // readingElement is true here, so the child treats every further
                            // opening bracket as a grandchild, never as its own name.
                            this.ExtractWKTProjectionTokens( ref content, child, readingElement );
                        }
                        else
                        {
                            // Only the top-level call reaches this branch, since recursive calls
                            // always pass readingElement true.
                            toElement.name = sb.ToString();
                            sb.Remove( 0,sb.Length);
                            readingElement = true;
                        }
                        continue;
                    }
                }
                if( c == '"' )
                {
                    if( readingString )
                    {
                        // A closing quote always adds the buffer, so an empty quoted value still
                        // becomes an empty attribute; the comma that follows then finds the buffer
                        // empty and adds nothing.
                        toElement.Attributes.Add( sb.ToString() );
                        sb.Remove( 0, sb.Length );
                        readingString = false;
                    }
                    else
                    {
                        readingString = true;
                    }
                    continue;
                }
                // Trace for SPHEROID["S",6378137.0,298.257223563]: the quotes add S, the first
                // comma adds nothing, the second comma adds 6378137.0, and this bracket adds
                // 298.257223563 before returning.
                if( c == ']' || c == ')'  )
                {
                    if( !readingString )
                    {
                        if( sb.Length > 0 )
                        {
                            toElement.Attributes.Add( sb.ToString() );
                            sb.Remove( 0, sb.Length );
                        }
                        readingElement = false;
                        // break ends this level only; the parent's loop carries on with the
                        // remaining text.
                        break;
                    }
                }
                // Bare values end at a comma or closing bracket, and empty buffers are not added,
                // so two commas in a row produce no attribute.
                if( c == ',' && !readingString )
                {
                    if( sb.Length > 0 )
                    {
                        toElement.Attributes.Add( sb.ToString() );
                        sb.Remove( 0, sb.Length );
                    }
                    continue;
                }

                // Whitespace is dropped even inside quotes, so a quoted name such as My Datum is
                // stored as MyDatum.
                if( c == ' ' || c == '\t' || c == '\r' || c == '\n' )
                {
                    continue;
                }
                // Everything else is buffered, including brackets and closing brackets that appear
                // inside quotes.
                sb.Append( c );

            }
        }

        /// <summary>
        /// True only when the root element was PROJCS; then ProjectedCoordinateSystem holds the
        /// result.
        /// </summary>
        public bool IsInProjectedCoordinates
        {
            get
            {
                return this._isInProjectedCoordinates;
            }
        }

        /// <summary>
        /// The complement of IsInProjectedCoordinates; when true, GeographicCoordinateSysetm holds
        /// the result.
        /// </summary>
        public bool IsInGeographicCoordinates
        {
            get
            {
                return this._isInGeographicCoordinates;
            }
        }

        /// <summary>
        /// Null unless the file's root was PROJCS.
        /// </summary>
        public ProjCS ProjectedCoordinateSystem
        {
            get{ return this._projectedSystem;}
        }

        /// <summary>
        /// Null for projected files, whose geographic system is reached through
        /// ProjectedCoordinateSystem.GeographicCS.
        /// </summary>
        public GeoCS GeographicCoordinateSysetm
        {
            get{ return this._geographicCoordinates; }
        }
    }

    /// <summary>
    /// One bracketed node of the text. name is the text before its opening bracket, and Attributes
    /// holds its quoted and bare values as strings in file order. ChildElements holds nested nodes
    /// in file order.
    /// </summary>
    internal class ProjectionWKTElement
    {
        public string name;
        public ArrayList Attributes = new ArrayList();
        public ArrayList ChildElements = new ArrayList();
    }

    /// <summary>
    /// Holds a projected system as read, with parameters kept as unparsed strings; numbers are
    /// converted only when GetProjection runs, so a bad value surfaces there rather than at import.
    /// </summary>
    public class ProjCS
    {
        private string _projectionAndCSName;
        private string _projectionName;

        private Unit _unit;
        private GeoCS _geograpicCS;
        private StringDictionary _projectionParameters;

        public string ProjectionAndCSName
        {
            get
            {
                return this._projectionAndCSName;
            }
            set
            {
                this._projectionAndCSName = value;
            }
        }

        public string ProjectionName
        {
            get
            {
                return this._projectionName;
            }
            set
            {
                this._projectionName = value;
            }
        }

        public Unit ProjectionUnit
        {
            get
            {
                return this._unit;
            }
            set
            {
                this._unit = value;
            }
        }

        public GeoCS GeographicCS
        {
            get
            {
                return this._geograpicCS;
            }
            set
            {
                this._geograpicCS = value;
            }
        }

        /// <summary>
        /// Created lazily on first read, so the getter never returns null, even after the setter
        /// stores null; the importer relies on this when it adds PARAMETER entries.
        /// </summary>
        public StringDictionary Parameters
        {
            get
            {
                if( this._projectionParameters == null)
                {
                    this._projectionParameters = new StringDictionary();
                }
                return this._projectionParameters;
            }
            set
            {
                this._projectionParameters = value;
            }
        }

        /// <summary>
        /// Builds a GisProjection from the stored parameters. Each parameter that is absent
        /// defaults to 0, including the scale factor. Throws UnsupportedCoordinateSystemException
        /// when the projection name has no code in GetProjectionCSObdatecCode.
        /// </summary>
        public GisProjection GetProjection()
        {
            GisProjection prj = new GisProjection();
            double scaleFactor = 0;
            if( this.Parameters.ContainsKey( "Scale_Factor" ))
            {
                scaleFactor = Convert.ToDouble(this.Parameters["Scale_Factor"].ToString( CultureInfo.InvariantCulture.NumberFormat ), CultureInfo.InvariantCulture.NumberFormat );
            }

            double Xoffset = 0, Yoffset = 0;
            if( this.Parameters.ContainsKey( "False_Easting" ))
            {
                Xoffset = Convert.ToDouble(this.Parameters["False_Easting"].ToString( CultureInfo.InvariantCulture.NumberFormat), CultureInfo.InvariantCulture.NumberFormat);
            }
            if( this.Parameters.ContainsKey( "False_Northing" ))
            {
                Yoffset = Convert.ToDouble(this.Parameters["False_Northing"].ToString( CultureInfo.InvariantCulture.NumberFormat), CultureInfo.InvariantCulture.NumberFormat);
            }
            // False easting and northing are paired into one coordinate; for example, 500000 and
            // an absent northing give (500000, 0).
            Coordinate falseOrigin = new Coordinate(Xoffset, Yoffset);

            double parallelX = 0, parallelY = 0;
            if( this.Parameters.ContainsKey( "Standard_Parallel_1" ))
            {
                parallelX = Convert.ToDouble(this.Parameters["Standard_Parallel_1"].ToString( CultureInfo.InvariantCulture.NumberFormat), CultureInfo.InvariantCulture.NumberFormat);
            }
            if( this.Parameters.ContainsKey( "Standard_Parallel_2" ))
            {
                parallelY = Convert.ToDouble(this.Parameters["Standard_Parallel_2"].ToString( CultureInfo.InvariantCulture.NumberFormat), CultureInfo.InvariantCulture.NumberFormat);
            }

            // The two standard parallels share one coordinate, parallel 1 in the first slot and
            // parallel 2 in the second, each 0 when absent.
            Coordinate stndParallelCoords = new Coordinate( parallelX, parallelY );

            double azimuthalAngle = 0;
            if( this.Parameters.ContainsKey( "Azimuth" ) )
            {
                azimuthalAngle = Convert.ToDouble( this.Parameters["Azimuth"].ToString(CultureInfo.InvariantCulture.NumberFormat), CultureInfo.InvariantCulture.NumberFormat );
            }

            int zone = 0;
            if( this.Parameters.ContainsKey( "Central_Meridian" ) )
            {
                // GisProjection.GetZone derives the zone from the central meridian; without one,
                // the zone stays 0.
                zone = GisProjection.GetZone( Convert.ToDouble( this.Parameters["Central_Meridian"].ToString(), CultureInfo.InvariantCulture.NumberFormat ) );
            }

            double originX = 0 , originY = 0;
            if( this.Parameters.ContainsKey( "Longitude_Of_Origin" ))
            {
                originX = Convert.ToDouble(this.Parameters["Longitude_Of_Origin"].ToString( CultureInfo.InvariantCulture.NumberFormat ), (CultureInfo.InvariantCulture.NumberFormat ) );
            }
            if( this.Parameters.ContainsKey( "Latitude_Of_Origin" ))
            {
                originY = Convert.ToDouble(this.Parameters["Latitude_Of_Origin"].ToString(), CultureInfo.InvariantCulture.NumberFormat);
            }
            Coordinate originCoords = new Coordinate( originX , originY );
            // The code lookup runs after the parameters above are converted, so a malformed number
            // there throws FormatException before an unsupported projection is reported.
            string obdatecCode =  this.GetProjectionCSObdatecCode();

            if( obdatecCode == string.Empty )
            {
                throw new UnsupportedCoordinateSystemException();
            }

            // The point and center keys are written in upper case, which still matches because the
            // dictionary's keys are case-insensitive.
            double longitudeOfPoint1 = 0, latitudeOfPoint1 = 0;
            if( this.Parameters.ContainsKey( "LONGITUDE_OF_POINT_1" ))
            {
                longitudeOfPoint1 = Convert.ToDouble(this.Parameters["LONGITUDE_OF_POINT_1"].ToString(), CultureInfo.InvariantCulture.NumberFormat);
            }
            if( this.Parameters.ContainsKey( "LATITUDE_OF_POINT_1" ))
            {
                latitudeOfPoint1 = Convert.ToDouble(this.Parameters["LATITUDE_OF_POINT_1"].ToString(), CultureInfo.InvariantCulture.NumberFormat);
            }
            Coordinate point1 = new Coordinate(longitudeOfPoint1,latitudeOfPoint1);
            double longitudeOfPoint2 = 0, latitudeOfPoint2 = 0;
            if( this.Parameters.ContainsKey( "LONGITUDE_OF_POINT_2" ))
            {
                longitudeOfPoint2 = Convert.ToDouble(this.Parameters["LONGITUDE_OF_POINT_2"].ToString(), CultureInfo.InvariantCulture.NumberFormat);
            }
            if( this.Parameters.ContainsKey( "LATITUDE_OF_POINT_2" ))
            {
                latitudeOfPoint2 = Convert.ToDouble(this.Parameters["LATITUDE_OF_POINT_2"].ToString(), CultureInfo.InvariantCulture.NumberFormat);
            }
            Coordinate point2 = new Coordinate(longitudeOfPoint2,latitudeOfPoint2);

            double longitudeOfCenter = 0, latitudeOfCenter = 0;
            if( this.Parameters.ContainsKey( "LONGITUDE_OF_CENTER" ))
            {
                longitudeOfCenter = Convert.ToDouble(this.Parameters["LONGITUDE_OF_CENTER"].ToString(), CultureInfo.InvariantCulture.NumberFormat);
            }
            if( this.Parameters.ContainsKey( "LATITUDE_OF_CENTER" ))
            {
                latitudeOfCenter = Convert.ToDouble(this.Parameters["LATITUDE_OF_CENTER"].ToString(), CultureInfo.InvariantCulture.NumberFormat);
            }
            Coordinate centerPoint = new Coordinate(longitudeOfCenter,latitudeOfCenter);

            // Transverse Mercator is relabelled UTM when the central meridian is 3 plus a multiple
            // of 6, the origin X is 0 and the scale factor is 0.9996. For example, -9 gives (-9 +
            // 3) % 6 = 0 and becomes UTM with those values, while 0 gives 3 and stays TMR.
            if( string.Compare( obdatecCode, "TMR", true, CultureInfo.InvariantCulture ) == 0 )
            {
                // This branch requires a Central_Meridian entry: the indexer returns null for a
                // missing key, and the ToString call then throws.
                double centerMeridian = Convert.ToDouble(this.Parameters["Central_Meridian"].ToString( CultureInfo.InvariantCulture.NumberFormat ), CultureInfo.InvariantCulture.NumberFormat);
                // The scale factor is compared with exact double equality, so 0.9996 read from the
                // file matches but 0.99960001 does not.
                if( ( centerMeridian + 3.0 ) % 6.0 == 0 && originCoords.X == 0 && scaleFactor == 0.9996 )
                {
                    obdatecCode = "UTM";
                }
            }

            // Arguments are positional and several share the Coordinate type, so any change to
            // Initialize's parameter order must be mirrored here or values are silently swapped.
            prj.Initialize( obdatecCode, zone, scaleFactor, azimuthalAngle, originCoords, falseOrigin, stndParallelCoords, centerPoint, point1, point2 );
            return prj;
        }

        /// <summary>
        /// Maps the projection name to a short code by exact, case-sensitive match. A null or
        /// unlisted name yields string.Empty, which GetProjection turns into
        /// UnsupportedCoordinateSystemException; note that Stereographic maps to POL.
        /// </summary>
        private string GetProjectionCSObdatecCode()
        {
            string lorlaRelCode ;
            switch( this.ProjectionName )
            {
                case "Albers":
                    lorlaRelCode = "ALB";
                    break;
                case "Equidistant_Cylindrical":
                    lorlaRelCode = "EQC";
                    break;
                case "Lambert_Conformal_Conic":
                    lorlaRelCode = "LAM";
                    break;
                case "Sinusoidal":
                    lorlaRelCode = "SIN";
                    break;
                case "Transverse_Mercator":
                    lorlaRelCode = "TMR";
                    break;
                case "Bonne":
                    lorlaRelCode = "BON";
                    break;
                case "Cylindrical_Equal_Area":
                    lorlaRelCode = "CEA";
                    break;
                case "Eckert_IV":
                    lorlaRelCode = "EC4";
                    break;
                case "Eckert_VI":
                    lorlaRelCode = "EC6";
                    break;
                case "Van_der_Grinten_I":
                    lorlaRelCode = "GRI";
                    break;
                case "Mercator":
                    lorlaRelCode = "MER";
                    break;
                case "Miller_Cylindrical":
                    lorlaRelCode = "MIL";
                    break;
                case "Mollweide":
                    lorlaRelCode = "MLW";
                    break;
                case "Robinson":
                    lorlaRelCode = "ROB";
                    break;
                case "New_Zealand_Map_Grid":
                    lorlaRelCode = "NZMG";
                    break;
                case "Orthographic":
                    lorlaRelCode = "ORT";
                    break;
                case "Polyconic":
                    lorlaRelCode = "PLC";
                    break;
                case "Stereographic":
                    lorlaRelCode = "POL";
                    break;
                default:
                    lorlaRelCode = string.Empty;
                    break;
            }
            return lorlaRelCode;
        }
    }

    /// <summary>
    /// A unit name with its factor kept as the raw string from the file.
    /// </summary>
    public class Unit
    {
        public string name;
        public string conversionFactor;
    }

    /// <summary>
    /// Geographic system parts; each member stays null when its element is absent from the file.
    /// </summary>
    public class GeoCS
    {
        private string _name;
        private Unit _unit;
        private GeoDatum _datum;
        private PrimeM _primem;

        public Unit Unit
        {
            get
            {
                return this._unit;
            }
            set
            {
                this._unit = value;
            }
        }
        
        public GeoDatum Datum
        {
            get
            {
                return this._datum;
            }
            set
            {
                this._datum = value;
            }
        }

        public string Name
        {
            get
            {
                return this._name;
            }
            set
            {
                this._name = value;
            }
        }

        public PrimeM PrimeMeridian
        {
            get
            {
                return this._primem;
            }
            set
            {
                this._primem = value;
            }
        }
    }

    /// <summary>
    /// Datum name plus its spheroid, which stays null when the datum's first child is not SPHEROID.
    /// </summary>
    public class GeoDatum
    {
        public string Name;
        public Spheroid Spheroid;
    }

    /// <summary>
    /// a and b are filled from the second and third SPHEROID values, in file order.
    /// </summary>
    public class Spheroid
    {
        public string name;
        public double a;
        public double b;
    }

    /// <summary>
    /// Prime meridian name and the numeric second value of PRIMEM, parsed with the invariant
    /// culture.
    /// </summary>
    public class PrimeM
    {
        public string name;
        public double DegreeOffsetFromGreenwich;
    }
}
