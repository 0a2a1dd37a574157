using System;
using System.Windows.Forms;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// JDTool is base class for all GIS tools created for canvas.
    /// </summary>
    public abstract class JDTool
    {
        /// <summary>
        /// This routine will called when mouse down event is occured on the canvas
        /// </summary>
        /// <param name="canvas">current canvas on which mouse events are happening</param>
        /// <param name="e">Eventargs object contains information about current event</param>
        public virtual void OnMouseDown(JDTransparentCanvas canvas, MouseEventArgs e)
        { }

        /// <summary>
        /// This routine will called when mouse move event is occured on the canvas
        /// </summary>
        /// <param name="canvas">current canvas on which mouse events are happening</param>
        /// <param name="e">Eventargs object contains information about current event</param>
        public virtual void OnMouseMove(JDTransparentCanvas canvas, MouseEventArgs e)
        { }

        /// <summary>
        /// This routine will called when mouse up event is occured on the canvas
        /// </summary>
        /// <param name="canvas">current canvas on which mouse events are happening</param>
        /// <param name="e">Eventargs object contains information about current event</param>
        public virtual void OnMouseUp(JDTransparentCanvas canvas, MouseEventArgs e)
        { }

        /// <summary>
        /// This routine will called when mouse double click event is occured on the canvas
        /// </summary>
        /// <param name="canvas">current canvas on which mouse events are happening</param>
        /// <param name="e">Eventargs object contains information about current event</param>
        public virtual void OnMouseDoubleClick(JDTransparentCanvas canvas, EventArgs e)
        { }
    }
}
