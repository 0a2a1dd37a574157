/*
 * Connects a .NET delegate to the OnResize event of a COM object that raises events through
 * connection points. The constructor only stores the source object. The first add_OnResize call
 * looks up the connection point; every add then registers its own sink helper with Advise and
 * keeps it, with its cookie, in a list. remove_OnResize finds the helper holding an equal
 * delegate, detaches it with Unadvise and drops it. Removing the last helper releases the
 * connection point, so the next add looks it up again. Both accessors lock on the instance, so
 * adds and removes on different threads run one at a time.
 */
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace EvvaVik
{
	internal sealed partial class IXGIS_ControlPrintPreviewSimpleEvents_EventProvider : global::System.IDisposable
	{
		/// <summary>
		/// Looks up the connection point for one fixed event interface ID, given as the 16 raw
		/// bytes of a Guid, and starts an empty helper list. Callers run it under the lock whenever
		/// no connection point is held.
		/// </summary>
		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			global::System.Guid riid = new global::System.Guid(new byte[16]
			{
				159, 82, 50, 46, 155, 108, 122, 79, 151, 247,
				245, 155, 175, 243, 19, 91
			});
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}

		public void add_OnResize(IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEventHandler A_0)
		{
			bool lockTaken = false;
			global::System.Runtime.CompilerServices.RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
				// lockTaken tells the finally block whether Enter actually took the monitor, so
				// Exit is called only when the lock is held.
				global::System.Threading.Monitor.Enter((object)this, ref lockTaken);
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				IXGIS_ControlPrintPreviewSimpleEvents_SinkHelper iXGIS_ControlPrintPreviewSimpleEvents_SinkHelper = new IXGIS_ControlPrintPreviewSimpleEvents_SinkHelper();
				int pdwCookie = 0;
				// The COM source keeps the helper and calls its OnResize for each event. The
				// cookie is stored because Unadvise needs it to detach this exact helper. If
				// Advise throws, the helper never reaches the list.
				m_ConnectionPoint.Advise(iXGIS_ControlPrintPreviewSimpleEvents_SinkHelper, out pdwCookie);
				iXGIS_ControlPrintPreviewSimpleEvents_SinkHelper.m_dwCookie = pdwCookie;
				iXGIS_ControlPrintPreviewSimpleEvents_SinkHelper.m_OnResizeDelegate = A_0;
				m_aEventSinkHelpers.Add(iXGIS_ControlPrintPreviewSimpleEvents_SinkHelper);
			}
			finally
			{
				if (lockTaken)
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		public void remove_OnResize(IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEventHandler A_0)
		{
			bool lockTaken = false;
			global::System.Runtime.CompilerServices.RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
				global::System.Threading.Monitor.Enter((object)this, ref lockTaken);
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						IXGIS_ControlPrintPreviewSimpleEvents_SinkHelper iXGIS_ControlPrintPreviewSimpleEvents_SinkHelper = (IXGIS_ControlPrintPreviewSimpleEvents_SinkHelper)m_aEventSinkHelpers[i];
						// Delegate equality compares target and method, so a handler built again
						// from the same instance method still matches. A null argument never
						// matches.
						if (iXGIS_ControlPrintPreviewSimpleEvents_SinkHelper.m_OnResizeDelegate != null && iXGIS_ControlPrintPreviewSimpleEvents_SinkHelper.m_OnResizeDelegate.Equals(A_0))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(iXGIS_ControlPrintPreviewSimpleEvents_SinkHelper.m_dwCookie);
							// count was read before RemoveAt, so 1 here means the list is now
							// empty. Only then is the connection point released and both fields
							// cleared.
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

		public IXGIS_ControlPrintPreviewSimpleEvents_EventProvider(object A_0)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer)A_0;
		}

		public void Dispose()
		{
			// Runs the class's Finalize method through reflection. SuppressFinalize then keeps the
			// garbage collector from running it a second time.
			typeof(IXGIS_ControlPrintPreviewSimpleEvents_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			global::System.GC.SuppressFinalize(this);
		}
	}
}
