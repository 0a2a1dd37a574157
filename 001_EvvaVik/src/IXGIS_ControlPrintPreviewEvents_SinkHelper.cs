using System.Runtime.InteropServices;
using System.Runtime.InteropServices.Expando;
using System.Runtime.InteropServices.ComTypes;
namespace EvvaVik
{
	/// <summary>
	/// The following class helps in sinking COM events.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed partial class IXGIS_ControlPrintPreviewEvents_SinkHelper : IXGIS_ControlPrintPreviewEvents
	{
		/// <summary>
		/// Constructor: Initializes all private data.
		/// </summary>
		internal IXGIS_ControlPrintPreviewEvents_SinkHelper()
		{
			// The cookie starts at zero before the sink is attached to a connection point.
			m_dwCookie = 0;
		}
	}
}
