/*
 * Receives OnResize calls from the COM event source and forwards each one, with its by-reference
 * flag, to the stored handler. When no handler is stored, the call does nothing.
 */
namespace EvvaVik
{
	[global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed partial class IXGIS_ControlPrintPreviewSimpleEvents_SinkHelper : IXGIS_ControlPrintPreviewSimpleEvents
	{
		public void OnResize(ref bool a)
		{
			if (m_OnResizeDelegate != null)
			{
				m_OnResizeDelegate(ref a);
			}
		}

		internal IXGIS_ControlPrintPreviewSimpleEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_OnResizeDelegate = null;
		}
	}
}
