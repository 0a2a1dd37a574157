/*
 * Subscribes .NET delegates to the events of a COM object through the COM connection-point
 * protocol, and forwards one such event back to a .NET delegate. The event provider wraps an
 * object that must expose IConnectionPointContainer. The first add_ call looks up the connection
 * point for a fixed interface ID. Each add_ call then advises a new sink helper that holds one
 * handler and keeps its cookie in a shared list. The matching remove_ call unadvises it, and
 * removing the last helper or calling Dispose releases the connection point. All add, remove and
 * dispose work is serialized by locking the provider instance, and the editor sink helper at the
 * end passes its OnChange event straight to a stored delegate.
 */
#pragma warning disable 1591

namespace EvvaVik
{

    /// <summary>
    /// Event provider is provided to simplify connecting to events
    ///  fired by IXGIS_ControlAttributesEvents.
    /// </summary>
    internal sealed partial class IXGIS_ControlAttributesEvents_EventProvider : System.IDisposable
    {

        /// <summary>
        /// Sets up the connection point lazily and is called only from the add_ methods, and only
        /// while m_ConnectionPoint is null. That holds before the first subscription and again
        /// after a remove_ call or Dispose has released the previous connection point. It also
        /// replaces the helper list with a fresh empty ArrayList, so each connection-point lifetime
        /// starts with no recorded subscriptions.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmpConnectionPoint = null;
            // The 16 bytes form the interface ID of the outgoing event interface that the
            // container is asked for; the bytes are taken in the order System.Guid's byte-array
            // constructor defines.
            System.Guid tmpIID = new System.Guid(new byte[] { 81, 180, 26, 61, 187, 44, 157, 73, 158, 106, 113, 17, 183, 5, 244, 163 });
            // FindConnectionPoint takes the ID by ref as the ComTypes signature requires. If the
            // container has no connection point for this interface, the call raises a COM
            // exception and m_ConnectionPoint stays null.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)tmpConnectionPoint;
            // Init runs inside the caller's lock, so the list and the connection point are
            // replaced together and no other add or remove call sees one without the other.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        #region IXGIS_ControlAttributesEvents_EventProvider Members

        /// <summary>
        /// Subscribes one OnClick handler. Every call creates and advises its own sink helper, even
        /// for a handler that is already subscribed, so adding the same handler twice produces two
        /// COM subscriptions and needs two remove_OnClick calls to undo.
        /// </summary>
        public void add_OnClick(IXGIS_ControlAttributesEvents_OnClickEventHandler handler)
        {
            // Locking the provider instance serializes this method with every other add_ and
            // remove_ method and with Dispose, so the connection point, the list and the cookies
            // are never changed by two threads at once.
            lock (this)
            {
                // A null connection point means nothing is subscribed yet, or the last
                // subscription was removed or the provider was disposed; in each case Init fetches
                // the connection point again and starts a new list.
                if (m_ConnectionPoint == null)
                    Init();
                // Only this event's delegate field is assigned on the new helper, so the helper
                // forwards this one event to this one handler.
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                // Advise hands the helper to the COM source and returns a cookie that identifies
                // this subscription. If Advise throws, the helper is never added to the list, so
                // the list holds only helpers that were advised successfully.
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnClickDelegate = handler;
                // The stored helper keeps the cookie needed later by Unadvise and keeps a managed
                // reference to the sink for as long as the subscription exists.
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Undoes one earlier add_OnClick for an equal handler by searching the list from the start
        /// and removing only the first match. Delegate.Equals matches a delegate with the same
        /// target and method, so a newly built delegate for the same instance method still finds
        /// the subscription. Removing a handler that was never added, or removing after Dispose,
        /// does nothing.
        /// </summary>
        public void remove_OnClick(IXGIS_ControlAttributesEvents_OnClickEventHandler handler)
        {
            lock (this)
            {
                // The list is null before the first subscription and after the last one is removed
                // or the provider is disposed, so there is nothing to unadvise.
                if (m_aEventSinkHelpers == null)
                    return;
                // The count is read once before the loop. The loop stays valid only because it
                // breaks right after the single RemoveAt, before the shrunken list can be indexed
                // past its end.
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    // Helpers created for other events leave this delegate field unset, so the
                    // null check skips them and keeps one event's handlers from matching
                    // another's.
                    if ((tmpSinkHelper.m_OnClickDelegate != null) && tmpSinkHelper.m_OnClickDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        // The connection point is released only when the list held exactly one
                        // helper before this removal, which is the helper just removed. For
                        // example, with helpers [A: OnClick h1, B: OnKeyDown h2], removing h1 sees
                        // a count of 2 and keeps the connection point. A later
                        // remove_OnKeyDown(h2) sees a count of 1 and releases it.
                        if (tmpCount == 1)
                        {
                            // Releasing the runtime callable wrapper drops this object's COM
                            // reference to the connection point. Setting both fields to null sends
                            // the next add_ call through Init again.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        // Stops after the first match, so one call removes one subscription even
                        // when the same handler was added more than once.
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Works like add_OnClick but fills the helper's OnDblClick field, so the new COM
        /// subscription forwards only the double-click event to this handler.
        /// </summary>
        public void add_OnDblClick(IXGIS_ControlAttributesEvents_OnDblClickEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnDblClickDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Works like remove_OnClick but matches against each helper's OnDblClick field; the
        /// connection point is released only if the removed helper was the only one in the list,
        /// whatever events the others serve.
        /// </summary>
        public void remove_OnDblClick(IXGIS_ControlAttributesEvents_OnDblClickEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnDblClickDelegate != null) && tmpSinkHelper.m_OnDblClickDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnEnter_ handler with its own sink helper and cookie; the trailing
        /// underscore is part of the event name and must be kept in both the add_ and remove_ names
        /// and in the helper field.
        /// </summary>
        public void add_OnEnter_(IXGIS_ControlAttributesEvents_OnEnter_EventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnEnter_Delegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes the first helper whose OnEnter_ delegate equals the handler. Because all events
        /// share one list, a remove of this event can release the connection point when it empties
        /// the list, even if other events were subscribed earlier and have since been removed.
        /// </summary>
        public void remove_OnEnter_(IXGIS_ControlAttributesEvents_OnEnter_EventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnEnter_Delegate != null) && tmpSinkHelper.m_OnEnter_Delegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnExit_ handler; as with every add_ method here, the connection point is
        /// fetched only if no subscription of any event is currently live.
        /// </summary>
        public void add_OnExit_(IXGIS_ControlAttributesEvents_OnExit_EventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnExit_Delegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes the first OnExit_ subscription equal to the handler and unadvises its cookie;
        /// subscriptions of other events keep their cookies and stay advised.
        /// </summary>
        public void remove_OnExit_(IXGIS_ControlAttributesEvents_OnExit_EventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnExit_Delegate != null) && tmpSinkHelper.m_OnExit_Delegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnKeyDown handler through a new helper; each subscription costs one Advise
        /// call and one list entry, so n handlers for this event mean n separate COM sinks.
        /// </summary>
        public void add_OnKeyDown(IXGIS_ControlAttributesEvents_OnKeyDownEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnKeyDownDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes one OnKeyDown subscription. For example, with list [A: OnClick, B: OnKeyDown h,
        /// C: OnKeyDown h], this call sees a count of 3, matches B at index 1, removes it,
        /// unadvises B's cookie, keeps the connection point and leaves [A, C].
        /// </summary>
        public void remove_OnKeyDown(IXGIS_ControlAttributesEvents_OnKeyDownEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnKeyDownDelegate != null) && tmpSinkHelper.m_OnKeyDownDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnKeyPress handler. The cookie is written to the helper only after Advise
        /// returns, inside the lock, so no remove_ call can see the helper before its cookie is
        /// set.
        /// </summary>
        public void add_OnKeyPress(IXGIS_ControlAttributesEvents_OnKeyPressEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnKeyPressDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes the first OnKeyPress subscription equal to the handler, unadvising it by the
        /// cookie recorded when it was added.
        /// </summary>
        public void remove_OnKeyPress(IXGIS_ControlAttributesEvents_OnKeyPressEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnKeyPressDelegate != null) && tmpSinkHelper.m_OnKeyPressDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnKeyUp handler with its own sink helper, and creates the connection point
        /// first if none is live.
        /// </summary>
        public void add_OnKeyUp(IXGIS_ControlAttributesEvents_OnKeyUpEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnKeyUpDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes one OnKeyUp subscription; if the list is already null because nothing is
        /// subscribed, the method returns without touching the connection point.
        /// </summary>
        public void remove_OnKeyUp(IXGIS_ControlAttributesEvents_OnKeyUpEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnKeyUpDelegate != null) && tmpSinkHelper.m_OnKeyUpDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnMouseDown handler; the helper is advised before its delegate is stored,
        /// and both steps run inside the lock.
        /// </summary>
        public void add_OnMouseDown(IXGIS_ControlAttributesEvents_OnMouseDownEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseDownDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes the first OnMouseDown subscription equal to the handler; a second equal
        /// subscription, if any, stays advised until another call removes it.
        /// </summary>
        public void remove_OnMouseDown(IXGIS_ControlAttributesEvents_OnMouseDownEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnMouseDownDelegate != null) && tmpSinkHelper.m_OnMouseDownDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnMouseMove handler through its own advised helper kept in the shared
        /// list.
        /// </summary>
        public void add_OnMouseMove(IXGIS_ControlAttributesEvents_OnMouseMoveEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseMoveDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes one OnMouseMove subscription. When the list held only that helper, the
        /// connection point is released and both fields are reset to null.
        /// </summary>
        public void remove_OnMouseMove(IXGIS_ControlAttributesEvents_OnMouseMoveEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnMouseMoveDelegate != null) && tmpSinkHelper.m_OnMouseMoveDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnMouseUp handler in the same way as the other add_ methods, by creating a
        /// helper, advising it, recording the cookie and delegate, then listing it.
        /// </summary>
        public void add_OnMouseUp(IXGIS_ControlAttributesEvents_OnMouseUpEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseUpDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes the first OnMouseUp subscription equal to the handler and unadvises its cookie.
        /// </summary>
        public void remove_OnMouseUp(IXGIS_ControlAttributesEvents_OnMouseUpEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnMouseUpDelegate != null) && tmpSinkHelper.m_OnMouseUpDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnMouseWheel handler. This event is separate from OnMouseWheelUp and
        /// OnMouseWheelDown, each of which has its own delegate field and its own add_ and remove_
        /// pair.
        /// </summary>
        public void add_OnMouseWheel(IXGIS_ControlAttributesEvents_OnMouseWheelEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseWheelDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes one OnMouseWheel subscription, matching only helpers whose OnMouseWheel field is
        /// set, so wheel-up and wheel-down subscriptions are never removed by this call.
        /// </summary>
        public void remove_OnMouseWheel(IXGIS_ControlAttributesEvents_OnMouseWheelEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnMouseWheelDelegate != null) && tmpSinkHelper.m_OnMouseWheelDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnMouseWheelUp handler with a dedicated helper and cookie.
        /// </summary>
        public void add_OnMouseWheelUp(IXGIS_ControlAttributesEvents_OnMouseWheelUpEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseWheelUpDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes the first OnMouseWheelUp subscription equal to the handler and releases the
        /// connection point if that empties the list.
        /// </summary>
        public void remove_OnMouseWheelUp(IXGIS_ControlAttributesEvents_OnMouseWheelUpEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnMouseWheelUpDelegate != null) && tmpSinkHelper.m_OnMouseWheelUpDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnMouseWheelDown handler with a dedicated helper and cookie.
        /// </summary>
        public void add_OnMouseWheelDown(IXGIS_ControlAttributesEvents_OnMouseWheelDownEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnMouseWheelDownDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes the first OnMouseWheelDown subscription equal to the handler; a handler that was
        /// never added leaves the list and the connection point unchanged.
        /// </summary>
        public void remove_OnMouseWheelDown(IXGIS_ControlAttributesEvents_OnMouseWheelDownEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnMouseWheelDownDelegate != null) && tmpSinkHelper.m_OnMouseWheelDownDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnResize handler, advising a new helper on the shared connection point.
        /// </summary>
        public void add_OnResize(IXGIS_ControlAttributesEvents_OnResizeEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnResizeDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes one OnResize subscription, searching the shared list from the front and stopping
        /// at the first match.
        /// </summary>
        public void remove_OnResize(IXGIS_ControlAttributesEvents_OnResizeEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnResizeDelegate != null) && tmpSinkHelper.m_OnResizeDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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
        /// Subscribes an OnHelp handler; like the other add_ methods it locks the provider, so it
        /// can run at the same time as a remove_ call only after that call finishes.
        /// </summary>
        public void add_OnHelp(IXGIS_ControlAttributesEvents_OnHelpEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = new IXGIS_ControlAttributesEvents_SinkHelper();
                int tmpCookie = 0;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnHelpDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }

        /// <summary>
        /// Removes one OnHelp subscription, and releases the connection point when it was the last
        /// live subscription of any event.
        /// </summary>
        public void remove_OnHelp(IXGIS_ControlAttributesEvents_OnHelpEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int tmpCount = m_aEventSinkHelpers.Count;
                for (int tmpIndex = 0; tmpIndex < tmpCount; tmpIndex++)
                {
                    IXGIS_ControlAttributesEvents_SinkHelper tmpSinkHelper = (IXGIS_ControlAttributesEvents_SinkHelper)m_aEventSinkHelpers[tmpIndex];
                    if ((tmpSinkHelper.m_OnHelpDelegate != null) && tmpSinkHelper.m_OnHelpDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1)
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

        #endregion

        /// <summary>
        /// Stores the event source but does not contact it; the connection point is looked up only
        /// when the first handler is added.
        /// </summary>
        public IXGIS_ControlAttributesEvents_EventProvider(object obj)
        {
            // The explicit cast throws InvalidCastException if obj does not implement
            // IConnectionPointContainer. A null obj passes the cast, and the failure shows up as a
            // NullReferenceException in Init on the first add_ call.
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)obj;
        }

        #region IDisposable Members

        /// <summary>
        /// Ends every live subscription at once so the COM source stops calling into the sink
        /// helpers. Calling it again, or calling it when nothing was ever subscribed, finds a null
        /// connection point and only suppresses finalization.
        /// </summary>
        public void Dispose()
        {
            lock (this)
            {
                // A non-null connection point implies a non-null list, because Init sets both and
                // every release path nulls both together.
                if (m_ConnectionPoint != null)
                {
                    // Each cookie is unadvised on its own because every subscription was advised
                    // separately. If an Unadvise throws, the loop stops and the release below does
                    // not run.
                    foreach (IXGIS_ControlAttributesEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    // The wrapper is released only after all cookies are unadvised, because
                    // Unadvise is called through this same connection point.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            // Runs outside the lock and on every call, so the runtime skips finalization for this
            // provider even when there was nothing to unadvise.
            System.GC.SuppressFinalize(this);
        }

        #endregion
    }
    /// <summary>
    /// Sink helper is provided to simplify sinking of events.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed partial class IXGIS_EditorEvents_SinkHelper : IXGIS_EditorEvents
    {
        #region IXGIS_EditorEvents_SinkHelper Members

        /// <summary>
        /// Called by the COM source through the IXGIS_EditorEvents interface. The flag is passed by
        /// ref, so a value set by the handler is written back to the caller. Without a delegate,
        /// the flag is returned as it came in.
        /// </summary>
        public void OnChange(ref bool isSameShape)
        {
            if (m_OnChangeDelegate != null)
            {
                // Only one delegate is stored, so the event reaches a single handler; a multicast
                // delegate assigned here still invokes each of its targets in order.
                m_OnChangeDelegate(ref isSameShape);
                return;
            }
        }

        /// <summary>
        /// The constructor is internal, so only this assembly creates these helpers. The cookie
        /// stays 0 and the delegate stays null until the code that advises the helper assigns them.
        /// </summary>
        internal IXGIS_EditorEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnChangeDelegate = null;
        }

        #endregion
    }
}
