/*
 * Receives the six event calls from the COM source and passes each to its delegate when one is
 * set; otherwise the call is a no-op. By-reference arguments flow back to the source. The cookie
 * field is filled in by the provider after Advise.
 */
namespace EvvaVik
{
	[global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed partial class IXGIS_GpsNmeaEvents_SinkHelper : IXGIS_GpsNmeaEvents
	{
		public void OnPosition(ref bool a)
		{
			if (m_OnPositionDelegate != null)
			{
				m_OnPositionDelegate(ref a);
			}
		}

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

		public void OnDblClick(ref bool a)
		{
			if (m_OnDblClickDelegate != null)
			{
				m_OnDblClickDelegate(ref a);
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
		/// a and b are by reference, so a handler that replaces the string returns the new text to
		/// the caller. The object c and flag d are passed by value.
		/// </summary>
		public void OnNmea(ref bool a, ref string b, object c, bool d)
		{
			if (m_OnNmeaDelegate != null)
			{
				m_OnNmeaDelegate(ref a, ref b, c, d);
			}
		}

		/// <summary>
		/// Only this assembly can construct helpers. Each starts with a zero cookie and no
		/// delegates, so every event method does nothing until one is assigned.
		/// </summary>
		internal IXGIS_GpsNmeaEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_OnPositionDelegate = null;
			m_OnCanResizeDelegate = null;
			m_OnClickDelegate = null;
			m_OnDblClickDelegate = null;
			m_OnResizeDelegate = null;
			m_OnNmeaDelegate = null;
		}
	}
}
