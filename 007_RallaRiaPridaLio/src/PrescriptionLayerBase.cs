using System;
using System.Windows.Forms;
using RallaRia.UnitSystem;
using RallaRia.GISGeneral;
using RallaRia.RepresentationSystem;

namespace RallaRia.PridaLio
{
    /// <summary>
    /// Several members share a value: LegacyOff and RCDOutOfField are both 0xFF, so an 0xFF cell
    /// reads as either depending on which convention the grid uses. Converting a value back to a
    /// name is ambiguous for 0xFF.
    /// </summary>
    public enum GridIndex
    {
        LegacyOff = 0xFF,
        LegacyOutOfField = 0xFE,
        RCDOutOfField = 0xFF
    }
    
    /// <summary>
    /// The PrescriptionLayerBase class stores the data defined in the RCD's PrescriptionLayerBase table
    /// </summary>
    public class PrescriptionLayerBase
    {
        #region Fields and Properties
        /// <summary>
        /// Every field below is copied one for one in CopyTo. A field added here must be added
        /// there too, or clones will silently keep the default value.
        /// </summary>
        private DateTime _storedPrescriptionLayerLastModified;
        private Guid _storedPrescriptionLayerSourceNode;
        private Guid _storedPrescriptionLayerErid;
        private string _storedPrescriptionLayerName;

        private DateTime _storedTimeStamp;

        private Guid _storedPrescriptionFieldErid;
        private Guid _storedCropInputErid;

        private double _storedDefaultRateAmount;
        private string _storedDefaultRateUnit;
        private int _storedDefaultRateRepresentation;

        private double _storedGPSLossRateAmount;
        private string _storedGPSLossRateUnit;
        private int _storedGPSLossRateRepresentation;

        private string _storedPrescriptionFileName;
        private double _storedPrescriptionXMax;
        private double _storedPrescriptionXMin;
        private double _storedPrescriptionYMax;
        private double _storedPrescriptionYMin;

        /// <summary>
        /// CopyTo copies the spatial value by reference, so a clone made through CopyTo shares
        /// the same spatial value instance.
        /// </summary>
        private SpatialValue _spatialValue;
        #endregion

        #region Constructors

        /// <summary>
        /// Creates a PrescriptionLayer with the specified values
        /// </summary>
        /// <param name="dataRow">The datarow passed from the input data grid</param>
        /// <param name="extent">The extent of the prescription file</param>
        internal PrescriptionLayerBase(DataGridViewRow dataRow, GisExtent extent)
        {
            // The row cells are read by fixed column names. A grid without chRxName,
            // chDefaultRate, chLossofGPSRate or chRxColumn, or with a null cell in one of them,
            // makes construction throw.
            InitializeFromRow(dataRow, extent);
        }

        /// <summary>
        /// This leaves every field at its default value. Such an instance holds nothing useful
        /// until CopyTo or the protected setters fill it.
        /// </summary>
        internal PrescriptionLayerBase() { }
        #endregion

        #region Public Methods

        /// <summary>
        /// This is a field-by-field copy into an existing instance rather than a new object.
        /// Strings and Guids are immutable; the spatial value is shared by reference with this
        /// instance. A null target throws on the first assignment.
        /// </summary>
        public void CopyTo(PrescriptionLayerBase clonedValue)
        {
            clonedValue._storedPrescriptionLayerLastModified = _storedPrescriptionLayerLastModified;
            clonedValue._storedPrescriptionLayerSourceNode = _storedPrescriptionLayerSourceNode;
            clonedValue._storedPrescriptionLayerErid = _storedPrescriptionLayerErid;
            clonedValue._storedPrescriptionLayerName = _storedPrescriptionLayerName;

            clonedValue._storedTimeStamp = _storedTimeStamp;

            clonedValue._storedPrescriptionFieldErid = _storedPrescriptionFieldErid;
            clonedValue._storedCropInputErid = _storedCropInputErid;

            clonedValue._storedDefaultRateAmount = _storedDefaultRateAmount;
            clonedValue._storedDefaultRateUnit = _storedDefaultRateUnit;
            clonedValue._storedDefaultRateRepresentation = _storedDefaultRateRepresentation;

            clonedValue._storedGPSLossRateAmount = _storedGPSLossRateAmount;
            clonedValue._storedGPSLossRateUnit = _storedGPSLossRateUnit;
            clonedValue._storedGPSLossRateRepresentation = _storedGPSLossRateRepresentation;

            clonedValue._storedPrescriptionFileName = _storedPrescriptionFileName;
            clonedValue._storedPrescriptionXMax = _storedPrescriptionXMax;
            clonedValue._storedPrescriptionXMin = _storedPrescriptionXMin;
            clonedValue._storedPrescriptionYMax = _storedPrescriptionYMax;
            clonedValue._storedPrescriptionYMin = _storedPrescriptionYMin;

            clonedValue._spatialValue = _spatialValue;
        }
        #endregion

        #region Internal Methods

        /// <summary>
        /// Initializes the prescription layer properties from the given row
        /// </summary>
        /// <param name="templateRow">The prescription file layer data</param>
        /// <param name="extent">The extend of the prescription file</param>
        private void InitializeFromRow(DataGridViewRow templateRow, GisExtent extent)
        {
            // The last-modified time and the timestamp are taken from two separate DateTime.Now
            // calls. They may differ by a few ticks.
            _storedPrescriptionLayerLastModified = DateTime.Now;
            _storedPrescriptionLayerSourceNode = Program.RxConverterSourceNode;
            // Each construction gets a fresh identifier. Two layers built from the same row are
            // still distinct layers.
            _storedPrescriptionLayerErid = Guid.NewGuid();
            _storedPrescriptionLayerName = templateRow.Cells["chRxName"].Value.ToString();

            _storedTimeStamp = DateTime.Now;

            _storedPrescriptionFieldErid = Program.FieldErid;
            // The crop input starts as the empty Guid until a caller assigns one through
            // PrescriptionCropInputErid.
            _storedCropInputErid = new Guid("00000000-0000-0000-0000-000000000000");

            // double.Parse uses the current culture. A value entered as "1,5" is read differently
            // on a comma-decimal system than on a dot-decimal one. A non-numeric cell throws
            // FormatException.
            _storedDefaultRateAmount = double.Parse(templateRow.Cells["chDefaultRate"].Value.ToString());
            // Both rates take the unit and representation chosen for the whole program at this
            // moment, not values stored on the row. Later changes to the program's selection do
            // not update them.
            _storedDefaultRateUnit = Program.CurrentUnitOfMeasure.DomainID;
            _storedDefaultRateRepresentation = Program.CurrentRepresentation.DomainTag;

            _storedGPSLossRateAmount = double.Parse(templateRow.Cells["chLossofGPSRate"].Value.ToString());
            _storedGPSLossRateUnit = Program.CurrentUnitOfMeasure.DomainID;
            _storedGPSLossRateRepresentation = Program.CurrentRepresentation.DomainTag;

            // The file name is deliberately the same cell as the layer name, so the two start out
            // identical.
            _storedPrescriptionFileName = templateRow.Cells["chRxName"].Value.ToString();
            _storedPrescriptionXMax = extent.XMax;
            _storedPrescriptionXMin = extent.XMin;
            _storedPrescriptionYMax = extent.YMax;
            _storedPrescriptionYMin = extent.YMin;

            // The prescription column comes from the chRxColumn cell. The current unit is passed
            // for both unit arguments.
            _spatialValue = new SpatialValue(templateRow.Cells["chRxColumn"].Value.ToString(), Program.CurrentRepresentation, Program.CurrentUnitOfMeasure, Program.CurrentUnitOfMeasure);
        }

        #endregion

        #region Protected Fields and Properties

        /// <summary>
        /// This is kept protected so the derived class can expose the spatial value publicly as
        /// PrescriptionValue.
        /// </summary>
        protected SpatialValue PrescriptionSpatialValue
        {
            get { return _spatialValue; }
            set { _spatialValue = value; }
        }

        /// <summary>
        /// Gets or sets the timestamp on when the Prescription Layer was last modified
        /// </summary>
        protected DateTime PrescriptionLayerLastModified
        {
            get { return _storedPrescriptionLayerLastModified; }
            set { _storedPrescriptionLayerLastModified = value; }
        }

        /// <summary>
        /// Gets or sets the Prescription LayerSource Node's Erid
        /// </summary>
        protected Guid PrescriptionLayerSourceNode
        {
            get { return _storedPrescriptionLayerSourceNode; }
            set { _storedPrescriptionLayerSourceNode = value; }
        }

        /// <summary>
        /// Gets or sets the Prescription Layer's Erid 
        /// </summary>
        protected Guid PrescriptionLayerErid
        {
            get { return _storedPrescriptionLayerErid; }
            set { _storedPrescriptionLayerErid = value; }
        }

        /// <summary>
        /// Gets or sets the name of the data layer
        /// </summary>
        protected string PrescriptionLayerName
        {
            get { return _storedPrescriptionLayerName; }
            set { _storedPrescriptionLayerName = value; }
        }

        /// <summary>
        /// Gets or sets the timestamp on the Prescription Layer
        /// </summary>
        protected DateTime TimeStamp
        {
            get { return _storedTimeStamp; }
            set { _storedTimeStamp = value; }
        }

        /// <summary>
        /// Gets or sets the Prescription Field's Erid
        /// </summary>
        protected Guid PrescriptionFieldErid
        {
            get { return _storedPrescriptionFieldErid; }
            set { _storedPrescriptionFieldErid = value; }
        }

        /// <summary>
        /// Gets or sets the Crop Input's Erid
        /// </summary>
        protected Guid CropInputErid
        {
            get { return _storedCropInputErid; }
            set { _storedCropInputErid = value; }
        }

        /// <summary>
        /// Gets or sets the default rate amount for the data layer
        /// </summary>
        protected double DefaultRateAmount
        {
            get { return _storedDefaultRateAmount; }
            set { _storedDefaultRateAmount = value; }
        }

        /// <summary>
        /// Gets or sets the unit for the prescription layer default rate amount
        /// </summary>
        protected string DefaultRateUnit
        {
            get { return _storedDefaultRateUnit; }
            set { _storedDefaultRateUnit = value; }
        }

        /// <summary>
        /// Gets or sets the representation for the data layer default rate amount
        /// </summary>
        protected int DefaultRateRepresentation
        {
            get { return _storedDefaultRateRepresentation; }
            set { _storedDefaultRateRepresentation = value; }
        }

        /// <summary>
        /// Gets or sets the GPS Loss rate amount for the data layer
        /// </summary>
        protected double GPSLossRateAmount
        {
            get { return _storedGPSLossRateAmount; }
            set { _storedGPSLossRateAmount = value; }
        }

        /// <summary>
        /// Gets or sets the unit for the data layer GPS loss rate amount
        /// </summary>
        protected string GPSLossRateUnit
        {
            get { return _storedGPSLossRateUnit; }
            set { _storedGPSLossRateUnit = value; }
        }

        /// <summary>
        /// Gets or sets the representation for the data layer GPS Loss rate amount
        /// </summary>
        protected int GPSLossRateRepresentation
        {
            get { return _storedGPSLossRateRepresentation; }
            set { _storedGPSLossRateRepresentation = value; }
        }

        /// <summary>
        /// Gets or sets the url of the prescription file that imported as data layer
        /// </summary>
        protected string PrescriptionFileName
        {
            get { return _storedPrescriptionFileName; }
            set { _storedPrescriptionFileName = value; }
        }

        /// <summary>
        /// Gets or sets the Maximum latitude of the prescription file
        /// </summary>
        protected double PrescriptionXMax
        {
            get { return _storedPrescriptionXMax; }
            set { _storedPrescriptionXMax = value; }
        }

        /// <summary>
        /// Gets or sets the minimum latitude of the prescription file
        /// </summary>
        protected double PrescriptionXMin
        {
            get { return _storedPrescriptionXMin; }
            set { _storedPrescriptionXMin = value; }
        }

        /// <summary>
        /// Gets or sets the maximum longitude of the prescription file
        /// </summary>
        protected double PrescriptionYMax
        {
            get { return _storedPrescriptionYMax; }
            set { _storedPrescriptionYMax = value; }
        }

        /// <summary>
        /// Gets or sets the minimum longitude of the prescription file
        /// </summary>
        protected double PrescriptionYMin
        {
            get { return _storedPrescriptionYMin; }
            set { _storedPrescriptionYMin = value; }
        }
        #endregion
    }
}
