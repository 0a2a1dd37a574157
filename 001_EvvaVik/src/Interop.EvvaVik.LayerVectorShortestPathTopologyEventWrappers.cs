/*
 * Connects COM connection-point events from vector layer, shortest path and topology objects to
 * .NET delegates. Each event provider casts the object given to its constructor to
 * IConnectionPointContainer. On its first add_ call, it finds the connection point for its event
 * interface and creates an empty sink list. Every add_ call creates a new sink helper, advises it
 * on that connection point, stores the returned cookie and the delegate on it, and appends it to
 * the list; the COM source then calls the sink's event methods, which hand the call to the stored
 * delegate when one is set. A remove_ call unadvises and drops the first sink holding an equal
 * delegate, and removing the last sink releases the connection point so the next add_ starts over;
 * every add_ and remove_ on one provider runs under a lock on that provider instance.
 */
namespace EvvaVik
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Event interface IXGIS_LayerVectorEvents Event wrapper class
    /// </summary>
    internal sealed partial class IXGIS_LayerVectorEvents_EventProvider : IXGIS_LayerVectorEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Finds, in the container given to the constructor, the connection point whose interface
        /// ID is built from the bytes below, and starts an empty sink list. The add_ methods call
        /// it only while m_ConnectionPoint is null, which holds before the first subscription and
        /// again after remove_ has released the last sink.
        /// </summary>
        void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint cp = null;
            // Advise on the connection point found with this ID asks each sink for that same
            // interface, so the ID has to belong to the interface that the sink helper used by the
            // add_ methods implements.
            System.Guid tmpGuid = new System.Guid(new byte[] { 
				0x41, 0xE7, 0xA2, 0x94, 0x2F, 0x09, 0x2C, 0x42, 0x94, 0xF8, 0x96, 
				0x55, 0xDF, 0x23, 0xE5, 0x6E
			 });

            // A failing HRESULT from FindConnectionPoint is raised as an exception by the interop
            // layer before the assignment below runs, so m_ConnectionPoint stays null and the next
            // add_ call tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out cp);
            m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)cp;
            // A new list is made on every Init, because remove_ sets the field to null when the
            // last sink goes.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Subscribes a handler by giving it a sink of its own, so a provider with two handlers
        /// holds two sinks and two Advise cookies, and the COM source calls each sink separately.
        /// Only the OnPaintLayer delegate field is set on the sink created here.
        /// </summary>
        public void add_OnPaintLayer(IXGIS_LayerVectorEvents_OnPaintLayerEventHandler TempDelegate)
        {
            // Locking the provider itself keeps concurrent add_ and remove_ calls from both
            // running Init or editing the sink list at once; the finally block releases the lock
            // even when Init or Advise throws.
            System.Threading.Monitor.Enter(this);
            try
            {
                // The connection point is looked up only on the first subscription, or again after
                // the last sink was removed and it was released.
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_LayerVectorEvents_SinkHelper EventSink = new IXGIS_LayerVectorEvents_SinkHelper();
                int Cookie = 0;
                // Advise registers the sink with the COM object and returns the cookie for this
                // registration. If Advise throws, the sink is never added, so the list holds only
                // sinks that were advised.
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                // The cookie is kept on the sink because remove_ has to pass it to Unadvise.
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnPaintLayerDelegate = TempDelegate;

                // The list keeps the sink reachable from the provider and is what every remove_
                // method searches.
                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Unsubscribes one registration of the handler. It scans sinks in the order they were
        /// added and removes the first one whose OnPaintLayer delegate equals TempDelegate by
        /// Delegate.Equals, which compares target and method. Subscribing one handler twice and
        /// removing it once leaves one sink, so the handler still runs once per event. An unknown
        /// handler, or a call before any add_, changes nothing.
        /// </summary>
        public void remove_OnPaintLayer(IXGIS_LayerVectorEvents_OnPaintLayerEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // The list is null before the first add_ and after the last sink was removed.
                if (m_aEventSinkHelpers != null)
                {
                    // count is the length before removal; since the loop breaks right after
                    // RemoveAt, it never indexes past the shortened list.
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_LayerVectorEvents_SinkHelper EventSink = (IXGIS_LayerVectorEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnPaintLayerDelegate != null) && (EventSink.m_OnPaintLayerDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise with the stored cookie ends that registration at the COM
                            // source, which then stops calling this sink.
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            // count is the size before RemoveAt, so 1 means the list is now empty.
                            // Example: one handler subscribed gives count 1, so its sink is
                            // removed and the connection point released; with two sinks count is 2
                            // and the connection point stays.
                            if (count == 1)
                            {
                                // ReleaseComObject drops the runtime wrapper's reference to the
                                // connection point, and nulling both fields makes the next add_
                                // run Init and get a new one.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Only the first match is removed per call.
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnPaintLabel handler with a new sink that gets its own Advise cookie, even
        /// when the provider already holds sinks for other events.
        /// </summary>
        public void add_OnPaintLabel(IXGIS_LayerVectorEvents_OnPaintLabelEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_LayerVectorEvents_SinkHelper EventSink = new IXGIS_LayerVectorEvents_SinkHelper();
                int Cookie = 0;
                // The cookie returned here is the one remove_OnPaintLabel later passes to Unadvise
                // for this sink.
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnPaintLabelDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first sink, in subscription order, whose OnPaintLabel delegate equals
        /// TempDelegate; only that delegate field is compared, so sinks registered through other
        /// add_ methods stay advised.
        /// </summary>
        public void remove_OnPaintLabel(IXGIS_LayerVectorEvents_OnPaintLabelEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_LayerVectorEvents_SinkHelper EventSink = (IXGIS_LayerVectorEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnPaintLabelDelegate != null) && (EventSink.m_OnPaintLabelDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            // All events of this provider share one connection point and one list,
                            // so it is released only when the whole list empties. Example: with
                            // one OnPaintLabel sink and one OnRead sink, count here is 2 and the
                            // connection point is kept.
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnPaintChart handler; calling it twice with the same handler advises two
        /// sinks, and the handler then runs twice for each event.
        /// </summary>
        public void add_OnPaintChart(IXGIS_LayerVectorEvents_OnPaintChartEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_LayerVectorEvents_SinkHelper EventSink = new IXGIS_LayerVectorEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnPaintChartDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one OnPaintChart registration per call, so a handler subscribed twice needs two
        /// calls.
        /// </summary>
        public void remove_OnPaintChart(IXGIS_LayerVectorEvents_OnPaintChartEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_LayerVectorEvents_SinkHelper EventSink = (IXGIS_LayerVectorEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnPaintChartDelegate != null) && (EventSink.m_OnPaintChartDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnRead handler; if this is the provider's first subscription of any kind,
        /// the connection point is looked up here.
        /// </summary>
        public void add_OnRead(IXGIS_LayerVectorEvents_OnReadEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_LayerVectorEvents_SinkHelper EventSink = new IXGIS_LayerVectorEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnReadDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the earliest OnRead sink with an equal delegate and unadvises it by its cookie.
        /// </summary>
        public void remove_OnRead(IXGIS_LayerVectorEvents_OnReadEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_LayerVectorEvents_SinkHelper EventSink = (IXGIS_LayerVectorEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnReadDelegate != null) && (EventSink.m_OnReadDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            // Once the last sink is gone the list is null, so any later remove_
                            // call stops at the null check and never touches the released
                            // connection point.
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnWrite handler with its own advised sink.
        /// </summary>
        public void add_OnWrite(IXGIS_LayerVectorEvents_OnWriteEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_LayerVectorEvents_SinkHelper EventSink = new IXGIS_LayerVectorEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnWriteDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first OnWrite sink whose delegate equals TempDelegate; no match leaves the
        /// list and the connection point as they were.
        /// </summary>
        public void remove_OnWrite(IXGIS_LayerVectorEvents_OnWriteEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_LayerVectorEvents_SinkHelper EventSink = (IXGIS_LayerVectorEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnWriteDelegate != null) && (EventSink.m_OnWriteDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnPaintShape handler with its own advised sink.
        /// </summary>
        public void add_OnPaintShape(IXGIS_LayerVectorEvents_OnPaintShapeEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_LayerVectorEvents_SinkHelper EventSink = new IXGIS_LayerVectorEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnPaintShapeDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one OnPaintShape registration, matching by delegate equality in subscription
        /// order.
        /// </summary>
        public void remove_OnPaintShape(IXGIS_LayerVectorEvents_OnPaintShapeEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_LayerVectorEvents_SinkHelper EventSink = (IXGIS_LayerVectorEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnPaintShapeDelegate != null) && (EventSink.m_OnPaintShapeDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnPaintShapeLabel handler with its own advised sink.
        /// </summary>
        public void add_OnPaintShapeLabel(IXGIS_LayerVectorEvents_OnPaintShapeLabelEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_LayerVectorEvents_SinkHelper EventSink = new IXGIS_LayerVectorEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnPaintShapeLabelDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first OnPaintShapeLabel sink with an equal delegate and ends its
        /// registration.
        /// </summary>
        public void remove_OnPaintShapeLabel(IXGIS_LayerVectorEvents_OnPaintShapeLabelEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_LayerVectorEvents_SinkHelper EventSink = (IXGIS_LayerVectorEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnPaintShapeLabelDelegate != null) && (EventSink.m_OnPaintShapeLabelDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnPaintShapeChart handler with its own advised sink.
        /// </summary>
        public void add_OnPaintShapeChart(IXGIS_LayerVectorEvents_OnPaintShapeChartEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_LayerVectorEvents_SinkHelper EventSink = new IXGIS_LayerVectorEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnPaintShapeChartDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one OnPaintShapeChart registration, releasing the connection point if it was the
        /// provider's last sink.
        /// </summary>
        public void remove_OnPaintShapeChart(IXGIS_LayerVectorEvents_OnPaintShapeChartEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_LayerVectorEvents_SinkHelper EventSink = (IXGIS_LayerVectorEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnPaintShapeChartDelegate != null) && (EventSink.m_OnPaintShapeChartDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnLabelPos handler with its own advised sink.
        /// </summary>
        public void add_OnLabelPos(IXGIS_LayerVectorEvents_OnLabelPosEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_LayerVectorEvents_SinkHelper EventSink = new IXGIS_LayerVectorEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnLabelPosDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first OnLabelPos sink with an equal delegate and unadvises it.
        /// </summary>
        public void remove_OnLabelPos(IXGIS_LayerVectorEvents_OnLabelPosEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_LayerVectorEvents_SinkHelper EventSink = (IXGIS_LayerVectorEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnLabelPosDelegate != null) && (EventSink.m_OnLabelPosDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Only stores the container; the cast throws InvalidCastException if the object is not an
        /// IConnectionPointContainer, and no connection point is looked up until the first add_.
        /// </summary>
        public IXGIS_LayerVectorEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // Looks up the nonpublic instance Finalize method by name and invokes it, so that
            // cleanup runs now; SuppressFinalize then keeps the garbage collector from running the
            // finalizer a second time.
            GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Event interface IXGIS_ShortestPathEvents wrapper class
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed partial class IXGIS_ShortestPathEvents_SinkHelper : IXGIS_ShortestPathEvents
    {
        /// <summary>
        /// Called by the COM source through the events interface. It hands the call to the delegate
        /// set by add_OnPath and does nothing when none is set, which is the case for sinks created
        /// by add_OnLinkCost or add_OnLinkType.
        /// </summary>
        public void OnPath
        (
            ref bool Abort,
            [MarshalAs(UnmanagedType.Interface)]object Path,
            bool Forward,
            bool IsLink
        )
        {
            // Abort is passed by reference, so a value the handler assigns is what the COM caller
            // sees on return; without a delegate it returns unchanged.
            if (m_OnPathDelegate != null)
                m_OnPathDelegate(ref Abort, Path, Forward, IsLink);
        }

        public void OnLinkCost
        (
            ref bool Abort,
            [MarshalAs(UnmanagedType.Interface)]object Shape,
            ref double Cost,
            ref double Length
        )
        {
            // Cost and Length are by reference as well, so the handler can replace them. Example:
            // a handler setting Cost to 2.5 returns 2.5 to the source, while with no delegate the
            // values the source passed come back as they were.
            if (m_OnLinkCostDelegate != null)
                m_OnLinkCostDelegate(ref Abort, Shape, ref Cost, ref Length);
        }

        public void OnLinkType
        (
            ref bool Abort,
            [MarshalAs(UnmanagedType.Interface)]object Shape,
            ref int NewType
        )
        {
            // NewType travels by reference; with no delegate, the source gets back the value it
            // sent.
            if (m_OnLinkTypeDelegate != null)
                m_OnLinkTypeDelegate(ref Abort, Shape, ref NewType);
        }
        /// <summary>
        /// Internal, so sinks are created only inside this assembly, here by the event provider. A
        /// sink starts with cookie 0 and no delegates, and the provider sets one delegate after
        /// Advise.
        /// </summary>
        internal IXGIS_ShortestPathEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnPathDelegate = null;
            m_OnLinkCostDelegate = null;
            m_OnLinkTypeDelegate = null;
        }
    }

    /// <summary>
    /// Event interface IXGIS_ShortestPathEvents Event wrapper class
    /// </summary>
    internal sealed partial class IXGIS_ShortestPathEvents_EventProvider : System.IDisposable
    {
        /// <summary>
        /// Same lazy set-up as the vector layer provider, for the shortest path events connection
        /// point and a new sink list.
        /// </summary>
        void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint cp = null;
            System.Guid tmpGuid = new System.Guid(new byte[] { 
				0xE6, 0x15, 0x1B, 0x5A, 0x21, 0x06, 0xB1, 0x46, 0x88, 0x55, 0x84, 
				0x39, 0x7A, 0xAD, 0x36, 0x4B
			 });

            m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out cp);
            m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)cp;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Each OnPath subscription gets its own sink and cookie, even for a handler already
        /// subscribed.
        /// </summary>
        public void add_OnPath(IXGIS_ShortestPathEvents_OnPathEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_ShortestPathEvents_SinkHelper EventSink = new IXGIS_ShortestPathEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                // The delegate is set only after Advise returns; an event arriving in between
                // finds m_OnPathDelegate null, and OnPath then does nothing.
                EventSink.m_OnPathDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first sink, in subscription order, whose OnPath delegate equals
        /// TempDelegate, and releases the connection point if that sink was the last of any kind.
        /// </summary>
        public void remove_OnPath(IXGIS_ShortestPathEvents_OnPathEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ShortestPathEvents_SinkHelper EventSink = (IXGIS_ShortestPathEvents_SinkHelper)m_aEventSinkHelpers[i];
                        // A sink added by add_OnLinkCost or add_OnLinkType has a null
                        // m_OnPathDelegate, so the null check skips it before Equals is called.
                        if ((EventSink.m_OnPathDelegate != null) && (EventSink.m_OnPathDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnLinkCost handler with its own advised sink; only m_OnLinkCostDelegate is
        /// set on it.
        /// </summary>
        public void add_OnLinkCost(IXGIS_ShortestPathEvents_OnLinkCostEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_ShortestPathEvents_SinkHelper EventSink = new IXGIS_ShortestPathEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnLinkCostDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one OnLinkCost registration; sinks created for OnPath or OnLinkType fail the
        /// null check and are skipped.
        /// </summary>
        public void remove_OnLinkCost(IXGIS_ShortestPathEvents_OnLinkCostEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ShortestPathEvents_SinkHelper EventSink = (IXGIS_ShortestPathEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnLinkCostDelegate != null) && (EventSink.m_OnLinkCostDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            // count 1 means this was the provider's only sink, whatever event it
                            // served, so the shared connection point is released.
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an OnLinkType handler with its own advised sink.
        /// </summary>
        public void add_OnLinkType(IXGIS_ShortestPathEvents_OnLinkTypeEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_ShortestPathEvents_SinkHelper EventSink = new IXGIS_ShortestPathEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnLinkTypeDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first OnLinkType sink with an equal delegate; a handler not found changes
        /// nothing.
        /// </summary>
        public void remove_OnLinkType(IXGIS_ShortestPathEvents_OnLinkTypeEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ShortestPathEvents_SinkHelper EventSink = (IXGIS_ShortestPathEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnLinkTypeDelegate != null) && (EventSink.m_OnLinkTypeDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the container only; the cast fails at once for an object that is not an
        /// IConnectionPointContainer.
        /// </summary>
        public IXGIS_ShortestPathEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // Runs the type's nonpublic Finalize through reflection, then SuppressFinalize stops
            // the garbage collector from calling it again.
            GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Event interface IXGIS_TopologyEvents wrapper class
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed partial class IXGIS_TopologyEvents_SinkHelper : IXGIS_TopologyEvents
    {
        /// <summary>
        /// Called by the COM source; when a delegate is set, the call is handed to it, and
        /// otherwise nothing happens. Abort and IsLink are both by reference, so the handler can
        /// change either, while Layer and Shape arrive as plain integers.
        /// </summary>
        public void OnBusy
        (
            ref bool Abort,
            int Layer,
            int Shape,
            ref bool IsLink
        )
        {
            if (m_OnBusyDelegate != null)
                m_OnBusyDelegate(ref Abort, Layer, Shape, ref IsLink);
        }
        /// <summary>
        /// Internal constructor; the sink starts with cookie 0 and no delegate until add_OnBusy
        /// sets both.
        /// </summary>
        internal IXGIS_TopologyEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnBusyDelegate = null;
        }
    }

    /// <summary>
    /// Event interface IXGIS_TopologyEvents Event wrapper class
    /// </summary>
    internal sealed partial class IXGIS_TopologyEvents_EventProvider : System.IDisposable
    {
        /// <summary>
        /// Finds the topology events connection point in the container and starts a new sink list,
        /// as the other providers do.
        /// </summary>
        void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint cp = null;
            System.Guid tmpGuid = new System.Guid(new byte[] { 
				0xF1, 0xB1, 0x12, 0x3D, 0x4B, 0x98, 0xD2, 0x43, 0x9C, 0x00, 0xE0, 
				0x89, 0x82, 0xB3, 0xF2, 0xEF
			 });

            m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out cp);
            m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)cp;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Subscribes an OnBusy handler with its own advised sink, looking up the connection point
        /// first if none is held.
        /// </summary>
        public void add_OnBusy(IXGIS_TopologyEvents_OnBusyEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                    Init();

                IXGIS_TopologyEvents_SinkHelper EventSink = new IXGIS_TopologyEvents_SinkHelper();
                int Cookie = 0;
                m_ConnectionPoint.Advise(EventSink, out Cookie);
                EventSink.m_dwCookie = Cookie;
                EventSink.m_OnBusyDelegate = TempDelegate;

                m_aEventSinkHelpers.Add(EventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first sink whose OnBusy delegate equals TempDelegate, unadvises it, and
        /// releases the connection point when it was the last sink.
        /// </summary>
        public void remove_OnBusy(IXGIS_TopologyEvents_OnBusyEventHandler TempDelegate)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_TopologyEvents_SinkHelper EventSink = (IXGIS_TopologyEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((EventSink.m_OnBusyDelegate != null) && (EventSink.m_OnBusyDelegate.Equals(TempDelegate)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(EventSink.m_dwCookie);
                            if (count == 1)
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Keeps the container only; connecting waits for the first add_OnBusy.
        /// </summary>
        public IXGIS_TopologyEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // Invokes Finalize through reflection so the provider's cleanup runs now, and
            // SuppressFinalize keeps the garbage collector from running it again.
            GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
