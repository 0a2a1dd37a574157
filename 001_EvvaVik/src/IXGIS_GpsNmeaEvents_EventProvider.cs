/*
 * Subscribes .NET delegates to six events of a COM source: OnPosition, OnCanResize, OnClick,
 * OnDblClick, OnResize and OnNmea. Every add creates its own sink helper, registers it with
 * Advise, stores the cookie and handler on it, and appends it to one list shared by all six
 * events. Every remove searches that list for a helper whose delegate of the matching kind equals
 * the argument, then detaches it. The connection point is looked up on the first add of any kind
 * and released only when the shared list becomes empty. All accessors lock on the instance.
 */
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace EvvaVik
{
	internal sealed partial class IXGIS_GpsNmeaEvents_EventProvider : global::System.IDisposable
	{
		/// <summary>
		/// Looks up the connection point by a fixed interface Guid and creates the shared helper
		/// list. It runs only while m_ConnectionPoint is null, which holds before the first add and
		/// after the last remove.
		/// </summary>
		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			global::System.Guid riid = new global::System.Guid(new byte[16]
			{
				185, 20, 224, 109, 158, 124, 44, 66, 183, 29,
				18, 246, 163, 165, 17, 66
			});
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// The new helper has only its OnPosition delegate set. When the source calls the helper's
		/// other event methods, those calls do nothing for this subscription.
		/// </summary>
		public void add_OnPosition(IXGIS_GpsNmeaEvents_OnPositionEventHandler A_0)
		{
			bool lockTaken = false;
			global::System.Runtime.CompilerServices.RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
				// The monitor is taken on the instance itself. Every accessor uses the same lock,
				// so Init, Advise and the list update happen as one step.
				global::System.Threading.Monitor.Enter((object)this, ref lockTaken);
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = new IXGIS_GpsNmeaEvents_SinkHelper();
				int pdwCookie = 0;
				// Subscribing two handlers creates two sinks with two cookies, so the source makes
				// two separate calls per event, one per handler.
				m_ConnectionPoint.Advise(iXGIS_GpsNmeaEvents_SinkHelper, out pdwCookie);
				iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie = pdwCookie;
				iXGIS_GpsNmeaEvents_SinkHelper.m_OnPositionDelegate = A_0;
				m_aEventSinkHelpers.Add(iXGIS_GpsNmeaEvents_SinkHelper);
			}
			finally
			{
				if (lockTaken)
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Only helpers whose OnPosition delegate is set are tested. A helper registered for
		/// another event never matches here, even with an equal handler.
		/// </summary>
		public void remove_OnPosition(IXGIS_GpsNmeaEvents_OnPositionEventHandler A_0)
		{
			bool lockTaken = false;
			global::System.Runtime.CompilerServices.RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
				global::System.Threading.Monitor.Enter((object)this, ref lockTaken);
				if (m_aEventSinkHelpers != null)
				{
					// count includes helpers of every event kind. Example: one OnPosition and one
					// OnNmea helper give 2, so removing OnPosition keeps the connection point for
					// OnNmea.
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = (IXGIS_GpsNmeaEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (iXGIS_GpsNmeaEvents_SinkHelper.m_OnPositionDelegate != null && iXGIS_GpsNmeaEvents_SinkHelper.m_OnPositionDelegate.Equals(A_0))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie);
							// Release happens only when this removal empties the list. Both fields
							// are then null, so the next add of any kind runs Init again.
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

		/// <summary>
		/// Init may run here as well, because every add tests the same m_ConnectionPoint field.
		/// Whichever event is subscribed first triggers the lookup.
		/// </summary>
		public void add_OnCanResize(IXGIS_GpsNmeaEvents_OnCanResizeEventHandler A_0)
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
				IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = new IXGIS_GpsNmeaEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(iXGIS_GpsNmeaEvents_SinkHelper, out pdwCookie);
				iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie = pdwCookie;
				// The handler is stored after Advise returns. Until then the helper's delegate is
				// null, and any call it receives is ignored.
				iXGIS_GpsNmeaEvents_SinkHelper.m_OnCanResizeDelegate = A_0;
				m_aEventSinkHelpers.Add(iXGIS_GpsNmeaEvents_SinkHelper);
			}
			finally
			{
				if (lockTaken)
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// If a handler was added twice, the loop stops after the first match, so one remove
		/// detaches only the earlier helper; a second call detaches the other.
		/// </summary>
		public void remove_OnCanResize(IXGIS_GpsNmeaEvents_OnCanResizeEventHandler A_0)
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
						IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = (IXGIS_GpsNmeaEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (iXGIS_GpsNmeaEvents_SinkHelper.m_OnCanResizeDelegate != null && iXGIS_GpsNmeaEvents_SinkHelper.m_OnCanResizeDelegate.Equals(A_0))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							// RemoveAt runs before Unadvise. If Unadvise throws, the helper is
							// already out of the list, and the finally block still releases the
							// lock.
							m_ConnectionPoint.Unadvise(iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie);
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

		/// <summary>
		/// Follows the same steps as the other adds. Only the OnClick delegate is filled in on the
		/// new helper.
		/// </summary>
		public void add_OnClick(IXGIS_GpsNmeaEvents_OnClickEventHandler A_0)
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
				IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = new IXGIS_GpsNmeaEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(iXGIS_GpsNmeaEvents_SinkHelper, out pdwCookie);
				iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie = pdwCookie;
				iXGIS_GpsNmeaEvents_SinkHelper.m_OnClickDelegate = A_0;
				m_aEventSinkHelpers.Add(iXGIS_GpsNmeaEvents_SinkHelper);
			}
			finally
			{
				if (lockTaken)
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Passing null, or a handler that was never added, finds no match. Neither the list nor
		/// the connection point changes.
		/// </summary>
		public void remove_OnClick(IXGIS_GpsNmeaEvents_OnClickEventHandler A_0)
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
						IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = (IXGIS_GpsNmeaEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (iXGIS_GpsNmeaEvents_SinkHelper.m_OnClickDelegate != null && iXGIS_GpsNmeaEvents_SinkHelper.m_OnClickDelegate.Equals(A_0))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							// The cookie stored by add_OnClick is what lets the source drop this
							// helper and keep the others attached.
							m_ConnectionPoint.Unadvise(iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie);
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

		/// <summary>
		/// Each double-click handler gets its own sink, so the source's list of sinks grows by one
		/// per add.
		/// </summary>
		public void add_OnDblClick(IXGIS_GpsNmeaEvents_OnDblClickEventHandler A_0)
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
				IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = new IXGIS_GpsNmeaEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(iXGIS_GpsNmeaEvents_SinkHelper, out pdwCookie);
				iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie = pdwCookie;
				iXGIS_GpsNmeaEvents_SinkHelper.m_OnDblClickDelegate = A_0;
				m_aEventSinkHelpers.Add(iXGIS_GpsNmeaEvents_SinkHelper);
			}
			finally
			{
				if (lockTaken)
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// A combined multicast delegate equals another only if their invocation lists are equal.
		/// Removing a single part of a combined handler therefore matches nothing.
		/// </summary>
		public void remove_OnDblClick(IXGIS_GpsNmeaEvents_OnDblClickEventHandler A_0)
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
						IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = (IXGIS_GpsNmeaEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (iXGIS_GpsNmeaEvents_SinkHelper.m_OnDblClickDelegate != null && iXGIS_GpsNmeaEvents_SinkHelper.m_OnDblClickDelegate.Equals(A_0))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							// Unadvise runs while the connection point is still held. The release
							// below comes only after it, and only when the list is empty.
							m_ConnectionPoint.Unadvise(iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie);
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

		/// <summary>
		/// Subscribes a resize handler. If this is the first subscription of any kind, Init runs
		/// first.
		/// </summary>
		public void add_OnResize(IXGIS_GpsNmeaEvents_OnResizeEventHandler A_0)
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
				IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = new IXGIS_GpsNmeaEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(iXGIS_GpsNmeaEvents_SinkHelper, out pdwCookie);
				iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie = pdwCookie;
				iXGIS_GpsNmeaEvents_SinkHelper.m_OnResizeDelegate = A_0;
				m_aEventSinkHelpers.Add(iXGIS_GpsNmeaEvents_SinkHelper);
			}
			finally
			{
				if (lockTaken)
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Checks only the OnResize delegate of each helper. The first helper whose delegate equals
		/// the argument is removed.
		/// </summary>
		public void remove_OnResize(IXGIS_GpsNmeaEvents_OnResizeEventHandler A_0)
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
						IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = (IXGIS_GpsNmeaEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (iXGIS_GpsNmeaEvents_SinkHelper.m_OnResizeDelegate != null && iXGIS_GpsNmeaEvents_SinkHelper.m_OnResizeDelegate.Equals(A_0))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie);
							if (count <= 1)
							{
								// This release covers all six events. After it, a subscriber of
								// any kind needs a new add before further events arrive.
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

		/// <summary>
		/// Subscribes an OnNmea handler on a new helper with its own cookie, appended to the shared
		/// list.
		/// </summary>
		public void add_OnNmea(IXGIS_GpsNmeaEvents_OnNmeaEventHandler A_0)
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
				IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = new IXGIS_GpsNmeaEvents_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(iXGIS_GpsNmeaEvents_SinkHelper, out pdwCookie);
				iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie = pdwCookie;
				iXGIS_GpsNmeaEvents_SinkHelper.m_OnNmeaDelegate = A_0;
				m_aEventSinkHelpers.Add(iXGIS_GpsNmeaEvents_SinkHelper);
			}
			finally
			{
				if (lockTaken)
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Removes the first helper whose OnNmea delegate equals the argument. It releases the
		/// connection point if that helper was the last of any kind.
		/// </summary>
		public void remove_OnNmea(IXGIS_GpsNmeaEvents_OnNmeaEventHandler A_0)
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
						IXGIS_GpsNmeaEvents_SinkHelper iXGIS_GpsNmeaEvents_SinkHelper = (IXGIS_GpsNmeaEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (iXGIS_GpsNmeaEvents_SinkHelper.m_OnNmeaDelegate != null && iXGIS_GpsNmeaEvents_SinkHelper.m_OnNmeaDelegate.Equals(A_0))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(iXGIS_GpsNmeaEvents_SinkHelper.m_dwCookie);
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

		/// <summary>
		/// Casting to IConnectionPointContainer throws InvalidCastException if the object lacks
		/// that interface. No connection point is looked up until the first add.
		/// </summary>
		public IXGIS_GpsNmeaEvents_EventProvider(object A_0)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer)A_0;
		}

		/// <summary>
		/// Runs the class's Finalize method through reflection. SuppressFinalize then keeps the
		/// garbage collector from calling it again.
		/// </summary>
		public void Dispose()
		{
			typeof(IXGIS_GpsNmeaEvents_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			global::System.GC.SuppressFinalize(this);
		}
	}
}
