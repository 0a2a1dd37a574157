/*
 * Holds drawing settings: a colour, a rate, and a flag for whether the colour was chosen.
 */
using System.Drawing;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    public class GraphicsProperties
    {
        private Color _color;
        private double _rate = -1;
        private bool colorDefined;

        public GraphicsProperties()
        {
            // Red is only a default. Setting Color does not change ColorDefined, so callers must
            // set the flag themselves.
            _color = Color.Red;
            _rate = -1;
            colorDefined = false;
        }

        public Color Color
        {
            get { return _color; }
            set { _color = value; }
        }

        public double Rate
        {
            get { return _rate; }
            set { _rate = value; }
        }

        public bool ColorDefined
        {
            get { return colorDefined; }
            set { colorDefined = value; }
        }
    }
}
