/*
 * Forwards each OnAddress call from the COM source to the stored handler. The flag goes by
 * reference and both strings by value; the call is ignored if no handler is set.
 */
namespace EvvaVik
{
	[global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed partial class IXGIS_GeocodingEvents_SinkHelper : IXGIS_GeocodingEvents
	{
		public void OnAddress(ref bool a, string b, string c)
		{
			if (m_OnAddressDelegate != null)
			{
				m_OnAddressDelegate(ref a, b, c);
			}
		}

		internal IXGIS_GeocodingEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_OnAddressDelegate = null;
		}
	}
}
