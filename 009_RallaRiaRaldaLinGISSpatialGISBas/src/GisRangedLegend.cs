using System;
using System.Text;
using System.Globalization;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Collections;

using RallaRia.GISGeneral;
using RallaRia.UnitSystem;
using RallaRia.RepresentationSystem;
using RallaRia.Exceptions;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
	/// <summary>
	/// Lightweight legend class
	/// </summary>
	public class GisRangedLegend : IGisRangedLegend, ICloneable
	{
        #region Data

        /// <summary>
		/// gis pattern, default solid
		/// </summary>
		private LayerPattern _pattern = LayerPattern.Solid;
		
		/// <summary>
		/// show label position for the map shape
		/// </summary>
		private LabelPosition _labelPosition = LabelPosition.Center;

		/// <summary>
		/// legend's min value stored in source(who generate it) unit instead of representation's source unit
		/// </summary>
		private double _minimumSourceValue;
		
		/// <summary>
		/// legend's max value stored in source(who generate it) unit instead of representation's source unit
		/// </summary>
		private double _maximumSourceValue;

		/// <summary>
		/// flag to indicate if include the minimum value when filtering shape by legend, default true
		/// </summary>
		private bool _isMinimumValueInclusive = true;

		/// <summary>
		/// flag to indicate if include the maximum value when filtering shape by legend, default false
		/// </summary>
		private bool _isMaximumValueInclusive;

		/// <summary>
		/// pen width for display
		/// </summary>
		private int _penWidth = 3;

		/// <summary>
		/// representation id
		/// </summary>
		private int _representationId;

		/// <summary>
		/// filter on max value
		/// </summary>
		private VariableNumber _maximum;

		/// <summary>
		/// filter on min value 
		/// </summary>
		private VariableNumber _minimum;

		/// <summary>
		/// legend color
		/// </summary>
		private Color _color;

		/// <summary>
		/// source value's unit of measure
		/// </summary>
		private UnitOfMeasure _sourceUnitOfMeasure;		

		/// <summary>
		/// target value's unit of measure
		/// </summary>
		private UnitOfMeasure _targetUnitOfMeasure;

		/// <summary>
		/// Layer pen
		/// </summary>
		private LayerPen _pen;
		#endregion

		#region IGisRangedLegend Members

		/// <summary>
		/// Legend color
		/// </summary>
		public Color LegendColor
		{
			get
			{	
				return _color; 
			}
			set
			{	
				_color = value; 
			}
		}

		/// <summary>
		/// Layer Pattern
		/// </summary>
		public LayerPattern Pattern
		{
			get
			{
				return _pattern; 
			}
			set
			{	
				_pattern = value; 
			}
		}

		/// <summary>
		/// pen width for displaying
		/// </summary>
		public int Width
		{
			get
			{	
				return _penWidth; 
			}
			set
			{
				if (value < 0)
				{
					ExceptionManager.Throw(new ArgumentOutOfRangeException("Width"));
				}

				_penWidth = value; 
			}
		}

		/// <summary>
		/// Layer pen
		/// </summary>
		public LayerPen Pen
		{
			get 
			{ 
				return _pen; 
			}
			set 
			{ 
				_pen = value; 
			}
		}

		/// <summary>
		/// label position when displaying
		/// </summary>
		public LabelPosition ShapeLabelPosition
		{
			get
			{	
				return _labelPosition; 
			}
			set
			{	
				_labelPosition = value; 
			}
		}
        
		/// <summary>
		/// minimum filter 
		/// </summary>
		public VariableNumber FilterMin
		{
			get
			{	
				return _minimum; 
			}
			set
			{	
				_minimum = value; 
			}
		}

		/// <summary>
		/// maximum filter
		/// </summary>
		public VariableNumber FilterMax
		{
			get
			{	
				return _maximum; 
			}
			set
			{	
				_maximum = value;
			}
		}

		/// <summary>
		/// flag to indicate if min value is inclusive when filtering shape by legend
		/// </summary>
		public bool IsMinValueInclusive
		{
			get
			{
				return _isMinimumValueInclusive; 
			}
			set
			{
				_isMinimumValueInclusive = value; 
			}
		}
		
		/// <summary>
		/// flag to indicate if max value is inclusive when filtering shape by legend
		/// </summary>
		public bool IsMaxValueInclusive
		{
			get
			{
				return _isMaximumValueInclusive; 
			}
			set
			{
				_isMaximumValueInclusive = value;
			}
		}

		/// <summary>
		/// representation id
		/// </summary>
		public int RepresentationId
		{
			get
			{	
				return _representationId; 
			}	   
			set
			{
				_representationId = value;
			}
		}

		/// <summary>
		/// source value's unit of measure
		/// </summary>
		public UnitOfMeasure SourceUnitOfMeasure
		{
			get
			{
				return _sourceUnitOfMeasure;
			}
			set
			{
				_sourceUnitOfMeasure = value;
			}
		}

		/// <summary>
		/// target value's unit of measure
		/// </summary>
		public UnitOfMeasure TargetUnitOfMeasure
		{
			get
			{
				return _targetUnitOfMeasure;
			}
			set
			{
				_targetUnitOfMeasure = value;
			}
		}

		/// <summary>
		/// Set legend's values
		/// </summary>
		/// <param name="minimumValue">min</param>
		/// <param name="minimumValueInclusive">inclusive or not</param>
		/// <param name="maximumValue">max</param>
		/// <param name="maximumValueInclusive">inclusive or not</param>
		/// <param name="representationId">representation id</param>
		/// <param name="sourceUnitOfMeasure">source unit of measure</param>
		public void SetValues(double minimumValue, bool minimumValueInclusive, double maximumValue, bool maximumValueInclusive, int representationId, UnitOfMeasure sourceUnitOfMeasure)
		{
            SourceUnitOfMeasure = sourceUnitOfMeasure;
			//target uom is the same as source uom( the incoming one)
			TargetUnitOfMeasure = SourceUnitOfMeasure;
			RepresentationId = representationId;
			IsMinValueInclusive = minimumValueInclusive;
			IsMaxValueInclusive = maximumValueInclusive;

			//create a VariableNumber to store UOM info
			FilterMin = new VariableNumber(RepresentationId, SourceUnitOfMeasure, minimumValue);
			FilterMax = new VariableNumber(RepresentationId, SourceUnitOfMeasure, maximumValue);

			//target value = source value
			_minimumSourceValue = minimumValue;
			_maximumSourceValue = maximumValue;
		}

		/// <summary>
		/// update min value with a given value and unit of measure, this function will use
		/// the new min value to update source value
		/// </summary>
		/// <param name="minimumTargetValue">new min value</param>
		/// <param name="targetUnitOfMeasure">the unit of measure</param>
		public void UpdateMinimumValue(double minimumTargetValue, 
											 UnitOfMeasure targetUnitOfMeasure)
		{
			//use a BaseNumber to convert between source and target unit
			BaseNumber quantity = new BaseNumber(minimumTargetValue, targetUnitOfMeasure);
			//target uom is the trgeting map's uom
			quantity.TargetUnitOfMeasure = SourceUnitOfMeasure;
            
			//set new
			FilterMin = new VariableNumber(RepresentationId, SourceUnitOfMeasure, quantity.TargetValue);
			FilterMin.TargetUnitOfMeasure = targetUnitOfMeasure;

			//update internal storage
			_minimumSourceValue = quantity.TargetValue;
		}

		/// <summary>
		/// update max value with a given value and unit of measure, this function will use
		/// the new max value to update source value
		/// </summary>
		/// <param name="maximumTargetValue">max value</param>
		/// <param name="targetUnitOfMeasure">the unit of measure</param>
        public void UpdateMaximumValue(double maximumTargetValue, 
											 UnitOfMeasure targetUnitOfMeasure)
		{
			//use a BaseNumber to convert between source and target unit
			BaseNumber quantity = new BaseNumber(maximumTargetValue, targetUnitOfMeasure);
			//target uom is the trgeting map's uom
			quantity.TargetUnitOfMeasure = SourceUnitOfMeasure;

			//set new
			FilterMax = new VariableNumber(RepresentationId, SourceUnitOfMeasure, quantity.TargetValue);
			FilterMax.TargetUnitOfMeasure = targetUnitOfMeasure;
			
			//update internal storage
			_maximumSourceValue = quantity.TargetValue;
		}


		/// <summary>
		/// get query string for a certain column
		/// </summary>
		/// <param name="attributeName">attribute name in shape file</param>
		/// <param name="ignorePart">which bound of the range to leave out</param>
		/// <returns>query string</returns>
		internal string GetObdatecQuery(string attributeName, LegendRule ignorePart)
		{
			StringBuilder query = new StringBuilder();

			if (ignorePart != LegendRule.IgnoreMinimum)
			{
				query.AppendFormat(CultureInfo.InvariantCulture, "{0} {1} {2}",
					attributeName,
					_isMinimumValueInclusive ? ">=" : ">",
					ToLegendString(_minimumSourceValue));
			}

			// An AND is written only when both bounds are present; with IgnoreMinimum the query
			// starts with a space, e.g. " Depth < 5".
			if (ignorePart == LegendRule.IgnoreNeither)
			{
				query.AppendFormat(CultureInfo.InvariantCulture, " AND ");
			}
            
			if (ignorePart != LegendRule.IgnoreMaximum)
			{
				query.AppendFormat(CultureInfo.InvariantCulture, " {0} {1} {2}",
					attributeName,
					_isMaximumValueInclusive ? "<=" : "<",
					ToLegendString(_maximumSourceValue));
			}

			//add the shaping
			Regex r = new Regex("Distance", RegexOptions.IgnoreCase | RegexOptions.CultureInvariant);
			Match m = r.Match(query.ToString());
			if(m.Success)
			{
				query.Append(" AND Distance > 0");
			}

            return query.ToString();
		}

		/// <summary>
		/// returns the GisRangedLegend query string
		/// </summary>
		/// <param name="moniker"></param>
		/// <param name="ignorePart"></param>
		/// <returns></returns>
		internal string GetObdatecQuery(ILayerMoniker moniker, LegendRule ignorePart)
		{
			return GetObdatecQuery(moniker.Column, ignorePart);
		}

		/// <summary>
		/// color string in format: min,max,$BBGGRR 
		/// </summary>
		/// <returns>color string in obdatec sys. for this legend band</returns>
		internal string GetObdatecQueryPixel()
		{
			StringBuilder queryStr = new StringBuilder();
			// Colours are written as BGR hex with no zero padding, e.g. R=255, G=0, B=0 gives
			// "ff".
			long legendLongColor = ((long)LegendColor.B<<16 | (long)LegendColor.G<<8 | (long)LegendColor.R) & 0x00ffffff;
			string strHexColor = Convert.ToString(legendLongColor, 16);
			queryStr.AppendFormat(CultureInfo.InvariantCulture, "{0},{1},${2}", 
				ToLegendString(_minimumSourceValue),
				ToLegendString(_maximumSourceValue),
				strHexColor);
            
			return queryStr.ToString();
		}

		/// <summary>
		/// spatial query including both bounds
		/// </summary>
		/// <param name="moniker"></param>
		/// <returns></returns>
		public string GetJDSpatialQuery(ILayerMoniker moniker)
		{
			return GetObdatecQuery(moniker.Column, LegendRule.IgnoreNeither);
		}

		/// <summary>
		/// Formats a double value for use in a legend query. Values whose round-trip
		/// form uses an exponent are written with 17 fixed decimal digits.
		/// </summary>
		/// <param name="value">value to format</param>
		/// <returns>string value of the value</returns>
		public static string ToLegendString(double value)
		{
			//use invariant culture, not system culture 
			NumberFormatInfo nfi = CultureInfo.InvariantCulture.NumberFormat.Clone() as NumberFormatInfo;

			if (nfi == null)
			{
				ExceptionManager.Throw(new ApplicationException(Strings.NoNumberFormatInfo));
			}

			// The "R" format keeps the full precision of the value; exponent forms such as 1E-05
			// are rewritten as fixed-point decimals, so the query parser gets plain digits.
			string legendString = value.ToString("R", nfi);
			int index = legendString.IndexOf("E", StringComparison.InvariantCultureIgnoreCase);

			// If index is less than 0, there's no "E" present in the string, return value
			if (index < 0)
			{
				return legendString;
			}

			nfi.NumberDecimalDigits = 17;
			return value.ToString("F17", nfi);
		}
        #endregion
		#region ICloneable Members

		/// <summary>
		/// for deep copy
		/// </summary>
		/// <returns>a deep copy of this legend</returns>
		public object Clone()
		{
			GisRangedLegend legend = new GisRangedLegend();
			legend.LegendColor = this.LegendColor;
			legend.Pattern = this.Pattern;
			// The pen and the unit objects are shared with the copy, not duplicated.
			legend.Pen = this.Pen;
			legend.Width = this.Width;
			legend.IsMinValueInclusive = this.IsMinValueInclusive;
			legend.IsMaxValueInclusive = this.IsMaxValueInclusive;
			legend.RepresentationId = this.RepresentationId;
			legend.SourceUnitOfMeasure = this.SourceUnitOfMeasure;
			legend.TargetUnitOfMeasure = this.TargetUnitOfMeasure;
			legend.FilterMin = new VariableNumber(this.RepresentationId, 
										 this.SourceUnitOfMeasure, 
										 this.FilterMin.SourceValue);
			legend.FilterMin.TargetUnitOfMeasure = this.FilterMin.TargetUnitOfMeasure;
			legend.FilterMax = new VariableNumber(this.RepresentationId, 
				this.SourceUnitOfMeasure, 
				this.FilterMax.SourceValue);

			legend.FilterMax.TargetUnitOfMeasure = this.FilterMax.TargetUnitOfMeasure;
			// The cached values come from FilterMin and FilterMax, so a clone drops any difference
			// between these and the cached fields.
			legend._minimumSourceValue = this.FilterMin.SourceValue;
			legend._maximumSourceValue = this.FilterMax.SourceValue;
			legend.ShapeLabelPosition = this.ShapeLabelPosition;

			return legend;
		}

		#endregion
	} //GisRangedLebel class

	/// <summary>
	/// Comparer for legend
	/// </summary>
	public class LegendComparer : IComparer
	{
		#region IComparer Members

		/// <summary>
		/// compare two legend
		/// </summary>
		/// <param name="firstObject"></param>
		/// <param name="secondObject"></param>
		/// <returns></returns>
		public int Compare(object firstObject, object secondObject)
		{
			IGisRangedLegend firstLegend = firstObject as IGisRangedLegend;
			IGisRangedLegend secondLegend = secondObject as IGisRangedLegend;
  
			//begin
			if (firstLegend == null && secondLegend == null)
			{
				return 0;
			}

			if (firstLegend == null)
			{
				return -1;
			}

			if (secondLegend == null)
			{
				return 1;
			}

			// Equal ranges compare equal; touching or separate ranges are ordered by position, and
			// overlapping ranges are ordered by their minimum. Both filters must be set, or this
			// throws.
			if (firstLegend.FilterMax.SourceValue == secondLegend.FilterMax.SourceValue &&
				firstLegend.FilterMin.SourceValue == secondLegend.FilterMin.SourceValue)
			{
				return 0;
			}
			else if (firstLegend.FilterMax.SourceValue <= secondLegend.FilterMin.SourceValue)
			{
				return -1;
			}
				//the margin is considered
			else if (secondLegend.FilterMax.SourceValue <= firstLegend.FilterMin.SourceValue)
			{
				return 1;
			}
			else if (secondLegend.FilterMin.SourceValue <= firstLegend.FilterMin.SourceValue)
			{
				return 1;
			}
			else
			{
				return -1;
			}
		}

		#endregion
	}//end of class

   
	#region LegendCollection

	/// <summary>
	/// Lightweight legend collection
	/// </summary>
	public class GisRangedLegendCollection : CollectionBase, IGisRangedLegendCollection
	{
		private string _templateName;

		/// <summary>
		/// the LegendTemplate name
		/// </summary>
		public string TemplateName
		{
			get
			{
				return _templateName;
			}
			set
			{
				_templateName = value;
			}
		}

		/// <summary>
		/// Clear	
		/// </summary>
		public void Clear()
		{
			//call parent method
			this.List.Clear();
		}

		/// <summary>
		/// Add New Range Legend
		/// </summary>
		/// <returns> newly added IGisRangedLegend instance</returns>
		public IGisRangedLegend AddNew()
		{
			//get new one
			GisRangedLegend legend = new GisRangedLegend();

			//add it to last
			this.List.Add(legend);

			return legend; 
		}

        /// <summary>
        /// Add Existing Legend
        /// </summary>
        /// <param name="legend">Ranged Legend</param>
        public void AddExisting(IGisRangedLegend legend)
        {
            this.List.Add(legend);
        }

		/// <summary>
		/// Returns the legend at a specific location in the legend collection
		/// </summary>
		/// <param name="index">Index of the desired ranged legend</param>
		/// <returns>Ranged Legend</returns>
		public IGisRangedLegend GetAt(int index)
		{
			//handling boundray case
			//begin
			if (index < this.List.Count)
			{	
				// A negative index is not caught here and throws from the list.
				return (GisRangedLegend)this.List[index]; 
			}
			else
			{
				return null; 
			}
		}

		/// <summary>
		/// Remove a ranged legend
		/// </summary>
		/// <param name="legend">ranged legend</param>
		public void Remove(IGisRangedLegend legend)
		{
			//call parent method
			this.List.Remove(legend);
		}

		/// <summary>
		/// inserts a IGisRangedLegend at a specific location in the collection
		/// </summary>
		/// <param name="index">Index of the newly inserted legend</param>
		public IGisRangedLegend InsertNew(int index)
		{
			//handling boundary case, index <= this.List.Count
			//begin
			if (index <= this.List.Count)
			{
				GisRangedLegend legend = new GisRangedLegend();

				//call parent
				this.List.Insert(index, legend);

				return legend;
			}
			else
			{
				return null;
			}
		}

		/// <summary>
		/// Sort all IGisRangedLegend according to filter values
		/// </summary>
		/// <param name="ascending"></param>
		public void SortLegend(bool ascending)
		{
			//using ArrayList to sort
			ArrayList arrayList = new ArrayList(this.List);

			//sort it
			IComparer comparer = new LegendComparer();
			// Nulls sort first; after a reversal they come last.
			arrayList.Sort(comparer);

			//if not ascending
			if (!ascending)
			{	
				arrayList.Reverse(); 
			}

			//assgin back
			//call 
			this.List.Clear();
			for (int i = 0; i < arrayList.Count; i++)
			{
				this.List.Add(arrayList[i]);
			}
		}
	} //end of class
	#endregion

}
