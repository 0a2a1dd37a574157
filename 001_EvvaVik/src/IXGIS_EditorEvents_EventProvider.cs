/*
 * Lets managed code subscribe to OnChange callbacks from a COM object's connection point by
 * wrapping each subscriber in its own sink helper. The connection point is looked up on the first
 * add, from the container given to the constructor, using a fixed interface ID. Each add calls
 * Advise with a new sink and stores the returned cookie and the delegate on it in a shared list.
 * Remove finds the sink by delegate equality and calls Unadvise with its cookie, and Dispose
 * unadvises all remaining sinks and releases the connection point. All three paths lock on the
 * provider instance, so the list and the connection point change under one lock.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace EvvaVik
{

// Helpers for event support for EvvaVik.IXGIS_EditorEvents

internal sealed partial class IXGIS_EditorEvents_EventProvider : System.IDisposable
{
    void Init()
    {
            IConnectionPoint oConnectionPoint = null;
            // Interface ID of the outgoing event interface; FindConnectionPoint takes it by ref,
            // as the COM signature requires.
            Guid  oConnectionPointIID_ByRef = new Guid(new byte[] {215,184,193,233,171,221,33,65,170,15,66,192,201,37,197,251});

            m_ConnectionPointContainer.FindConnectionPoint(ref oConnectionPointIID_ByRef, out oConnectionPoint);
            m_ConnectionPoint = oConnectionPoint;
            // A new list is made each time the connection point is found again, because removing
            // the last sink or disposing sets both fields to null.
            m_aEventSinkHelpers = new System.Collections.ArrayList();

    }

    public event IXGIS_EditorEvents_OnChangeEventHandler OnChange
    {
            add
            {                
            System.Threading.Monitor.Enter(this);
            try
                {
                    // Init runs on the first subscription and again after the last one was
                    // removed, since that removal nulls the connection point.
                    if (m_ConnectionPoint == null) 
                    {
                        Init();
                    }
                    IXGIS_EditorEvents_SinkHelper oSink = new IXGIS_EditorEvents_SinkHelper();
                    int cookie = new int();

                    // Advise registers the sink with the COM source; Unadvise later needs the
                    // cookie it returns, so the cookie is kept on the sink.
                    m_ConnectionPoint.Advise(oSink, out cookie);
                    oSink.m_dwCookie = cookie;
                    oSink.m_OnChangeDelegate = value;
                    m_aEventSinkHelpers.Add(oSink);
                }
            finally 
                {
                    System.Threading.Monitor.Exit(this);                
                }
        }

        remove
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int nIndex = 0;
                    int nCount = m_aEventSinkHelpers.Count;
                    if (nCount > 0)
                    {
                        // Linear search; only the first sink whose delegate equals the given one
                        // is removed, so a delegate added twice needs two removals.
                        for (; nIndex < nCount; nIndex++)
                        {
                            IXGIS_EditorEvents_SinkHelper oSink = (IXGIS_EditorEvents_SinkHelper)(m_aEventSinkHelpers[nIndex]);

                            if (oSink.m_OnChangeDelegate != null)
                                if (oSink.m_OnChangeDelegate.Equals(value))
                                {
                                    m_aEventSinkHelpers.RemoveAt(nIndex);
                                    m_ConnectionPoint.Unadvise(oSink.m_dwCookie);
                                    // nCount was read before RemoveAt, so 1 means the list is now
                                    // empty; the connection point is released and the next add
                                    // looks it up again.
                                    if (nCount == 1)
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
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
    }

    public IXGIS_EditorEvents_EventProvider(object RCWFromTCWPointConverter)
    {
        // The cast requires the argument to implement IConnectionPointContainer; no connection
        // point is looked up until the first subscription.
        m_ConnectionPointContainer = (IConnectionPointContainer)RCWFromTCWPointConverter;
    } // IXGIS_EditorEvents_EventProvider

    public void Dispose() 
    {
        System.Threading.Monitor.Enter(this);
        try
        {
            // A provider with no subscriber yet, or whose last one was removed, holds no
            // connection point, so there is nothing to unadvise or release.
            if (m_ConnectionPoint != null)
            {
                foreach (IXGIS_EditorEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }
        finally
        {
            System.Threading.Monitor.Exit(this);
        }
        System.GC.SuppressFinalize(this);
    }
                

} //IXGIS_EditorEvents_EventProvider
} //EvvaVik
