/*
 * Lets managed code attach handlers to a COM object's events through the connection-point
 * protocol. The constructor only keeps the object as a connection-point container. The first add_
 * call runs Init, which looks up one connection point by interface id and starts an empty list of
 * sink helpers. Each add_ call advises a new helper, stores the returned cookie and one delegate
 * on it, and appends it to the list. Each remove_ call unadvises the first helper holding an equal
 * delegate of its kind and drops the connection point when that helper was the last one; Dispose
 * unadvises whatever remains, and all add_, remove_ and Dispose calls serialize on a Monitor lock
 * taken on this instance.
 */
namespace EvvaVik
{
    #pragma warning disable IDE1006
    using System;

    internal sealed partial class IXGIS_ControlLegendEvents_EventProvider : System.IDisposable
    {

        /// <summary>
        /// Runs only from an add_ method, under the lock and while m_ConnectionPoint is null. That
        /// happens on the first subscription, and again after a last removal or Dispose has dropped
        /// the connection point. It also replaces m_aEventSinkHelpers with a new empty list;
        /// remove_ and Dispose null that list at the same moment they null the connection point.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmpConnectionPoint = null;
            // The interface id of the outgoing event interface, given as its 16 raw bytes. The COM
            // object must expose a connection point for exactly this id, or FindConnectionPoint
            // fails and the first add_ call throws before any helper is created.
            System.Guid tmpIID = new System.Guid(new byte[] { 7, 69, 29, 35, 89, 194, 129, 74, 152, 157, 235, 237, 232, 251, 57, 56 });
            // The ComTypes declaration turns a failed HRESULT into an exception, so a missing
            // connection point leaves m_ConnectionPoint null. The next add_ call then tries Init
            // again.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            // The cast is to the type the out value already has, so it changes nothing at run
            // time. The connection point is held until a last removal or Dispose passes it to
            // ReleaseComObject.
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tmpConnectionPoint));
            // One list serves helpers of every event kind, kept in subscription order. The remove_
            // methods scan it front to back, and Dispose walks it to unadvise each cookie; its
            // size decides when the shared connection point is released.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Every call advises a new helper with its own cookie, even for a handler that is already
        /// subscribed. Adding the same delegate twice therefore makes two connections and takes two
        /// remove_OnLayerParamsChange calls to undo. The handler is kept in the helper's
        /// layer-params field, the only field the matching remove_ compares.
        /// </summary>
        public void add_OnLayerParamsChange(IXGIS_ControlLegendEvents_OnLayerParamsChangeEventHandler eventHandler)
        {
            // Locks on this instance itself. The remove_ methods and Dispose take the same lock,
            // so they cannot swap out the connection point or list on another thread partway
            // through this call.
            System.Threading.Monitor.Enter(this);
            try
            {
                // Null before the first subscription, and again after the last helper was removed
                // or Dispose ran. In those cases the connection is re-created on demand here.
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                // A new helper for each subscription; only one of its delegate fields is assigned
                // below. Because the other remove_ methods compare a different field, they pass
                // over this helper.
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                // Registers the helper as a sink on the connection point; the cookie identifies
                // this one connection. If Advise throws, the helper is never listed and the
                // finally block still releases the lock.
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                // Stored on the helper so remove_ and Dispose can hand the same cookie back to
                // Unadvise.
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnLayerParamsChangeDelegate = eventHandler;
                // Appended only after Advise succeeded, so every listed helper has a live cookie.
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes and unadvises only the first helper, in list order, whose layer-params delegate
        /// equals the handler. If the list is null or has no match, nothing changes and nothing is
        /// thrown. Example: with helpers [A for click, B for layer params] and B's handler, i=0 is
        /// passed over because A's layer-params field is not set. Then i=1 matches and is removed,
        /// and since the count was 2 the connection point stays.
        /// </summary>
        public void remove_OnLayerParamsChange(IXGIS_ControlLegendEvents_OnLayerParamsChangeEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    // Read once before the loop. That is enough because the loop leaves right
                    // after its single RemoveAt, so no index is ever read against the shortened
                    // list.
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    // The list can be empty but non-null if Init ran and Advise then threw. This
                    // check keeps the do-while from reading index 0 of an empty list.
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            // The null check passes over helpers whose layer-params delegate is
                            // not set, such as those created by the other add_ methods.
                            // Delegate.Equals compares target and method, so a newly built
                            // delegate over the same method and instance still matches. The ?1:0
                            // and & 255 steps only turn the bool into 1 or 0, so the test is just
                            // whether Equals returned true.
                            if (((tmpSink.m_OnLayerParamsChangeDelegate != null) && (((tmpSink.m_OnLayerParamsChangeDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                // Removing by index drops exactly the matched helper, even when an
                                // equal delegate sits later in the list.
                                m_aEventSinkHelpers.RemoveAt(i);
                                // Stops the connection point calling this helper, using the cookie
                                // Advise returned for it.
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                // tmpCount is the size before RemoveAt, so a value above 1 means
                                // at least one helper is still advised on the shared connection
                                // point. For example, 2 before and 1 after breaks here and keeps
                                // the connection.
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                // Reached only when the removed helper was the only one. The
                                // connection point's runtime wrapper is released and both fields
                                // are nulled, so the next add_ call runs Init and looks the
                                // connection point up again.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in the helper's layer-active field. Only remove_OnLayerActiveChange
        /// compares that field, so a handler added here cannot be removed through any other remove_
        /// method.
        /// </summary>
        public void add_OnLayerActiveChange(IXGIS_ControlLegendEvents_OnLayerActiveChangeEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                // Each Advise here yields a separate cookie, even when other helpers are already
                // advised on the same connection point.
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnLayerActiveChangeDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the layer-active field only. Example: helpers [X, Y], both for layer active,
        /// and Y's handler. With tmpCount=2, i=0 does not match and i=1 does, so Y is removed and
        /// unadvised. Because 2 &gt; 1 the loop breaks, leaving X subscribed and the connection
        /// point kept.
        /// </summary>
        public void remove_OnLayerActiveChange(IXGIS_ControlLegendEvents_OnLayerActiveChangeEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            // A null eventHandler never matches, because Equals(null) on a
                            // delegate returns false, so removing null does nothing.
                            if (((tmpSink.m_OnLayerActiveChangeDelegate != null) && (((tmpSink.m_OnLayerActiveChangeDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in the helper's layer-select field. When Init runs from here, it
        /// creates the list shared by all event kinds. Subscriptions to different events therefore
        /// all count toward the one list whose last removal releases the connection point.
        /// </summary>
        public void add_OnLayerSelect(IXGIS_ControlLegendEvents_OnLayerSelectEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnLayerSelectDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Example of the teardown case: one layer-select helper is left and its handler is passed
        /// in. With tmpCount=1, i=0 matches and the helper is removed and unadvised. Since 1 is not
        /// above 1, the connection point is released and both fields become null.
        /// </summary>
        public void remove_OnLayerSelect(IXGIS_ControlLegendEvents_OnLayerSelectEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnLayerSelectDelegate != null) && (((tmpSink.m_OnLayerSelectDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                // Skipped whenever a helper of any event kind remains, since all
                                // of them share this connection point.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in the helper's order-change field. If Init throws because the
        /// container has no matching connection point, the finally block releases the lock and
        /// m_ConnectionPoint stays null. The next add_ call then tries Init again.
        /// </summary>
        public void add_OnOrderChange(IXGIS_ControlLegendEvents_OnOrderChangeEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnOrderChangeDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes at most one helper per call. Example: after two adds of handler H, the first
        /// call removes the earlier helper, because the scan starts at index 0, and the second call
        /// removes the later one.
        /// </summary>
        public void remove_OnOrderChange(IXGIS_ControlLegendEvents_OnOrderChangeEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnOrderChangeDelegate != null) && (((tmpSink.m_OnOrderChangeDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in the helper's show-dialog field. The helper is appended only after
        /// Advise succeeds, so the list and the set of live cookies stay in step.
        /// </summary>
        public void add_OnShowDialog(IXGIS_ControlLegendEvents_OnShowDialogEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnShowDialogDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// After a last removal or Dispose has nulled the list, this returns at once. It never
        /// calls Init, so a removal never re-creates a connection.
        /// </summary>
        public void remove_OnShowDialog(IXGIS_ControlLegendEvents_OnShowDialogEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnShowDialogDelegate != null) && (((tmpSink.m_OnShowDialogDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in the helper's click field. A multicast delegate is kept as one
        /// value on one helper. Equals on delegates compares whole invocation lists, so removing it
        /// needs an equal combined delegate; one of its methods alone does not match.
        /// </summary>
        public void add_OnClick(IXGIS_ControlLegendEvents_OnClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnClickDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Example: helpers [K for key down, C1 for click, C2 for click] and C2's handler. At i=0,
        /// K is passed over because its click field is not set; at i=1, C1 is compared and is not
        /// equal; at i=2, C2 matches. RemoveAt(2) and Unadvise of C2's cookie follow, and the count
        /// of 3 keeps the connection.
        /// </summary>
        public void remove_OnClick(IXGIS_ControlLegendEvents_OnClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnClickDelegate != null) && (((tmpSink.m_OnClickDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in the helper's double-click field. The cookie is saved on the helper
        /// straight after Advise, so a later Unadvise targets this connection and no other.
        /// </summary>
        public void add_OnDblClick(IXGIS_ControlLegendEvents_OnDblClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnDblClickDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The matched helper leaves the list before Unadvise runs. If Unadvise throws, the
        /// exception passes out through the finally that unlocks, and the helper is no longer
        /// listed.
        /// </summary>
        public void remove_OnDblClick(IXGIS_ControlLegendEvents_OnDblClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnDblClickDelegate != null) && (((tmpSink.m_OnDblClickDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnEnter_Delegate; it pairs with remove_OnEnter_, which compares
        /// that field alone.
        /// </summary>
        public void add_OnEnter_(IXGIS_ControlLegendEvents_OnEnter_EventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnEnter_Delegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Compares only m_OnEnter_Delegate. A delegate subscribed through add_OnExit_ is not found
        /// here even if it is the same object, because that helper keeps it in m_OnExit_Delegate.
        /// </summary>
        public void remove_OnEnter_(IXGIS_ControlLegendEvents_OnEnter_EventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnEnter_Delegate != null) && (((tmpSink.m_OnEnter_Delegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnExit_Delegate. Like every add_ method, it holds the lock
        /// across Advise, so other add_, remove_ and Dispose calls on this instance wait until
        /// Advise returns.
        /// </summary>
        public void add_OnExit_(IXGIS_ControlLegendEvents_OnExit_EventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnExit_Delegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// If no helper matches, i reaches tmpCount and the do-while ends with the list, cookies
        /// and connection point untouched.
        /// </summary>
        public void remove_OnExit_(IXGIS_ControlLegendEvents_OnExit_EventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnExit_Delegate != null) && (((tmpSink.m_OnExit_Delegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnKeyDownDelegate. Each call lengthens the list by one and adds
        /// one connection on the COM side; nothing here caps the number of subscriptions.
        /// </summary>
        public void add_OnKeyDown(IXGIS_ControlLegendEvents_OnKeyDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnKeyDownDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Scanning visits helpers of every event kind in list order until the first key-down
        /// match, so its cost grows with the total number of subscriptions.
        /// </summary>
        public void remove_OnKeyDown(IXGIS_ControlLegendEvents_OnKeyDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnKeyDownDelegate != null) && (((tmpSink.m_OnKeyDownDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnKeyPressDelegate. A null eventHandler is still advised and
        /// listed. The matching remove_ cannot find that helper, because its null check skips a
        /// null field, so it stays until Dispose.
        /// </summary>
        public void add_OnKeyPress(IXGIS_ControlLegendEvents_OnKeyPressEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnKeyPressDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The lock is taken on entry and released in finally, so an exception from Unadvise or
        /// ReleaseComObject still frees it for other callers.
        /// </summary>
        public void remove_OnKeyPress(IXGIS_ControlLegendEvents_OnKeyPressEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnKeyPressDelegate != null) && (((tmpSink.m_OnKeyPressDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnKeyUpDelegate. If an earlier last removal dropped the
        /// connection point, this call re-creates it and the list through Init before advising.
        /// </summary>
        public void add_OnKeyUp(IXGIS_ControlLegendEvents_OnKeyUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnKeyUpDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Example: one key-up helper U and one mouse-move helper M, removing U's handler. With
        /// tmpCount=2, U matches and is removed and unadvised. Since 2 &gt; 1, the connection stays
        /// for M even though no key-up subscriber remains.
        /// </summary>
        public void remove_OnKeyUp(IXGIS_ControlLegendEvents_OnKeyUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnKeyUpDelegate != null) && (((tmpSink.m_OnKeyUpDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnMouseDownDelegate. The helper is created before Advise, so if
        /// Advise throws the helper is simply dropped and never listed.
        /// </summary>
        public void add_OnMouseDown(IXGIS_ControlLegendEvents_OnMouseDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseDownDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matching uses Equals, not reference identity. A handler built again from the same method
        /// and target therefore finds the helper added earlier.
        /// </summary>
        public void remove_OnMouseDown(IXGIS_ControlLegendEvents_OnMouseDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnMouseDownDelegate != null) && (((tmpSink.m_OnMouseDownDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnMouseMoveDelegate. The lock makes the null check and Init one
        /// step, so two threads adding at once cannot both run Init and overwrite each other's
        /// connection point or list.
        /// </summary>
        public void add_OnMouseMove(IXGIS_ControlLegendEvents_OnMouseMoveEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseMoveDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The released fields are nulled inside the lock. An add_ call waiting on the lock
        /// therefore sees null and runs Init, rather than using the released connection point.
        /// </summary>
        public void remove_OnMouseMove(IXGIS_ControlLegendEvents_OnMouseMoveEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnMouseMoveDelegate != null) && (((tmpSink.m_OnMouseMoveDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnMouseUpDelegate. Adding after Dispose still works: Dispose
        /// leaves m_ConnectionPoint null but keeps m_ConnectionPointContainer, so Init runs again
        /// from the stored container.
        /// </summary>
        public void add_OnMouseUp(IXGIS_ControlLegendEvents_OnMouseUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseUpDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// i advances only past non-matching helpers. On a match, the method leaves the loop at
        /// once through one of the two breaks.
        /// </summary>
        public void remove_OnMouseUp(IXGIS_ControlLegendEvents_OnMouseUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnMouseUpDelegate != null) && (((tmpSink.m_OnMouseUpDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnMouseWheelDelegate. OnMouseWheelUp and OnMouseWheelDown use
        /// their own helpers and fields, so subscribing one handler to all three takes three
        /// separate remove_ calls.
        /// </summary>
        public void add_OnMouseWheel(IXGIS_ControlLegendEvents_OnMouseWheelEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseWheelDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Compares m_OnMouseWheelDelegate only, so it leaves helpers made by add_OnMouseWheelUp
        /// and add_OnMouseWheelDown in place.
        /// </summary>
        public void remove_OnMouseWheel(IXGIS_ControlLegendEvents_OnMouseWheelEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnMouseWheelDelegate != null) && (((tmpSink.m_OnMouseWheelDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnMouseWheelUpDelegate. Its helper counts toward the shared list
        /// like any other, so while it stays subscribed, removals for other events keep the
        /// connection point.
        /// </summary>
        public void add_OnMouseWheelUp(IXGIS_ControlLegendEvents_OnMouseWheelUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseWheelUpDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Compares m_OnMouseWheelUpDelegate only. Example: with a single wheel-up helper left and
        /// its handler passed, tmpCount=1 leads past the break to ReleaseComObject and both fields
        /// become null.
        /// </summary>
        public void remove_OnMouseWheelUp(IXGIS_ControlLegendEvents_OnMouseWheelUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnMouseWheelUpDelegate != null) && (((tmpSink.m_OnMouseWheelUpDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnMouseWheelDownDelegate. Advise and the list append happen
        /// under one lock, so Dispose cannot run between them and miss this helper's cookie.
        /// </summary>
        public void add_OnMouseWheelDown(IXGIS_ControlLegendEvents_OnMouseWheelDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseWheelDownDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Compares m_OnMouseWheelDownDelegate only. A list holding only helpers of other kinds is
        /// scanned to the end and left unchanged.
        /// </summary>
        public void remove_OnMouseWheelDown(IXGIS_ControlLegendEvents_OnMouseWheelDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnMouseWheelDownDelegate != null) && (((tmpSink.m_OnMouseWheelDownDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the handler in m_OnHelpDelegate. It follows the same lazy Init, Advise, cookie
        /// and append order as the other add_ methods.
        /// </summary>
        public void add_OnHelp(IXGIS_ControlLegendEvents_OnHelpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IXGIS_ControlLegendEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlLegendEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnHelpDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Compares m_OnHelpDelegate only. When the matched help helper was the last entry of any
        /// kind, the connection point is released here, and the next add_ of any event looks it up
        /// again.
        /// </summary>
        public void remove_OnHelp(IXGIS_ControlLegendEvents_OnHelpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    if ((0 < tmpCount))
                    {
                        do
                        {
                            IXGIS_ControlLegendEvents_SinkHelper tmpSink = ((IXGIS_ControlLegendEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSink.m_OnHelpDelegate != null) && (((tmpSink.m_OnHelpDelegate.Equals(eventHandler) ? 1 : 0) & 255) != 0)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                                if ((tmpCount > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i++;
                        }
                        while ((i < tmpCount));
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Only stores the container; no COM call is made until the first add_. A COM object that
        /// does not implement IConnectionPointContainer makes this cast throw InvalidCastException.
        /// A null container passes the cast but makes the first add_ throw NullReferenceException
        /// inside Init.
        /// </summary>
        public IXGIS_ControlLegendEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }

        /// <summary>
        /// Unadvises every helper and releases the connection point, then suppresses finalization
        /// so the same cleanup does not run a second time when the object is collected.
        /// </summary>
        public void Dispose()
        {
            // Same lock as the add_ and remove_ methods, so Dispose cannot interleave with a
            // subscription in progress.
            System.Threading.Monitor.Enter(this);
            try
            {
                // Null when nothing is advised, or after an earlier Dispose or last removal, so a
                // repeated Dispose does no COM work.
                if (m_ConnectionPoint != null)
                {
                    // Helpers of every event kind are unadvised by their cookies before the
                    // connection point is released, since Unadvise is called on it.
                    foreach (IXGIS_ControlLegendEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    // Nulling both fields lets a later add_ start over through Init.
                    m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
            // Runs after the lock is released, whether or not there was anything to clean up, but
            // is skipped if the cleanup above threw.
            System.GC.SuppressFinalize(this);
        }
    }
}
#pragma warning restore IDE1006
