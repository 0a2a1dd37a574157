/*
 * Connects sink helpers to a COM object's print preview events. The constructor casts the given
 * object to IConnectionPointContainer. Init finds the connection point for the events interface
 * and starts an empty helper list. Dispose unadvises every helper by its cookie and then releases
 * the connection point.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.Expando;
using System.Runtime.InteropServices.ComTypes;
using System.Collections;
namespace EvvaVik
{
	sealed internal partial class IXGIS_ControlPrintPreviewEvents_EventProvider : System.IDisposable
	{
		private void Init()
		{
			IConnectionPoint tempConnectionPoint = null;
			Guid eventsGuid = new Guid(new byte[] { 0xb6, 0xff, 0x8c, 0xce, 0x8a, 0x7a, 0x68, 0x44, 0x96, 0x84, 0x5b, 0x3, 0x27, 0xf7, 0x54, 0x6f });
			// A failing HRESULT is raised here as an exception, which leaves m_ConnectionPoint and
			// the helper list unset.
			m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out tempConnectionPoint);
			m_ConnectionPoint = (IConnectionPoint) tempConnectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}

		public IXGIS_ControlPrintPreviewEvents_EventProvider(object container)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer) container;
		}

		public void Dispose()
		{
			// Unadvises every helper and releases the connection point now, then suppresses the
			// later finalizer run.
			lock (this)
			{
				// A null connection point means Init never ran or Dispose already ran, so a
				// repeated Dispose goes straight to SuppressFinalize.
				if (m_ConnectionPoint != null)
				{
					foreach (IXGIS_ControlPrintPreviewEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				}
			}
			System.GC.SuppressFinalize(this);
		}
	}
}
