/*
 * Wraps a single int in a struct whose field layout the runtime chooses.
 */
namespace App.Interop.AutoLayout
{
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct AutoIntRecord
    {
        public int Value;
    }
}
