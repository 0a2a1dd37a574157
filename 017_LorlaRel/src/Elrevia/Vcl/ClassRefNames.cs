using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

// The class references of TStack, TQueue, TCustomBucketList and TCLRStreamWrapper under the
// names that their descendants' class references use; each is the class's own class reference.
namespace Elrevia.Vcl
{
	public partial class TStack
	{
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class qk : TStack.StackFactory
		{
			public static TStack.qk ccg;
			static qk()
			{
				ccg = new TStack.qk();
			}
			public virtual object akz()
			{
				return CreateStack();
			}
		}
	}

	public partial class TQueue
	{
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class pn : TQueue.TQueueMeta
		{
			public static TQueue.pn cax;
			static pn()
			{
				cax = new TQueue.pn();
			}
			public virtual object akz()
			{
				return CreateQueue();
			}
		}
	}

	public abstract partial class TCustomBucketList
	{
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class lq : TCustomBucketList.MetaClass
		{
			public static TCustomBucketList.lq bte;
			static lq()
			{
				bte = new TCustomBucketList.lq();
			}
		}

		/// <summary>
		/// Calls AProc for every item until it clears its continue flag; true when all were visited.
		/// </summary>
		public bool ForEach(TBucketProc AProc, object AInfo)
		{
			bool Continue = true;
			for (int I = 0; I < FBucketCount && Continue; I++)
			{
				TBucket Bucket = FBuckets[I];
				for (int J = Bucket.Count - 1; J >= 0 && Continue; J--)
					AProc(AInfo, Bucket.Items[J].Item, Bucket.Items[J].Data, out Continue);
			}
			return Continue;
		}
	}

	/// <summary>Called for each item of a bucket list; clearing AContinue stops the walk.</summary>
	public delegate void TBucketProc(object AInfo, object AItem, object AData, out bool AContinue);

	public partial class TCLRStreamWrapper
	{
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class lf : TCLRStreamWrapper.StreamWrapperFactory
		{
			public static TCLRStreamWrapper.lf boy;
			static lf()
			{
				boy = new TCLRStreamWrapper.lf();
			}
		}
	}
}
