/*
 * Forwards each legend control event that arrives from COM to its matching delegate field. Every
 * interface method checks its own delegate and, if one is assigned, calls it with the same
 * arguments. The ref parameters are passed through, so whatever a handler writes to Handled, Key
 * or Result reaches the COM caller. When the delegate is null, the method returns without touching
 * anything. The constructor clears the cookie and every delegate, so a new helper ignores all
 * events until a delegate is assigned.
 */
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.Expando;
using System.Runtime.InteropServices.ComTypes;
namespace EvvaVik
{
	/// <summary>
	/// The following class helps in sinking COM events.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed partial class IXGIS_ControlLegendEvents_SinkHelper : IXGIS_ControlLegendEvents
	{
		/// <summary>
		/// With no delegate assigned, _handled keeps the value the COM caller passed in; the same
		/// holds for every event method in this class.
		/// </summary>
		public void OnLayerParamsChange(ref bool _handled, object _layer)
		{
			if (m_OnLayerParamsChangeDelegate != null)
			{
				m_OnLayerParamsChangeDelegate(ref _handled, _layer);
				return;
			}
		}
		public void OnLayerActiveChange(ref bool _handled, object _layer)
		{
			if (m_OnLayerActiveChangeDelegate != null)
			{
				m_OnLayerActiveChangeDelegate(ref _handled, _layer);
				return;
			}
		}
		public void OnLayerSelect(ref bool _handled, object _layer)
		{
			if (m_OnLayerSelectDelegate != null)
			{
				m_OnLayerSelectDelegate(ref _handled, _layer);
				return;
			}
		}
		public void OnOrderChange(ref bool _handled)
		{
			if (m_OnOrderChangeDelegate != null)
			{
				m_OnOrderChangeDelegate(ref _handled);
				return;
			}
		}
		public void OnShowDialog(ref bool _handled, object _layer)
		{
			if (m_OnShowDialogDelegate != null)
			{
				m_OnShowDialogDelegate(ref _handled, _layer);
				return;
			}
		}
		public void OnClick(ref bool Handled)
		{
			if (m_OnClickDelegate != null)
			{
				m_OnClickDelegate(ref Handled);
				return;
			}
		}
		public void OnDblClick(ref bool Handled)
		{
			if (m_OnDblClickDelegate != null)
			{
				m_OnDblClickDelegate(ref Handled);
				return;
			}
		}
		public void OnEnter_(ref bool Handled)
		{
			if (m_OnEnter_Delegate != null)
			{
				m_OnEnter_Delegate(ref Handled);
				return;
			}
		}
		public void OnExit_(ref bool Handled)
		{
			if (m_OnExit_Delegate != null)
			{
				m_OnExit_Delegate(ref Handled);
				return;
			}
		}
		/// <summary>
		/// Key is passed by ref, so a handler can replace the key code that goes back to the
		/// control; Shift may carry several XShiftState bits at once.
		/// </summary>
		public void OnKeyDown(ref bool Handled, ref short Key, XShiftState Shift)
		{
			if (m_OnKeyDownDelegate != null)
			{
				m_OnKeyDownDelegate(ref Handled, ref Key, Shift);
				return;
			}
		}
		public void OnKeyPress(ref bool Handled, ref short Key)
		{
			if (m_OnKeyPressDelegate != null)
			{
				m_OnKeyPressDelegate(ref Handled, ref Key);
				return;
			}
		}
		public void OnKeyUp(ref bool Handled, ref short Key, XShiftState Shift)
		{
			if (m_OnKeyUpDelegate != null)
			{
				m_OnKeyUpDelegate(ref Handled, ref Key, Shift);
				return;
			}
		}
		/// <summary>
		/// Button, Shift and the X, Y position are passed on unchanged, so any test for modifier
		/// bits such as XssCtrl (8) is up to the handler.
		/// </summary>
		public void OnMouseDown(ref bool Handled, XMouseButton Button, XShiftState Shift, int X, int Y)
		{
			if (m_OnMouseDownDelegate != null)
			{
				m_OnMouseDownDelegate(ref Handled, Button, Shift, X, Y);
				return;
			}
		}
		public void OnMouseMove(ref bool Handled, XShiftState Shift, int X, int Y)
		{
			if (m_OnMouseMoveDelegate != null)
			{
				m_OnMouseMoveDelegate(ref Handled, Shift, X, Y);
				return;
			}
		}
		public void OnMouseUp(ref bool Handled, XMouseButton Button, XShiftState Shift, int X, int Y)
		{
			if (m_OnMouseUpDelegate != null)
			{
				m_OnMouseUpDelegate(ref Handled, Button, Shift, X, Y);
				return;
			}
		}
		/// <summary>
		/// Result is also passed by ref alongside Handled, so a handler has two values it can
		/// return to the caller; the up and down variants below drop WheelDelta but keep both.
		/// </summary>
		public void OnMouseWheel(ref bool Handled, XShiftState Shift, int WheelDelta, XPoint MousePos, ref bool Result)
		{
			if (m_OnMouseWheelDelegate != null)
			{
				m_OnMouseWheelDelegate(ref Handled, Shift, WheelDelta, MousePos, ref Result);
				return;
			}
		}
		public void OnMouseWheelUp(ref bool Handled, XShiftState Shift, XPoint MousePos, ref bool Result)
		{
			if (m_OnMouseWheelUpDelegate != null)
			{
				m_OnMouseWheelUpDelegate(ref Handled, Shift, MousePos, ref Result);
				return;
			}
		}
		public void OnMouseWheelDown(ref bool Handled, XShiftState Shift, XPoint MousePos, ref bool Result)
		{
			if (m_OnMouseWheelDownDelegate != null)
			{
				m_OnMouseWheelDownDelegate(ref Handled, Shift, MousePos, ref Result);
				return;
			}
		}
		public void OnHelp(ref bool _handled, string _context)
		{
			if (m_OnHelpDelegate != null)
			{
				m_OnHelpDelegate(ref _handled, _context);
				return;
			}
		}

		/// <summary>
		/// Constructor: Initializes all private data.
		/// </summary>
		internal IXGIS_ControlLegendEvents_SinkHelper()
		{
			// m_dwCookie starts at 0; in the print preview provider, this same field is what
			// Dispose passes to Unadvise for each helper.
			m_dwCookie = 0;
			// Nulling each delegate makes every event method above a no-op until a delegate is
			// attached.
			m_OnLayerParamsChangeDelegate = null;
			m_OnLayerActiveChangeDelegate = null;
			m_OnLayerSelectDelegate = null;
			m_OnOrderChangeDelegate = null;
			m_OnShowDialogDelegate = null;
			m_OnClickDelegate = null;
			m_OnDblClickDelegate = null;
			m_OnEnter_Delegate = null;
			m_OnExit_Delegate = null;
			m_OnKeyDownDelegate = null;
			m_OnKeyPressDelegate = null;
			m_OnKeyUpDelegate = null;
			m_OnMouseDownDelegate = null;
			m_OnMouseMoveDelegate = null;
			m_OnMouseUpDelegate = null;
			m_OnMouseWheelDelegate = null;
			m_OnMouseWheelUpDelegate = null;
			m_OnMouseWheelDownDelegate = null;
			m_OnHelpDelegate = null;
		}
	}
}
