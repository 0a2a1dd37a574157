/*
 * Queue subclass with no members of its own, so it behaves as TQueue except that it runs the
 * Contnrs unit's class constructor first. The nested ow class stores the TObjectQueue type handle
 * with TQueue.pn.cax as its parent, and its akz creates an empty queue.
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
	public class TObjectQueue : TQueue
	{
		static TObjectQueue()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
		}

		public TObjectQueue() : base()
		{
		}
		
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class ow : TQueue.pn
		{
			public static TObjectQueue.ow bzg = new TObjectQueue.ow();
			
			public ow() : base()
			{
				FInstanceTypeHandle = typeof(TObjectQueue).TypeHandle;
				FClassParent = TQueue.pn.cax;
			}

			static ow()
			{
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TObjectQueue).TypeHandle);
			}
			
			public virtual object akz()
			{
				object Result = new TObjectQueue();
				return Result;
			}
		}
	}
}
