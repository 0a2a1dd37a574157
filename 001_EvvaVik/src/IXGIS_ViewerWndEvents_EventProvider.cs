/*
 * Connects managed event handlers to a COM object's connection point for one outgoing event
 * interface, whose id Init builds from a byte array. The constructor only keeps the object as an
 * IConnectionPointContainer; the first add_ call looks the connection point up, and every add_
 * call advises a new sink helper that holds one handler and the cookie Advise returned. A remove_
 * call finds the first helper holding an equal handler for its event, unadvises it, and when the
 * list becomes empty releases the connection point, so the next add_ connects again. These
 * methods, and ReleaseConnections behind Dispose, all lock on the provider itself and set or clear
 * m_ConnectionPoint and m_aEventSinkHelpers together.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    internal sealed partial class IXGIS_ViewerWndEvents_EventProvider : IDisposable
    {
        /// <summary>
        /// Looks up the connection point for the event interface, keeps it, and starts an empty
        /// helper list. It runs only from the add_ methods, inside their lock and only while
        /// m_ConnectionPoint is null. Every path that nulls the connection point also nulls the
        /// list, so creating a fresh ArrayList here never drops helpers that are still advised.
        /// </summary>
        private void Init()
        {
            IConnectionPoint ppCP = null;
            // The Guid(byte[]) constructor needs exactly 16 bytes. The resulting id has to name an
            // event interface that the container exposes, or the lookup on the next line fails.
            Guid riid = new Guid(new byte[] { 0xcb, 0xd2, 0x8a, 0x4c, 0x73, 0xa9, 0xfe, 0x48, 0x91, 0x5d, 0x3b, 0x3e, 0x92, 0xa4, 0x45, 0xd3 });
            // A failing HRESULT from FindConnectionPoint surfaces as an exception before either
            // field is assigned. The provider then stays unconnected, and the calling add_ method
            // exits through its finally block.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
            // The connection point is stored before the list is created. Both assignments run
            // under the caller's lock, so no other add_ or remove_ call can see one field set
            // without the other.
            this.m_ConnectionPoint = ppCP;
            // This untyped ArrayList holds only IXGIS_ViewerWndEvents_SinkHelper entries, and
            // every method that reads it casts each element back to that type.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Registers a zoom-change handler by advising a new sink helper that carries it. The other
        /// add_ methods take the same steps and differ only in which helper field they fill.
        /// </summary>
        public void add_OnZoomChange(IXGIS_ViewerWndEvents_OnZoomChangeEventHandler handler)
        {
            // Locking on this serializes every add_, remove_ and ReleaseConnections call on one
            // provider, so the list and the connection point never change under another thread.
            // Monitor is reentrant, so the thread that owns the lock can enter again without
            // blocking.
            Monitor.Enter(this);
            try
            {
                // A null connection point means one of three things: no handler was added yet, the
                // last one was removed, or ReleaseConnections ran. In each case Init looks the
                // connection point up again through the container kept by the constructor.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // Each handler gets its own helper, and so its own cookie. That lets one handler
                // be unadvised without touching the others.
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise comes before the helper joins the list. If Advise throws, the finally
                // block still releases the lock, and the list gains no entry that
                // ReleaseConnections would later try to unadvise.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                // The cookie that Advise returns is the only key Unadvise accepts. It is kept on
                // the helper for the matching remove_ call or for ReleaseConnections.
                item.m_dwCookie = pdwCookie;
                // Only this one delegate field is set. The helper's fields for the other events
                // keep their defaults, which is why the remove_ methods for other events pass over
                // this helper.
                item.m_OnZoomChangeDelegate = handler;
                // Appending keeps helpers in the order their handlers were added, so a remove_
                // scan meets the earliest equal handler first.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                // This runs on every exit, including an exception from Init or Advise, so the lock
                // is never left held.
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers an extent-change handler in m_OnExtentChangeDelegate. Adding the same handler
        /// twice advises two helpers with two cookies, and each one needs its own
        /// remove_OnExtentChange call.
        /// </summary>
        public void add_OnExtentChange(IXGIS_ViewerWndEvents_OnExtentChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    // Example: after one add_OnZoomChange and its matching remove_OnZoomChange,
                    // m_ConnectionPoint is null again. This call therefore runs Init and advises
                    // on a newly looked-up connection point.
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                // A failing HRESULT from Advise surfaces as an exception. The method then ends
                // without storing the handler, and the list keeps its previous count.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnExtentChangeDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a before-paint handler. The handler is stored exactly as passed, with no check
        /// for an equal one already present, and remove_OnBeforePaint later matches it by delegate
        /// equality.
        /// </summary>
        public void add_OnBeforePaint(IXGIS_ViewerWndEvents_OnBeforePaintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // Because every call creates a new helper, the list can hold several before-paint
                // helpers at once, one for each added handler.
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                // The helper is the sink object handed to the connection point, so the event
                // source calls into the helper rather than into the handler itself.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnBeforePaintDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers an after-paint handler. Its helper goes into the same list as the helpers for
        /// every other event, so the list's Count covers all registered handlers together.
        /// </summary>
        public void add_OnAfterPaint(IXGIS_ViewerWndEvents_OnAfterPaintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    // Init runs once per connected period. After it sets m_ConnectionPoint, later
                    // add_ calls reuse that connection point until the last helper is removed or
                    // ReleaseConnections runs.
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                // The cookie can only be stored after Advise, because only Advise produces it. The
                // starting value of pdwCookie is overwritten through the out parameter.
                item.m_dwCookie = pdwCookie;
                item.m_OnAfterPaintDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a paint handler in m_OnPaintDelegate, using the same lock and lazy connection
        /// as the other add_ methods.
        /// </summary>
        public void add_OnPaint(IXGIS_ViewerWndEvents_OnPaintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                // Example: with three handlers already added for any events, this Advise yields a
                // fourth cookie and the list grows to four entries.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnPaintDelegate = handler;
                // The helper is added to the list last, so it is tracked only once it is fully set
                // up, with both its cookie and its delegate in place.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a before-print handler. No token is returned, so the only way to detach this
        /// handler later is to pass an equal delegate to remove_OnBeforePrint.
        /// </summary>
        public void add_OnBeforePrint(IXGIS_ViewerWndEvents_OnBeforePrintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    // Init is called inside the lock. Two threads adding their first handlers at
                    // the same moment therefore cannot both look up and store a connection point.
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnBeforePrintDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers an after-print handler in m_OnAfterPrintDelegate. The helper stays advised
        /// until a matching remove_OnAfterPrint call or until ReleaseConnections runs.
        /// </summary>
        public void add_OnAfterPrint(IXGIS_ViewerWndEvents_OnAfterPrintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnAfterPrintDelegate = handler;
                // Once listed, the helper is reachable from this provider. The provider therefore
                // keeps the helper, and the delegate it holds, alive for as long as the entry
                // stays in the list.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a print-page handler in m_OnPrintPageDelegate, following the same lock,
        /// connect, advise and record steps as the other add_ methods.
        /// </summary>
        public void add_OnPrintPage(IXGIS_ViewerWndEvents_OnPrintPageEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                // The helper is advised on the one connection point shared by every event in this
                // provider, not on a separate connection per event.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnPrintPageDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a busy handler. Apart from the field it fills, m_OnBusyDelegate, the method is
        /// identical to the other add_ methods, so a change to one of them usually belongs in all
        /// of them.
        /// </summary>
        public void add_OnBusy(IXGIS_ViewerWndEvents_OnBusyEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                // If this Advise fails after Init has just run, the connection point stays stored
                // alongside an empty list. The next add_ call then reuses it instead of calling
                // Init again.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnBusyDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers an editor-change handler in m_OnEditorChangeDelegate, advising its own helper
        /// under the provider lock.
        /// </summary>
        public void add_OnEditorChange(IXGIS_ViewerWndEvents_OnEditorChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                // The cookie has to be on the helper before the helper is listed, because any
                // later remove_ or ReleaseConnections call reads m_dwCookie straight from the list
                // entry.
                item.m_dwCookie = pdwCookie;
                item.m_OnEditorChangeDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a layer-add handler in m_OnLayerAddDelegate. The same handler may also be
        /// added for other events; each add creates a separate helper, which is removed only by the
        /// remove_ method for that event.
        /// </summary>
        public void add_OnLayerAdd(IXGIS_ViewerWndEvents_OnLayerAddEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    // Init is reached only through this null check, so a connection point that is
                    // already stored is never looked up or overwritten a second time.
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnLayerAddDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a layer-delete handler in m_OnLayerDeleteDelegate, using the lazy connection
        /// and per-handler helper that the other add_ methods use.
        /// </summary>
        public void add_OnLayerDelete(IXGIS_ViewerWndEvents_OnLayerDeleteEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnLayerDeleteDelegate = handler;
                // Every entry in the list corresponds to exactly one successful Advise. This is
                // what lets ReleaseConnections unadvise each entry once.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a visible-extent-change handler in m_OnVisibleExtentChangeDelegate. This field
        /// is separate from m_OnAfterVisibleExtentChangedDelegate, so each of those two events
        /// needs its own add_ and remove_ calls.
        /// </summary>
        public void add_OnVisibleExtentChange(IXGIS_ViewerWndEvents_OnVisibleExtentChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise is called while the provider lock is held, so any call the event source
                // makes back into this provider on another thread waits until this add_ finishes.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnVisibleExtentChangeDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a click handler in m_OnClickDelegate.
        /// </summary>
        public void add_OnClick(IXGIS_ViewerWndEvents_OnClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                // The cookie value is whatever the connection point issued; the code treats it
                // only as an opaque key to pass back to Unadvise.
                item.m_dwCookie = pdwCookie;
                item.m_OnClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a context-popup handler in m_OnContextPopupDelegate, with one helper and one
        /// cookie for each call.
        /// </summary>
        public void add_OnContextPopup(IXGIS_ViewerWndEvents_OnContextPopupEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnContextPopupDelegate = handler;
                // After this line, a remove_OnContextPopup call with an equal delegate finds the
                // entry, and ReleaseConnections will also unadvise it.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a double-click handler in m_OnDblClickDelegate. This field is separate from
        /// the click field, so adding a handler here does not make it respond through
        /// remove_OnClick.
        /// </summary>
        public void add_OnDblClick(IXGIS_ViewerWndEvents_OnDblClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnDblClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a handler for the OnEnter_ event in m_OnEnter_Delegate, following the shared
        /// add_ pattern.
        /// </summary>
        public void add_OnEnter_(IXGIS_ViewerWndEvents_OnEnter_EventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                // Only m_OnEnter_Delegate is filled here. m_OnExit_Delegate stays at its default,
                // so remove_OnExit_ never matches this helper.
                item.m_OnEnter_Delegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a handler for the OnExit_ event in m_OnExit_Delegate.
        /// </summary>
        public void add_OnExit_(IXGIS_ViewerWndEvents_OnExit_EventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                // If Advise throws here, nothing is recorded. Calling add_OnExit_ again later
                // repeats the whole sequence from the null check.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnExit_Delegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a key-down handler in m_OnKeyDownDelegate, advising a new helper under the
        /// provider lock.
        /// </summary>
        public void add_OnKeyDown(IXGIS_ViewerWndEvents_OnKeyDownEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                // The stored cookie is what remove_OnKeyDown later passes to Unadvise to stop
                // callbacks for this one helper.
                item.m_dwCookie = pdwCookie;
                item.m_OnKeyDownDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a key-press handler in m_OnKeyPressDelegate.
        /// </summary>
        public void add_OnKeyPress(IXGIS_ViewerWndEvents_OnKeyPressEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnKeyPressDelegate = handler;
                // The list is shared by all events. Example: with one key-down and one key-press
                // handler, Count is 2, and removing either one leaves the connection point in
                // place.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a key-up handler in m_OnKeyUpDelegate, following the same sequence as the
        /// other key events.
        /// </summary>
        public void add_OnKeyUp(IXGIS_ViewerWndEvents_OnKeyUpEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnKeyUpDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a mouse-down handler in m_OnMouseDownDelegate.
        /// </summary>
        public void add_OnMouseDown(IXGIS_ViewerWndEvents_OnMouseDownEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise registers the helper with the source object behind the container given to
                // the constructor, not with any other object.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnMouseDownDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a mouse-move handler in m_OnMouseMoveDelegate. Each added handler gets its own
        /// advised helper.
        /// </summary>
        public void add_OnMouseMove(IXGIS_ViewerWndEvents_OnMouseMoveEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                // Example: adding h twice leaves two helpers whose m_OnMouseMoveDelegate both
                // equal h. Two remove_OnMouseMove(h) calls are then needed to detach both.
                item.m_OnMouseMoveDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a mouse-up handler in m_OnMouseUpDelegate.
        /// </summary>
        public void add_OnMouseUp(IXGIS_ViewerWndEvents_OnMouseUpEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnMouseUpDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a mouse-wheel handler in m_OnMouseWheelDelegate. This field is separate from
        /// the wheel-up and wheel-down fields, which have their own add_ methods.
        /// </summary>
        public void add_OnMouseWheel(IXGIS_ViewerWndEvents_OnMouseWheelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnMouseWheelDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a wheel-up handler in m_OnMouseWheelUpDelegate, following the shared add_
        /// pattern.
        /// </summary>
        public void add_OnMouseWheelUp(IXGIS_ViewerWndEvents_OnMouseWheelUpEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnMouseWheelUpDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a wheel-down handler in m_OnMouseWheelDownDelegate.
        /// </summary>
        public void add_OnMouseWheelDown(IXGIS_ViewerWndEvents_OnMouseWheelDownEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                // Only the wheel-down field is set. remove_OnMouseWheel and remove_OnMouseWheelUp
                // therefore skip this helper even when they are given the same delegate.
                item.m_OnMouseWheelDownDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a resize handler in m_OnResizeDelegate, using the lazy connection and
        /// per-handler helper.
        /// </summary>
        public void add_OnResize(IXGIS_ViewerWndEvents_OnResizeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnResizeDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers an after-visible-extent-changed handler in
        /// m_OnAfterVisibleExtentChangedDelegate. This is the last add_ method and has the same
        /// lock, Init, Advise and record steps as the rest.
        /// </summary>
        public void add_OnAfterVisibleExtentChanged(IXGIS_ViewerWndEvents_OnAfterVisibleExtentChangedEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IXGIS_ViewerWndEvents_SinkHelper item = new IXGIS_ViewerWndEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OnAfterVisibleExtentChangedDelegate = handler;
                // Registering any handler keeps the connection point alive. Only removing the
                // final entry, from whichever event, or calling ReleaseConnections lets it go.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one zoom-change handler. It scans the shared list for the first helper whose
        /// m_OnZoomChangeDelegate equals handler, drops that helper and unadvises its cookie. A
        /// handler that was never added, or a call made before any add_, leaves everything
        /// unchanged.
        /// </summary>
        public void remove_OnZoomChange(IXGIS_ViewerWndEvents_OnZoomChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // The list is null before the first add_ and after the last helper is removed or
                // released. In both cases there is nothing to unadvise and the method just
                // returns.
                if (this.m_aEventSinkHelpers != null)
                {
                    // Count is read once. This works because the loop leaves right after its
                    // single RemoveAt, so it never reads an index beyond the shortened list.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The null check skips helpers created for other events. Delegate Equals
                        // then accepts a delegate with the same target and method, so a separately
                        // created delegate for the same instance method still matches.
                        if ((sinkHelper.m_OnZoomChangeDelegate != null) && sinkHelper.m_OnZoomChangeDelegate.Equals(handler))
                        {
                            // The entry leaves the list before Unadvise. Even if Unadvise throws,
                            // this helper is no longer tracked, and ReleaseConnections will not
                            // unadvise it again.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count is the size before RemoveAt, and a match means it was at least
                            // 1, so this branch runs only when the list is now empty. Example: one
                            // OnClick helper and one OnZoomChange helper give count 2, so the
                            // connection point stays; removing the other later sees count 1 and
                            // releases it.
                            if (count <= 1)
                            {
                                // Marshal.ReleaseComObject decrements the runtime callable
                                // wrapper's reference count on the connection point. The field is
                                // cleared right after, so nothing uses the released wrapper.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // Both fields go back to null together, which is the state that
                                // add_ methods test before calling Init.
                                this.m_aEventSinkHelpers = null;
                            }
                            // Only the first match is removed. If the same handler was added
                            // twice, the second helper stays advised until another
                            // remove_OnZoomChange call.
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches the first extent-change helper whose delegate equals handler. The helpers for
        /// other events and any later equal helpers keep their subscriptions.
        /// </summary>
        public void remove_OnExtentChange(IXGIS_ViewerWndEvents_OnExtentChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    // Example: for a list [A, B, C] where B matches, RemoveAt(1) moves C to index
                    // 1. The loop breaks at once, so the captured count of 3 is never used to read
                    // index 2.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnExtentChangeDelegate != null) && sinkHelper.m_OnExtentChangeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // m_ConnectionPoint is not null here, because the list is non-null
                            // only between Init and the point where both fields are cleared
                            // together.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one before-paint handler. Passing a delegate that was never added just
        /// completes the scan without a match, and nothing is thrown or changed.
        /// </summary>
        public void remove_OnBeforePaint(IXGIS_ViewerWndEvents_OnBeforePaintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // A helper added through another add_ method has a null
                        // m_OnBeforePaintDelegate, so the left side of the && rejects it before
                        // Equals is called.
                        if ((sinkHelper.m_OnBeforePaintDelegate != null) && sinkHelper.m_OnBeforePaintDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: if this before-paint helper is the only registered handler,
                            // count is 1 and the connection point is released. If an after-paint
                            // helper also exists, count is 2 and only this one is unadvised.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one after-paint handler, removing the earliest equal helper in the list.
        /// </summary>
        public void remove_OnAfterPaint(IXGIS_ViewerWndEvents_OnAfterPaintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnAfterPaintDelegate != null) && sinkHelper.m_OnAfterPaintDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The cookie stored when the helper was advised identifies exactly
                            // this subscription to the connection point.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one paint handler in the same way, under the provider lock so that it cannot
        /// interleave with an add_ call changing the same list.
        /// </summary>
        public void remove_OnPaint(IXGIS_ViewerWndEvents_OnPaintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Equals on a multicast delegate compares whole invocation lists, so a
                        // combined delegate matches only an equal combination, not one of its
                        // parts.
                        if ((sinkHelper.m_OnPaintDelegate != null) && sinkHelper.m_OnPaintDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one before-print handler. Removal is by equality, so the caller does not need
        /// the same delegate instance it passed to add_OnBeforePrint.
        /// </summary>
        public void remove_OnBeforePrint(IXGIS_ViewerWndEvents_OnBeforePrintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only m_OnBeforePrintDelegate is compared. An equal delegate registered
                        // for after-print is not touched.
                        if ((sinkHelper.m_OnBeforePrintDelegate != null) && sinkHelper.m_OnBeforePrintDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one after-print handler. Once the final helper of any kind goes, the connection
        /// point is released and both fields are nulled.
        /// </summary>
        public void remove_OnAfterPrint(IXGIS_ViewerWndEvents_OnAfterPrintEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnAfterPrintDelegate != null) && sinkHelper.m_OnAfterPrintDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The check uses the count from before removal, not the list's current
                            // Count, which has just dropped by one.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one print-page handler. If no helper matches, the connection point and list
        /// stay exactly as they were.
        /// </summary>
        public void remove_OnPrintPage(IXGIS_ViewerWndEvents_OnPrintPageEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnPrintPageDelegate != null) && sinkHelper.m_OnPrintPageDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                // After this release, a later add_ call goes back through Init,
                                // because the null connection point is its only signal to
                                // reconnect.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one busy handler by finding its helper, unlisting it and unadvising it, all
        /// under the provider lock.
        /// </summary>
        public void remove_OnBusy(IXGIS_ViewerWndEvents_OnBusyEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Scanning from index 0 removes the oldest equal registration first,
                        // matching the append order used by add_OnBusy.
                        if ((sinkHelper.m_OnBusyDelegate != null) && sinkHelper.m_OnBusyDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one editor-change handler in the same way as the other remove_ methods.
        /// </summary>
        public void remove_OnEditorChange(IXGIS_ViewerWndEvents_OnEditorChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnEditorChangeDelegate != null) && sinkHelper.m_OnEditorChangeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise is called while the lock is held, so the list cannot change
                            // in the middle of a removal.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one layer-add handler. The helpers for every other event stay advised unless
        /// this was the last entry overall.
        /// </summary>
        public void remove_OnLayerAdd(IXGIS_ViewerWndEvents_OnLayerAddEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnLayerAddDelegate != null) && sinkHelper.m_OnLayerAddDelegate.Equals(handler))
                        {
                            // RemoveAt shifts the later entries down by one. This is harmless only
                            // because the next step leaves the loop instead of continuing the
                            // scan.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one layer-delete handler and, if it was the last registered handler of any
        /// event, gives up the connection point.
        /// </summary>
        public void remove_OnLayerDelete(IXGIS_ViewerWndEvents_OnLayerDeleteEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnLayerDeleteDelegate != null) && sinkHelper.m_OnLayerDeleteDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // Nulling the list here, rather than leaving it empty, makes a
                                // later remove_ call exit at its first null check without
                                // scanning.
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one visible-extent-change handler. This is separate from
        /// remove_OnAfterVisibleExtentChanged, which examines a different helper field.
        /// </summary>
        public void remove_OnVisibleExtentChange(IXGIS_ViewerWndEvents_OnVisibleExtentChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnVisibleExtentChangeDelegate != null) && sinkHelper.m_OnVisibleExtentChangeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one click handler. A double-click helper holding the same method is not
        /// matched, because its m_OnClickDelegate is null.
        /// </summary>
        public void remove_OnClick(IXGIS_ViewerWndEvents_OnClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnClickDelegate != null) && sinkHelper.m_OnClickDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The helper itself is dropped from the list, but this method does not
                            // clear its fields. The cast reference goes out of scope when the loop
                            // exits.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one context-popup handler, matching the first helper whose
        /// m_OnContextPopupDelegate equals handler.
        /// </summary>
        public void remove_OnContextPopup(IXGIS_ViewerWndEvents_OnContextPopupEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnContextPopupDelegate != null) && sinkHelper.m_OnContextPopupDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: removing the only context-popup handler while a click
                            // handler is still registered sees count 2 and keeps the connection
                            // point for the click helper.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one double-click handler with the same scan, unlist, unadvise and
        /// conditional-release steps.
        /// </summary>
        public void remove_OnDblClick(IXGIS_ViewerWndEvents_OnDblClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnDblClickDelegate != null) && sinkHelper.m_OnDblClickDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one OnEnter_ handler. Only m_OnEnter_Delegate is compared, so OnExit_ helpers
        /// are passed over.
        /// </summary>
        public void remove_OnEnter_(IXGIS_ViewerWndEvents_OnEnter_EventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnEnter_Delegate != null) && sinkHelper.m_OnEnter_Delegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // From here until the next add_, the provider holds no connection
                                // point and no list, though it still keeps the container
                                // reference.
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one OnExit_ handler in the same way.
        /// </summary>
        public void remove_OnExit_(IXGIS_ViewerWndEvents_OnExit_EventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnExit_Delegate != null) && sinkHelper.m_OnExit_Delegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one key-down handler. Any key-press or key-up helpers wrapping the same method
        /// stay advised.
        /// </summary>
        public void remove_OnKeyDown(IXGIS_ViewerWndEvents_OnKeyDownEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The helper's field stays null unless add_OnKeyDown filled it, so only
                        // key-down registrations can match here.
                        if ((sinkHelper.m_OnKeyDownDelegate != null) && sinkHelper.m_OnKeyDownDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one key-press handler, removing at most one helper per call.
        /// </summary>
        public void remove_OnKeyPress(IXGIS_ViewerWndEvents_OnKeyPressEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnKeyPressDelegate != null) && sinkHelper.m_OnKeyPressDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one key-up handler using the shared remove_ pattern.
        /// </summary>
        public void remove_OnKeyUp(IXGIS_ViewerWndEvents_OnKeyUpEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnKeyUpDelegate != null) && sinkHelper.m_OnKeyUpDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one mouse-down handler. Calling it again with the same delegate removes the
        /// next equal helper, if there is one.
        /// </summary>
        public void remove_OnMouseDown(IXGIS_ViewerWndEvents_OnMouseDownEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseDownDelegate != null) && sinkHelper.m_OnMouseDownDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one mouse-move handler.
        /// </summary>
        public void remove_OnMouseMove(IXGIS_ViewerWndEvents_OnMouseMoveEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseMoveDelegate != null) && sinkHelper.m_OnMouseMoveDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise stops the connection point from calling this helper. The
                            // helper list no longer references it either.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one mouse-up handler, under the lock and with the same last-entry release as
        /// the other remove_ methods.
        /// </summary>
        public void remove_OnMouseUp(IXGIS_ViewerWndEvents_OnMouseUpEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseUpDelegate != null) && sinkHelper.m_OnMouseUpDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one mouse-wheel handler. Wheel-up and wheel-down helpers are not examined for a
        /// match.
        /// </summary>
        public void remove_OnMouseWheel(IXGIS_ViewerWndEvents_OnMouseWheelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseWheelDelegate != null) && sinkHelper.m_OnMouseWheelDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one wheel-up handler from the shared list.
        /// </summary>
        public void remove_OnMouseWheelUp(IXGIS_ViewerWndEvents_OnMouseWheelUpEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseWheelUpDelegate != null) && sinkHelper.m_OnMouseWheelUpDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one wheel-down handler from the shared list.
        /// </summary>
        public void remove_OnMouseWheelDown(IXGIS_ViewerWndEvents_OnMouseWheelDownEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnMouseWheelDownDelegate != null) && sinkHelper.m_OnMouseWheelDownDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one resize handler and unadvises only its cookie.
        /// </summary>
        public void remove_OnResize(IXGIS_ViewerWndEvents_OnResizeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnResizeDelegate != null) && sinkHelper.m_OnResizeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one after-visible-extent-changed handler. This is the last remove_ method and
        /// shares the release rule of the rest: the connection point goes only when this removal
        /// empties the list.
        /// </summary>
        public void remove_OnAfterVisibleExtentChanged(IXGIS_ViewerWndEvents_OnAfterVisibleExtentChangedEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((sinkHelper.m_OnAfterVisibleExtentChangedDelegate != null) && sinkHelper.m_OnAfterVisibleExtentChangedDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // The state left here is the same as after ReleaseConnections, so
                                // either path leaves the provider ready for a fresh add_.
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Keeps the event source as an IConnectionPointContainer without connecting to anything
        /// yet. If the object does not implement that interface, the cast throws
        /// InvalidCastException here rather than at the first add_ call.
        /// </summary>
        public IXGIS_ViewerWndEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        /// <summary>
        /// Unadvises every helper and releases the connection point, leaving the state the next
        /// add checks for.
        /// </summary>
        private void ReleaseConnections()
        {
            Monitor.Enter(this);
            try
            {
                // The connection point is null when nothing is advised or after an earlier
                // release, so calling this a second time does nothing.
                if (this.m_ConnectionPoint != null)
                {
                    // This relies on the list being non-null whenever m_ConnectionPoint is, which
                    // Init and every clearing path keep true.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IXGIS_ViewerWndEvents_SinkHelper sinkHelper = (IXGIS_ViewerWndEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Every helper is unadvised, whatever event it serves. The list is not
                        // emptied entry by entry but dropped as a whole afterwards.
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    // The connection point wrapper is released only after all its cookies have
                    // been unadvised.
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Unadvises every helper and releases the connection point now, then tells the garbage
        /// collector not to call the finalizer for this object again.
        /// </summary>
        public void Dispose()
        {
            // Dispose does not clear the container reference, so an add_ call made after Dispose
            // would run Init and advise again.
            this.ReleaseConnections();
            GC.SuppressFinalize(this);
        }
    }
}
