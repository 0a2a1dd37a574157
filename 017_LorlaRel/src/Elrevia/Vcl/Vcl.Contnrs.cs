/*
 * Two plain value types describe a bucket as a count plus an array of item and data object pairs.
 * Each type's static constructor forces the Contnrs unit's class constructor to run first.
 */
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
    [StructLayout(LayoutKind.Auto)]
    public struct TBucket
    {
        public int Count;
        public TBucketItem[] Items;

        static TBucket() {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
        }
    }

    [StructLayout(LayoutKind.Auto)]
    public struct TBucketItem
    {
        public object Item;
        public object Data;

        static TBucketItem() {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
        }
    }

}
