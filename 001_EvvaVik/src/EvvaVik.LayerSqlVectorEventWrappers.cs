/*
 * Bridges COM connection-point events to .NET delegates for two event interfaces. Each sink helper
 * implements a source interface and forwards each incoming call to the delegate stored for that
 * event, or does nothing when that delegate is null. The event provider wraps an
 * IConnectionPointContainer. Each add_ call creates one helper, advises it on the connection
 * point, and keeps it in a list with its cookie. Each remove_ call unadvises one matching helper,
 * and Dispose unadvises them all. The connection point is looked up only when it is first needed
 * and released when the last helper goes, so every add_, remove_ and Dispose call locks the
 * provider instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Collections;
using System.Threading;

namespace EvvaVik
{	
    //
    // Summary:
    //     COM helper for IXGIS_LayerSqlEvents_Event.
    //
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class IXGIS_LayerSqlEvents_SinkHelper : IXGIS_LayerSqlEvents
    {
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise for this helper. It is 0 until the provider
        /// stores it, and the provider later passes it to Unadvise to detach exactly this helper.
        /// </summary>
        [NonSerialized]
        public int m_dwCookie;

        /// <summary>
        /// Each helper created by the provider gets exactly one of these delegate fields set, the
        /// one for the event it was added for. All the others stay null, so calls for those events
        /// do nothing.
        /// </summary>
        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnPaintLayerEventHandler m_OnPaintLayerDelegate;

        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnPaintLabelEventHandler m_OnPaintLabelDelegate;

        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnPaintChartEventHandler m_OnPaintChartDelegate;

        /// <summary>
        /// Set only by add_OnRead. remove_OnRead finds its helper by comparing this field with the
        /// handler being removed.
        /// </summary>
        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnReadEventHandler m_OnReadDelegate;

        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnWriteEventHandler m_OnWriteDelegate;

        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnPaintShapeEventHandler m_OnPaintShapeDelegate;

        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnPaintShapeLabelEventHandler m_OnPaintShapeLabelDelegate;

        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnPaintShapeChartEventHandler m_OnPaintShapeChartDelegate;

        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnLabelPosEventHandler m_OnLabelPosDelegate;

        /// <summary>
        /// This field and the next are the two events that only the SQL helper has. Their handlers
        /// take just a ref bool.
        /// </summary>
        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnBeforeDialectChangeEventHandler m_OnBeforeDialectChangeDelegate;

        [NonSerialized]
        public IXGIS_LayerSqlEvents_OnAfterDialectChangeEventHandler m_OnAfterDialectChangeDelegate;

        /// <summary>
        /// Called by the COM source through the interface. Passing a by ref lets a value the
        /// handler writes reach the source. With no delegate set, a keeps the value the source
        /// passed in.
        /// </summary>
        public void OnPaintLayer(ref bool a, object b)
        {
            if (m_OnPaintLayerDelegate != null)
            {
                m_OnPaintLayerDelegate(ref a, b);
                return;
            }
        }

        public void OnPaintLabel(ref bool a, object b)
        {
            if (m_OnPaintLabelDelegate != null)
            {
                m_OnPaintLabelDelegate(ref a, b);
                return;
            }
        }

        public void OnPaintChart(ref bool a, object b)
        {
            if (m_OnPaintChartDelegate != null)
            {
                m_OnPaintChartDelegate(ref a, b);
                return;
            }
        }

        /// <summary>
        /// Both a and d are passed by ref, so values the handler assigns to either are returned to
        /// the source. c is passed by value, so changes to it are not returned.
        /// </summary>
        public void OnRead(ref bool a, object b, int c, ref object d)
        {
            if (m_OnReadDelegate != null)
            {
                m_OnReadDelegate(ref a, b, c, ref d);
                return;
            }
        }

        /// <summary>
        /// Same argument shape as OnRead: a and d flow back to the source, c does not.
        /// </summary>
        public void OnWrite(ref bool a, object b, int c, ref object d)
        {
            if (m_OnWriteDelegate != null)
            {
                m_OnWriteDelegate(ref a, b, c, ref d);
                return;
            }
        }

        /// <summary>
        /// Forwards to the shape-paint handler only when a helper was added for OnPaintShape.
        /// Helpers added for any other event drop this call.
        /// </summary>
        public void OnPaintShape(ref bool a, object b)
        {
            if (m_OnPaintShapeDelegate != null)
            {
                m_OnPaintShapeDelegate(ref a, b);
                return;
            }
        }

        public void OnPaintShapeLabel(ref bool a, object b)
        {
            if (m_OnPaintShapeLabelDelegate != null)
            {
                m_OnPaintShapeLabelDelegate(ref a, b);
                return;
            }
        }

        public void OnPaintShapeChart(ref bool a, object b)
        {
            if (m_OnPaintShapeChartDelegate != null)
            {
                m_OnPaintShapeChartDelegate(ref a, b);
                return;
            }
        }

        /// <summary>
        /// Only a is by ref here. The label position c and the XPoint and XRect values d and e are
        /// passed through as received, and any reassignment of them in the handler is not seen by
        /// the source.
        /// </summary>
        public void OnLabelPos(ref bool a, object b, XGIS_LabelPosition c, XPoint d, XRect e)
        {
            if (m_OnLabelPosDelegate != null)
            {
                m_OnLabelPosDelegate(ref a, b, c, d, e);
                return;
            }
        }

        /// <summary>
        /// Takes only the ref flag. A handler can set a and the source sees the new value after the
        /// call returns.
        /// </summary>
        public void OnBeforeDialectChange(ref bool a)
        {
            if (m_OnBeforeDialectChangeDelegate != null)
            {
                m_OnBeforeDialectChangeDelegate(ref a);
                return;
            }
        }

        public void OnAfterDialectChange(ref bool a)
        {
            if (m_OnAfterDialectChangeDelegate != null)
            {
                m_OnAfterDialectChangeDelegate(ref a);
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly creates helpers. It explicitly sets the cookie
        /// to 0 and every delegate to null, which leaves the helper inert until the provider
        /// assigns one delegate.
        /// </summary>
        internal IXGIS_LayerSqlEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnPaintLayerDelegate = null;
            m_OnPaintLabelDelegate = null;
            m_OnPaintChartDelegate = null;
            m_OnReadDelegate = null;
            m_OnWriteDelegate = null;
            m_OnPaintShapeDelegate = null;
            m_OnPaintShapeLabelDelegate = null;
            m_OnPaintShapeChartDelegate = null;
            m_OnLabelPosDelegate = null;
            m_OnBeforeDialectChangeDelegate = null;
            m_OnAfterDialectChangeDelegate = null;
        }
    }

    //
    // Summary:
    //     COM event implementation for IXGIS_LayerSqlEvents_Event connectable interface.
    //
    internal sealed partial class IXGIS_LayerSqlEvents_EventProvider : IXGIS_LayerSqlEvents_Event, IDisposable
    {
        /// <summary>
        /// Looks up the connection point for the source interface and starts an empty helper list.
        /// The add_ methods call it whenever m_ConnectionPoint is null: on the first subscription,
        /// after the last one is removed, or after Dispose. It depends on
        /// m_ConnectionPointContainer, which the constructor sets.
        /// </summary>
        private void Init()
        {
            IConnectionPoint ppCP = null;
            // Interface id passed to FindConnectionPoint. It must be the id of the event interface
            // the container exposes.
            Guid riid = new Guid(new byte[16]
            {
                74, 11, 236, 7, 245, 40, 4, 68, 163, 195,
                129, 28, 47, 220, 167, 1
            });
            // The ComTypes FindConnectionPoint returns void, so a failing HRESULT surfaces as an
            // exception. In that case the calling add_ method exits through its finally block,
            // which releases the lock.
            m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
            m_ConnectionPoint = ppCP;
            // A new list replaces any earlier one. This is consistent because Init only runs when
            // the connection point is null, and the list is nulled together with it.
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Every call advises a new helper, even for a handler that is already subscribed. Adding
        /// the same handler twice creates two helpers and two cookies, so the source invokes it
        /// twice per event.
        /// </summary>
        public void add_OnPaintLayer(IXGIS_LayerSqlEvents_OnPaintLayerEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise must run before the cookie can be stored. An event raised between this
                // call and the delegate assignment below reaches a helper whose delegates are all
                // null, and that event does nothing.
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnPaintLayerDelegate = handler;
                // The helper is listed only after Advise returns. If Advise throws, the list holds
                // no helper that lacks a cookie.
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Scans the list for the first helper whose paint-layer delegate equals the handler, then
        /// unadvises and drops just that one. Delegate Equals matches on the same target and
        /// method. For example, a handler added twice needs two remove calls.
        /// </summary>
        public void remove_OnPaintLayer(IXGIS_LayerSqlEvents_OnPaintLayerEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // A null list means nothing was added since construction, since the last removal,
                // or since Dispose. Returning here keeps the loop from dereferencing null.
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                // Count is taken once. This works because the loop breaks immediately after
                // RemoveAt, so the shrinking list is never indexed again.
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Helpers created for other events have this field null and are skipped. A
                    // handler for another event can never remove a paint-layer subscription.
                    if (sinkHelper.m_OnPaintLayerDelegate == null || !sinkHelper.m_OnPaintLayerDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    // count is the size before RemoveAt, so count <= 1 means the list is now
                    // empty. With count 1 the connection point is released and both fields are
                    // nulled, so the next add_ calls Init again. With count 3, two helpers remain
                    // and the connection stays.
                    if (count <= 1)
                    {
                        // Releases this wrapper's reference to the COM connection point before the
                        // field is cleared.
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same sequence as add_OnPaintLayer, but stores the handler in the paint-label field.
        /// Because of that, only remove_OnPaintLabel can match this helper.
        /// </summary>
        public void add_OnPaintLabel(IXGIS_LayerSqlEvents_OnPaintLabelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnPaintLabelDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Mirrors remove_OnPaintLayer, comparing the paint-label field instead. A helper is
        /// removed only when the handler equals the delegate stored for this event.
        /// </summary>
        public void remove_OnPaintLabel(IXGIS_LayerSqlEvents_OnPaintLabelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnPaintLabelDelegate == null || !sinkHelper.m_OnPaintLabelDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    // Here too, count still holds the size before removal. Dropping the last
                    // subscription of any event releases the shared connection point, because all
                    // event kinds share one helper list.
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence, storing the handler in the paint-chart field of a new, separately
        /// advised helper.
        /// </summary>
        public void add_OnPaintChart(IXGIS_LayerSqlEvents_OnPaintChartEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnPaintChartDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first helper whose paint-chart delegate equals the handler. Helpers for
        /// other events are left in place.
        /// </summary>
        public void remove_OnPaintChart(IXGIS_LayerSqlEvents_OnPaintChartEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnPaintChartDelegate == null || !sinkHelper.m_OnPaintChartDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence for OnRead. The helper forwards the ref arguments, so the handler's
        /// writes to a and d reach the source.
        /// </summary>
        public void add_OnRead(IXGIS_LayerSqlEvents_OnReadEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnReadDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one OnRead subscription per call, matching on the read delegate. A handler that
        /// was never added leaves the list and connection untouched.
        /// </summary>
        public void remove_OnRead(IXGIS_LayerSqlEvents_OnReadEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnReadDelegate == null || !sinkHelper.m_OnReadDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence for OnWrite, storing the handler in the write field.
        /// </summary>
        public void add_OnWrite(IXGIS_LayerSqlEvents_OnWriteEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnWriteDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first helper whose write delegate equals the handler, then unadvises it by
        /// its cookie.
        /// </summary>
        public void remove_OnWrite(IXGIS_LayerSqlEvents_OnWriteEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnWriteDelegate == null || !sinkHelper.m_OnWriteDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence for OnPaintShape.
        /// </summary>
        public void add_OnPaintShape(IXGIS_LayerSqlEvents_OnPaintShapeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnPaintShapeDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one OnPaintShape subscription per call. If the list was already null, the method
        /// returns without touching the connection point.
        /// </summary>
        public void remove_OnPaintShape(IXGIS_LayerSqlEvents_OnPaintShapeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnPaintShapeDelegate == null || !sinkHelper.m_OnPaintShapeDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence for OnPaintShapeLabel.
        /// </summary>
        public void add_OnPaintShapeLabel(IXGIS_LayerSqlEvents_OnPaintShapeLabelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnPaintShapeLabelDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only on the shape-label field, so a handler of this delegate type added for
        /// another event is never found here.
        /// </summary>
        public void remove_OnPaintShapeLabel(IXGIS_LayerSqlEvents_OnPaintShapeLabelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnPaintShapeLabelDelegate == null || !sinkHelper.m_OnPaintShapeLabelDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence for OnPaintShapeChart.
        /// </summary>
        public void add_OnPaintShapeChart(IXGIS_LayerSqlEvents_OnPaintShapeChartEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnPaintShapeChartDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first matching shape-chart helper. When it was the only helper, the
        /// connection point is released as well.
        /// </summary>
        public void remove_OnPaintShapeChart(IXGIS_LayerSqlEvents_OnPaintShapeChartEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnPaintShapeChartDelegate == null || !sinkHelper.m_OnPaintShapeChartDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence for OnLabelPos. Its helper forwards position, point and rectangle
        /// arguments by value.
        /// </summary>
        public void add_OnLabelPos(IXGIS_LayerSqlEvents_OnLabelPosEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnLabelPosDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one OnLabelPos subscription, comparing the label-position field with the
        /// handler.
        /// </summary>
        public void remove_OnLabelPos(IXGIS_LayerSqlEvents_OnLabelPosEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnLabelPosDelegate == null || !sinkHelper.m_OnLabelPosDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence for OnBeforeDialectChange, one of the two events the vector sink
        /// helper does not implement.
        /// </summary>
        public void add_OnBeforeDialectChange(IXGIS_LayerSqlEvents_OnBeforeDialectChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnBeforeDialectChangeDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first helper whose before-dialect-change delegate equals the handler.
        /// </summary>
        public void remove_OnBeforeDialectChange(IXGIS_LayerSqlEvents_OnBeforeDialectChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnBeforeDialectChangeDelegate == null || !sinkHelper.m_OnBeforeDialectChangeDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence for OnAfterDialectChange.
        /// </summary>
        public void add_OnAfterDialectChange(IXGIS_LayerSqlEvents_OnAfterDialectChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IXGIS_LayerSqlEvents_SinkHelper sinkHelper = new IXGIS_LayerSqlEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                sinkHelper.m_dwCookie = pdwCookie;
                sinkHelper.m_OnAfterDialectChangeDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one OnAfterDialectChange subscription. Like every remove_ method here, it does
        /// nothing for an unknown handler.
        /// </summary>
        public void remove_OnAfterDialectChange(IXGIS_LayerSqlEvents_OnAfterDialectChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers == null)
                {
                    return;
                }
                int count = m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    IXGIS_LayerSqlEvents_SinkHelper sinkHelper = (IXGIS_LayerSqlEvents_SinkHelper)m_aEventSinkHelpers[i];
                    if (sinkHelper.m_OnAfterDialectChangeDelegate == null || !sinkHelper.m_OnAfterDialectChangeDelegate.Equals(handler))
                    {
                        continue;
                    }
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                    break;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Only stores the container. No connection point is looked up and nothing is advised until
        /// the first add_ call.
        /// </summary>
        public IXGIS_LayerSqlEvents_EventProvider(object pUnk)
        {
            // The explicit cast throws InvalidCastException if pUnk does not implement
            // IConnectionPointContainer.
            m_ConnectionPointContainer = (IConnectionPointContainer)pUnk;
        }

        /// <summary>
        /// Unadvises every helper and releases the connection point, then stops the garbage
        /// collector from running a finalizer for this instance.
        /// </summary>
        public void Dispose()
        {
            Monitor.Enter(this);
            try
            {
                // A null connection point means there are no subscriptions, since Init and the
                // release in remove_ set and clear it together with the list. There is then
                // nothing to unadvise.
                if (m_ConnectionPoint != null)
                {
                    // Unadvises with each helper's stored cookie, in list order. The list holds
                    // every subscription still active, because remove_ nulls it only once it is
                    // empty.
                    foreach (IXGIS_LayerSqlEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    // With both fields null, a later add_ call after Dispose runs Init again and
                    // creates a new connection.
                    m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
            // Called after the lock is released. It removes this instance from finalization, so no
            // finalizer runs later for it.
            GC.SuppressFinalize(this);
        }
    }
	

    //
    // Summary:
    //     COM helper for IXGIS_LayerVectorEvents_Event.
    //
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class IXGIS_LayerVectorEvents_SinkHelper : IXGIS_LayerVectorEvents
    {
        /// <summary>
        /// Cookie from Advise for this vector-event helper, used to unadvise it. It is 0 until
        /// assigned after advising.
        /// </summary>
        [NonSerialized]
        public int m_dwCookie;

        /// <summary>
        /// As in the SQL helper, only one delegate field per helper is expected to be set. The
        /// fields left null turn their events into no-ops.
        /// </summary>
        [NonSerialized]
        public IXGIS_LayerVectorEvents_OnPaintLayerEventHandler m_OnPaintLayerDelegate;

        [NonSerialized]
        public IXGIS_LayerVectorEvents_OnPaintLabelEventHandler m_OnPaintLabelDelegate;

        [NonSerialized]
        public IXGIS_LayerVectorEvents_OnPaintChartEventHandler m_OnPaintChartDelegate;

        [NonSerialized]
        public IXGIS_LayerVectorEvents_OnReadEventHandler m_OnReadDelegate;

        [NonSerialized]
        public IXGIS_LayerVectorEvents_OnWriteEventHandler m_OnWriteDelegate;

        [NonSerialized]
        public IXGIS_LayerVectorEvents_OnPaintShapeEventHandler m_OnPaintShapeDelegate;

        [NonSerialized]
        public IXGIS_LayerVectorEvents_OnPaintShapeLabelEventHandler m_OnPaintShapeLabelDelegate;

        [NonSerialized]
        public IXGIS_LayerVectorEvents_OnPaintShapeChartEventHandler m_OnPaintShapeChartDelegate;

        /// <summary>
        /// Last of the nine vector events. This interface has no dialect-change events, so this
        /// helper has no fields for them.
        /// </summary>
        [NonSerialized]
        public IXGIS_LayerVectorEvents_OnLabelPosEventHandler m_OnLabelPosDelegate;

        /// <summary>
        /// Forwards to the paint-layer handler with a by ref, so the handler's value for a reaches
        /// the source. With no delegate set, a is left as passed.
        /// </summary>
        public void OnPaintLayer(ref bool a, object b)
        {
            if (m_OnPaintLayerDelegate != null)
            {
                m_OnPaintLayerDelegate(ref a, b);
                return;
            }
        }

        public void OnPaintLabel(ref bool a, object b)
        {
            if (m_OnPaintLabelDelegate != null)
            {
                m_OnPaintLabelDelegate(ref a, b);
                return;
            }
        }

        public void OnPaintChart(ref bool a, object b)
        {
            if (m_OnPaintChartDelegate != null)
            {
                m_OnPaintChartDelegate(ref a, b);
                return;
            }
        }

        /// <summary>
        /// Both a and d go by ref, so handler writes to them flow back to the source. c is a plain
        /// value.
        /// </summary>
        public void OnRead(ref bool a, object b, int c, ref object d)
        {
            if (m_OnReadDelegate != null)
            {
                m_OnReadDelegate(ref a, b, c, ref d);
                return;
            }
        }

        /// <summary>
        /// Same ref handling as OnRead: a and d are returned to the source, c is not.
        /// </summary>
        public void OnWrite(ref bool a, object b, int c, ref object d)
        {
            if (m_OnWriteDelegate != null)
            {
                m_OnWriteDelegate(ref a, b, c, ref d);
                return;
            }
        }

        /// <summary>
        /// Forwards only when this helper was set up for OnPaintShape. Otherwise the call returns
        /// with a unchanged.
        /// </summary>
        public void OnPaintShape(ref bool a, object b)
        {
            if (m_OnPaintShapeDelegate != null)
            {
                m_OnPaintShapeDelegate(ref a, b);
                return;
            }
        }

        public void OnPaintShapeLabel(ref bool a, object b)
        {
            if (m_OnPaintShapeLabelDelegate != null)
            {
                m_OnPaintShapeLabelDelegate(ref a, b);
                return;
            }
        }

        public void OnPaintShapeChart(ref bool a, object b)
        {
            if (m_OnPaintShapeChartDelegate != null)
            {
                m_OnPaintShapeChartDelegate(ref a, b);
                return;
            }
        }

        /// <summary>
        /// Only a is by ref. The position, point and rectangle are handed to the handler as
        /// received, and reassigning them in the handler does not reach the source.
        /// </summary>
        public void OnLabelPos(ref bool a, object b, XGIS_LabelPosition c, XPoint d, XRect e)
        {
            if (m_OnLabelPosDelegate != null)
            {
                m_OnLabelPosDelegate(ref a, b, c, d, e);
                return;
            }
        }

        /// <summary>
        /// Internal, so only this assembly creates these helpers. It zeroes the cookie and nulls
        /// all nine delegates, so the helper does nothing until one delegate is assigned.
        /// </summary>
        internal IXGIS_LayerVectorEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnPaintLayerDelegate = null;
            m_OnPaintLabelDelegate = null;
            m_OnPaintChartDelegate = null;
            m_OnReadDelegate = null;
            m_OnWriteDelegate = null;
            m_OnPaintShapeDelegate = null;
            m_OnPaintShapeLabelDelegate = null;
            m_OnPaintShapeChartDelegate = null;
            m_OnLabelPosDelegate = null;
        }
    }
}
