/*
 * Turns the up and down arrows of a DomainUpDown into step controls for its parent TGIS_SpinEdit.
 * Each press moves the parent's Value by one Increment, snaps it to the Increment grid, and clamps
 * it to MinVal and MaxVal. A nested MetaClass gives a class reference that can create new
 * instances. The static constructors make the GisControlVarious unit's and this type's class
 * constructors run first.
 */
using System;
using LorlaRel.NDK.RoseLink;
#region generic using
#endregion
using Elrevia.Delphi;
using System.CodeDom.Compiler;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Elrevia.Delphi.Classes;
using Elrevia.Delphi.Samples;
using LorlaRel.NDK.EMF;
using LorlaRel.NDK;
using System.ComponentModel;

namespace LorlaRel.NDK
{
	using LorlaRel.NDK.Units;

	[System.ComponentModel.ToolboxItem(false)]	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlVarious")]	public class TGIS_UpDown 
		: DomainUpDown
	{
        static TGIS_UpDown()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisControlVarious).TypeHandle);
        }
		#region Class TGIS_UpDown
		public TGIS_UpDown()
			: base()
		{
		}

		public override void UpButton()
		{
			// A zero Increment makes the press do nothing, which also keeps the division below
			// from running; the parent is expected to be a TGIS_SpinEdit.
			if ((((Parent as TGIS_SpinEdit).Increment) != (0)))
			{
				Double v = 0;
				var va = 1d / ((Parent as TGIS_SpinEdit).Increment);
				#region with
					{
						// Scaling by 1/Increment counts steps; one step is added, the count is
						// rounded to a whole step, then scaled back: Increment 0.5, Value 1.2
						// gives 1.2*2+1=3.4, rounds to 3, so 1.5.
						v = (Int64)(System.Math.Round(((Parent as TGIS_SpinEdit).Value) * (va * 1.0f) + (1.0f))) / (va * 1.0f);
						if (v < (Parent as TGIS_SpinEdit).MinVal)
							v = (Parent as TGIS_SpinEdit).MinVal;
						if (v > (Parent as TGIS_SpinEdit).MaxVal)
							v = (Parent as TGIS_SpinEdit).MaxVal;
						(Parent as TGIS_SpinEdit).Value = v;
					}
					#endregion
			}
		}

		public override void DownButton()
		{
			if ((((Parent as TGIS_SpinEdit).Increment) != (0)))
			{
				Double v = 0;
				var va = 1d / ((Parent as TGIS_SpinEdit).Increment);
				#region with
					{
						// Same snapping one step down: Increment 0.5, Value 1.2 gives 2.4-1=1.4,
						// rounds to 1, so 0.5, then clamped as in UpButton.
						v = ((Int64)(System.Math.Round(((Parent as TGIS_SpinEdit).Value) * va - (1.0f))) / (va * 1.0f));
						if (v < (Parent as TGIS_SpinEdit).MinVal)
							v = (Parent as TGIS_SpinEdit).MinVal;
						if (v > (Parent as TGIS_SpinEdit).MaxVal)
							v = (Parent as TGIS_SpinEdit).MaxVal;
						(Parent as TGIS_SpinEdit).Value = v;
					}
					#endregion
			}
		}

		/// <summary>
		/// Exposes the protected OnKeyDown so other code can pass key presses to this control.
		/// </summary>
		public void KeyDownEx(KeyEventArgs _e)
		{
			OnKeyDown(_e);
		}
		#endregion

		#region Unit private delphi class MetaClass defination
		[System.CLSCompliant(false)]	[System.Runtime.InteropServices.ComVisible(false)]	public class MetaClass 
			: Elrevia.Delphi.ClassRef
		{
			public static TGIS_UpDown.MetaClass Instance;
			public MetaClass()
				: base()
			{
				FInstanceTypeHandle = typeof(global::LorlaRel.NDK.TGIS_UpDown).TypeHandle;
			}
			static MetaClass()
			{
				TGIS_UpDown.MetaClass.Instance = new TGIS_UpDown.MetaClass();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.TGIS_UpDown).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object result;
				// Each call returns a new instance built through the parameterless constructor.
				result = new global::LorlaRel.NDK.TGIS_UpDown();
				return result;
			}
		}
		#endregion
	}
}
