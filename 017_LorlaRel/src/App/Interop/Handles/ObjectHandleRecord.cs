/*
 * Wraps a single FontInfo reference in a struct whose field layout the runtime chooses.
 */
namespace App.Interop.Handles
{
    using FontInfos;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct ObjectHandleRecord
    {
        public FontInfo Handle;
    }
}
