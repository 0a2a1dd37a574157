using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;

namespace  RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    /// <summary>
    /// object representing world file for raster files
    /// </summary>
    public class WorldFile
    {
        #region member variables
        private double _xScale;
        private double _xRotation;
        private double _yRotation;
        private double _yScale;
        private double _easting;
        private double _northing;
        private string _worldFilePath;

        #endregion

        #region constructors
        /// <summary>
        /// Initializes a new instance of the class.
        /// </summary>
        /// <param name="fileName">path to world file</param>
        /// <exception cref="FileNotFoundException">Thrown if the world file does not exist.</exception>
        public WorldFile( string fileName )
        {
            ParseWorldFile(fileName);
        }
        #endregion

        #region properties
        /// <summary>
        /// Scale in X direction (in map units per pixel).
        /// </summary>
        public double XScale
        {
            get { return _xScale; }
            set { _xScale = value; }
        }

        /// <summary>
        /// Scale in Y direction (in map units per pixel).
        /// </summary>
        public double YScale
        {
            get { return _yScale; }
            set { _yScale = value; }
        }

        /// <summary>
        /// Rotation in X direction (in map units) (should be 0)
        /// </summary>
        public double XRotation
        {
            get { return _xRotation; }
            set { _xRotation = value; }
        }

        /// <summary>
        /// Rotation in Y direction (in map units)
        /// </summary>
        public double YRotation
        {
            get { return _yRotation; }
            set { _yRotation = value; }
        }

        /// <summary>
        /// Easting of middle Point of top left pixel in image.
        /// </summary>
        public double Easting
        {
            get { return _easting; }
            set { _easting = value; }
        }

        /// <summary>
        /// Northing of middle Point of top left pixel in image.
        /// </summary>
        public double Northing
        {
            get { return _northing; }
            set { _northing = value; }
        }
        #endregion

        #region methods

        /// <summary>
        /// Restores the original world file and overwrites any work made.
        /// </summary>
        /// <exception cref="FileNotFoundException">Thrown if the backup file does not exist.</exception>
        public void RestoreWorldFile()
        {
            // The backup sits next to the original with "_bak" before the extension, for example
            // a.tfw becomes a_bak.tfw.
            string pathToBackup = Path.Combine(Path.GetDirectoryName(_worldFilePath), Path.GetFileNameWithoutExtension(_worldFilePath))
                + "_bak" + Path.GetExtension(_worldFilePath);

            if(!File.Exists(pathToBackup))
            {
                throw new FileNotFoundException( pathToBackup );
            }

            File.Copy(pathToBackup, _worldFilePath, true);
        }

        /// <summary>
        /// Re-writes file.
        /// </summary>
        /// <param name="makeBackup">if set to <c>true</c> makes backup the of the file located in the same directory.</param>
        public void ReWriteFile(bool makeBackup)
        {
            string backUp;

            if(makeBackup)
            {
                //make backup
                backUp = Path.Combine(Path.GetDirectoryName(_worldFilePath), Path.GetFileNameWithoutExtension(_worldFilePath))
                    + "_bak" + Path.GetExtension(_worldFilePath);

                // An existing backup is never overwritten, so it keeps the first version that was
                // saved.
                if(!File.Exists(backUp))
                {
                    File.Copy(_worldFilePath, backUp, true);
                }

                //delete the original
                File.Delete(_worldFilePath);
            }

            // Without a backup the file is overwritten in place by CreateText.
            StreamWriter writer = File.CreateText(_worldFilePath);
            // Values are written in the standard world-file order: x scale, two rotations, y
            // scale, easting, northing, using the invariant culture.
            writer.WriteLine(_xScale.ToString(CultureInfo.InvariantCulture));
            writer.WriteLine(_xRotation.ToString(CultureInfo.InvariantCulture));
            writer.WriteLine(_yRotation.ToString(CultureInfo.InvariantCulture));
            writer.WriteLine(_yScale.ToString(CultureInfo.InvariantCulture));
            writer.WriteLine(_easting.ToString(CultureInfo.InvariantCulture));
            writer.WriteLine(_northing.ToString(CultureInfo.InvariantCulture));
            writer.Close();
        }

        /// <summary>
        /// Parses the world file.
        /// </summary>
        /// <param name="filePath">Path to the world file.</param>
        /// <exception cref="Exception">Thrown if there is a problem when reading the world file.</exception>
        private void ParseWorldFile(string filePath)
        {
            
            StreamReader worldReader = File.OpenText(filePath);

            try
            {
                // A missing line gives null, which Convert turns into 0 instead of failing, so a
                // short file can still load.
                _xScale = Convert.ToDouble( worldReader.ReadLine(), CultureInfo.InvariantCulture );
                _xRotation = Convert.ToDouble( worldReader.ReadLine(), CultureInfo.InvariantCulture );
                _yRotation = Convert.ToDouble( worldReader.ReadLine(), CultureInfo.InvariantCulture );
                _yScale = Convert.ToDouble( worldReader.ReadLine(), CultureInfo.InvariantCulture );
                _easting = Convert.ToDouble( worldReader.ReadLine(), CultureInfo.InvariantCulture );
                _northing = Convert.ToDouble( worldReader.ReadLine(), CultureInfo.InvariantCulture );

                //check yscale
                if( _yScale > 0 )
                {
                    throw new Exception( Strings.BadWorldFile );
                }
                // The path is kept only after a successful parse; the rewrite and restore methods
                // depend on it.
                _worldFilePath = filePath;
                worldReader.Close();
            }
            catch(Exception ex)
            {
                // Any failure, including the y scale check, is rethrown as a single bad-world-file
                // exception.
                throw new Exception( Strings.BadWorldFile, ex );
            }
            finally
            {
                //close readers
                if(worldReader != null)
                {
                    worldReader.Close();
                }
            }
        }
        #endregion

    }//class WorldFile
}
