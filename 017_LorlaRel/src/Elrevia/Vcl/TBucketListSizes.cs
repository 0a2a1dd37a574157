/*
 * Eight sizes where ordinal n carries the name for 2 to the power n+1; for example, bl16 is 3.
 */
namespace Elrevia.Vcl {
	public enum TBucketListSizes : byte {
		bl2 = 0x0,
		bl4 = 0x1,
		bl8 = 0x2,
		bl16 = 0x3,
		bl32 = 0x4,
		bl64 = 0x5,
		bl128 = 0x6,
		bl256 = 0x7
	}
}
