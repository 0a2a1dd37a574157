using System;
using System.Collections.Generic;
using RallaRia.UnitSystem;
using RallaRia.GISGeneral;
using RallaRia.RepresentationSystem;
using RallaRia.Geometry;
using RallaRia.EquipmentInterface.SpatialLibrary;
using System.Windows.Forms;
using System.Globalization;
using System.Drawing;

namespace RallaRia.PridaLio
{
    /// <summary>
    /// The PrescriptionLayer class stores the data defined in the PrescriptionData and PrescriptionMetaData
    /// tables in the RCD and contains code to bridge the gap between data stored in RCD tables and not storable
    /// in the RCD directory structure.
    /// 
    /// </summary>
    public class PrescriptionLayer : PrescriptionLayerBase, ILayerOwner
    {
        #region Fields and Properties
        public const string AreaColumnName = "JDRxArea";
        public const string GeometryTypeColumnName = "GeometryType";
        public const string PolygonGeometryColumnName = "Geometry";
        /// <summary>
        /// others are considered 14 decimal places
        /// </summary>
        private static readonly int _otherDecimals = 14;

        private IGisLogicalLayer _logicalLayer;
        private SpatialValue _areaSpatialValue;
        private List<VariableNumber> _rates = new List<VariableNumber>();
        private SpatialDataTable _spatialDataTable = new SpatialDataTable();

        /// <summary>
        /// Gets or sets the translated prescription data recodes
        /// </summary>
        public SpatialDataTable PrescriptionSpatialDataTable
        {
            get { return _spatialDataTable; }
            set { _spatialDataTable = value; }
        }

        /// <summary>
        /// Gets or sets the data layer Prescription Spatial Value
        /// </summary>
        public SpatialValue PrescriptionValue
        {
            get { return PrescriptionSpatialValue; }
            set { PrescriptionSpatialValue = value; }
        }

        /// <summary>
        /// Gets or sets unique identifier for Prescription data layer
        /// </summary>
        public Guid Erid
        {
            get { return PrescriptionLayerErid; }
            set { PrescriptionLayerErid = value; }
        }

        /// <summary>
        ///Gets or sets  Source Node of the prescription's data layer
        /// </summary>
        public Guid SourceNode
        {
            get { return PrescriptionLayerSourceNode; }
            set { PrescriptionLayerSourceNode = value; }
        }

        /// <summary>
        /// Gets or sets  last modified date of the prescription's data layer
        /// </summary>
        public DateTime LastModified
        {
            get { return PrescriptionLayerLastModified; }
            set { PrescriptionLayerLastModified = value; }
        }

        /// <summary>
        /// Gets or sets the name of the prescription's data layer
        /// </summary>
        public string Name
        {
            get { return PrescriptionLayerName; }
            set { PrescriptionLayerName = value; }
        }

        /// <summary>
        /// Gets or sets the Erid of the crop planted in the prescription's data layer
        /// </summary>
        public Guid PrescriptionCropInputErid
        {
            get { return CropInputErid; }
            set { CropInputErid = value; }
        }

        /// <summary>
        /// Gets or sets list of all rate availbale in the prescription data layer
        /// </summary>
        public List<VariableNumber> Rates
        {
            get { return _rates; }
            set { _rates = value; }
        }

        /// <summary>
        /// Gets or sets the default rate for the prescription's data layer
        /// </summary>
        public VariableNumber DefaultRate
        {
            get
            {
                // The amount goes out to an invariant-culture string and straight back, so the
                // round trip does not depend on the machine's decimal separator.
                IFormatProvider numberFormatProviderLocalToCurrentSystem = NumberFormatInfo.InvariantInfo;

                // The unit lookup is keyed by the stored domain ID. An ID missing from the unit
                // manager fails here rather than when the rate is set.
                BaseNumber rateValue = new BaseNumber(
                    Convert.ToDouble(DefaultRateAmount.ToString(numberFormatProviderLocalToCurrentSystem), numberFormatProviderLocalToCurrentSystem),
                    UnitSystemManager.Instance.UnitOfMeasures[DefaultRateUnit]);

                return new VariableNumber(DefaultRateRepresentation, rateValue);
            }
            set
            {
                // A null or IsNull rate is rejected before anything is stored, so a failed set
                // leaves the previous rate in place.
                if (value == null || value.IsNull)
                    throw new ArgumentNullException("DefaultRate");
                if (value.Representation == null)
                    throw new ArgumentNullException("DefaultRateRepresentation");

                // Only the sixteen seed-rate and application-rate representations are accepted,
                // compared case-insensitively. Any other representation throws and stores nothing.
                if (!(string.Compare(value.Representation.DomainID, "vrSeedRateMassMetered", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateMassMeasured", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateMassControl", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateMassTarget", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateSeedsMetered", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateSeedsMeasured", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateSeedsControl", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateSeedsTarget", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateMassMetered", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateMassMeasured", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateMassControl", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateMassTarget", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateVolumeMetered", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateVolumeMeasured", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateVolumeControl", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateVolumeTarget", true, CultureInfo.InvariantCulture) == 0))
                    throw new ArgumentOutOfRangeException("DefaultRateRepresentation");

                // The value passes through decimal so it is rounded to 14 places. For example,
                // 12.300000000000001 becomes 12.3. Convert.ToDecimal throws OverflowException for
                // NaN, infinity, or magnitudes beyond the decimal range.
                DefaultRateAmount = (double)Math.Round(Convert.ToDecimal(value.SourceValue), _otherDecimals);
                // The source unit is stored as given, not the program's current unit, so the
                // getter rebuilds the rate in the unit it was set with.
                DefaultRateUnit = value.SourceUnitOfMeasure.DomainID;
                DefaultRateRepresentation = value.Representation.DomainTag;
            }
        }

        /// <summary>
        /// Gets or sets the GPS loss rate for the prescriptions data layer
        /// </summary>
        public VariableNumber GPSLossRate
        {
            get
            {
                IFormatProvider numberFormatProviderLocalToCurrentSystem = NumberFormatInfo.InvariantInfo;

                // This uses the same invariant-culture round trip and unit lookup as DefaultRate.
                BaseNumber lossRate = new BaseNumber(
                    Convert.ToDouble(GPSLossRateAmount.ToString(numberFormatProviderLocalToCurrentSystem), numberFormatProviderLocalToCurrentSystem),
                    UnitSystemManager.Instance.UnitOfMeasures[GPSLossRateUnit]);

                return new VariableNumber(GPSLossRateRepresentation, lossRate);
            }
            set
            {
                if (value == null || value.IsNull)
                    throw new ArgumentNullException("GPSLossRate");
                if (value.Representation == null)
                    throw new ArgumentNullException("GPSLossRateRepresentation");

                // This uses the same sixteen-representation whitelist as DefaultRate. Keep both
                // lists in step when one changes.
                if (!(string.Compare(value.Representation.DomainID, "vrSeedRateMassMetered", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateMassMeasured", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateMassControl", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateMassTarget", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateSeedsMetered", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateSeedsMeasured", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateSeedsControl", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrSeedRateSeedsTarget", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateMassMetered", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateMassMeasured", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateMassControl", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateMassTarget", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateVolumeMetered", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateVolumeMeasured", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateVolumeControl", true, CultureInfo.InvariantCulture) == 0)
                    && !(string.Compare(value.Representation.DomainID, "vrAppRateVolumeTarget", true, CultureInfo.InvariantCulture) == 0))
                    throw new ArgumentOutOfRangeException("GPSLossRateRepresentation");

                // The same 14-decimal rounding and decimal overflow rules apply here as in
                // DefaultRate.
                GPSLossRateAmount = (double)Math.Round(Convert.ToDecimal(value.SourceValue), _otherDecimals);
                GPSLossRateUnit = value.SourceUnitOfMeasure.DomainID;
                GPSLossRateRepresentation = value.Representation.DomainTag;
            }
        }
        #endregion

        #region Constructors

        /// <summary>
        /// Creates a PrescriptionLayer with the specified values
        /// </summary>
        /// <param name="dataRow">The datarow passed from the input data grid</param>
        /// <param name="extent">The extent of the prescription file</param>
        public PrescriptionLayer(DataGridViewRow dataRow, GisExtent extent)
            : base(dataRow, extent)
        { }
        #endregion

        #region ILayerOwner Members

        /// <summary>
        /// Gets the prescription logical layer
        /// </summary>
        public IGisLogicalLayer GetLogicalLayer()
        {
            // The raster layer is created on first request and then reused, so every caller shares
            // one logical layer per prescription.
            if (_logicalLayer == null)
                _logicalLayer = new PrescriptionRasterLayer(this);

            return _logicalLayer;
        }

        /// <summary>
        /// Gets the spatial value of a prescription based on rcd column name and representation
        /// </summary>
        public ISpatialValueMetaData GetSpatialValue(string columnPrefix, Representation representation)
        {
            if (representation == null) throw new ArgumentNullException("Representation");
            if (columnPrefix == null) throw new ArgumentNullException("columnPrefix");
            SpatialValue returnValue = null;

            // The prescription representation is checked first. If it is itself
            // vrSpatialFieldArea, the prescription value wins over the area column.
            if (PrescriptionValue.Representation.DomainTag == representation.DomainTag)
                returnValue = PrescriptionValue;
            else if (string.Compare(representation.DomainID, "vrSpatialFieldArea", StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                // The area value is created on first area request only. Until then
                // GetSpatialValues returns null in its second slot.
                if (_areaSpatialValue == null)
                    _areaSpatialValue = new SpatialValue(PrescriptionLayer.AreaColumnName, Program.CurrentRepresentation, Program.CurrentUnitOfMeasure, Program.CurrentUnitOfMeasure);
                returnValue = _areaSpatialValue;
            }

            // Returns null when the representation matches neither the prescription nor field
            // area.
            return returnValue;
        }

        /// <summary>
        /// Gets the spatial value of a prescription
        /// </summary>
        public ISpatialValueMetaData GetSpatialValue(string columnPrefix, SpatialValueType spatialValueType)
        {
            return null;
        }

        /// <summary>
        /// Opens the legends based on the rates for the given logical layer
        /// </summary>
        public void OpenLegends(IGisLogicalLayer logicalLayer)
        {
            Dictionary<string, Color> legendValuesCollection = new Dictionary<string, Color>();
            foreach (VariableNumber rate in _rates)
            {
                IGisRangedLegend tempLegend = logicalLayer.LegendCollection.AddNew();
                Color colorcode = GetRandomColor();
                // This retries until the colour is unused by earlier rates. Each rate therefore
                // gets a distinct colour, and the loop cannot end only if the bright colours run
                // out.
                while (legendValuesCollection.ContainsValue(colorcode)) 
                {
                    colorcode = GetRandomColor();
                }
                tempLegend.LegendColor = colorcode;
                // Each legend covers exactly one rate value, with equal inclusive minimum and
                // maximum.
                tempLegend.FilterMin = new VariableNumber(Program.CurrentRepresentation.DomainID, Program.CurrentUnitOfMeasure, rate.SourceValue);
                tempLegend.SetValues(rate.SourceValue, true, rate.SourceValue, true, Program.CurrentRepresentation.DomainTag, Program.CurrentUnitOfMeasure);

                // Keys are rate values as text. Duplicate rates in the list throw
                // ArgumentException on Add.
                legendValuesCollection.Add(rate.SourceValue.ToString(), tempLegend.LegendColor);
            }
            // Any earlier legend under this layer name is replaced, so reopening legends does not
            // fail on a duplicate key.
            if (Program.PrescriptionLegend.ContainsKey(this.Name))
                Program.PrescriptionLegend.Remove(this.Name);
            Program.PrescriptionLegend.Add(this.Name, legendValuesCollection);
        }

        /// <summary>
        /// Gets the spatial value based on the rcd column and representation
        /// </summary>
        public ISpatialValueMetaData GetSpatialValue(Representation representation)
        {
            if (representation == null) 
                throw new ArgumentNullException("Representation");
            
            return GetSpatialValue(PrescriptionValue.ColumnName, representation);
        }

        /// <summary>
        /// Code is not supported on prescription layers
        /// </summary>
        public void SaveLegends(IGisRangedLegendCollection legendCollection,
                                        VariableRepresentation representation, LogicalLayerType layerType, string columnName)
        {            
        }

        /// <summary>
        /// Layer is closing
        /// </summary>
        public void LayerIsClosing()
        {

        }

        /// <summary>
        /// Get the rcd data columns associated with this prescription. Including area if we have to calc it on the flay
        /// </summary>
        public ISpatialValueMetaData[] GetSpatialValues()
        {
            // This always returns two slots. The area slot is null until an area value has been
            // requested.
            return new ISpatialValueMetaData[2] { PrescriptionValue, _areaSpatialValue };
        }

        #endregion
        /// <summary>
        /// Get generated random color
        /// </summary>
        /// <returns>returns a random color</returns>
        private Color GetRandomColor()
        {
            // A new Random is created per call and is seeded from the clock. Quick successive
            // calls can repeat colours, which the caller's retry loop absorbs at the cost of extra
            // spins.
            Random colorRand = new Random();
            // Random.Next's upper bound is exclusive, so each channel ranges from 0 to 254.
            Color colorCode = Color.FromArgb(colorRand.Next(0, 255), colorRand.Next(0, 255), colorRand.Next(0, 255));
            while (colorCode.ToArgb() == Color.Black.ToArgb() || !CheckColorIsBright(colorCode))
            {
                colorCode = Color.FromArgb(colorRand.Next(0, 255), colorRand.Next(0, 255), colorRand.Next(0, 255));
            }

            return colorCode;
        }

        /// <summary> 
        /// checks whether the given color is white or near white color 
        /// </summary> 
        /// <returns>if it is near white then false</returns> 
        private bool CheckColorIsBright(Color color)
        { 
            //value of wite color
            double W, C, diff; 
            // The weights 299/587/114 give the perceived brightness. Integer division makes white
            // 255, since 255000/1000 = 255.
            W = ((Color.White.R * 299) + (Color.White.G * 587) + (Color.White.B * 114)) / 1000; 
            //value of user defined color
            C = ((color.R * 299) + (color.G * 587) + (color.B * 114)) / 1000; 
            //check contrast between colors
            diff = C - W; 
            diff = diff < 0 ? diff * -1 : diff; 
            //if the contrast is low then return false
            if (diff < 20) 
                return false; 
            return true;
        }
    }
}
