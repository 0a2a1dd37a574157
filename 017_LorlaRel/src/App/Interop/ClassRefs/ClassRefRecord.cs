/*
 * Wraps a single ClassRef value in a struct whose field layout the runtime chooses.
 */
namespace App.Interop.ClassRefs
{
    using Elrevia.Delphi;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct ClassRefRecord
    {
        public ClassRef ClassRef;
    }
}
