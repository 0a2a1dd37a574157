/*
 * Value type wrapping one tagLOGPEN pen record and nothing else.
 */
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace PenData
{
    [StructLayout(LayoutKind.Auto)]
    internal struct PenState
    {
        public tagLOGPEN Pen;

        static PenState()
        {
        }
    }
}
