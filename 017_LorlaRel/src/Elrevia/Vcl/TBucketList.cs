/*
 * Spreads items over buckets by masking their hash code, with the mask and bucket count chosen
 * from a TBucketListSizes value; BucketListClass is a class object that creates such lists.
 */
namespace Elrevia.Vcl {
  using Elrevia.Delphi;
  using Elrevia.Vcl.Units;
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Contnrs")]
  public class TBucketList : TCustomBucketList {

    internal byte BucketMask;

    public TBucketList(
    [DefaultParameterValue(TBucketListSizes.bl16)]
    TBucketListSizes ABuckets) {
      // The enum ordinal indexes BitMasks.BitMaskTable.Masks, and BucketCount is one more than
      // that mask, so a mask of 15 gives 16 buckets.
      this.BucketMask = (byte)(BitMasks.BitMaskTable.Masks[((int)(ABuckets))]);
      this.BucketCount = (int)(((uint)((this.BucketMask)+1)));
    }

    protected internal override int BucketFor(object AItem) {
      // The mask keeps the result between 0 and BucketCount - 1, even for a negative hash: with
      // mask 15, a hash of 37 lands in bucket 5. A null item throws when GetHashCode is called.
      int b = (AItem.GetHashCode()) & (this.BucketMask);
      return b;
    }

    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class BucketListClass : Elrevia.Vcl.TCustomBucketList.lq {

      public static TBucketList.BucketListClass Instance = new BucketListClass();

      public BucketListClass() {
        this.FInstanceTypeHandle = typeof(TBucketList).TypeHandle;
        this.FClassParent = Elrevia.Vcl.TCustomBucketList.lq.bte;
      }

      public virtual object CreateInstance(
      [DefaultParameterValue(TBucketListSizes.bl16)]
      TBucketListSizes ABuckets) {
        object b = new TBucketList(ABuckets);
        return b;
      }
    }
  }
}
