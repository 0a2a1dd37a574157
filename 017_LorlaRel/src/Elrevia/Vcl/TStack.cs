/*
 * Implements a last-in, first-out list on top of TOrderedList, whose shared List holds the items.
 * PushItem appends each item to the end of that list. A nested singleton factory creates new
 * stacks.
 */
using System;
using System.Runtime.InteropServices;

using Elrevia.Delphi;
using Elrevia.Vcl.Design;

namespace Elrevia.Vcl
{
	/// <summary>
	/// A last in, first out list.
    /// </summary>
	[TUnitName("Elrevia.Vcl.Contnrs")]
	public partial class TStack : TOrderedList
	{
		static TStack()
		{
		  System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
		}

		public TStack()
		{
		}

		/// <summary>
		/// Internal
		/// </summary>
		protected internal override void PushItem(object AItem)
		{
		  // New items always go to the end of List.
		  List.Add(AItem);
		}

		[CLSCompliant(false)]
		[ComVisible(false)]
		public class StackFactory : TOrderedList.OrderedListClassFactory
		{
			public static TStack.StackFactory Instance;

			static StackFactory()
			{
				Instance = new TStack.StackFactory();
				// Forces TStack's class constructor to run, which in turn initializes the Contnrs
				// unit.
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TStack).TypeHandle);
			}

			public StackFactory()
			{
				FInstanceTypeHandle = typeof(TStack).TypeHandle;
				FClassParent = TOrderedList.OrderedListClassFactory.bzi;
			}

			public virtual object CreateStack()
			{
				object result;
				result = new TStack();
				return result;
			}
		}
	}
}
