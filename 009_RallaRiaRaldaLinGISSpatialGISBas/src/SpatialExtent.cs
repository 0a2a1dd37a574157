using System;

using RallaRia.GISGeneral;
using RallaRia.UnitSystem;
using RallaRia.GISGeneral.Interfaces;
using RallaRia.Exceptions;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
	/// <summary>
	/// GIS spatial extent class
	/// </summary>
	internal class SpatialExtent : ISpatialExtent
	{
		private GisExtent _extent;
		private bool _extentValid;
		private UnitOfMeasure _uom = UnitSystemManager.Instance.UnitOfMeasures["m"];
		private BaseNumber _north;
		private BaseNumber _south;
		private BaseNumber _east;
		private BaseNumber _west;
		private GisPoint _southWest;
		private GisPoint _northEast;
		private BaseNumber _width;
		private BaseNumber _height;

		/// <summary>
		/// internal constructor
		/// </summary>
		internal SpatialExtent(GisExtent extent)
		{
			_extent = extent;
			// Validity is computed once here from the extent passed in; IsNull reports this cached
			// flag, and the extent is never re-checked because Set and SetNull always throw.
			_extentValid = this.ChkExtent();

			// All four edges are wrapped in metres whatever the extent's own units are; no
			// conversion is applied, so the numbers are taken as metres as they stand.
			_north = new BaseNumber(extent.YMax, _uom);
			_south = new BaseNumber(extent.YMin, _uom);
			_east = new BaseNumber(extent.XMax , _uom);
			_west = new BaseNumber(extent.XMin, _uom);

			_southWest = new GisPoint(_west, _south);
			_northEast = new GisPoint(_east, _north);

			// Width and height are built even for an invalid extent, so they can be zero or
			// negative, e.g. XMin 10 and XMax 4 give a width of -6 m.
			_width = new BaseNumber(extent.XMax - extent.XMin, _uom);
			_height = new BaseNumber(extent.YMax - extent.YMin, _uom);
		}

		#region ISpatialExtent Members

		/// <summary>
		/// North coordinate
		/// </summary>
		public BaseNumber North
		{
			get
			{	
				return _north;
			}
		}

		/// <summary>
		/// South coordinate
		/// </summary>
		public BaseNumber South
		{
			get
			{	
				return _south; 
			}
		}

		/// <summary>
		/// East coordinate
		/// </summary>
		public BaseNumber East
		{
			get
			{	
				return _east; 
			}
		}

		/// <summary>
		/// West coordinate
		/// </summary>
		public BaseNumber West
		{
            get
            {
                return _west;
            }
		}

		/// <summary>
		/// South West corner
		/// </summary>
		public IPoint SouthWest
		{
			get
			{	
				return _southWest; 
			}
		}

		/// <summary>
		/// North East corner
		/// </summary>
		public IPoint NorthEast
		{
			get
			{	
				return _northEast; 
			}
		}

		/// <summary>
		/// Width
		/// </summary>
		public BaseNumber Width
		{
			get
			{	
				return _width; 
			}
		}

		/// <summary>
		/// Height
		/// </summary>
		public BaseNumber Height
		{
			get
			{	
				return _height; 
			}
		}

		/// <summary>
		/// Returns true if the extent is null
		/// </summary>
		public bool IsNull()
		{
			return !_extentValid;
		}

        /// <summary>
        /// Not supported: always throws an InvalidOperationException.
        /// </summary>
		public void SetNull()
		{
			ExceptionManager.Throw(new InvalidOperationException());
		}

        /// <summary>
        /// Not supported: always throws an InvalidOperationException.
        /// </summary>
		public void Set(BaseNumber north, BaseNumber south, BaseNumber east, BaseNumber west)
		{
			ExceptionManager.Throw(new InvalidOperationException());
		}

		/// <summary>
		/// Checks the Validity of an Extent
		/// </summary>
		private bool ChkExtent()
		{	
			// A degenerate extent counts as null: a zero-width or zero-height box (a single point
			// or a line) fails the strict comparisons.
			return ((_extent.XMax > _extent.XMin) && (_extent.YMax > _extent.YMin));
		}
		#endregion
	}
}
