/*
 * Two-field header read from a TStream. Sequential layout with one-byte packing puts ItemCount and
 * then DataOffset back to back. The static constructor first runs GisLayerIMG's class constructor.
 */
#pragma warning disable 1574,1584,1591

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;

namespace RecordKinds
{
    [StructLayout(LayoutKind.Sequential, Pack=1 )]
    internal struct StreamHeader
    {
        static StreamHeader()
        {
           RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerIMG).TypeHandle);
        }

        public uint ItemCount;
        public uint DataOffset;
        public int ReadPointer(TStream Stream)
        {
            // Reads ItemCount first, then DataOffset, four bytes each, and returns the sum of the
            // two Read results; the stream must hold them in that order.
            int Result = Stream.Read(ref ItemCount, 4) + Stream.Read(ref DataOffset, 4);
            return Result;
        }
    }
}
