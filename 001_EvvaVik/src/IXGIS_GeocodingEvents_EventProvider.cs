/*
 * Connects .NET delegates to the OnAddress event of a COM source object through its connection
 * point. The connection point is found lazily on the first add. Each add registers a separate sink
 * helper and records the cookie that Advise returns, and each remove detaches the first helper
 * whose delegate equals the argument. When the helper list empties, the connection point is
 * released and the fields are reset, so a later add starts over. A monitor on the instance
 * serialises adds and removes.
 */
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace EvvaVik
{
	internal sealed partial class IXGIS_GeocodingEvents_EventProvider : global::System.IDisposable
	{
		/// <summary>
		/// Finds the connection point by a fixed interface Guid and resets the helper list to
		/// empty, dropping any helpers that were not removed.
		/// </summary>
		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			global::System.Guid riid = new global::System.Guid(new byte[16]
			{
				234, 121, 47, 177, 31, 245, 82, 79, 133, 234,
				254, 16, 14, 187, 126, 73
			});
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}

		public void add_OnAddress(IXGIS_GeocodingEvents_OnAddressEventHandler A_0)
		{
			bool lockTaken = false;
			global::System.Runtime.CompilerServices.RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
				global::System.Threading.Monitor.Enter((object)this, ref lockTaken);
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				IXGIS_GeocodingEvents_SinkHelper iXGIS_GeocodingEvents_SinkHelper = new IXGIS_GeocodingEvents_SinkHelper();
				int pdwCookie = 0;
				// Advise must run before the helper is stored, because the cookie it returns is
				// the only handle Unadvise accepts later.
				m_ConnectionPoint.Advise(iXGIS_GeocodingEvents_SinkHelper, out pdwCookie);
				iXGIS_GeocodingEvents_SinkHelper.m_dwCookie = pdwCookie;
				iXGIS_GeocodingEvents_SinkHelper.m_OnAddressDelegate = A_0;
				m_aEventSinkHelpers.Add(iXGIS_GeocodingEvents_SinkHelper);
			}
			finally
			{
				if (lockTaken)
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		public void remove_OnAddress(IXGIS_GeocodingEvents_OnAddressEventHandler A_0)
		{
			bool lockTaken = false;
			global::System.Runtime.CompilerServices.RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
				global::System.Threading.Monitor.Enter((object)this, ref lockTaken);
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					// The loop stops at the first match. If the same handler was added twice, each
					// remove call detaches one helper, starting with the earliest.
					for (int i = 0; i < count; i++)
					{
						IXGIS_GeocodingEvents_SinkHelper iXGIS_GeocodingEvents_SinkHelper = (IXGIS_GeocodingEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (iXGIS_GeocodingEvents_SinkHelper.m_OnAddressDelegate != null && iXGIS_GeocodingEvents_SinkHelper.m_OnAddressDelegate.Equals(A_0))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(iXGIS_GeocodingEvents_SinkHelper.m_dwCookie);
							// Example: with two handlers added, the first remove sees count 2 and
							// keeps the connection point. The second sees count 1 and releases it.
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				if (lockTaken)
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		public IXGIS_GeocodingEvents_EventProvider(object A_0)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer)A_0;
		}

		public void Dispose()
		{
			// Runs the class's Finalize method by reflection, then suppresses finalization so it
			// does not run again.
			typeof(IXGIS_GeocodingEvents_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			global::System.GC.SuppressFinalize(this);
		}
	}
}
