/*
 * Bundles a TParams reference with a name, a value string and an IsChanged flag.
 */
#pragma warning disable 1574,1584,1591

using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace ParamHolders
{
    [StructLayout(LayoutKind.Auto )]
    internal struct ParamHolder
    {
        public TParams Params;
        public string Name;
        public bool IsChanged;
        public string Value;
    }
}
