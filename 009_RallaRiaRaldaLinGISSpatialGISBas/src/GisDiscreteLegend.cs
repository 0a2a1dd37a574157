using System;
using System.Drawing;
using System.Collections;
using System.Globalization;

using RallaRia.GISGeneral;
using RallaRia.Collections;
using RallaRia.RepresentationSystem;
using RallaRia.Exceptions;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
	/// <summary>
	/// Legend for a discrete (category) value.
	/// </summary>
	public class GisDiscreteLegend : IGisDiscreteLegend, ICloneable
	{
        #region Data

        /// <summary>
		/// default denotes Solid Pattern
		/// </summary>
		private LayerPattern _pattern = LayerPattern.Solid;
		
		/// <summary>
		/// show label position
		/// </summary>
		private LabelPosition _labelPosition = LabelPosition.Center;

		/// <summary>
		/// layer id
		/// </summary>
		private int _layerOID = -1;
		
		/// <summary>
		/// label
		/// </summary>
		private string _label = string.Empty;

		/// <summary>
		/// filter
		/// </summary>
		private string _filterExpression = string.Empty;

		/// <summary>
		/// pen width for display
		/// </summary>
		private int _penWidth = 3;

		/// <summary>
		/// layer color
		/// </summary>
		private Color _color;

		/// <summary>
		/// variable area
		/// </summary>
		private VariableNumber _area;

		/// <summary>
		/// layer pen
		/// </summary>
		private LayerPen _pen;

		/// <summary>
		/// spatial layer id
		/// </summary>
		private int _spatialLayerOID;

		/// <summary>
		/// Show flag indicator
		/// </summary>
		private bool _showLabel = true;

		/// <summary>
		/// flag number
		/// </summary>
		private int _flagNumber;

		/// <summary>
		/// flag mode
		/// </summary>
		private string _flagMode = string.Empty;

		/// <summary>
		/// flag type's name
		/// </summary>
		private string _flagTypeName = string.Empty;

		/// <summary>
		/// if this legend is active or is inactive
		/// </summary>
		private bool _activeFlag;
        #endregion

		#region IGisDiscreteLegend Members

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
		/// show or hide the flag bullet
		/// </summary>
		public bool ShowLabel
		{
			get
			{	
				return _showLabel; 
			}
			set
			{	
				_showLabel = value; 
			}
		}

		/// <summary>
		/// flag number
		/// </summary>
		public int FlagNumber
		{
			get
			{	
				return _flagNumber; 
			}
			set
			{	
				_flagNumber = value; 
			}
		}

		/// <summary>
		/// flag mode
		/// </summary>
		public string FlagMode
		{
			get
			{	
				return _flagMode; 
			}
			set
			{	
				_flagMode = value; 
			}
		}

		/// <summary>
		/// flag type name
		/// </summary>
		public string FlagTypeName
		{
			get
			{	
				return _flagTypeName; 
			}
			set
			{	
				_flagTypeName = value; 
			}
		}

		/// <summary>
		/// label
		/// </summary>
		public string Label
		{
			get
			{	
				return _label; 
			}
			set
			{
				// A null label is ignored, so Label is never null and GetExpression can call
				// Replace safely.
				if (value != null)
				{
                    _label = value;					
				}
			}
		}

		/// <summary>
		/// filter string restricting shape selection
		/// </summary>
		public string FilterExpression
		{
			get
			{	
				return _filterExpression; 
			}
			set
			{	
				_filterExpression = value; 
			}
		}

		/// <summary>
		/// area
		/// </summary>
		public VariableNumber Area
		{
			get
			{	
				return _area; 
			}
			set
			{
				// A null area is ignored and the previous value is kept.
				if (value != null)
				{
					_area = value;
				}
			}
		}

		/// <summary>
		/// applications use this property and Area property to formulate a 
		/// filter and pass it through a mechanism like M_ApplyIntersection.Apply.
		/// </summary>
        /// <param name="attributeName">so this function will work only with .shp layer(vector layer), the attributeName must be provided</param>
		/// <returns>string</returns>
		public string GetExpression(string attributeName)
		{
            // Single quotes are doubled to escape them inside the SQL-style literal, e.g. O'Neil
            // becomes 'O''Neil'; the attribute name is double-quoted.
            string expression = string.Format(CultureInfo.InvariantCulture, "\"{0}\" {1} {2}", attributeName, "=", "'" + Label.Replace("'", "''") + "'");

			return expression;
		}

		/// <summary>
		/// layer ID 
		/// </summary>
		public int LayerOID
		{
			get
			{	
				return _layerOID; 
			}
			set
			{	
				_layerOID = value;
			}
		}

		/// <summary>
		/// is the discrete legend active 
		/// </summary>
		public bool ActiveFlag
		{
			get
			{	
				return _activeFlag; 
			}
			set 
			{	
				_activeFlag = value; 
			}
		}

		/// <summary>
		/// spatial layer id
		/// </summary>
		public int SpatialLayerOID
		{
			get
			{	
				return _spatialLayerOID; 
			}
			set
			{	
				_spatialLayerOID = value;
			}
		}
        #endregion

		#region ICloneable Members

		/// <summary>
		/// deep copy
		/// </summary>
		public object Clone()
		{
			GisDiscreteLegend legend = new GisDiscreteLegend();
			legend.LegendColor = this.LegendColor;
			legend.Label = this.Label;
			// The area object is shared with the copy. LayerOID, the flag fields and ActiveFlag
			// are not copied, so they fall back to their defaults.
			legend.Area = this.Area;
			legend.FilterExpression = this.FilterExpression;
			legend.Pattern = this.Pattern;
			legend.Pen = this.Pen;
			legend.SpatialLayerOID = this.SpatialLayerOID;
			legend.Width = this.Width;
			legend.ShowLabel = this.ShowLabel;
			legend.ShapeLabelPosition = this.ShapeLabelPosition;

			return legend;
		}
		#endregion
	}//end of class

	/// <summary>
	/// a collection
	/// </summary>
	internal class GisDiscreteLegendCollection : CollectionBase, IGisDiscreteLegendCollection
	{
		#region IGisDiscreteLegendCollection Members

		/// <summary>
		/// clear
		/// </summary>
		public void Clear()
		{
			//call parent method
			this.List.Clear();
		}

		/// <summary>
		/// add new, always success
		/// </summary>
		/// <returns>IGisDiscreteLegend</returns>
		public IGisDiscreteLegend AddNew()
		{
			//get new one
			GisDiscreteLegend legend = new GisDiscreteLegend();

			//add it to last
			this.List.Add(legend);

			return legend; 
		}


        /// <summary>
        /// Adds an existing discrete legend to the collection
        /// </summary>
        /// <param name="legend">Discrete legend</param>
        public void AddExisting(IGisDiscreteLegend legend)
        {
            this.List.Add(legend);
        }

		/// <summary>
		/// returns the discrete legend at a specific location
		/// </summary>
		/// <param name="index"></param>
		/// <returns></returns>
		public IGisDiscreteLegend GetAt(int index)
		{
			//handling boundray case
			//begin
			if (index < this.List.Count)
			{
				return (GisDiscreteLegend)this.List[index];
			}
			else
			{
				return null; 
			}
		}

		/// <summary>
		/// remove a discrete legend
		/// </summary>
		/// <param name="legend"></param>
		public void Remove(IGisDiscreteLegend legend)
		{
			//call parent method
			this.List.Remove(legend);
		}

		/// <summary>
		/// inserts a IGisDiscreteLegend at a specific location
		/// </summary>
		/// <param name="index"></param>
		public IGisDiscreteLegend InsertNew(int index)
		{
			//handling boundary case, index <= this.List.Count
			//begin
			if (index <= this.List.Count)
			{
				GisDiscreteLegend legend = new GisDiscreteLegend();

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
		/// sort  all IGisDiscreteLegend according to filter values
		/// </summary>
		/// <param name="ascending"></param>
		public void SortLegend(bool ascending)
		{
			//using ArrayList to sort
			ArrayList arrayList = new ArrayList(this.List);

			//sort it
			IComparer comparer = new LegendComparer();
			// LegendComparer casts to IGisRangedLegend, so discrete legends all become null to it
			// and compare equal; sorting does not reorder them by value.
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
		#endregion
	}//end of class
}
