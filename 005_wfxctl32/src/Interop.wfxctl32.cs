/*
 * Connects managed code to a COM component's objects and its outgoing event interfaces. Each event
 * provider is built around a COM object that exposes connection points. The first handler added to
 * any of its events looks up one connection point, and every later add creates a new sink helper,
 * registers it with Advise and keeps it in a list together with its cookie. When the component
 * raises an event, the helper passes it to the delegate it holds. Removing the last helper
 * unadvises it, releases the connection point and clears the list, so the next add looks the
 * connection point up again. The imported classes declare component methods that the runtime
 * forwards to the COM object.
 */
namespace wfxctl32
{
	/// <summary>
	/// COM sees this sink only through the ISDK_Sink interface it implements, because no class
	/// interface is generated and the type is hidden from type libraries. Each instance holds at
	/// most one live delegate, since each add method creates a fresh helper for a single event. The
	/// connection point calls every method on every advised helper, and the null checks mean only
	/// the helper that holds a delegate for that event forwards it.
	/// </summary>
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class ISDK_Sink_SinkHelper : ISDK_Sink
	{
		/// <summary>
		/// Holds the cookie that Advise returned for this helper, which the matching remove method
		/// passes to Unadvise to detach exactly this sink.
		/// </summary>
		public int m_dwCookie;
		/// <summary>
		/// Set by add_EntryIDReady after Advise succeeds, and left null on helpers created for any
		/// other event.
		/// </summary>
		public ISDK_Sink_EntryIDReadyEventHandler m_EntryIDReadyDelegate;

		/// <summary>
		/// Forwards the callback's arguments unchanged; with no delegate set, the call returns and
		/// the event is dropped for this helper.
		/// </summary>
		public void EntryIDReady(string entryId, short value)
		{
			if (m_EntryIDReadyDelegate != null)
			{
				m_EntryIDReadyDelegate(entryId, value);
			}
		}

		public ISDK_Sink_ReceivedEventEventHandler m_ReceivedEventDelegate;

		public void ReceivedEvent(string eventText)
		{
			if (m_ReceivedEventDelegate != null)
			{
				m_ReceivedEventDelegate(eventText);
			}
		}

		public ISDK_Sink_StatusEventHandler m_StatusDelegate;

		public void Status(string statusText)
		{
			if (m_StatusDelegate != null)
			{
				m_StatusDelegate(statusText);
			}
		}

		/// <summary>
		/// Internal, so only code in this assembly, such as the event provider, creates helpers;
		/// every field starts empty until an add method fills in the cookie and one delegate.
		/// </summary>
		internal ISDK_Sink_SinkHelper()
		{
			m_dwCookie = 0;
			m_EntryIDReadyDelegate = null;
			m_ReceivedEventDelegate = null;
			m_StatusDelegate = null;
		}
	}

	internal sealed partial class ISDK_Sink_EventProvider : ISDK_Sink_Event, System.IDisposable
	{

		/// <summary>
		/// The object passed to the constructor. It is used only in Init to find the connection
		/// point for the sink interface.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// The helpers currently advised, in the order they were added. It is null before the first
		/// add and again after the last remove, and it is always set or cleared together with
		/// m_ConnectionPoint.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means no handler is attached; every add method checks it to decide whether Init
		/// must run first.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
		/// <summary>
		/// Called lazily under the lock by the add methods. It looks up the connection point for
		/// the sink interface and starts an empty helper list, so both fields become non-null
		/// together.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
			// This interface ID is the key FindConnectionPoint uses to select the event source;
			// changing these bytes would attach the helpers to a different outgoing interface.
			System.Guid tmpGuid = new System.Guid(new byte[] {
				160, 249, 18, 111, 251, 117, 208, 17, 189, 42, 0, 128, 95, 152, 171, 120
			});
			// Asks the container for the connection point that matches the interface ID above; the
			// result is stored in the field on the next line.
			m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tempConnectionPoint);
			m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)tempConnectionPoint;
			// Creating the list here, rather than in the constructor, lets remove methods treat a
			// null list as meaning nothing is attached.
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}


		/// <summary>
		/// Each call advises a separate helper, so adding the same handler twice gives two
		/// registrations and the handler runs twice per event until it is removed twice.
		/// </summary>
		public void add_EntryIDReady(ISDK_Sink_EntryIDReadyEventHandler handler)
		{
			// Locks on the provider itself, so add and remove calls for all of its events are
			// serialized, because they share the same list and connection point.
			lock (this)
			{
				// Only the first add after construction, or after the last remove, reaches the
				// connection point lookup.
				if (m_ConnectionPoint == null)
					Init();
				ISDK_Sink_SinkHelper tmpSinkHelper = new ISDK_Sink_SinkHelper();
				int tmpCookie = 0;
				// Advise runs before the helper is stored. If it throws, nothing is added to the
				// list and no cookie is kept.
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie = tmpCookie;
				tmpSinkHelper.m_EntryIDReadyDelegate = handler;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

		/// <summary>
		/// Removes one registration whose delegate equals the given handler. A handler that was
		/// never added leaves everything unchanged.
		/// </summary>
		public void remove_EntryIDReady(ISDK_Sink_EntryIDReadyEventHandler handler)
		{
			lock (this)
			{
				// A null list means no handler is attached, which also covers a provider that
				// never had an add call.
				if (m_aEventSinkHelpers == null) return;

				int tmpCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < tmpCount; i++)
				{
					ISDK_Sink_SinkHelper tmpSinkHelper = (ISDK_Sink_SinkHelper)m_aEventSinkHelpers[i];
					// Delegate equality compares the target object and the method, so a handler
					// built again from the same method and instance still matches.
					if (tmpSinkHelper.m_EntryIDReadyDelegate != null && tmpSinkHelper.m_EntryIDReadyDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						// The helper is removed from the list before Unadvise runs, so if Unadvise
						// throws, the helper is already out of the list.
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						// tmpCount is the size before removal. With one helper, tmpCount is 1,
						// index 0 is removed, the list becomes empty and the connection point is
						// released, so the next add calls Init again.
						if (tmpCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						// Stops after the first match, so when one handler was added twice, a
						// single remove detaches only the earlier of its two registrations.
						break;
					}
				}
			}
		}
		/// <summary>
		/// Same registration pattern as add_EntryIDReady, with the handler stored in the helper's
		/// ReceivedEvent delegate field.
		/// </summary>
		public void add_ReceivedEvent(ISDK_Sink_ReceivedEventEventHandler handler)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();
				ISDK_Sink_SinkHelper tmpSinkHelper = new ISDK_Sink_SinkHelper();
				int tmpCookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie = tmpCookie;
				tmpSinkHelper.m_ReceivedEventDelegate = handler;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

		/// <summary>
		/// Matches on the ReceivedEvent delegate only, so helpers that hold other events are never
		/// removed here even if they wrap the same method.
		/// </summary>
		public void remove_ReceivedEvent(ISDK_Sink_ReceivedEventEventHandler handler)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null) return;

				int tmpCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < tmpCount; i++)
				{
					ISDK_Sink_SinkHelper tmpSinkHelper = (ISDK_Sink_SinkHelper)m_aEventSinkHelpers[i];
					if (tmpSinkHelper.m_ReceivedEventDelegate != null && tmpSinkHelper.m_ReceivedEventDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}
		/// <summary>
		/// Same pattern again, for the Status callback.
		/// </summary>
		public void add_Status(ISDK_Sink_StatusEventHandler handler)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();
				ISDK_Sink_SinkHelper tmpSinkHelper = new ISDK_Sink_SinkHelper();
				int tmpCookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie = tmpCookie;
				tmpSinkHelper.m_StatusDelegate = handler;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

		/// <summary>
		/// Removes the first Status registration equal to the handler and tears down the connection
		/// point when it was the last helper of any kind.
		/// </summary>
		public void remove_Status(ISDK_Sink_StatusEventHandler handler)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null) return;

				int tmpCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < tmpCount; i++)
				{
					ISDK_Sink_SinkHelper tmpSinkHelper = (ISDK_Sink_SinkHelper)m_aEventSinkHelpers[i];
					if (tmpSinkHelper.m_StatusDelegate != null && tmpSinkHelper.m_StatusDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}
		/// <summary>
		/// Only casts and stores the object. No COM call is made until the first handler is added,
		/// and the cast throws if the object does not support IConnectionPointContainer.
		/// </summary>
		public ISDK_Sink_EventProvider(object container)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
		}

		/// <summary>
		/// Calls Finalize directly and then tells the garbage collector not to run this object's
		/// finalizer again later.
		/// </summary>
		public void Dispose()
		{
			this.Finalize();
			System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// The sink for the second outgoing interface, with the same one-delegate-per-helper design.
	/// Unlike the first sink, GetIdentifier returns a value to the caller.
	/// </summary>
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class ISDKWinFaxSink_SinkHelper : ISDKWinFaxSink
	{
		public int m_dwCookie;
		public ISDKWinFaxSink_EntryIDReadyEventHandler m_EntryIDReadyDelegate;

		/// <summary>
		/// Both arguments are strings here, while the first sink's callback of the same name takes
		/// a short.
		/// </summary>
		public void EntryIDReady(string entryId, string value)
		{
			if (m_EntryIDReadyDelegate != null)
			{
				m_EntryIDReadyDelegate(entryId, value);
			}
		}

		public ISDKWinFaxSink_EventReceivedEventHandler m_EventReceivedDelegate;

		public void EventReceived(string eventText)
		{
			if (m_EventReceivedDelegate != null)
			{
				m_EventReceivedDelegate(eventText);
			}
		}

		public ISDKWinFaxSink_JobCompletedEventHandler m_JobCompletedDelegate;

		/// <summary>
		/// Passes the job string and the integer result through without reading or checking them.
		/// </summary>
		public void JobCompleted(string jobId, int result)
		{
			if (m_JobCompletedDelegate != null)
			{
				m_JobCompletedDelegate(jobId, result);
			}
		}

		public ISDKWinFaxSink_JobGoneActiveEventHandler m_JobGoneActiveDelegate;

		public void JobGoneActive(string jobId)
		{
			if (m_JobGoneActiveDelegate != null)
			{
				m_JobGoneActiveDelegate(jobId);
			}
		}

		public ISDKWinFaxSink_HostShuttingDownEventHandler m_HostShuttingDownDelegate;

		/// <summary>
		/// Takes no arguments, so the delegate only learns that the callback happened.
		/// </summary>
		public void HostShuttingDown()
		{
			if (m_HostShuttingDownDelegate != null)
			{
				m_HostShuttingDownDelegate();
			}
		}

		public ISDKWinFaxSink_GetIdentifierEventHandler m_GetIdentifierDelegate;

		/// <summary>
		/// The handler's return value goes back to the component as the result of this callback.
		/// </summary>
		public string GetIdentifier()
		{
			if (m_GetIdentifierDelegate != null)
			{
				return m_GetIdentifierDelegate();
			}
			else
			{
				// Helpers created for other events have no delegate here, so they answer null when
				// the component asks them.
				return null;
			}
		}

		/// <summary>
		/// Only the providers in this assembly create helpers; each helper starts with a zero
		/// cookie and no delegates.
		/// </summary>
		internal ISDKWinFaxSink_SinkHelper()
		{
			m_dwCookie = 0;
			m_EntryIDReadyDelegate = null;
			m_EventReceivedDelegate = null;
			m_JobCompletedDelegate = null;
			m_JobGoneActiveDelegate = null;
			m_HostShuttingDownDelegate = null;
			m_GetIdentifierDelegate = null;
		}
	}

	internal sealed partial class ISDKWinFaxSink_EventProvider : ISDKWinFaxSink_Event, System.IDisposable
	{

		/// <summary>
		/// Same three-field state as the first provider: the container from the constructor, the
		/// advised helpers, and the connection point, which is null whenever the list is null.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		private System.Collections.ArrayList m_aEventSinkHelpers;
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
		/// <summary>
		/// Looks up a different outgoing interface from the first provider's Init, then starts an
		/// empty helper list.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
			System.Guid tmpGuid = new System.Guid(new byte[] {
				131, 187, 151, 10, 90, 255, 208, 17, 189, 46, 0, 128, 95, 152, 171, 120
			});
			m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tempConnectionPoint);
			m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)tempConnectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}


		/// <summary>
		/// Each add runs Advise once and keeps one helper with its cookie, so the number of live
		/// registrations equals the list length.
		/// </summary>
		public void add_EntryIDReady(ISDKWinFaxSink_EntryIDReadyEventHandler handler)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();
				ISDKWinFaxSink_SinkHelper tmpSinkHelper = new ISDKWinFaxSink_SinkHelper();
				int tmpCookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie = tmpCookie;
				tmpSinkHelper.m_EntryIDReadyDelegate = handler;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

		/// <summary>
		/// Finds the first helper whose EntryIDReady delegate equals the handler, unadvises it, and
		/// releases the connection point when it was the only helper.
		/// </summary>
		public void remove_EntryIDReady(ISDKWinFaxSink_EntryIDReadyEventHandler handler)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null) return;

				int tmpCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < tmpCount; i++)
				{
					ISDKWinFaxSink_SinkHelper tmpSinkHelper = (ISDKWinFaxSink_SinkHelper)m_aEventSinkHelpers[i];
					if (tmpSinkHelper.m_EntryIDReadyDelegate != null && tmpSinkHelper.m_EntryIDReadyDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}
		/// <summary>
		/// Registers a helper that forwards only EventReceived.
		/// </summary>
		public void add_EventReceived(ISDKWinFaxSink_EventReceivedEventHandler handler)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();
				ISDKWinFaxSink_SinkHelper tmpSinkHelper = new ISDKWinFaxSink_SinkHelper();
				int tmpCookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie = tmpCookie;
				tmpSinkHelper.m_EventReceivedDelegate = handler;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

		/// <summary>
		/// Only the EventReceived delegate is compared; a null list returns at once.
		/// </summary>
		public void remove_EventReceived(ISDKWinFaxSink_EventReceivedEventHandler handler)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null) return;

				int tmpCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < tmpCount; i++)
				{
					ISDKWinFaxSink_SinkHelper tmpSinkHelper = (ISDKWinFaxSink_SinkHelper)m_aEventSinkHelpers[i];
					if (tmpSinkHelper.m_EventReceivedDelegate != null && tmpSinkHelper.m_EventReceivedDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}
		/// <summary>
		/// Registers a helper that forwards job completion with its string and integer arguments.
		/// </summary>
		public void add_JobCompleted(ISDKWinFaxSink_JobCompletedEventHandler handler)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();
				ISDKWinFaxSink_SinkHelper tmpSinkHelper = new ISDKWinFaxSink_SinkHelper();
				int tmpCookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie = tmpCookie;
				tmpSinkHelper.m_JobCompletedDelegate = handler;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

		/// <summary>
		/// For example, with three helpers and the match at index 1, the list drops to two and the
		/// connection point stays open.
		/// </summary>
		public void remove_JobCompleted(ISDKWinFaxSink_JobCompletedEventHandler handler)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null) return;

				int tmpCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < tmpCount; i++)
				{
					ISDKWinFaxSink_SinkHelper tmpSinkHelper = (ISDKWinFaxSink_SinkHelper)m_aEventSinkHelpers[i];
					if (tmpSinkHelper.m_JobCompletedDelegate != null && tmpSinkHelper.m_JobCompletedDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}
		/// <summary>
		/// Registers a helper that forwards JobGoneActive.
		/// </summary>
		public void add_JobGoneActive(ISDKWinFaxSink_JobGoneActiveEventHandler handler)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();
				ISDKWinFaxSink_SinkHelper tmpSinkHelper = new ISDKWinFaxSink_SinkHelper();
				int tmpCookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie = tmpCookie;
				tmpSinkHelper.m_JobGoneActiveDelegate = handler;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

		/// <summary>
		/// The count is read before the loop, and the loop ends at the first match, so removing an
		/// item never shifts an index that is read later.
		/// </summary>
		public void remove_JobGoneActive(ISDKWinFaxSink_JobGoneActiveEventHandler handler)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null) return;

				int tmpCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < tmpCount; i++)
				{
					ISDKWinFaxSink_SinkHelper tmpSinkHelper = (ISDKWinFaxSink_SinkHelper)m_aEventSinkHelpers[i];
					if (tmpSinkHelper.m_JobGoneActiveDelegate != null && tmpSinkHelper.m_JobGoneActiveDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}
		/// <summary>
		/// Registers a helper that forwards the argument-less HostShuttingDown callback.
		/// </summary>
		public void add_HostShuttingDown(ISDKWinFaxSink_HostShuttingDownEventHandler handler)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();
				ISDKWinFaxSink_SinkHelper tmpSinkHelper = new ISDKWinFaxSink_SinkHelper();
				int tmpCookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie = tmpCookie;
				tmpSinkHelper.m_HostShuttingDownDelegate = handler;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

		/// <summary>
		/// Removes one HostShuttingDown registration; with no list, it returns without doing
		/// anything.
		/// </summary>
		public void remove_HostShuttingDown(ISDKWinFaxSink_HostShuttingDownEventHandler handler)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null) return;

				int tmpCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < tmpCount; i++)
				{
					ISDKWinFaxSink_SinkHelper tmpSinkHelper = (ISDKWinFaxSink_SinkHelper)m_aEventSinkHelpers[i];
					if (tmpSinkHelper.m_HostShuttingDownDelegate != null && tmpSinkHelper.m_HostShuttingDownDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}
		/// <summary>
		/// Every advised helper implements GetIdentifier, but only the helper built here holds a
		/// delegate; the others return null.
		/// </summary>
		public void add_GetIdentifier(ISDKWinFaxSink_GetIdentifierEventHandler handler)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();
				ISDKWinFaxSink_SinkHelper tmpSinkHelper = new ISDKWinFaxSink_SinkHelper();
				int tmpCookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie = tmpCookie;
				tmpSinkHelper.m_GetIdentifierDelegate = handler;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

		/// <summary>
		/// Same removal and teardown as the other remove methods, matched on the GetIdentifier
		/// delegate.
		/// </summary>
		public void remove_GetIdentifier(ISDKWinFaxSink_GetIdentifierEventHandler handler)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null) return;

				int tmpCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < tmpCount; i++)
				{
					ISDKWinFaxSink_SinkHelper tmpSinkHelper = (ISDKWinFaxSink_SinkHelper)m_aEventSinkHelpers[i];
					if (tmpSinkHelper.m_GetIdentifierDelegate != null && tmpSinkHelper.m_GetIdentifierDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}
		/// <summary>
		/// Stores the container without contacting it; the connection point is found on the first
		/// add.
		/// </summary>
		public ISDKWinFaxSink_EventProvider(object container)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
		}

		/// <summary>
		/// Runs Finalize and then suppresses later finalization of this object.
		/// </summary>
		public void Dispose()
		{
			this.Finalize();
			System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// The Guid attribute is the class ID used to create the COM object when this class is
	/// constructed. There is no managed body, because each extern member is forwarded to that
	/// object.
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.Guid("DA4E5220-FE02-11D0-BD2E-00805F98AB78")]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class CHostCtrlClass : IHostCtrl, CHostCtrl
	{
		/// <summary>
		/// PreserveSig keeps this managed signature as it is, so the call returns the component's
		/// value directly rather than converting a failure code into an exception.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(1)]
		public virtual extern bool IsAHost();

		/// <summary>
		/// The string is marshaled as a BSTR, and the four ref arguments are passed by reference so
		/// that the component can write values back into the caller's variables.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(2)]
		public virtual extern bool IsHostVerifyPasswordOSInfo(
			[System.Runtime.InteropServices.MarshalAs(
				System.Runtime.InteropServices.UnmanagedType.BStr)]
			string password,
			ref short error,
			ref int majorver,
			ref int minorver,
			ref int platformId);
	}

	/// <summary>
	/// Another creatable COM class; each DispId below gives the dispatch number of its member.
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.Guid("17EAB2A0-70E2-11CE-A7FB-008029E0ABE9")]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class COleAttachmentClass : IOleAttachment, COleAttachment
	{
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(2)]
		public virtual extern short GetNumberOfPages();

		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(3)]
		public virtual extern short GetMultipage();

		/// <summary>
		/// The page number is passed to the component unchanged, and the returned BSTR is turned
		/// into a managed string.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(4)]
		[return: System.Runtime.InteropServices.MarshalAs(
			System.Runtime.InteropServices.UnmanagedType.BStr)]
		public virtual extern string GetFilename(short nPage);

		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(5)]
		[return: System.Runtime.InteropServices.MarshalAs(
			System.Runtime.InteropServices.UnmanagedType.BStr)]
		public virtual extern string GetDescription();

		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(6)]
		[return: System.Runtime.InteropServices.MarshalAs(
			System.Runtime.InteropServices.UnmanagedType.BStr)]
		public virtual extern string GetKeywords();

		/// <summary>
		/// Takes a BSTR and returns the component's short result as it is, with no exception raised
		/// for a failure value.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(7)]
		public virtual extern short SetDescription(
			[System.Runtime.InteropServices.MarshalAs(
				System.Runtime.InteropServices.UnmanagedType.BStr)]
			string sDescription);

		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(8)]
		public virtual extern short SetKeywords(
			[System.Runtime.InteropServices.MarshalAs(
				System.Runtime.InteropServices.UnmanagedType.BStr)]
			string sKeywords);

		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(9)]
		public virtual extern short SetMultipage(short nMultipage);

		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(10)]
		public virtual extern short SetFileName(
			[System.Runtime.InteropServices.MarshalAs(
				System.Runtime.InteropServices.UnmanagedType.BStr)]
			string sFileName);

		/// <summary>
		/// Takes no arguments and returns the component's short result directly.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(11)]
		public virtual extern short AddAttachment();
	}

	/// <summary>
	/// A collection class whose members return plain objects, which callers must cast to the
	/// interface they need.
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.Guid("18EAB2A0-70E3-11CE-A7FB-008029E0ABE9")]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class COleAttachmentsClass : IOleAttachments, COleAttachments
	{
		/// <summary>
		/// Returns the item as an IDispatch-marshaled object; the index is passed through without
		/// any range check on the managed side.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(3)]
		[return: System.Runtime.InteropServices.MarshalAs(
			System.Runtime.InteropServices.UnmanagedType.IDispatch)]
		public virtual extern object Item(short nIndex);

		/// <summary>
		/// The new object comes back through IDispatch, typed as object.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(4)]
		[return: System.Runtime.InteropServices.MarshalAs(
			System.Runtime.InteropServices.UnmanagedType.IDispatch)]
		public virtual extern object NewAttachment();
	}

	/// <summary>
	/// Another creatable COM class, exposing string and short getters.
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
	[System.Runtime.InteropServices.Guid("17EAB2A0-80E2-11CE-A7FB-008029E0ABE9")]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class COleCoverPageClass : IOleCoverPage, COleCoverPage
	{
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(2)]
		[return: System.Runtime.InteropServices.MarshalAs(
			System.Runtime.InteropServices.UnmanagedType.BStr)]
		public virtual extern string GetFilename();

		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(3)]
		[return: System.Runtime.InteropServices.MarshalAs(
			System.Runtime.InteropServices.UnmanagedType.BStr)]
		public virtual extern string GetDescription();

		/// <summary>
		/// Both short getters hand back the component's raw value.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(4)]
		public virtual extern short GetDefault();

		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
			System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.DispId(5)]
		public virtual extern short GetOleType();
	}
}
