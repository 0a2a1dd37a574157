/*
 * Serves as the COM sink for the scale control's events. Each interface method forwards its
 * arguments to the matching stored delegate and does nothing if that delegate is null. Parameters
 * marked ref are passed through by reference, so a handler that changes them hands the new values
 * back to the COM caller. FHidden keeps the type out of type-library browsing.
 * ClassInterfaceType.None means COM sees only the implemented event interface, not a generated
 * class interface.
 */
namespace EvvaVik
{
	[global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed partial class IXGIS_ControlScaleEvents_SinkHelper : IXGIS_ControlScaleEvents
	{
		/// <summary>
		/// a, d and e go out by reference, so a handler can overwrite the number and the string. b
		/// and c are passed by value, so changes to them do not reach the caller.
		/// </summary>
		public void OnPrepare(ref bool a, XGIS_Point b, XGIS_Point c, ref double d, ref string e)
		{
			if (m_OnPrepareDelegate != null)
			{
				m_OnPrepareDelegate(ref a, b, c, ref d, ref e);
			}
		}

		/// <summary>
		/// All four arguments are by reference, so the handler can change both integers and both
		/// flags, and the source sees each change.
		/// </summary>
		public void OnCanResize(ref bool a, ref int b, ref int c, ref bool d)
		{
			if (m_OnCanResizeDelegate != null)
			{
				m_OnCanResizeDelegate(ref a, ref b, ref c, ref d);
			}
		}

		public void OnClick(ref bool a)
		{
			if (m_OnClickDelegate != null)
			{
				m_OnClickDelegate(ref a);
			}
		}

		/// <summary>
		/// b is a by-value point, while a and c are flags the handler may set.
		/// </summary>
		public void OnContextPopup(ref bool a, XPoint b, ref bool c)
		{
			if (m_OnContextPopupDelegate != null)
			{
				m_OnContextPopupDelegate(ref a, b, ref c);
			}
		}

		public void OnDblClick(ref bool a)
		{
			if (m_OnDblClickDelegate != null)
			{
				m_OnDblClickDelegate(ref a);
			}
		}

		public void OnEnter_(ref bool a)
		{
			if (m_OnEnter_Delegate != null)
			{
				m_OnEnter_Delegate(ref a);
			}
		}

		public void OnExit_(ref bool a)
		{
			if (m_OnExit_Delegate != null)
			{
				m_OnExit_Delegate(ref a);
			}
		}

		/// <summary>
		/// The key code b is by reference and can be replaced by the handler, while the shift state
		/// c is passed by value.
		/// </summary>
		public void OnKeyDown(ref bool a, ref short b, XShiftState c)
		{
			if (m_OnKeyDownDelegate != null)
			{
				m_OnKeyDownDelegate(ref a, ref b, c);
			}
		}

		public void OnKeyPress(ref bool a, ref short b)
		{
			if (m_OnKeyPressDelegate != null)
			{
				m_OnKeyPressDelegate(ref a, ref b);
			}
		}

		public void OnKeyUp(ref bool a, ref short b, XShiftState c)
		{
			if (m_OnKeyUpDelegate != null)
			{
				m_OnKeyUpDelegate(ref a, ref b, c);
			}
		}

		/// <summary>
		/// The button, shift state and the two integers d and e are by value; only the flag a comes
		/// back to the caller.
		/// </summary>
		public void OnMouseDown(ref bool a, XMouseButton b, XShiftState c, int d, int e)
		{
			if (m_OnMouseDownDelegate != null)
			{
				m_OnMouseDownDelegate(ref a, b, c, d, e);
			}
		}

		public void OnMouseMove(ref bool a, XShiftState b, int c, int d)
		{
			if (m_OnMouseMoveDelegate != null)
			{
				m_OnMouseMoveDelegate(ref a, b, c, d);
			}
		}

		public void OnMouseUp(ref bool a, XMouseButton b, XShiftState c, int d, int e)
		{
			if (m_OnMouseUpDelegate != null)
			{
				m_OnMouseUpDelegate(ref a, b, c, d, e);
			}
		}

		/// <summary>
		/// The two flags a and e are by reference, while the shift state, the integer and the point
		/// go to the handler by value.
		/// </summary>
		public void OnMouseWheel(ref bool a, XShiftState b, int c, XPoint d, ref bool e)
		{
			if (m_OnMouseWheelDelegate != null)
			{
				m_OnMouseWheelDelegate(ref a, b, c, d, ref e);
			}
		}

		public void OnMouseWheelUp(ref bool a, XShiftState b, XPoint c, ref bool d)
		{
			if (m_OnMouseWheelUpDelegate != null)
			{
				m_OnMouseWheelUpDelegate(ref a, b, c, ref d);
			}
		}

		public void OnMouseWheelDown(ref bool a, XShiftState b, XPoint c, ref bool d)
		{
			if (m_OnMouseWheelDownDelegate != null)
			{
				m_OnMouseWheelDownDelegate(ref a, b, c, ref d);
			}
		}

		public void OnResize(ref bool a)
		{
			if (m_OnResizeDelegate != null)
			{
				m_OnResizeDelegate(ref a);
			}
		}

		/// <summary>
		/// Only code in this assembly can create a helper. It starts with a zero cookie and every
		/// delegate null, so until a handler is assigned every event method returns without doing
		/// anything.
		/// </summary>
		internal IXGIS_ControlScaleEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_OnPrepareDelegate = null;
			m_OnCanResizeDelegate = null;
			m_OnClickDelegate = null;
			m_OnContextPopupDelegate = null;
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
			m_OnResizeDelegate = null;
		}
	}
}
