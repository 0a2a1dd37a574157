/*
 * Wraps one boolean in a struct whose field layout the runtime chooses.
 */
#pragma warning disable 1574,1584,1591

using System.Runtime.InteropServices;

namespace BoolHolders
{
    [StructLayout(LayoutKind.Auto )]
    internal struct BoolHolder
    {
        public bool Enabled;
    }
}
