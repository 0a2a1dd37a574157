/*
 * Groups the working values for one arc in a single mutable struct: a TopologyCache value, start
 * and end objects, segment and item counts, the current, previous and next arcs, a closed flag and
 * text; LayoutKind.Auto lets the runtime order the fields.
 */
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace ArcRelations
{
    [StructLayout(LayoutKind.Auto)]
    internal struct ArcState
    {
        public App.Geometry.TopologyCache Kind;
        public Objects.DelphiObject Start;
        public Objects.DelphiObject End;
        public int Segments;
        public int Count;
        public TGIS_ShapeArc Arc;
        public TGIS_ShapeArc PrevArc;
        public bool IsClosed;
        public string Text;
        public TGIS_ShapeArc NextArc;

        static ArcState()
        {
        }
    }
}
