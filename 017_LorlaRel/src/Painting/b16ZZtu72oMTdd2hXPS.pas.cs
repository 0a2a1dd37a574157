/*
 * Groups painting state: an index, the viewer state, a level and the WinForms paint event
 * arguments.
 */
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace Painting
{
    [StructLayout(LayoutKind.Auto)]
    internal struct PaintState
    {
        public int Index;
        public TGIS_Viewer.ViewerState State;
        public int Level;
        public System.Windows.Forms.PaintEventArgs PaintArgs;

        static PaintState()
        {
        }
    }
}
