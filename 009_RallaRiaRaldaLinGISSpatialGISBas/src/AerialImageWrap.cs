using System;
using System.IO;
using RallaRia.GISGeneral;
using LorlaRel.NDK;
using System.Globalization;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using RallaRia.Utilities;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// This class facilitates warping an aerial image. Warping is the process of projecting an image to another
    /// projection, coordinate system or datum.
    /// </summary>
    public class AerialImageWrap
    {
        private Bitmap _inputBitMap;
        private Bitmap _outputBitMap;

        private GisExtent _extent;
        private GisExtent _projectedExtent;
        
        private int _numberOfPixels;    //number of pixels in the output image
        private int _numberOfLines;     //number of lines in output image

        private TGIS_ProjectionAbstract _srcProjection;  //projection in which to warp
        private TGIS_ProjectionAbstract _dstProjection;

        private double _sourceImagePixelWidth;
        private double _sourceImagePixelHeight;
        private double _destinationImagePixelWidth = 0;
        private double _destinationImagePixelHeight = 0;
        private WorldFile _worldFile;

        private double DegreeRadianFactor = Math.PI / 180.0;

        /// <summary>
        /// Initializes a new instance of this class.
        /// </summary>
        /// <param name="filePath">The full pathname of the input image.</param>
        /// <param name="sourceCoordinateSystemCode">Description of the source coordinate system code.</param>
        /// <param name="sourcedatumCode">Source location of the datum.</param>
        /// <param name="destinationCoordinateSystemCode">The destination coordinate system code.</param>
        /// <param name="destinationDatumCode">The destination datum code.</param>
        /// <param name="sourceProjectionParameters">The source projection parameters.</param>
        /// <param name="projectionParameters">The projection parameters.</param>
        public AerialImageWrap(string filePath, //input image file name
                               string sourceCoordinateSystemCode,
                               string sourcedatumCode,
                               string destinationCoordinateSystemCode,
                               string destinationDatumCode,
                               ProjectionParameters sourceProjectionParameters,
                               ref IGisProjection projectionParameters)
        {
            try
            {
                FileStream fileData = File.Open(filePath, FileMode.Open, FileAccess.Read, FileShare.Read);
                Image imageData = Image.FromStream(fileData);
                _inputBitMap = new Bitmap(imageData);
                fileData.Close();
            }
            catch (OutOfMemoryException)
            {
                throw new Exceptions.ImageToBigOutofMemory(Strings.ImageTooBig);
            }
            
            //get the extent of the image...now!
            //if there is no world file then we have a problem
            IntializeWorldFile(filePath);
            if (_worldFile == null)
            {
                throw new Exception(Strings.NoWorldFile);
            }
            _extent.XMin = _worldFile.Easting;
            _extent.XMax = _worldFile.Easting + _inputBitMap.Width * _worldFile.XScale;
            _extent.YMax = _worldFile.Northing;
            _extent.YMin = _worldFile.Northing + _inputBitMap.Height * _worldFile.YScale;

            //Now initialize the projection for source (if specified)
            TGIS_ProjectionList pl = TGIS_Utils.ProjectionList;
            bool wgsWarped = true;
            if (String.Compare(sourceCoordinateSystemCode, "WGD", true, CultureInfo.InvariantCulture) != 0 
                && String.Compare(sourceCoordinateSystemCode, "GED", true, CultureInfo.InvariantCulture) != 0)
            {
                _srcProjection = pl.FindEx(sourceCoordinateSystemCode);
                _srcProjection.Datum = TGIS_Utils.DatumList.FindEx(sourcedatumCode);
                if (sourceProjectionParameters != null && sourceProjectionParameters.IsAdditionalParameterRequired())
                {
                    _srcProjection.SetUp(sourceProjectionParameters.Origin.X  * Coordinate.DegreeRadianFactor, 
                                         sourceProjectionParameters.Origin.Y * Coordinate.DegreeRadianFactor,
                                         sourceProjectionParameters.FalseShift.X,
                                         sourceProjectionParameters.FalseShift.Y,
                                         sourceProjectionParameters.StandardParallel.X * Coordinate.DegreeRadianFactor,
                                         sourceProjectionParameters.StandardParallel.Y * Coordinate.DegreeRadianFactor,
                                         sourceProjectionParameters.Zone,
                                         sourceProjectionParameters.ScaleFactor,
                                         sourceProjectionParameters.Center.X * Coordinate.DegreeRadianFactor,
                                         sourceProjectionParameters.Center.Y * Coordinate.DegreeRadianFactor,
                                         sourceProjectionParameters.Azimuth,
                                         sourceProjectionParameters.Point1.X * Coordinate.DegreeRadianFactor,
                                         sourceProjectionParameters.Point1.Y * Coordinate.DegreeRadianFactor,
                                         sourceProjectionParameters.Point2.X * Coordinate.DegreeRadianFactor,
                                         sourceProjectionParameters.Point2.Y * Coordinate.DegreeRadianFactor);
                }
                wgsWarped = false;

            }

            _dstProjection = pl.FindEx(destinationCoordinateSystemCode);
            _dstProjection.Datum = TGIS_Utils.DatumList.FindEx(destinationDatumCode);
            //if projectionParameters is null, find the required parameters to initialize it...
            if (projectionParameters == null && destinationCoordinateSystemCode == "UTM")
            {
                TGIS_Coordinate sc = new TGIS_Coordinate();
                sc.X = _extent.XMin; sc.Y = _extent.YMin;
                if (!wgsWarped) { sc = _srcProjection.Unprojected(sc); sc.X = sc.X / DegreeRadianFactor; sc.Y = sc.Y / DegreeRadianFactor; }
                projectionParameters = new GisProjection();
                projectionParameters.Initialize("UTM", new RallaRia.GISGeneral.Coordinate(sc.X, sc.Y));

            }
            if (projectionParameters != null)
            {
                _dstProjection.SetUp(projectionParameters.Origin.X,
                                     projectionParameters.Origin.Y,
                                     projectionParameters.FalseShift.X,
                                     projectionParameters.FalseShift.Y,
                                     projectionParameters.StandardParallel.X,
                                     projectionParameters.StandardParallel.Y,
                                     projectionParameters.Zone,
                                     projectionParameters.ScaleFactor,
                                     projectionParameters.Center.X,
                                     projectionParameters.Center.Y,
                                     projectionParameters.Azimuth,
                                     projectionParameters.Point1.X,
                                     projectionParameters.Point1.Y,
                                     projectionParameters.Point2.X,
                                     projectionParameters.Point2.Y);
            }
        }

        /// <summary>
        /// Intializes a reference to the world file associated with the image associated with specified filePath.
        /// </summary>
        /// <param name="filePath">The full pathname of the tiff-image file.</param>
        private void IntializeWorldFile(string filePath)
        {
            string directory = Path.GetDirectoryName(filePath);
            string ext = Path.GetExtension(filePath);

            //start by looking for a world file of the same extension   
            string fileExt = Path.GetFileNameWithoutExtension(filePath) + "." + ext[1] + ext[ext.Length - 1] + "w";
            string[] files = Directory.GetFiles(directory, fileExt);
            if (files != null && files.Length == 1)
            {
                try
                {
                    _worldFile = new WorldFile(files[0]);
                }
                catch
                {
                    _worldFile = null;
                }
            }
            else
            {
                //no files found...lets find any world file
                files = Directory.GetFiles(directory, Path.GetFileNameWithoutExtension(filePath) + ".*");
                //go through files one by one..  stop when you find one that has a valid world file...  Nothing else matters
                for (int i = 0; i < files.Length; i++)
                {
                    try //try initializing world file.. 
                    {
                        _worldFile = new WorldFile(files[i]);
                    }
                    catch // there should be an exception thrown..  just ignore it..
                    {
                        _worldFile = null;
                        continue;
                    }
                    break;
                }
            }
        }


        /// <summary>
        /// Returns the warped image.
        /// </summary>
        public Bitmap OutputBitMap
        {
            get
            {
                return _outputBitMap;
            }
        }

        /// <summary>
        /// Returns the optimum extent for the warped image.
        /// </summary>
        public GisExtent SuggestedExtent
        {
            get
            {
                return _projectedExtent;
            }
        }

        /// <summary>
        /// Updates the worldfile associated with the warped image with new coordinates and pixel sizes 
        /// based on suggested output extent/resolution.
        /// </summary>
        public void UpdateWorldFile()
        {
            _worldFile.Easting = SuggestedExtent.XMin;
            _worldFile.Northing = SuggestedExtent.YMax;
            _worldFile.XScale = DestinationImagePixelWidth;
            _worldFile.YScale = -1.0 * DestinationImagePixelHeight;
            _worldFile.ReWriteFile(false);
        }


        /// <summary>
        /// Gets the width of the pixel in the warped image.
        /// </summary>
        private double DestinationImagePixelWidth
        {
            get
            {
                if (_destinationImagePixelWidth == 0) { _destinationImagePixelWidth = Math.Abs(_projectedExtent.XMax - _projectedExtent.XMin) / (_outputBitMap.Width); }
                return _destinationImagePixelWidth;
            }
        }

        /// <summary>
        /// Gets the height of the pixel in the warped image.
        /// </summary>
        private double DestinationImagePixelHeight
        {
            get
            {
                if (_destinationImagePixelHeight == 0) { _destinationImagePixelHeight = Math.Abs(_projectedExtent.YMax - _projectedExtent.YMin) / (_outputBitMap.Height); }
                return _destinationImagePixelHeight;
            }
        }

        /// <summary>
        /// Transform pixel in destination 
        /// </summary>
        /// <param name="dstX">x coordinate of pixel in destination image</param>
        /// <param name="dstY">y coordinate of pixel in destination image</param>
        /// <param name="srcX">x coordinate of corresponding pixel in source image</param>
        /// <param name="srcY">y coordinate of corresponding pixel in source image</param>
        /// <returns></returns>
        private bool TransformToSrcPixel(double dstX, double dstY, out int srcX, out int srcY)
        {
            //find coordinate in destination image
            double X = _projectedExtent.XMin + dstX * DestinationImagePixelWidth;    //x coordinate of pixel in image / map
            double Y = _projectedExtent.YMax - dstY * DestinationImagePixelHeight;   //y coordinate of pixel in image / map

            TGIS_Coordinate temp = new TGIS_Coordinate();
            temp.X = X; temp.Y = Y;

            if (_dstProjection != null)
            { 
                temp = _dstProjection.Unprojected(temp); //Here x and y are in radians

            }

            temp.X = temp.X / DegreeRadianFactor;
            temp.Y = temp.Y / DegreeRadianFactor;
            TGIS_Coordinate dummyVal = temp;

            if (_srcProjection != null)
            { 
                temp.X = temp.X * DegreeRadianFactor;
                temp.Y = temp.Y * DegreeRadianFactor;
                dummyVal = _srcProjection.Projected(temp);
            }
            double srcXt = dummyVal.X;
            double srcYt = dummyVal.Y;

            //Transform into source raster's coordinate system...
            double x = (srcXt - _extent.XMin) / SourceImagePixelWidth;
            double y = (_extent.YMax - srcYt) / SourceImagePixelHeight;
            srcX = (int)x;
            srcY = (int)y; //not out of range (Assuming pixels are 0,0 refferenced, use < and not <=)

            if (x < 0 || x >= _inputBitMap.Width) { return false; }
            if (y < 0 || y >= _inputBitMap.Height) { return false; }
            
            return true;
        }
       

       
        /// <summary>
        /// Gets the pixel width of the source image.
        /// </summary>
        private double SourceImagePixelWidth
        {
            get
            {
                if (_sourceImagePixelWidth == 0) { _sourceImagePixelWidth = Math.Abs(_extent.XMax - _extent.XMin) / (_inputBitMap.Width); }
                return _sourceImagePixelWidth;
            }
        }

        /// <summary>
        /// Gets the pixel height of the source image.
        /// </summary>
        private double SourceImagePixelHeight
        {
            get
            {
                if (_sourceImagePixelHeight == 0) { _sourceImagePixelHeight = Math.Abs(_extent.YMax - _extent.YMin) / (_inputBitMap.Height); }
                return _sourceImagePixelHeight;
            }
        }

        private void CalculateSuggestedWarpOutput()
        {
            double[] srcX = new double[84]; double[] srcY = new double[84];
            double t; int cnt = 0;
            double width = _inputBitMap.Width;
            double height = _inputBitMap.Height;
            for (t = 0; t <= 1.01; t = t + 0.05)
            {
                if (t > 0.99) { t = 1.0; }
                //four sets of points on the extent of the image  
                //top edge
                srcX[cnt] = _extent.XMin + t * (_extent.XMax - _extent.XMin); srcY[cnt] = _extent.YMax; cnt++;
                //bottom edge
                srcX[cnt] = _extent.XMin + t * (_extent.XMax - _extent.XMin); srcY[cnt] = _extent.YMin; cnt++;
                //left edge
                srcX[cnt] = _extent.XMin; srcY[cnt] = _extent.YMax - t * (_extent.YMax - _extent.YMin); cnt++;
                //right edge
                srcX[cnt] = _extent.XMax; srcY[cnt] = _extent.YMax - t * (_extent.YMax - _extent.YMin); cnt++;

            }
            //we have the points on the edge of the image now lets 
            //transform them to ground and project them into destination space...
            bool init = false;
            for (int i = 0; i < cnt; i++)
            {
                TGIS_Coordinate temp = new TGIS_Coordinate();
                temp.X = srcX[i]; temp.Y = srcY[i];
                {
                    if (_srcProjection != null)
                    {
                        temp = _srcProjection.Unprojected(temp);
                        temp.X = temp.X / DegreeRadianFactor;
                        temp.Y = temp.Y / DegreeRadianFactor;
                    }
                    temp.X = temp.X * DegreeRadianFactor;
                    temp.Y = temp.Y * DegreeRadianFactor;
                    TGIS_Coordinate temp1 = _dstProjection.Projected(temp);
                    double tempX = temp1.X;
                    double tempY = temp1.Y;

                    //if coordinate out of range use that as new max/min
                    if (!init) 
                    {
                        init = true;
                        _projectedExtent.XMin = _projectedExtent.XMax = tempX;
                        _projectedExtent.YMin = _projectedExtent.YMax = tempY;
                    }
                    else
                    {
                        _projectedExtent.XMin = Math.Min(_projectedExtent.XMin, tempX);
                        _projectedExtent.YMin = Math.Min(_projectedExtent.YMin, tempY);
                        _projectedExtent.XMax = Math.Max(_projectedExtent.XMax, tempX);
                        _projectedExtent.YMax = Math.Max(_projectedExtent.YMax, tempY);
                    }
                    srcX[i] = tempX; srcY[i] = tempY;
                }
            }

            //calculate length of diagonal - (this is a projected diagonal now) - do a pythogoras..
            double length;
            {
                double lengthx = srcX[cnt - 1] - srcX[0];
                double lengthy = srcY[cnt - 1] - srcY[0];
                length = Math.Sqrt(lengthx * lengthx + lengthy * lengthy);
            }
            //get the ratio of length to the pixel diagonal length 
            double lengthFactor = length / Math.Sqrt(width * width + height * height);
            _numberOfPixels = (int)((_projectedExtent.XMax - _projectedExtent.XMin) / lengthFactor + 0.5);
            _numberOfLines = (int)((_projectedExtent.YMax - _projectedExtent.YMin) / lengthFactor + 0.5);
       
        }
    }

    /// <summary>
    /// This represents the parameters associated with a projection.  These attributes
    /// are required for the projection to work accurately.
    /// </summary>
    public class ProjectionParameters : ICustomTypeDescriptor, IProjectionParameters
    {
        private int _zone;
        private double _scaleFactor;
        private ProjectionParamCoordinate _point2;
        private ProjectionParamCoordinate _center;
        private ProjectionParamCoordinate _point1;
        private double _azimuth;
        private ProjectionParamCoordinate _stdParallel;
        private ProjectionParamCoordinate _origin;
        private ProjectionParamCoordinate _falseShift;
        
        private TGIS_ProjectionParameterSet _supportedParameters;
        private string _code;

        /// <summary>
        /// Initializes a new instance of this class.
        /// </summary>
        /// <param name="coordinateSystemCode">The coordinate system code.</param>
        public ProjectionParameters(string coordinateSystemCode)
        {
            _code = coordinateSystemCode;

            TGIS_ProjectionList pl = TGIS_Utils.ProjectionList;
            TGIS_ProjectionAbstract tempP = pl.FindEx(coordinateSystemCode);
            _supportedParameters = tempP.ParametersSet;
        }

        /// <summary>
        /// Set the coordinate system.
        /// </summary>
        /// <param name="coordinateSystemCode">The coordinate system code.</param>
        public void SetCoordinateSystemCode(string coordinateSystemCode)
        {
            _code = coordinateSystemCode;

            TGIS_ProjectionList pl = TGIS_Utils.ProjectionList;
            TGIS_ProjectionAbstract tempP = pl.FindEx(coordinateSystemCode);
            _supportedParameters = tempP.ParametersSet;
        }

        /// <summary>
        /// Determines whether [is additional parameter required].
        /// </summary>
        /// <returns>
        /// <c>true</c> if [is additional parameter required]; otherwise, <c>false</c>.
        /// </returns>
        public bool IsAdditionalParameterRequired()
        {
            return !(_supportedParameters == (TGIS_ProjectionParameterSet)0);
        }

        /// <summary>
        /// Determines whether [is projecton parameter required] [the specified name].
        /// </summary>
        /// <param name="name">The name.</param>
        /// <returns>
        /// <c>true</c> if [is projecton parameter required] [the specified name]; otherwise, <c>false</c>.
        /// </returns>
        public bool IsProjectonParameterRequired(string name)
        {
            bool toReturn;
            ushort code = (ushort)((int)_supportedParameters);
            switch (name)
            {
                case "Azimuth":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Azimuth)) == ((ushort)(TGIS_ProjectionParameterSet.Azimuth)));
                    break;
                case "Center":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Center)) == ((ushort)(TGIS_ProjectionParameterSet.Center)));
                    break;
                case "CentralMeridian":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Proj_LonOrigin)) == ((ushort)(TGIS_ProjectionParameterSet.Proj_LonOrigin)));
                    break;
                case "FalseShift":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.FalseShift)) == ((ushort)(TGIS_ProjectionParameterSet.FalseShift)));
                    break;
                case "LatitudeOfOrigin":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Proj_LatOfOrigin)) == ((ushort)(TGIS_ProjectionParameterSet.Proj_LatOfOrigin)));
                    break;
                case "Point1":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Point1)) == ((ushort)(TGIS_ProjectionParameterSet.Point1)));
                    break;
                case "Point2":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Point2)) == ((ushort)(TGIS_ProjectionParameterSet.Point2)));
                    break;
                case "ScaleFactor":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Scale)) == ((ushort)(TGIS_ProjectionParameterSet.Scale)));
                    break;
                case "StandardParallel":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Proj_StandardParallel1)) == ((ushort)(TGIS_ProjectionParameterSet.Proj_StandardParallel1)));
                    break;
                case "StandardParallel1":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Proj_StandardParallel1)) == ((ushort)(TGIS_ProjectionParameterSet.Proj_StandardParallel1)));
                    break;
                case "StandardParallel2":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Proj_StandardParallel2)) == ((ushort)(TGIS_ProjectionParameterSet.Proj_StandardParallel2)));
                    break;
                case "Zone":
                    toReturn = ((code & ((ushort)TGIS_ProjectionParameterSet.Zone)) == ((ushort)(TGIS_ProjectionParameterSet.Zone)));
                    break;
                default:
                    toReturn = false;
                    break;
            }
            return toReturn;
        }
        #region public methods
        #region Public Properties
        /// <summary>
        /// Gets the code.
        /// </summary>
        [Browsable(false)]
        public string Code
        {
            get { return _code; }
        }

        /// <summary>
        /// Gets the origin of the projection.
        /// </summary>
        [Browsable(false)]
        public ProjectionParamCoordinate Origin
        {
            get 
            {
                if (_origin == null)
                {
                    _origin = new ProjectionParamCoordinate(0,0, "Origin", IsProjectonParameterRequired("Origin"));
                }
                return _origin;
            }
            set { _origin = value; }
        }

        /// <summary>
        /// Gets or sets the central meridian.
        /// </summary>
        /// <value>The central meridian.</value>
        public double CentralMeridian
        {
            get { return Origin.X; }
            set { Origin.X = value; }
        }

        /// <summary>
        /// Gets or sets the latitudeOfOrigin.
        /// </summary>
        /// <value>The latitudeOfOrigin.</value>
        public double LatitudeOfOrigin
        {
            get { return Origin.Y; }
            set { Origin.Y = value; }
        }

        /// <summary>
        /// Gets the false shift.
        /// </summary>
        public ProjectionParamCoordinate FalseShift
        {
            get 
            {
                if (_falseShift == null)
                {
                    _falseShift = new ProjectionParamCoordinate(0,0, "FalseShift", IsProjectonParameterRequired("FalseShift"));
                }
                return _falseShift; 
            }
            set{_falseShift = value;}
        }

        /// <summary>
        /// Gets the east standard parallel.
        /// </summary>
        public double StandardParallel1
        {
            get { return StandardParallel.X; }
            set { StandardParallel.X = value; }
        }

        /// <summary>
        /// Gets the west standard parallel.
        /// </summary>
        public double StandardParallel2
        {
            get { return StandardParallel.Y; }
            set { StandardParallel.Y = value; }
        }

        /// <summary>
        /// Gets or sets the zone.
        /// </summary>
        /// <value>The zone.</value>
        public int Zone
        {
            get { return _zone; }
            set { _zone = value; }
        }

        /// <summary>
        /// Gets or sets the scale factor.
        /// </summary>
        /// <value>The scale factor.</value>
        public double ScaleFactor
        {
            get{ return _scaleFactor;}
            set{_scaleFactor = value;}
        }

        /// <summary>
        /// Gets the latitude/longitude of center.
        /// </summary>
        public ProjectionParamCoordinate Center
        {
            get 
            {
                if (_center == null)
                {
                    _center = new ProjectionParamCoordinate(0,0, "Center", IsProjectonParameterRequired("Center"));
                }
                return _center; 
            }
            set{_center = value;}
        }
       
        /// <summary>
        /// Gets or sets the azimuth.
        /// </summary>
        /// <value>The azimuth.</value>
        public double Azimuth
        {
            get{ return _azimuth;}
            set{_azimuth = value;}
        }
        
        /// <summary>
        /// Gets the latitude/longitude of first reference point.
        /// </summary>
        public ProjectionParamCoordinate Point1
        {
            get 
            {
                if (_point1 == null)
                {
                    _point1 = new ProjectionParamCoordinate(0,0, "Point1", IsProjectonParameterRequired("Point1"));
                }
                return _point1;
            }
        }
        
        /// <summary>
        /// Gets the latitude/longitude of standard parallel(s).
        /// </summary>
        [Browsable(false)]
        public ProjectionParamCoordinate StandardParallel
        {
            get 
            {
                if (_stdParallel == null)
                {
                    _stdParallel = new ProjectionParamCoordinate(0,0, "StandardParallel", IsProjectonParameterRequired("StandardParallel"));
                }
                return _stdParallel;
            }
            set{_stdParallel = value;}
        }
       
        /// <summary>
        /// Gets the latitude/longitude of second reference point.
        /// </summary>
        
        public ProjectionParamCoordinate Point2
        {
            get 
            {
                if (_point2 == null)
                {
                    _point2 = new ProjectionParamCoordinate(0,0, "Point2", IsProjectonParameterRequired("Point2"));
                }
                return _point2;
            }
            set { _point2 = value; }
        }

        #endregion
        #region ICustomTypeDescriptor Methods
        // GetClassName
        /// <summary>
        /// Gets the class name of this object, or null if the class
        /// name cannot be determined.
        /// </summary>
        /// <returns></returns>
        public string GetClassName()
        {
            return TypeDescriptor.GetClassName(this, true);
        }

        // GetAttributes
        /// <summary>
        /// Gets a collection of type AttributeCollection containing
        /// the attributes for this object.
        /// </summary>
        /// <returns></returns>
        public AttributeCollection GetAttributes()
        {
            return TypeDescriptor.GetAttributes(this, true);
        }

        // GetComponentName
        /// <summary>
        /// Gets the name of the component associated with this object,
        /// or null if the component name cannot be determined.
        /// </summary>
        /// <returns></returns>
        public string GetComponentName()
        {
            return TypeDescriptor.GetComponentName(this, true);
        }

        // GetConverter
        /// <summary>
        /// Gets a TypeConverter associated with the type
        /// of this object, or null if a type converter 
        /// cannot be determined.
        /// </summary>
        /// <returns></returns>
        public TypeConverter GetConverter()
        {
            return TypeDescriptor.GetConverter(this, true);
        }

        // GetDefaultEvent
        /// <summary>
        /// Gets the EventDescriptor for the default event 
        /// associated with this atrribute,
        /// or null if this object has no events.
        /// </summary>
        /// <returns></returns>
        public EventDescriptor GetDefaultEvent()
        {
            return TypeDescriptor.GetDefaultEvent(this, true);
        }

        // GetDefaultProperty
        /// <summary>
        /// Gets the PropertyDescriptor for the default 
        /// property of this attribute, or null if this
        /// object has no properties.
        /// </summary>
        /// <returns></returns>
        public PropertyDescriptor GetDefaultProperty()
        {
            return TypeDescriptor.GetDefaultProperty(this, true);
        }

        // GetEditor
        /// <summary>
        /// Gets an editor object of the specified type. 
        /// </summary>
        /// <param name="editorBaseType"></param>
        /// <returns></returns>
        public object GetEditor(System.Type editorBaseType)
        {
            return TypeDescriptor.GetEditor
                (this, editorBaseType, true);
        }
       

        // GetEvents
        /// <summary>
        /// Gets a collection of EventDescriptors on this
        /// attribute giving the specified array of attributes
        /// an array to use as a filter.
        /// </summary>
        /// <param name="attributes"></param>
        /// <returns></returns>
        public EventDescriptorCollection GetEvents(Attribute[] attributes)
        {
            return TypeDescriptor.GetEvents(this, attributes, true);
        }

        // GetEvents
        /// <summary>
        /// Gets the collection of EventDescriptors for this object.
        /// </summary>
        /// <returns></returns>
        public EventDescriptorCollection GetEvents()
        {
            return TypeDescriptor.GetEvents(this, true);
        }

        private PropertyDescriptorCollection _projectionParamsProperties;

        // GetProperties
        /// <summary>
        /// Gets the PropertyDescriptors of this object, considering
        /// an array of Attributes as a filter.
        /// </summary>
        /// <param name="attributes"></param>
        /// <returns></returns>
        public PropertyDescriptorCollection GetProperties(
                                    Attribute[] attributes)
        {
            if (_projectionParamsProperties == null)
            {

                PropertyDescriptorCollection pdcollection =
                                TypeDescriptor.GetProperties(this, attributes,true);
                _projectionParamsProperties = new PropertyDescriptorCollection(null);
                foreach (PropertyDescriptor pd in pdcollection)
                {
                    _projectionParamsProperties.Add(new ProjectionParametersPropertyDescriptor(pd, this));
                }
            }

            return _projectionParamsProperties;
        }
        public PropertyDescriptorCollection GetProperties()
        {
            if (_projectionParamsProperties == null)
            {

                PropertyDescriptorCollection pdcollection =
                                TypeDescriptor.GetProperties(this, true);
                _projectionParamsProperties = new PropertyDescriptorCollection(null);
                foreach (PropertyDescriptor pd in pdcollection)
                {
                    _projectionParamsProperties.Add(new ProjectionParametersPropertyDescriptor(pd, this));
                }
            }

            return _projectionParamsProperties;
        }
        

        // GetPropertyOwner
        /// <summary>
        /// Gets an Object that represents the owner of the
        /// specified property.
        /// </summary>
        /// <param name="pd"></param>
        /// <returns></returns>
        public object GetPropertyOwner(PropertyDescriptor pd)
        {
            return this;
        }
        #endregion

        #endregion


    }

    /// <summary>
    /// A property descriptor to override a PropertyDescriptor
    /// </summary>
    public class ProjectionParametersPropertyDescriptor 
        : PropertyDescriptor 
    {
        PropertyDescriptor _prop;
        ProjectionParameters _projectionParameters;
       


        /// <summary>
        /// Gets the display name.
        /// </summary>
        /// <value>The display name.</value>
        public override string DisplayName
        {
            get
            {
                if (localName.Length == 0)
                {
                    try
                    {
                       this.localName = Strings.ResourceManager.GetString(string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}_{1}", _prop.ComponentType.Name, _prop.Name));
                       if (localName == null) { localName = _prop.DisplayName; }
                    }
                    catch (Exception)
                    {
                        localName = _prop.DisplayName;
                    }

                }
                return localName;
            }
        }
        private string localDescription = string.Empty;
        private string localName = string.Empty;

        /// <summary>
        /// Gets the description.
        /// </summary>
        /// <value>The description.</value>
        public override string Description
        {
            get
            {
                if (localDescription.Length == 0)
                {
                    try
                    {
                        this.localDescription = Strings.ResourceManager.GetString(string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}_{1}_Description", _prop.ComponentType.Name, _prop.Name));
                        if (localDescription == null) { localDescription = _prop.Description; }
                    }
                    catch (Exception)
                    {
                        localDescription = _prop.Description;
                    }

                }
                return localDescription;
            }
        }

        /// <summary>
        /// Initializes a new instance of this class.
        /// </summary>
        /// <param name="prop">The prop.</param>
        /// <param name="param">The param.</param>
        public ProjectionParametersPropertyDescriptor(PropertyDescriptor prop, ProjectionParameters param)
            : base(prop)
        {
            this._prop = prop;
            this._projectionParameters = param;
            
        }

        /// <summary>
        /// When overridden in a derived class, returns whether resetting an object changes its value.
        /// </summary>
        /// <param name="component">The component to test for reset capability.</param>
        /// <returns>
        /// true if resetting the component changes its value; otherwise, false.
        /// </returns>
        public override bool CanResetValue(object component)
        {
            return _prop.CanResetValue(component);
        }

        /// <summary>
        /// When overridden in a derived class, gets the type of the component this property is bound to.
        /// </summary>
        /// <value></value>
        /// <returns>
        /// A <see cref="T:System.Type"/> that represents the type of component this property is bound to. When the <see cref="M:System.ComponentModel.PropertyDescriptor.GetValue(System.Object)"/> or <see cref="M:System.ComponentModel.PropertyDescriptor.SetValue(System.Object,System.Object)"/> methods are invoked, the object specified might be an instance of this type.
        /// </returns>
        public override Type ComponentType
        {
            get { return _prop.ComponentType; }
        }


        /// <summary>
        /// When overridden in a derived class, gets the current value of the property on a component.
        /// </summary>
        /// <param name="component">The component with the property for which to retrieve the value.</param>
        /// <returns>
        /// The value of a property for a given component.
        /// </returns>
        /// <exception cref="T:System.ArgumentException">component is invalid. </exception>
        public override object GetValue(object component)
        {
            return _prop.GetValue(component);
        }

        /// <summary>
        /// When overridden in a derived class, gets a value indicating whether this property is read-only.
        /// </summary>
        /// <value></value>
        /// <returns>true if the property is read-only; otherwise, false.
        /// </returns>
        public override bool IsReadOnly
        {
            get
            {
                bool isReadOnly = !_projectionParameters.IsProjectonParameterRequired(_prop.Name);
                return isReadOnly;
            }
        }

        /// <summary>
        /// When overridden in a derived class, gets the name of the member.
        /// </summary>
        /// <value></value>
        /// <returns>
        /// The name of the member.
        /// </returns>
        public override string Name
        {
            get { return _prop.Name; }
        }

        /// <summary>
        /// When overridden in a derived class, gets the type of the property.
        /// </summary>
        /// <value></value>
        /// <returns>
        /// A <see cref="T:System.Type"/> that represents the type of the property.
        /// </returns>
        public override Type PropertyType
        {
            get { return _prop.PropertyType; }
        }

        /// <summary>
        /// When overridden in a derived class, resets the value for this property of the component to the default value.
        /// </summary>
        /// <param name="component">The component with the property value that is to be reset to the default value.</param>
        public override void ResetValue(object component)
        {
            _prop.ResetValue(component);
        }

        /// <summary>
        /// When overridden in a derived class, determines a value indicating whether the value of this property needs to be persisted.
        /// </summary>
        /// <param name="component">The component with the property to be examined for persistence.</param>
        /// <returns>
        /// true if the property should be persisted; otherwise, false.
        /// </returns>
        public override bool ShouldSerializeValue(object component)
        {
            return _prop.ShouldSerializeValue(component);
        }

        /// <summary>
        /// When overridden in a derived class, sets the value of the component to a different value.
        /// </summary>
        /// <param name="component">The component with the property value that is to be set.</param>
        /// <param name="value">The new value.</param>
        public override void SetValue(object component, object value)
        {
            _prop.SetValue(component, value);
        }
    }

    /// <summary>
    /// A property descriptor to override a PropertyDescriptor
    /// </summary>
    public class ProjectionParamCoordinatePropertyDescriptor : PropertyDescriptor
    {
        private bool _isRequired = false;

        private PropertyDescriptor _prop;
        private string _displayName;
        private string _ownerName;
        private string _description;

        /// <summary>
        /// Initializes a new instance of this class.
        /// </summary>
        /// <param name="ownerName">Name of the owner.</param>
        /// <param name="prop">The prop.</param>
        /// <param name="isRequired">The is required.</param>
        public ProjectionParamCoordinatePropertyDescriptor(string ownerName, PropertyDescriptor prop, bool isRequired)
            : base(prop)
        {
            _isRequired = isRequired;
            this._prop = prop;
            _ownerName = ownerName;
        }

        /// <summary>
        /// When overridden in a derived class, returns whether resetting an object changes its value.
        /// </summary>
        /// <param name="component">The component to test for reset capability.</param>
        /// <returns>
        /// true if resetting the component changes its value; otherwise, false.
        /// </returns>
        public override bool CanResetValue(object component)
        {
            return _prop.CanResetValue(component);
        }

        /// <summary>
        /// When overridden in a derived class, gets the current value of the property on a component.
        /// </summary>
        /// <param name="component">The component with the property for which to retrieve the value.</param>
        /// <returns>
        /// The value of a property for a given component.
        /// </returns>
        /// <exception cref="T:System.ArgumentException">component is invalid. </exception>
        public override object GetValue(object component)
        {
            return _prop.GetValue(component);
        }

        /// <summary>
        /// When overridden in a derived class, resets the value for this property of the component to the default value.
        /// </summary>
        /// <param name="component">The component with the property value that is to be reset to the default value.</param>
        public override void ResetValue(object component)
        {
            _prop.ResetValue(component);
        }

        /// <summary>
        /// When overridden in a derived class, sets the value of the component to a different value.
        /// </summary>
        /// <param name="component">The component with the property value that is to be set.</param>
        /// <param name="value">The new value.</param>
        public override void SetValue(object component, object value)
        {
            _prop.SetValue(component, value);
        }

        /// <summary>
        /// When overridden in a derived class, determines a value indicating whether the value of this property needs to be persisted.
        /// </summary>
        /// <param name="component">The component with the property to be examined for persistence.</param>
        /// <returns>
        /// true if the property should be persisted; otherwise, false.
        /// </returns>
        public override bool ShouldSerializeValue(object component)
        {
            return _prop.ShouldSerializeValue(component);
        }

        /// <summary>
        /// When overridden in a derived class, gets the type of the component this property is bound to.
        /// </summary>
        /// <value></value>
        /// <returns>
        /// A <see cref="T:System.Type"/> that represents the type of component this property is bound to. When the <see cref="M:System.ComponentModel.PropertyDescriptor.GetValue(System.Object)"/> or <see cref="M:System.ComponentModel.PropertyDescriptor.SetValue(System.Object,System.Object)"/> methods are invoked, the object specified might be an instance of this type.
        /// </returns>
        public override Type ComponentType
        {
            get { return _prop.ComponentType; }
        }

        /// <summary>
        /// When overridden in a derived class, gets a value indicating whether this property is read-only.
        /// </summary>
        /// <value></value>
        /// <returns>true if the property is read-only; otherwise, false.
        /// </returns>
        public override bool IsReadOnly
        {
            get { return !_isRequired; }
        }

        /// <summary>
        /// When overridden in a derived class, gets the type of the property.
        /// </summary>
        /// <value></value>
        /// <returns>
        /// A <see cref="T:System.Type"/> that represents the type of the property.
        /// </returns>
        public override Type PropertyType
        {
            get { return _prop.PropertyType; }
        }


        public override string DisplayName
        {
            get
            {
                if (_displayName == null)
                {
                    try
                    {
                        _displayName = Strings.ResourceManager.GetString(string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}_{1}", _ownerName, _prop.Name));
                        if (_displayName == null)
                        {
                            _displayName = _prop.DisplayName;
                        }

                    }
                    catch (Exception)
                    {
                        _displayName = _prop.DisplayName;
                    }

                }
                return _displayName;
            }
        }
        public override string Description
        {
            get
            {
                if (_description == null || _description.Length == 0)
                {
                    try
                    {
                        _description = Strings.ResourceManager.GetString(string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}_{1}_Description", _ownerName, _prop.Name));
                        if (_description == null)
                        {
                            _description = _prop.Description;
                        }

                    }
                    catch (Exception)
                    {
                        _description = _prop.Description;
                    }

                }
                return _description;
            }
        }
    }

    /// <summary>
    /// Represents a latitude/longitude coordinate value for a projection
    /// </summary>
    [TypeConverter(typeof(CoordinateConverter))]
    public class ProjectionParamCoordinate : ICustomTypeDescriptor
    {
        private double _x;
        private double _y;
        private string _name;

        /// <summary>
        /// Initializes a new instance of this class.
        /// </summary>
        /// <param name="x">The x.</param>
        /// <param name="y">The y.</param>
        /// <param name="name">The name.</param>
        /// <param name="isSupported">The is supported.</param>
        public ProjectionParamCoordinate(double x, double y, string name, bool isSupported)
        {
            _x = x;
            _y = y;
            _name = name;
            _isSupported = isSupported;
        }

        /// <summary>
        /// Gets or sets the X.
        /// </summary>
        /// <value>The X.</value>
        public double X
        {
            get { return _x; }
            set { _x = value; }
        }

        /// <summary>
        /// Gets or sets the Y.
        /// </summary>
        /// <value>The Y.</value>
        public double Y
        {
            get { return _y; }
            set { _y = value; }
        }

        /// <summary>
        /// Gets the name.
        /// </summary>
        [Browsable(false)]
        public string Name
        {
            get { return _name; }
        }

        #region ICustomTypeDescriptor Methods
        // Return the class name.
        /// <summary>
        /// Gets the name of the class.
        /// </summary>
        /// <returns></returns>
        public String GetClassName()
        {
            return TypeDescriptor.GetClassName(this, true);
        }

        // Return the attributes.
        /// <summary>
        /// Gets the attributes.
        /// </summary>
        /// <returns></returns>
        public AttributeCollection GetAttributes()
        {
            return TypeDescriptor.GetAttributes(this, true);
        }

        // Return the component name.
        /// <summary>
        /// Gets the name of the component.
        /// </summary>
        /// <returns></returns>
        public String GetComponentName()
        {
            return TypeDescriptor.GetComponentName(this, true);
        }

        // Return the type converter.
        /// <summary>
        /// Gets the converter.
        /// </summary>
        /// <returns></returns>
        public TypeConverter GetConverter()
        {
            return TypeDescriptor.GetConverter(this, true);
        }

        // Return the default event.
        /// <summary>
        /// Gets the default event.
        /// </summary>
        /// <returns></returns>
        public EventDescriptor GetDefaultEvent()
        {
            return TypeDescriptor.GetDefaultEvent(this, true);
        }

        // Return the default property.
        /// <summary>
        /// Gets the default property.
        /// </summary>
        /// <returns></returns>
        public PropertyDescriptor GetDefaultProperty()
        {
            return TypeDescriptor.GetDefaultProperty(this, true);
        }

        // Return the editor with the specified type.
        /// <summary>
        /// Gets the editor.
        /// </summary>
        /// <param name="editorBaseType">Type of the editor base.</param>
        /// <returns></returns>
        public object GetEditor(Type editorBaseType)
        {
            return TypeDescriptor.GetEditor(this, editorBaseType, true);
        }

        /// <summary>
        /// Return the events for this instance
        /// filtered by the attribute list.
        /// </summary>
        /// <param name="attributes">The attribute list.</param>
        /// <returns></returns>
        public EventDescriptorCollection GetEvents(
          Attribute[] attributes)
        {
            return TypeDescriptor.GetEvents(this, attributes, true);
        }

        // Return the events for this instance.
        /// <summary>
        /// Gets the events.
        /// </summary>
        /// <returns></returns>
        public EventDescriptorCollection GetEvents()
        {
            return TypeDescriptor.GetEvents(this, true);
        }

        private bool _isSupported;
        private PropertyDescriptorCollection projectionParamCoordinateProperties;

        /// <summary>
        /// Return the properties for this instance
        /// filtered by the attribute list.
        /// </summary>
        /// <param name="attributes">The attribute list.</param>
        /// <returns></returns>
        public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
        {

            if (projectionParamCoordinateProperties == null)
            {

                PropertyDescriptorCollection pdcol = TypeDescriptor.GetProperties(this, attributes, true);
                projectionParamCoordinateProperties = new PropertyDescriptorCollection(null);
                foreach (PropertyDescriptor pd in pdcol)
                {
                    projectionParamCoordinateProperties.Add(new ProjectionParamCoordinatePropertyDescriptor(_name, pd, _isSupported));
                }
            }
            return projectionParamCoordinateProperties;
        }

        // Return the properties for this instance.
        /// <summary>
        /// Gets the properties.
        /// </summary>
        /// <returns></returns>
        public PropertyDescriptorCollection GetProperties()
        {

            if (projectionParamCoordinateProperties == null)
            {

                PropertyDescriptorCollection pdcol = TypeDescriptor.GetProperties(this, true);
                projectionParamCoordinateProperties = new PropertyDescriptorCollection(null);
                foreach (PropertyDescriptor pd in pdcol)
                {
                    projectionParamCoordinateProperties.Add(new ProjectionParamCoordinatePropertyDescriptor(_name, pd, _isSupported));
                }
            }
            return projectionParamCoordinateProperties;
        }

        // Return the property owner.
        public object GetPropertyOwner(PropertyDescriptor pd)
        {
            return this;
        }
        #endregion
    }

    /// <summary>
    /// Type converter to display Position StandardParallel
    /// </summary>
    public class CoordinateConverter : System.ComponentModel.ExpandableObjectConverter
    {
        /// <summary>
        /// Returns whether this converter can convert the object to the specified type, using the specified context.
        /// </summary>
        /// <param name="context">An <see cref="T:System.ComponentModel.ITypeDescriptorContext"/> that provides a format context.</param>
        /// <param name="destinationType">A <see cref="T:System.Type"/> that represents the type you want to convert to.</param>
        /// <returns>
        /// true if this converter can perform the conversion; otherwise, false.
        /// </returns>
        public override bool CanConvertTo(System.ComponentModel.ITypeDescriptorContext context,
             System.Type destinationType)
        {
            if (destinationType == typeof(ProjectionParamCoordinate))
            {
                return true;
            }
            return base.CanConvertTo(context, destinationType);
        }

        /// <summary>
        /// Converts the given value object to the specified type, using the specified context and culture information.
        /// </summary>
        /// <param name="context">An <see cref="T:System.ComponentModel.ITypeDescriptorContext"/> that provides a format context.</param>
        /// <param name="culture">A <see cref="T:System.Globalization.CultureInfo"/>. If null is passed, the current culture is assumed.</param>
        /// <param name="value">The <see cref="T:System.Object"/> to convert.</param>
        /// <param name="destinationType">The <see cref="T:System.Type"/> to convert the value parameter to.</param>
        /// <returns>
        /// An <see cref="T:System.Object"/> that represents the converted value.
        /// </returns>
        /// <exception cref="T:System.ArgumentNullException">The destinationType parameter is null.</exception>
        public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context,
            System.Globalization.CultureInfo culture,
             object value, System.Type destinationType)
        {
            if (destinationType == typeof(string) && value is ProjectionParamCoordinate)
            {
                ProjectionParamCoordinate c = (ProjectionParamCoordinate)value;
                if (c.X != 0.0 && c.Y != 0.0)
                {
                    return string.Format(System.Globalization.CultureInfo.InvariantCulture, "({0},{1})", c.X, c.Y);
                }
                else
                {
                    return string.Empty;
                }

            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
