using System.Drawing;


using RallaRia.GISGeneral;
using RallaRia.RepresentationSystem;
using RallaRia.Exceptions;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
	/// <summary>
	///  Gradient Legend
	/// </summary>
	internal class GisGradientLegend : IGisGradientLegend
	{
		private string _expression;
		private System.Drawing.Color _defaultColor;
		private System.Drawing.Color _startColor;
		private System.Drawing.Color _endColor;
		private VariableNumber _maximum;
		private VariableNumber _minimum;

		#region IGisGradientLegend Members

		/// <summary>
		/// filter expression pattern
		/// </summary>
		public string Expression
		{
			get
			{	
				return _expression; 
			}
			set
			{	
				_expression = value;
			}
		}

		/// <summary>
		/// color used for default render
		/// </summary>
		public System.Drawing.Color DefaultColor
		{
			get
			{	
				return _defaultColor; 
			}
			set
			{	
				_defaultColor = value; 
			}
		}

		/// <summary>
		/// start gradient linear color
		/// </summary>
		public System.Drawing.Color StartColor
		{
			get
			{	
				return _startColor; 
			}
			set
			{	
				_startColor = value;
			}
		}

		/// <summary>
		/// end gradient linear color
		/// </summary>
		public System.Drawing.Color EndColor
		{
			get
			{	
				return _endColor; 
			}
			set
			{	
				_endColor = value;
			}
		}

		/// <summary>
		/// minimum filter 
		/// </summary>
		public VariableNumber Min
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
		public VariableNumber Max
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
		/// the real min value in source unit of measure
		/// </summary>
		public double MinValue
		{
            get
            {
                if (_minimum == null)
                {
                    // A missing minimum reads as 0 and a missing maximum as double.MaxValue, which
                    // makes the open end of the range unbounded.
                    return 0;
                }

                return _minimum.SourceValue;
            }
		}

		/// <summary>
		/// the real max value in source unit of measure
		/// </summary>
		public double MaxValue
		{
            get
            {
                if (_maximum == null)
                {
                    return double.MaxValue;
                }

                return _maximum.SourceValue;
            }
		}
		#endregion
	}

}
