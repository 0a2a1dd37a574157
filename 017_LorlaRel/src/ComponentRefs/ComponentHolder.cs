/*
 * Pairs a ClassRef with a Component instance in a single value that has auto layout and no
 * behaviour.
 */
namespace ComponentRefs {
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct ComponentHolder {
        public Elrevia.Delphi.ClassRef ClassRef;
        public System.ComponentModel.Component Component;
        static ComponentHolder() {
        } // ComponentHolder
    } // ComponentHolder
}
