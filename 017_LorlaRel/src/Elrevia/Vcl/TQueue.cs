/*
 * Specializes an ordered list so that every pushed item is inserted at index 0, which puts the
 * most recently pushed item at the front of List. A nested metaclass records the TQueue type
 * handle and its parent metaclass, keeps one shared instance, and can create new queues.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using LorlaRel.NDK;


namespace Elrevia.Vcl
{
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Contnrs")]
	public partial class TQueue : TOrderedList
	{
		static TQueue() {RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);}
		public TQueue()
		{
		}
		
		protected internal override void PushItem(Object AItem)
		{
			// Inserting at the front shifts every existing item up by one position.
			this.List.Insert(0, AItem);
		}
		
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class TQueueMeta : TOrderedList.TOrderedListMeta
		{
			public static TQueue.TQueueMeta QueueInstance;
			public TQueueMeta() : base()
			{
				this.FInstanceTypeHandle = typeof(TQueue).TypeHandle;
				this.FClassParent = TOrderedList.TOrderedListMeta.Instance;
			}
			static TQueueMeta()
			{
				QueueInstance = new TQueue.TQueueMeta();
				RuntimeHelpers.RunClassConstructor(typeof(TQueue).TypeHandle);
			}
			
			public virtual Object CreateQueue()
			{
				Object _result = new TQueue();
				return _result;
			}
			
		}
		
	}

}
