/*
 * Bucket list subclass with no members of its own, so it behaves as TBucketList except that it
 * runs the Contnrs unit's class constructor first. The nested ot class stores the
 * TObjectBucketList type handle with TBucketList.BucketListClass.Instance as its parent, and its
 * akz builds instances.
 */
namespace Elrevia.Vcl
{
	using System;
	using Elrevia.Delphi;
	using System.Reflection;
	using System.Windows.Forms;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Vcl.Units;
	using BindingFlags = System.Reflection.BindingFlags;

	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Contnrs")]
	public class TObjectBucketList : TBucketList
	{		static TObjectBucketList()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
		}
		
		
		/// <summary>
		/// When no size is given, the bucket count defaults to bl16 and is passed unchanged to
		/// TBucketList.
		/// </summary>
		public TObjectBucketList([DefaultParameterValue(TBucketListSizes.bl16)] TBucketListSizes ABuckets) : base(ABuckets)
		{
		}
		
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class ot : TBucketList.BucketListClass
		{
			public static TObjectBucketList.ot bzc = new TObjectBucketList.ot();
			
			public ot() : base()
			{
				FInstanceTypeHandle = typeof(TObjectBucketList).TypeHandle;
				FClassParent = TBucketList.BucketListClass.Instance;
			}

			static ot()
			{
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TObjectBucketList).TypeHandle);
			}
			
			public virtual object akz([DefaultParameterValue(TBucketListSizes.bl16)] TBucketListSizes ABuckets)
			{
				object Result = new TObjectBucketList(ABuckets);
				return Result;
			}
		}
	}
}
