/*
 * Holds a GIS layer's fill colour, outline colour, fill pattern, outline width and outline pen.
 * When the layer is on the map control, it writes each change into the layer's vector parameters
 * at the moment it is set. Each setter stores the value in its field first. Only if the layer is
 * present and on the map does it select params section 0 and write the converted value into the
 * Area and/or Line part; otherwise the field alone changes. The static converters turn the
 * program's pattern, pen, label alignment and label position enums into their TGIS counterparts,
 * falling back to a fixed default for any value they do not list. Dispose only drops the layer
 * reference, so later setters keep updating fields without touching the map.
 */
#region Using Directives
using System.Drawing;
using System.Windows.Forms;

using Xceed.Editors;
using LorlaRel.NDK;
using LorlaRel.NDK.WinForms;

using RallaRia.GISGeneral;
using RallaRia.RepresentationSystem;
using RallaRia.Utilities;
using System;
#endregion

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// GisLayerStyle
    /// </summary>
    public class GisLayerStyle : IGisLayerStyle, IDisposable
    {
        #region Private Variables
        /// <summary>
        /// The layer whose parameters the setters write to; it is null after Dispose, which makes
        /// every setter store its value without applying it.
        /// </summary>
        private GisLayerBase _layer;
        /// <summary>
        /// These initial values are not written to the layer by the constructor, so the map keeps
        /// its own settings until a setter runs.
        /// </summary>
        private Color _fillColor = Color.Gray;
        private Color _outlineColor = Color.Gray;
        /// <summary>
        /// Has no initializer, so it starts at the enum's default value and is only applied to the
        /// layer once the OutlinePen setter runs.
        /// </summary>
        private LayerPen _outlinePen;
        private LayerPattern _pattern = LayerPattern.Solid;
        private int _outlineWidth = 1;
        #endregion

        #region Constructor
        /// <summary>
        /// new GisLayerStyle object for the given layer
        /// </summary>
        /// <param name="layer">base layer object</param>
        internal GisLayerStyle(GisLayerBase layer)
        {
            // Only keeps the reference; none of the default field values are pushed to the layer
            // here.
            this._layer = layer;        
        }
        #endregion

        #region IDisposable Member
        /// <summary>
        /// Dispose
        /// </summary>
        public void Dispose()
        {
            // Clears the reference only; nothing on the layer is released or reset, and getters
            // still return the last stored values.
            this._layer = null;
        }
        #endregion

        #region Properties
        /// <summary>
        /// FillColor
        /// </summary>
        public Color FillColor
        {
            get
            {
                return _fillColor;
            }
            set
            {
                _fillColor = value;
                if (_layer != null && _layer.IsOnMapControl)
                { 
                    // Selecting section 0 before reading Params makes the following write go to
                    // the first parameter section rather than to whichever section is currently
                    // selected.
                    _layer.Layer.ParamsList.Selected = 0;
                    // The cast assumes the layer's params are vector params; any other params type
                    // throws InvalidCastException here, after the field has already been updated.
                    TGIS_ParamsSectionVector SV = (TGIS_ParamsSectionVector)_layer.Layer.Params;
                    SV.Area.Color = _fillColor;
                }
            }
        }

        /// <summary>
        /// OutlineColor
        /// </summary>
        public Color OutlineColor
        {
            get
            {
                return _outlineColor;
            }
            set
            {
                _outlineColor = value;
                if (_layer != null && _layer.IsOnMapControl)
                { 
                    _layer.Layer.ParamsList.Selected = 0;
                    TGIS_ParamsSectionVector SV = (TGIS_ParamsSectionVector)_layer.Layer.Params;
                    // Area outline and line outline receive the same colour, so polygon borders
                    // and line features cannot be given different outline colours through this
                    // property.
                    SV.Area.OutlineColor = _outlineColor;
                    SV.Line.OutlineColor = _outlineColor;
                }
            }
        }

        /// <summary>
        /// Pattern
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
                // For TGIS_LayerFLT layers the map is left untouched, but the value is still
                // stored and returned by the getter.
                if (_layer != null && _layer.IsOnMapControl && !(_layer.Layer is TGIS_LayerFLT))
                { 
                    _layer.Layer.ParamsList.Selected = 0;
                    TGIS_ParamsSectionVector SV = (TGIS_ParamsSectionVector)_layer.Layer.Params;
                    // GetBrushStyle maps Transparent to a solid brush, so setting Transparent here
                    // does not make the area see-through by brush style alone.
                    SV.Area.Pattern = GetBrushStyle(_pattern);
                }
            }
        }

        /// <summary>
        /// OutlineWidth
        /// </summary>
        public int OutlineWidth
        {
            get
            {
                return _outlineWidth;
            }
            set
            {
                _outlineWidth = value;
                if (_layer != null && _layer.IsOnMapControl)
                { 
                    _layer.Layer.ParamsList.Selected = 0;
                    TGIS_ParamsSectionVector SV = (TGIS_ParamsSectionVector)_layer.Layer.Params;
                    
                    // The stored width is negated before being written: an OutlineWidth of 2 sets
                    // both the area outline width and the line width to -2.
                    SV.Area.OutlineWidth = -_outlineWidth;
                    SV.Line.Width = -_outlineWidth;
                    // Line features get no separate border of their own; their drawn width comes
                    // only from Line.Width set just above.
                    SV.Line.OutlineWidth = 0;
                }
            }
        }

        /// <summary>
        /// OutlinePen
        /// </summary>
        public LayerPen OutlinePen
        {
            get
            {
                return _outlinePen;
            }
            set
            {
                _outlinePen = value;
                if (_layer != null && _layer.IsOnMapControl)
                { 
                    _layer.Layer.ParamsList.Selected = 0;
                    TGIS_ParamsSectionVector SV = (TGIS_ParamsSectionVector)_layer.Layer.Params;
                    // Only the area outline style is set; line features keep whatever pen style
                    // they already had.
                    SV.Area.OutlineStyle = GetPenStyle(_outlinePen);
                }
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// GetBrushStyle : get brush style for the give layer pattern
        /// </summary>
        /// <param name="pattern">LayerPattern</param>
        /// <returns>TGIS_BrushStyle</returns>
        internal static TGIS_BrushStyle GetBrushStyle(LayerPattern pattern)
        {
            // Solid is the fallback, so any LayerPattern value not listed below also yields a
            // solid brush.
            TGIS_BrushStyle style = TGIS_BrushStyle.Solid;
            switch(pattern)
            {
                case LayerPattern.Solid:
                // Transparent shares the Solid case and produces the same brush style.
                case LayerPattern.Transparent:
                    style = TGIS_BrushStyle.Solid;
                    break;
                // Cross becomes a diagonal cross hatch rather than a horizontal and vertical one.
                case LayerPattern.Cross:
                    style = TGIS_BrushStyle.DiagCross;
                    break;
                case LayerPattern.Slash:
                    // Slash maps to a diagonal hatch running upward from left to right.
                    style = TGIS_BrushStyle.BDiagonal;
                    break;
            }
            return style;
        }

        /// <summary>
        /// GetPenStyle : get pen style for the given layer pen
        /// </summary>
        /// <param name="pen">LayerPen</param>
        /// <returns>TGIS_PenStyle</returns>
        internal static TGIS_PenStyle GetPenStyle(LayerPen pen)
        {
            // Solid is the fallback for any LayerPen value not listed below, as well as for Solid
            // itself.
            TGIS_PenStyle style = TGIS_PenStyle.Solid;
            switch (pen)
            {
                case LayerPen.Solid:
                    style = TGIS_PenStyle.Solid;
                    break;
                case LayerPen.Dash:
                    style = TGIS_PenStyle.Dash;
                    break;
                case LayerPen.Dot:
                    style = TGIS_PenStyle.Dot;
                    break;
                case LayerPen.DashDot:
                    style = TGIS_PenStyle.DashDot;
                    break;
                case LayerPen.DashDotDot:
                    style = TGIS_PenStyle.DashDotDot;
                    break;
                case LayerPen.DashDotDotDot:
                    style = TGIS_PenStyle.Clear;
                    break;
            }
            return style;
        }

        /// <summary>
        /// GetLabelAlignment
        /// </summary>
        /// <param name="alignment">LabelAlignment</param>
        /// <returns>TGIS_LabelAlignment</returns>
        internal static TGIS_LabelAlignment GetLabelAlignment(LabelAlignment alignment)
        {
            // LeftJustify is both the fallback for unlisted values and the explicit result for
            // Left.
            TGIS_LabelAlignment style = TGIS_LabelAlignment.LeftJustify;
            switch (alignment)
            {
                case LabelAlignment.Right:
                    style = TGIS_LabelAlignment.RightJustify;
                    break;
                case LabelAlignment.Left:
                    style = TGIS_LabelAlignment.LeftJustify;
                    break;
                case LabelAlignment.Center:
                    style = TGIS_LabelAlignment.Center;
                    break;
            }
            return style;
        }

        /// <summary>
        /// GetLabelPosition
        /// </summary>
        /// <param name="position">LabelPosition</param>
        /// <returns>TGIS_LabelPositions</returns>
        internal static TGIS_LabelPositions GetLabelPosition(LabelPosition position)
        {
            // MiddleCenter is returned for any LabelPosition value not listed below, as well as
            // for Center.
            TGIS_LabelPositions style = TGIS_LabelPositions.MiddleCenter;
            switch (position)
            {
                case LabelPosition.NorthWest:
                    style = TGIS_LabelPositions.UpLeft;
                    break;
                case LabelPosition.West:
                case LabelPosition.TopLeft:
                    style = TGIS_LabelPositions.MiddleLeft;
                    break;
                case LabelPosition.SouthWest:
                    style = TGIS_LabelPositions.DownLeft;
                    break;
                case LabelPosition.North:
                    style = TGIS_LabelPositions.UpCenter;
                    break;
                case LabelPosition.South:
                    style = TGIS_LabelPositions.DownCenter;
                    break;
                case LabelPosition.Center:
                    style = TGIS_LabelPositions.MiddleCenter;
                    break;
                case LabelPosition.East:
                    style = TGIS_LabelPositions.MiddleRight;
                    break;
                case LabelPosition.NorthEast:
                    style = TGIS_LabelPositions.UpRight;
                    break;
                case LabelPosition.SouthEast:
                    style = TGIS_LabelPositions.DownRight;
                    break;
                // Flow is passed through unchanged to the matching TGIS position.
                case LabelPosition.Flow:
                    style = TGIS_LabelPositions.Flow;
                    break;
            }
            return style;
        }
        #endregion
    }

}
