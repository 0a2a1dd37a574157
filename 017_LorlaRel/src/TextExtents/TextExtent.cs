/*
 * Pairs a Text file record with a TGIS_Extent in one runtime-laid-out struct.
 */
#pragma warning disable 1574,1584,1591

using System.Runtime.InteropServices;
using Elrevia.Delphi;
using LorlaRel.NDK;

namespace TextExtents
{
    [StructLayout(LayoutKind.Auto )]
    internal struct TextExtent
    {
        public Text TextFile;
        public TGIS_Extent Extent;
    }
}
