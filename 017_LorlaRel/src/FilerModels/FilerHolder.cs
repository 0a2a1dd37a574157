/*
 * Wraps a single TFiler reference in a struct with an empty static constructor.
 */
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace FilerModels
{
    [StructLayout(LayoutKind.Auto)]
    internal struct FilerHolder
    {
        static FilerHolder()
        {
        }
        public TFiler Filer;
    }

}
