/*
 * Wraps one string in a struct; Text defaults to null.
 */
#pragma warning disable 1574,1584,1591

using System.Runtime.InteropServices;

namespace StringHolders
{
    [StructLayout(LayoutKind.Auto )]
    internal struct StringHolder
    {
        public string Text;
    }
}
