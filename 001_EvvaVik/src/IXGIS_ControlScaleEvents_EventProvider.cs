/*
 * Connects .NET delegates to a COM object's outgoing event interface through a connection point,
 * one event kind per add/remove pair. The constructor keeps the object's connection-point
 * container, and the first add of any kind calls Init to look up the connection point and start
 * the helper list. Each add registers a new sink helper with Advise, stores the returned cookie
 * and the delegate on it, and appends it to a list shared by every event kind. Each remove
 * unadvises the first matching helper and, once the list empties, releases the connection point so
 * a later add runs Init again. Every method that touches this shared state holds the lock on this
 * instance, and Dispose unadvises whatever helpers remain.
 */
namespace EvvaVik
{
    internal sealed partial class IXGIS_ControlScaleEvents_EventProvider : System.IDisposable
    {
        /// <summary>
        /// Called only from the add methods, under the instance lock, when m_ConnectionPoint is
        /// null: at the first subscription, after the last helper of any kind was removed, and
        /// after Dispose.
        /// </summary>
        private void Init()
        {
            // Stays null until FindConnectionPoint fills it through the out parameter.
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // The 16 bytes form the interface ID passed to FindConnectionPoint; it selects which
            // outgoing interface of the container the helpers are connected to.
            System.Guid tmp_guid = new System.Guid(new byte[] {
            50,
            119,
            106,
            237,
            157,
            91,
            219,
            67,
            157,
            70,
            44,
            150,
            51,
            81,
            50,
            34});
            // The container from the constructor is queried again on every Init, so the object can
            // be reconnected after the connection point was released.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp_guid, out pCP);
            // Once this field is set, later adds skip Init and reuse the same connection point for
            // every helper.
            this.m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)pCP;
            // A fresh, empty list goes with each new connection point, so m_ConnectionPoint and
            // m_aEventSinkHelpers are set here together and are cleared together elsewhere.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Subscribes a handler by giving it its own sink helper and its own COM connection.
        /// Calling it twice with the same delegate creates two helpers, two cookies and two list
        /// entries, so the handler then runs twice per event.
        /// </summary>
        public void add_OnPrepare(IXGIS_ControlScaleEvents_OnPrepareEventHandler eventHandler)
        {
            // Holding the lock across Init, Advise and Add means another thread can neither see a
            // half-built connection point nor release it between these steps.
            System.Threading.Monitor.Enter(this);
            try
            {
                // A null connection point means no connection is active, either because nothing
                // was ever added or because everything was removed or disposed.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // Each subscription gets a helper of its own, so a single cookie can later be
                // unadvised without disturbing other handlers.
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                // Advise hands the helper to the connection point as the sink object and returns
                // the cookie that identifies this connection. If it throws, the helper never
                // reaches the list, and the finally block still releases the lock.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                // The cookie is the only value Unadvise accepts later, so each helper carries its
                // own.
                sinkHelper.m_dwCookie = cookie;
                // Only this one delegate field is set on the helper; the remove methods look at
                // just this field for the OnPrepare kind.
                sinkHelper.m_OnPrepareDelegate = eventHandler;
                // The list is shared by every event kind, so its length counts all active
                // connections, whatever their kind.
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                // Runs on success and on exceptions alike, so a failing Advise or Init never
                // leaves the instance locked.
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Finds the first helper whose OnPrepare delegate equals the given handler, unadvises that
        /// connection and drops the helper. A handler that was never added, or an empty provider,
        /// leaves everything unchanged.
        /// </summary>
        public void remove_OnPrepare(IXGIS_ControlScaleEvents_OnPrepareEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // The list is null before the first Init has run in some states and after the last
                // helper was removed or Dispose ran; in that case there is nothing to remove and
                // the method returns quietly.
                if (this.m_aEventSinkHelpers != null)
                {
                    // The count is read before any removal, so a value of 1 later means the
                    // matched helper was the only connection of any kind.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        // Every list entry is a helper, because only the add methods insert into
                        // the list.
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Testing for null first skips helpers made for other event kinds. A null
                        // handler never matches, since a helper's null field fails this test.
                        // Equals compares delegates by target and method, so a new delegate built
                        // from the same method and object still matches.
                        if ((sinkHelper.m_OnPrepareDelegate != null) &&
                             (sinkHelper.m_OnPrepareDelegate.Equals(eventHandler) == true))
                        {
                            // The helper leaves the list before Unadvise runs, so if Unadvise
                            // throws the helper is already gone from the list. Removing while
                            // indexing is safe here only because the loop breaks at once and never
                            // reads the shifted indices.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends exactly the connection made for this helper in the add method,
                            // through the cookie stored there.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Example: with helpers [A, B], removing B gives count = 2, so the
                            // connection point stays for A. Removing A afterwards gives count = 1,
                            // so the branch runs and the connection point is released.
                            if (count == 1)
                            {
                                // Releases this wrapper's reference to the connection point once
                                // no helper of any kind remains.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // Both fields become null together, which makes the next add call
                                // Init and makes Dispose skip its work.
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stopping at the first match means a handler added twice has to be
                            // removed twice.
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnPrepare

        /// <summary>
        /// Same pattern as add_OnPrepare, but the delegate goes to the OnCanResize field; every
        /// kind shares one connection point and one helper list.
        /// </summary>
        public void add_OnCanResize(IXGIS_ControlScaleEvents_OnCanResizeEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // After the last helper of any kind has been removed, this branch runs again and
                // looks up a new connection point from the stored container.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The helper's OnCanResize field holds this handler, and remove_OnCanResize
                // matches on that field alone.
                sinkHelper.m_OnCanResizeDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnCanResize

        /// <summary>
        /// Removes one OnCanResize subscription; helpers registered for other kinds are skipped
        /// even when they hold the same delegate, because only the OnCanResize field is compared.
        /// </summary>
        public void remove_OnCanResize(IXGIS_ControlScaleEvents_OnCanResizeEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    // Counts helpers of every kind, not only OnCanResize ones.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnCanResizeDelegate != null) &&
                             (sinkHelper.m_OnCanResizeDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Only true when the matched helper was the last connection in the
                            // shared list.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnCanResize

        /// <summary>
        /// Subscribes an OnClick handler with a helper and connection of its own; duplicates are
        /// not detected, so each call adds one more connection.
        /// </summary>
        public void add_OnClick(IXGIS_ControlScaleEvents_OnClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Lazy setup: the constructor never connects, so the first add of any kind pays
                // for FindConnectionPoint.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // From here the helper is tied to this handler through the OnClick field, which
                // the remove method compares.
                sinkHelper.m_OnClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnClick

        /// <summary>
        /// Removes only the earliest OnClick helper whose delegate equals the handler; later
        /// duplicates stay connected.
        /// </summary>
        public void remove_OnClick(IXGIS_ControlScaleEvents_OnClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnClickDelegate != null) &&
                             (sinkHelper.m_OnClickDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnClick

        /// <summary>
        /// Adds an OnContextPopup subscription; the lock makes concurrent adds and removes on this
        /// provider run one after another.
        /// </summary>
        public void add_OnContextPopup(IXGIS_ControlScaleEvents_OnContextPopupEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                // Each Advise yields a separate cookie, so several helpers on one connection point
                // never collide.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnContextPopupDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnContextPopup

        /// <summary>
        /// Takes out one OnContextPopup helper and its COM connection and leaves the rest of the
        /// list in place.
        /// </summary>
        public void remove_OnContextPopup(IXGIS_ControlScaleEvents_OnContextPopupEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    // The scan is linear, so removal time grows with the number of active helpers
                    // of all kinds.
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnContextPopupDelegate != null) &&
                             (sinkHelper.m_OnContextPopupDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Example: list [Click a, ContextPopup b, Resize c], removing b gives
                            // count = 3, so only b's cookie is unadvised and the connection point
                            // stays open for the other two.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnContextPopup

        /// <summary>
        /// Adds an OnDblClick subscription. A null handler is still advised and stored, but no
        /// remove call can match it later.
        /// </summary>
        public void add_OnDblClick(IXGIS_ControlScaleEvents_OnDblClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    // Runs only if no connection point exists, leaving existing helpers and
                    // cookies untouched.
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnDblClickDelegate = eventHandler;
                // The Add comes only after a successful Advise and cookie assignment, so every
                // listed helper has a valid cookie.
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnDblClick

        /// <summary>
        /// Removes the first OnDblClick helper that equals the handler, releasing the connection
        /// point when that helper was the only one listed.
        /// </summary>
        public void remove_OnDblClick(IXGIS_ControlScaleEvents_OnDblClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers with a null OnDblClick field belong to other kinds and are
                        // passed over here.
                        if ((sinkHelper.m_OnDblClickDelegate != null) &&
                             (sinkHelper.m_OnDblClickDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Since the count covers the shared list, the connection point
                            // outlives this kind as long as any other kind still has a helper.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnDblClick

        /// <summary>
        /// Adds a handler for the OnEnter_ kind, following the same steps and locking as every
        /// other add method.
        /// </summary>
        public void add_OnEnter_(IXGIS_ControlScaleEvents_OnEnter_EventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    // If Init throws, no helper is created and the lock is still released by the
                    // finally block.
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The OnEnter_ field is the one remove_OnEnter_ compares against.
                sinkHelper.m_OnEnter_Delegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnEnter_

        /// <summary>
        /// Removes one OnEnter_ subscription; if no helper matches, the loop ends and nothing
        /// changes.
        /// </summary>
        public void remove_OnEnter_(IXGIS_ControlScaleEvents_OnEnter_EventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Delegate equality here also covers multicast delegates, which match only
                        // when their invocation lists are equal.
                        if ((sinkHelper.m_OnEnter_Delegate != null) &&
                             (sinkHelper.m_OnEnter_Delegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Fields are cleared only in this branch, so after a partial removal
                            // the list and connection point remain usable for further adds.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnEnter_

        /// <summary>
        /// Adds an OnExit_ handler; the shared list and connection point mean adds of different
        /// kinds reuse one connection point.
        /// </summary>
        public void add_OnExit_(IXGIS_ControlScaleEvents_OnExit_EventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                // The cookie comes straight from the connection point and is kept unchanged until
                // Unadvise or Dispose uses it.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnExit_Delegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnExit_

        /// <summary>
        /// Undoes one add_OnExit_ call for this handler: one helper, one cookie, one list entry.
        /// </summary>
        public void remove_OnExit_(IXGIS_ControlScaleEvents_OnExit_EventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    // The loop bound is the count read before removal; the break right after
                    // RemoveAt keeps it from indexing past the shrunk list.
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnExit_Delegate != null) &&
                             (sinkHelper.m_OnExit_Delegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Example: a single OnExit_ helper gives count = 1, so after Unadvise
                            // the connection point is released and both fields are set to null.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnExit_

        /// <summary>
        /// Adds an OnKeyDown subscription as one connection, under the instance lock.
        /// </summary>
        public void add_OnKeyDown(IXGIS_ControlScaleEvents_OnKeyDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Stored only in the OnKeyDown field; a remove of another kind will not find this
                // helper.
                sinkHelper.m_OnKeyDownDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnKeyDown

        /// <summary>
        /// Removes an OnKeyDown subscription. After the last helper is gone the list is null, and
        /// further remove calls of any kind return without doing anything.
        /// </summary>
        public void remove_OnKeyDown(IXGIS_ControlScaleEvents_OnKeyDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only helpers created through add_OnKeyDown have this field set, so they
                        // are the only candidates.
                        if ((sinkHelper.m_OnKeyDownDelegate != null) &&
                             (sinkHelper.m_OnKeyDownDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Releasing here and setting the fields to null leaves nothing for
                            // Dispose to clean up afterwards.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnKeyDown

        /// <summary>
        /// Adds an OnKeyPress handler; each call costs one Advise on the connection point.
        /// </summary>
        public void add_OnKeyPress(IXGIS_ControlScaleEvents_OnKeyPressEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The handler is attached after Advise, while the lock is still held, so no other
                // method of this provider sees the helper before its delegate is set.
                sinkHelper.m_OnKeyPressDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnKeyPress

        /// <summary>
        /// Removes one OnKeyPress helper that equals the handler and ends its connection.
        /// </summary>
        public void remove_OnKeyPress(IXGIS_ControlScaleEvents_OnKeyPressEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Matching uses delegate equality, not reference identity, so a freshly
                        // created delegate for the same method and target is enough to
                        // unsubscribe.
                        if ((sinkHelper.m_OnKeyPressDelegate != null) &&
                             (sinkHelper.m_OnKeyPressDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The last removal of any kind tears down the connection point; the
                            // container stays so a later add can reconnect.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnKeyPress

        /// <summary>
        /// Adds an OnKeyUp subscription in the same way as the other add methods.
        /// </summary>
        public void add_OnKeyUp(IXGIS_ControlScaleEvents_OnKeyUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only the OnKeyUp field carries the handler; remove_OnKeyUp depends on that.
                sinkHelper.m_OnKeyUpDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnKeyUp

        /// <summary>
        /// Removes the first OnKeyUp helper for this handler; later duplicates remain until removed
        /// in turn.
        /// </summary>
        public void remove_OnKeyUp(IXGIS_ControlScaleEvents_OnKeyUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The null test comes before Equals, so helpers of other kinds are never
                        // asked to compare.
                        if ((sinkHelper.m_OnKeyUpDelegate != null) &&
                             (sinkHelper.m_OnKeyUpDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The count was read before removal, so 1 means the list is now empty.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnKeyUp

        /// <summary>
        /// Adds an OnMouseDown handler, connecting lazily if no connection point exists yet.
        /// </summary>
        public void add_OnMouseDown(IXGIS_ControlScaleEvents_OnMouseDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The OnMouseDown field links this helper to the handler for removal.
                sinkHelper.m_OnMouseDownDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnMouseDown

        /// <summary>
        /// Removes one OnMouseDown subscription and its COM connection.
        /// </summary>
        public void remove_OnMouseDown(IXGIS_ControlScaleEvents_OnMouseDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseDownDelegate != null) &&
                             (sinkHelper.m_OnMouseDownDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Example: list [MouseDown h] only, so count = 1 and removing h
                            // releases the connection point; the next add of any kind calls Init
                            // again.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnMouseDown

        /// <summary>
        /// Adds an OnMouseMove handler; each call makes a separate helper and connection.
        /// </summary>
        public void add_OnMouseMove(IXGIS_ControlScaleEvents_OnMouseMoveEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Stored in the OnMouseMove field, which remove_OnMouseMove compares.
                sinkHelper.m_OnMouseMoveDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnMouseMove

        /// <summary>
        /// Removes one OnMouseMove helper equal to the handler and does nothing when none matches.
        /// </summary>
        public void remove_OnMouseMove(IXGIS_ControlScaleEvents_OnMouseMoveEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseMoveDelegate != null) &&
                             (sinkHelper.m_OnMouseMoveDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Other kinds still in the list keep the connection point alive; only
                            // an empty list triggers release.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnMouseMove

        /// <summary>
        /// Adds an OnMouseUp handler, using the same lock and lazy Init as the other add methods.
        /// </summary>
        public void add_OnMouseUp(IXGIS_ControlScaleEvents_OnMouseUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The handler goes into the OnMouseUp field and nowhere else.
                sinkHelper.m_OnMouseUpDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnMouseUp

        /// <summary>
        /// Removes the first matching OnMouseUp helper; a null list or no match returns without
        /// changes.
        /// </summary>
        public void remove_OnMouseUp(IXGIS_ControlScaleEvents_OnMouseUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseUpDelegate != null) &&
                             (sinkHelper.m_OnMouseUpDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The release and field reset run only when this helper was the sole
                            // entry in the shared list.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnMouseUp

        /// <summary>
        /// Adds an OnMouseWheel handler; it is kept apart from the OnMouseWheelUp and
        /// OnMouseWheelDown kinds, which use fields of their own.
        /// </summary>
        public void add_OnMouseWheel(IXGIS_ControlScaleEvents_OnMouseWheelEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The OnMouseWheel field is the key remove_OnMouseWheel searches for.
                sinkHelper.m_OnMouseWheelDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnMouseWheel

        /// <summary>
        /// Removes one OnMouseWheel subscription; handlers registered through the wheel-up or
        /// wheel-down adds are not touched.
        /// </summary>
        public void remove_OnMouseWheel(IXGIS_ControlScaleEvents_OnMouseWheelEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseWheelDelegate != null) &&
                             (sinkHelper.m_OnMouseWheelDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // When this helper was the last in the list, the connection point is
                            // released so no COM reference outlives the subscriptions.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnMouseWheel

        /// <summary>
        /// Adds an OnMouseWheelUp handler with its own helper and cookie.
        /// </summary>
        public void add_OnMouseWheelUp(IXGIS_ControlScaleEvents_OnMouseWheelUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Kept in the OnMouseWheelUp field, separate from the other wheel kinds.
                sinkHelper.m_OnMouseWheelUpDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnMouseWheelUp

        /// <summary>
        /// Removes the first OnMouseWheelUp helper that equals the handler.
        /// </summary>
        public void remove_OnMouseWheelUp(IXGIS_ControlScaleEvents_OnMouseWheelUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseWheelUpDelegate != null) &&
                             (sinkHelper.m_OnMouseWheelUpDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The count covers helpers of all kinds, so releasing here happens
                            // only when nothing else is subscribed.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnMouseWheelUp

        /// <summary>
        /// Adds an OnMouseWheelDown handler; like every add, it may call Init first.
        /// </summary>
        public void add_OnMouseWheelDown(IXGIS_ControlScaleEvents_OnMouseWheelDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The handler is tied to this helper through the OnMouseWheelDown field.
                sinkHelper.m_OnMouseWheelDownDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnMouseWheelDown

        /// <summary>
        /// Removes one OnMouseWheelDown subscription; no match leaves the list and connection point
        /// unchanged.
        /// </summary>
        public void remove_OnMouseWheelDown(IXGIS_ControlScaleEvents_OnMouseWheelDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseWheelDownDelegate != null) &&
                             (sinkHelper.m_OnMouseWheelDownDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Reaching this branch leaves the provider in its starting state
                            // except for the kept container.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnMouseWheelDown

        /// <summary>
        /// Adds an OnResize handler, a kind separate from OnCanResize, which has its own delegate
        /// field.
        /// </summary>
        public void add_OnResize(IXGIS_ControlScaleEvents_OnResizeEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ControlScaleEvents_SinkHelper sinkHelper = new IXGIS_ControlScaleEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Stored in the OnResize field only, so remove_OnCanResize cannot take this
                // helper.
                sinkHelper.m_OnResizeDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // add_OnResize

        /// <summary>
        /// Removes the first OnResize helper equal to the handler, unadvising its cookie.
        /// </summary>
        public void remove_OnResize(IXGIS_ControlScaleEvents_OnResizeEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ControlScaleEvents_SinkHelper sinkHelper = (IXGIS_ControlScaleEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnResizeDelegate != null) &&
                             (sinkHelper.m_OnResizeDelegate.Equals(eventHandler) == true))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Example: list [CanResize a, Resize b], removing b gives count = 2,
                            // so the OnCanResize helper keeps the connection point open.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break; // found event, cancel serach
                        } // if
                    } // for
                } // if
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        } // remove_OnResize

        /// <summary>
        /// Keeps the runtime-callable wrapper as a connection-point container without connecting
        /// yet; the cast throws InvalidCastException if the object does not support that interface.
        /// </summary>
        public IXGIS_ControlScaleEvents_EventProvider(object rcw)
        {
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)rcw;
        }

        /// <summary>
        /// Safe to call more than once: after the first call m_ConnectionPoint is null and the
        /// lock-guarded block is skipped.
        /// </summary>
        public void Dispose()
        {
            // Unadvises every helper and releases the connection point.
            System.Threading.Monitor.Enter(this);
            try
            {
                // A non-null connection point implies a non-null list, because both are set
                // together in Init and cleared together.
                if (this.m_ConnectionPoint != null)
                {
                    // Every remaining helper of every kind is unadvised with its own cookie before
                    // the connection point is released.
                    foreach (IXGIS_ControlScaleEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers)
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    // The container is kept, so a later add would run Init again and reconnect.
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
            // Runs after the lock is released and tells the runtime not to finalize this instance.
            System.GC.SuppressFinalize(this);
        }
    }
}
