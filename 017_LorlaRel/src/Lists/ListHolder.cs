/*
 * Value record grouping two TList references, Items and Cache, with an Owner of type DelphiObject;
 * it has no behaviour.
 */
namespace Lists
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct ListHolder
    {
        public global::Elrevia.Vcl.TList Items;

        public global::Objects.DelphiObject Owner;

        public global::Elrevia.Vcl.TList Cache;

        static ListHolder()
        {

        }
    }
}
