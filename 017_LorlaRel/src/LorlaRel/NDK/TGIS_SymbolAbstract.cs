using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Elrevia.Vcl;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
    /// <summary>
    ///   Base of the symbols (font, line, picture and CGM symbols). A symbol is prepared for a
    ///   viewer with a size, colours, rotation, gap and position, then drawn at screen points on
    ///   the viewer's canvas, then unprepared.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisSymbol")]
    public abstract class TGIS_SymbolAbstract
    {
        static TGIS_SymbolAbstract()
        { RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSymbol).TypeHandle); }

        /// <summary>Definition string (file path or font/line definition).</summary>
        internal string symbolName;
        /// <summary>True if the symbol was read from the file named by symbolName.</summary>
        internal bool fileBased;
        /// <summary>Height of the symbol in its own drawing units (CGM); size is mapped onto it.</summary>
        internal double thho96WAW;
        /// <summary>Scale factor read from the symbol file, in twips.</summary>
        internal double spareValue;
        /// <summary>Height of the symbol's picture in its own pixels.</summary>
        internal int nativeHeight;

        // Set by Prepare.
        internal object viewer;
        internal TGIS_GDI canvas;
        internal float sizeInPixels;
        internal int gapInPixels;
        internal double pixelScale = 1;
        internal TColor color1;
        internal TColor color2;
        internal double angle;
        internal double viewRotation;
        internal double cosAngle = 1;
        internal double sinAngle;
        internal TGIS_LabelPositions labelPosition;
        internal TPoint offset;

        /// <param name="_name">definition string</param>
        public TGIS_SymbolAbstract([In] string _name)
        {
            symbolName = _name;
        }

        /// <summary>Ready the symbol for drawing on a viewer.</summary>
        /// <param name="_viewer">viewer (TGIS_Viewer) to draw on</param>
        /// <param name="_size">size in twips</param>
        /// <param name="_color">main colour</param>
        /// <param name="_outlineColor">outline colour</param>
        /// <param name="_angle">rotation in radians</param>
        /// <param name="_gap">gap between symbols drawn along a line, in twips</param>
        /// <param name="_position">where the symbol stands relative to the drawing point</param>
        public void Prepare([In] object _viewer, [In] int _size, [In] Color _color, [In] Color _outlineColor,
            [In] double _angle, [In] int _gap, [In] TGIS_LabelPositions _position)
        {
            TGIS_Viewer vwr = _viewer as TGIS_Viewer;
            viewer = _viewer;
            canvas = vwr.Canvas;
            viewRotation = vwr.RotationAngle;
            sizeInPixels = vwr.TwipsToPixels(_size);
            gapInPixels = vwr.TwipsToPixels(_gap);
            color1 = GisDefs.ConvertColor(_color);
            color2 = GisDefs.ConvertColor(_outlineColor);
            angle = _angle;
            labelPosition = _position;
            double native = thho96WAW != 0 ? thho96WAW : nativeHeight;
            pixelScale = native > 0 ? sizeInPixels / native : 1;
            prepareRotate(angle);
        }

        /// <summary>Release what Prepare took.</summary>
        public void Unprepare()
        {
            canvas = null;
            viewer = null;
        }

        /// <summary>Set the rotation used by Draw (the viewer's rotation is added).</summary>
        protected internal virtual void prepareRotate([In] double _angle)
        {
            double a = _angle + viewRotation;
            cosAngle = Math.Cos(a);
            sinAngle = Math.Sin(a);
            setPosition(labelPosition);
        }

        /// <summary>Offset that puts the symbol at _position around the drawing point.</summary>
        protected internal void setPosition([In] TGIS_LabelPositions _position)
        {
            int w = Width / 2, h = Height / 2;
            offset = default(TPoint);
            switch (_position)
            {
                case TGIS_LabelPositions.gisLabelPositionUpLeft: offset.X = -w; offset.Y = -h; break;
                case TGIS_LabelPositions.gisLabelPositionUpCenter: offset.Y = -h; break;
                case TGIS_LabelPositions.gisLabelPositionUpRight: offset.X = w; offset.Y = -h; break;
                case TGIS_LabelPositions.gisLabelPositionMiddleLeft: offset.X = -w; break;
                case TGIS_LabelPositions.gisLabelPositionMiddleRight: offset.X = w; break;
                case TGIS_LabelPositions.gisLabelPositionDownLeft: offset.X = -w; offset.Y = h; break;
                case TGIS_LabelPositions.gisLabelPositionDownCenter: offset.Y = h; break;
                case TGIS_LabelPositions.gisLabelPositionDownRight: offset.X = w; offset.Y = h; break;
            }
        }

        /// <summary>Symbol units to pixels at the prepared size.</summary>
        protected internal int toPixel([In] int _value)
        {
            return (int)Math.Round(_value * pixelScale);
        }

        /// <summary>A point in symbol units (y up) to pixels around the drawing point (y down), rotated.</summary>
        protected internal TPoint scaleAndRotate([In] TPoint _point)
        {
            double x = _point.X * pixelScale;
            double y = -_point.Y * pixelScale;
            TPoint result;
            result.X = (int)Math.Round(x * cosAngle + y * sinAngle);
            result.Y = (int)Math.Round(-x * sinAngle + y * cosAngle);
            return result;
        }

        /// <summary>The symbol's own colour drawn in the main colour: black takes color1.</summary>
        protected internal TColor realizeColor1([In] TColor _color)
        {
            return ((int)_color & 0xFFFFFF) == 0 ? color1 : _color;
        }

        /// <summary>The symbol's own colour drawn in the outline colour: black takes color2.</summary>
        protected internal TColor realizeColor2([In] TColor _color)
        {
            return ((int)_color & 0xFFFFFF) == 0 ? color2 : _color;
        }

        protected internal virtual int getSize() { return (int)Math.Round(sizeInPixels); }
        protected internal virtual int getWidth() { return getRealWidth(); }
        protected internal virtual int getHeight() { return getRealHeight(); }
        /// <remarks>Should be implemented by all descendants with custom size.</remarks>
        protected internal virtual int getRealWidth() { return (int)Math.Round(sizeInPixels); }
        /// <remarks>Should be implemented by all descendants with custom size.</remarks>
        protected internal virtual int getRealHeight() { return (int)Math.Round(sizeInPixels); }

        /// <summary>Draw the symbol centred (after the position offset) on a point.</summary>
        public abstract void Draw([In] int _x, [In] int _y);

        /// <summary>Free cached drawing data; it is rebuilt when needed.</summary>
        public virtual void ClearCache() { }

        public void Free() { Elrevia.Delphi.TObjectHelper.Free(this); }

        [Browsable(false)] public string Name { get { return symbolName; } }
        [Browsable(false)] public bool IsFileBased { get { return fileBased; } }
        [Browsable(false)] public int Size { get { return getSize(); } }
        [Browsable(false)] public int Width { get { return getWidth(); } }
        [Browsable(false)] public int Height { get { return getHeight(); } }

        /// <summary>Class reference of TGIS_SymbolAbstract.</summary>
        [ComVisible(false), CLSCompliant(false)]
        public class SymbolClassRef : Elrevia.Delphi.ClassRef
        {
            public static SymbolClassRef Instance = new SymbolClassRef();
            public SymbolClassRef() { FInstanceTypeHandle = typeof(TGIS_SymbolAbstract).TypeHandle; }
        }
    }
}
