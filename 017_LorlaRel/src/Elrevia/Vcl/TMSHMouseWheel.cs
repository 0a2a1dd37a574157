/*
 * Wraps a TMessage as a mouse-wheel message whose WheelDelta is read and written through the
 * WParam slot inherited from TWMPosition. The nested om class records the TMSHMouseWheel type
 * handle with TWMPosition.tz.cga as its parent, and its two akz overloads build new instances,
 * either empty or from an existing TMessage.
 */
namespace Elrevia.Vcl
{
	using Elrevia.Delphi;
	using System;
	using System.Reflection;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Vcl.Units;
	using BindingFlags = System.Reflection.BindingFlags;

	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TMSHMouseWheel : TWMPosition
	{		static TMSHMouseWheel()
		{
			// Runs the Messages unit's class constructor first, so that unit's initialization has
			// completed before this type is used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		
		
		public TMSHMouseWheel() : base()
		{
		}
		
		
		public TMSHMouseWheel(TMessage Message) : base(Message)
		{
		}
		
		[System.ComponentModel.Browsable(false)]
		[THandle]
		public IntPtr WheelDelta
		{
			[return: THandle]
			get
			{
				// The delta is the raw WParam value, returned unchanged as an IntPtr; the setter
				// writes it back to the same slot.
				IntPtr Result = GetWParam();
				return Result;
			}
			
			[param: THandle]
			[param: In]
			set
			{
				SetWParam(value);
			}
			
		}
		
		
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class om : TWMPosition.tz
		{				public static TMSHMouseWheel.om byx = new TMSHMouseWheel.om();
			
			public om(): base()
			{
				FInstanceTypeHandle = typeof(TMSHMouseWheel).TypeHandle;
				FClassParent = TWMPosition.tz.cga;
			}

			static om()
			{
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TMSHMouseWheel).TypeHandle);
			}
			
			public virtual object akz()
			{
				object Result = new TMSHMouseWheel();
				return Result;
			}
			
			public virtual object akz(TMessage Message)
			{
				object Result = new TMSHMouseWheel(Message);
				return Result;
			}
		}
	}
}
