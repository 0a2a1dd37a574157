using System;
using System.Collections.Generic;
using RallaRia.GISGeneral;
using RallaRia.RepresentationSystem;

namespace RallaRia.PridaLio
{
    /// <summary>
    /// Range filter.
    /// valid when spatial value is within low and high range.
    /// </summary>
    public class RateRangeFilter : IRangeFilter, ISpatialFilter
    {
        #region Fields

        // maximum value of filter
        private double? _maximumValue;

        // maximum value inclusive indicator
        private bool _maximumInclusive;

        // minimum value of filter
        private double? _minimumValue;

        // minimum value inclusive indicator
        private bool _minimumInclusive = true;

        // column name
        private string _columnName = string.Empty;

        // filter string
        private string _filterString = string.Empty;

        // Representation
        private Representation _representation;

        // Column index in DataRow
        private int _columnIndex = -1;
        #endregion

        /// <summary>
        /// Constructor with parameters.
        /// </summary>
        /// <param name="moniker">Layer moniker.</param>
        /// <param name="legend">GisRangeLegend.</param>
        public RateRangeFilter(ILayerMoniker moniker, IGisRangedLegend legend)
        {
            #region precondition to check parameters
            // The owner is checked too because the moniker is later used to read spatial value
            // metadata, which needs an owning layer.
            if (moniker == null || moniker.Owner == null)
            {
                throw new ArgumentNullException("moniker");
            }
            if (legend == null)
            {
                throw new ArgumentNullException("legend");
            }
            #endregion

            // get representation
            _representation = RepresentationManager.Instance.Representations[legend.RepresentationId];
            // get spatialValueMetaData
            ISpatialValueMetaData spatialValueMetaData = moniker.GetSpatialValueMetaData(_representation);

            // Evaluate resolves this name to a column ordinal on first use, so it must match a
            // column in the rows being filtered.
            _columnName = spatialValueMetaData.ColumnName;

            _filterString = legend.GetJDSpatialQuery(moniker);

            _maximumInclusive = legend.IsMaxValueInclusive;
            // The bounds are stored as source values, in the unit the data column holds, so they
            // compare directly against raw row values.
            _maximumValue = legend.FilterMax.SourceValue;

            _minimumInclusive = legend.IsMinValueInclusive;

            _minimumValue = legend.FilterMin.SourceValue;
        }

        #region Public Properties
        /// <summary>
        /// Gets or sets minimum value inclusive.
        /// </summary>
        public bool MinimumInclusive
        {
            get { return _minimumInclusive; }
            set { _minimumInclusive = value; }
        }

        /// <summary>
        /// Gets or sets filter minimum value.
        /// </summary>
        public object MinimumValue
        {
            get { return _minimumValue; }
            set
            {
                // A VariableNumber contributes its source value. Any type not listed here is
                // silently ignored and the previous bound is kept.
                if (value is VariableNumber)
                {
                    VariableNumber rate = value as VariableNumber;
                    _minimumValue = rate.SourceValue;
                }
                else if (value is float || value is double || value is int)
                {
                    // Convert accepts a boxed float, double or int alike.
                    _minimumValue = Convert.ToDouble(value);
                }
            }
        }

        /// <summary>
        /// Gets or sets maximum value inclusive.
        /// </summary>
        public bool MaximumInclusive
        {
            get { return _maximumInclusive; }
            set { _maximumInclusive = value; }
        }

        /// <summary>
        /// Gets or sets filter maximum value.
        /// </summary>
        public object MaximumValue
        {
            get { return _maximumValue; }
            set
            {
                if (value is VariableNumber)
                {
                    VariableNumber rate = value as VariableNumber;
                    _maximumValue = rate.SourceValue;
                }
                else if (value is float || value is double || value is int)
                {
                    // Same conversion as the minimum: a boxed float, double or int converts here.
                    _maximumValue = Convert.ToDouble(value);
                }
            }
        }

        /// <summary>
        /// Gets filter clause.
        /// </summary>
        public string FilterClause
        {
            get { return _filterString; }
        }

        /// <summary>
        /// gets column Name for attribute
        /// </summary>
        public string ColumnName
        {
            get { return _columnName; }
        }

        /// <summary>
        /// Gets GisExtent for this filter.
        /// </summary>
        /// <returns>GisExtent.</returns>
        public GisExtent? Extent
        {
            // The filter is purely attribute based, so it supplies no extent and no shapes to
            // restrict by geometry.
            get { return null; }
        }

        /// <summary>
        /// Gets list of IGisShape.
        /// </summary>
        /// <returns>List of IGisShape.</returns>
        public List<IGisShape> Shapes
        {
            get { return null; }
        }

        /// <summary>
        /// Gets Representation.
        /// </summary>
        public Representation Representation
        {
            get { return _representation; }
        }

        /// <summary>
        /// Gets filtering Low value.
        /// </summary>
        public double? LowValue
        {
            get { return _minimumValue; }
        }

        /// <summary>
        /// Gets filtering High value.
        /// </summary>
        public double? HighValue
        {
            get { return _maximumValue; }
        }

        /// <summary>
        /// Gets or sets column index in DataRow.
        /// </summary>
        public int ColumnIndex
        {
            get { return _columnIndex; }
            set { _columnIndex = value; }
        }
        #endregion

        /// <summary>
        /// Evaluate filter.
        /// </summary>
        /// <param name="dataRow">DataRow.</param>
        /// <returns>True if valid.</returns>
        public virtual bool Evaluate(SpatialRow dataRow)
        {
            // The ordinal is looked up once and cached. Reset clears it, so a filter reused
            // against a table with a different column order must be reset first.
            if (ColumnIndex == -1)
            {
                ColumnIndex = dataRow.Table.Columns[ColumnName].Ordinal;
            }
            // A row with a null rate never matches any range.
            if (!dataRow.IsNull(ColumnIndex))
            {
                // retrieve valid double value
                double value = dataRow.GetTypedValue<double>(ColumnIndex);
                // Comparing with a null bound yields false, so a missing minimum or maximum
                // rejects every row rather than leaving that side open. Example: with min 10
                // inclusive and max 20 exclusive, 10 passes and 20 fails.
                bool checkPassed = MinimumInclusive ? value >= LowValue : value > LowValue;
                if (checkPassed)
                {
                    checkPassed = MaximumInclusive ? value <= HighValue : value < HighValue;
                }
                return checkPassed;
            }
            // DataRow doesn't have the watched column value, return false
            return false;
        }

        #region Interface implementation

        /// <summary>
        /// Sets cascaded filter.
        /// </summary>
        /// <param name="nextFilter">next filter.</param>
        /// <param name="spatialOperator">SpatialLogicalOperators.</param>
        public void SetCascadedFilter(ISpatialFilter nextFilter,
            SpatialLogicalOperators spatialOperator)
        {
            // Cascaded filters are not supported.
            throw new NotSupportedException();
        }

        /// <summary>
        /// determine the query columns by checking column name
        /// </summary>
        /// <param name="layer">IGisLogicalLayer</param>
        public void DetermineColumns(IGisLogicalLayer layer)
        { }
        #endregion
        #region ISpatialFilter Members


        /// <summary>
        /// get the ISpatialFilter instance for 'and' operator
        /// </summary>
        public ISpatialFilter AndFilter
        {
            get { return null; }
        }

        /// <summary>
        /// get the ISpatialFilter instance for 'or' operator
        /// </summary>
        public ISpatialFilter OrFilter
        {
            get { return null; }
        }

        /// <summary>
        /// reset 
        /// </summary>
        public void Reset()
        {
            // reset the column index
            _columnIndex = -1;
        }
        #endregion
    }
}
