/*
 * Combines a TGIS_Point with two integers in a sequential, one-byte-packed layout, so fields keep
 * declaration order with no padding between them. Its static constructor first initialises the
 * GisGeocoding unit.
 */
namespace App.Interop.Geometry
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using LorlaRel.NDK;

    [StructLayout(LayoutKind.Sequential, Pack=1)]
    internal struct PointRecord
    {
        public TGIS_Point Point;
        public int Kind;
        public int Index;

        static PointRecord()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisGeocoding).TypeHandle);
        }
    }
}
