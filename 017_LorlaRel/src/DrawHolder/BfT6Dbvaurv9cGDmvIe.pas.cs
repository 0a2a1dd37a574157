/*
 * Stores coordinate-drawing state in one struct: integer kind and flags, a start point as X and Y,
 * segment and item counts, and a radius.
 */
using System.Runtime.InteropServices;

namespace DrawHolder
{
    [StructLayout(LayoutKind.Auto)]
    internal struct CoordState
    {
        public int Kind;
        public double StartX;
        public double StartY;
        public int Segments;
        public int Count;
        public double Radius;
        public int Flags;

        static CoordState()
        {
        }
    }
}
