/*
 * Wraps one TGIS_Shape reference in a struct; copies share the same shape.
 */
#pragma warning disable 1574,1584,1591

using System.Runtime.InteropServices;
using Elrevia.Delphi;
using LorlaRel.NDK;

namespace ShapeBoxes
{
    [StructLayout(LayoutKind.Auto)]
    internal struct ShapeBox
    {
        public TGIS_Shape Shape;
    }
}
