/*
 * Struct wrapping a single object reference, so that reference can be stored or passed as a value.
 */
namespace ObjectHolders
{
    using Elrevia.Delphi;
    using Elrevia.Delphi.Units;
    using Elrevia.Vcl;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct ObjectHolder {
        public object Value;

        static ObjectHolder() {
        }
    }
}
