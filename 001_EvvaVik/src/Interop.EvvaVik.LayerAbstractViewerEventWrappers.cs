/*
 * Bridges COM connection-point events from the layer and viewer components to .NET delegates. The
 * provider is built over an object that exposes a connection-point container, and it finds the
 * layer-events connection point when the first handler is added. For each added handler it creates
 * a separate sink helper, advises it, keeps the returned cookie on that sink and stores the
 * handler in the sink's matching delegate slot. When the component raises a callback, a sink
 * forwards it only if that callback's slot is set, and it passes ref arguments through so the
 * handler can write values back. Removing the last handler, or disposing, releases the connection
 * point, so a later add starts over.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed partial class IXGIS_LayerAbstractEvents_SinkHelper : IXGIS_LayerAbstractEvents
	{
		// Methods: 
		public void OnPaintLayer(ref Boolean a, Object b)
		{
			// The provider sets one slot per sink, so sinks registered for other events skip this
			// call and leave a unchanged.
			if (m_OnPaintLayerDelegate != null)
			{
				// Because a is passed by reference, a value the handler assigns to it reaches the
				// COM caller.
				m_OnPaintLayerDelegate(ref a, b);
				return;
			}
		}

		public void OnPaintLabel(ref Boolean a, Object b)
		{
			if (m_OnPaintLabelDelegate != null)
			{
				m_OnPaintLabelDelegate(ref a, b);
				return;
			}
		}

		public void OnPaintChart(ref Boolean a, Object b)
		{
			if (m_OnPaintChartDelegate != null)
			{
				m_OnPaintChartDelegate(ref a, b);
				return;
			}
		}

		/// <summary>
		/// Both a and d go through by reference, so a handler may replace the object the component
		/// gets back; b and c are passed in only.
		/// </summary>
		public void OnRead(ref Boolean a, Object b, Int32 c, ref Object d)
		{
			if (m_OnReadDelegate != null)
			{
				m_OnReadDelegate(ref a, b, c, ref d);
				return;
			}
		}

		public void OnWrite(ref Boolean a, Object b, Int32 c, ref Object d)
		{
			if (m_OnWriteDelegate != null)
			{
				m_OnWriteDelegate(ref a, b, c, ref d);
				return;
			}
		}

		/// <summary>
		/// The sink starts with no cookie and no delegates. The provider fills in the cookie from
		/// Advise and one delegate right after construction.
		/// </summary>
		internal IXGIS_LayerAbstractEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_OnPaintLayerDelegate = null;
			m_OnPaintLabelDelegate = null;
			m_OnPaintChartDelegate = null;
			m_OnReadDelegate = null;
			m_OnWriteDelegate = null;
		}

	}  // class IXGIS_LayerAbstractEvents_SinkHelper

	internal sealed partial class IXGIS_LayerAbstractEvents_EventProvider : IXGIS_LayerAbstractEvents_Event, IDisposable
	{
		// Methods: 
		private void Init()
		{
			// Looks up the connection point for the layer-events interface through the container
			// given to the constructor, then starts an empty sink list.
			System.Runtime.InteropServices.ComTypes.IConnectionPoint pICP = null;
			Guid CTGUID = new Guid(0x6003003d, 0x16c7, 0x476e, 0xb0, 0x4c, 0x08, 0x5e, 0xe3, 0x38, 0x5a, 0x14);
			m_ConnectionPointContainer.FindConnectionPoint(ref CTGUID, out pICP);
			m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)pICP;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		public event IXGIS_LayerAbstractEvents_OnPaintLayerEventHandler OnPaintLayer
		{
			add
			{
				lock (this)
				{
					// The connection point and sink list are null before the first add and again
					// after the last removal or Dispose, so this check also reconnects after a
					// full teardown.
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					// Each handler gets its own sink, so adding the same handler twice advises two
					// sinks and needs two removals.
					IXGIS_LayerAbstractEvents_SinkHelper eventSink = new IXGIS_LayerAbstractEvents_SinkHelper();
					Int32 dwCookie = 0;
					// The cookie from Advise is the only key Unadvise accepts, so it is kept on
					// the sink for removal and Dispose. If the component fires before the delegate
					// below is set, the sink ignores that call.
					m_ConnectionPoint.Advise(eventSink, out dwCookie);
					eventSink.m_dwCookie = dwCookie;
					eventSink.m_OnPaintLayerDelegate = value;
					m_aEventSinkHelpers.Add(eventSink);
				}
			}
			remove
			{
				lock (this)
				{
					// Nothing has been added since construction or the last teardown, so there is
					// nothing to unadvise.
					if (m_aEventSinkHelpers == null)
					{
						return;
					}
					// cnt is read before any removal. For example, with sinks for handlers A and
					// B, removing B checks i=0 (A, no match), then i=1 matches, so it is removed
					// and unadvised; cnt was 2, so the connection point stays.
					Int32 cnt = m_aEventSinkHelpers.Count;
					Int32 i = 0;
					Boolean bRes = (0 < cnt);
					if ((bRes))
					{
						do
						{
							IXGIS_LayerAbstractEvents_SinkHelper eventSink = (IXGIS_LayerAbstractEvents_SinkHelper)m_aEventSinkHelpers[i];
							object aa = eventSink.m_OnPaintLayerDelegate;
							bool br = false;
							// Sinks made for other events hold null here and never match. Delegate
							// Equals compares target and method, so a new delegate for the same
							// method and instance still finds its sink.
							if (aa != null)
							{
								br = aa.Equals(value);
							}
							if ((br))
							{
								// Only the first matching sink is removed before the loop stops; a
								// value that matches nothing leaves everything as it was.
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
								// Since cnt is the count before removal, cnt<=1 means the list is
								// now empty. The connection point is released and both fields are
								// nulled, so the next add calls Init again.
								if (cnt <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							++i;
						}
						while (i < cnt);
					}
					return;
				}
			}
		}

		/// <summary>
		/// Uses the same add/remove scheme as OnPaintLayer, keyed on each sink's paint-label slot.
		/// </summary>
		public event IXGIS_LayerAbstractEvents_OnPaintLabelEventHandler OnPaintLabel
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					IXGIS_LayerAbstractEvents_SinkHelper eventSink = new IXGIS_LayerAbstractEvents_SinkHelper();
					Int32 dwCookie = 0;
					m_ConnectionPoint.Advise(eventSink, out dwCookie);
					eventSink.m_dwCookie = dwCookie;
					eventSink.m_OnPaintLabelDelegate = value;
					m_aEventSinkHelpers.Add(eventSink);
				}
			}
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers == null)
					{
						return;
					}
					Int32 cnt = m_aEventSinkHelpers.Count;
					Int32 i = 0;
					Boolean bRes = (0 < cnt);
					if ((bRes))
					{
						do
						{
							IXGIS_LayerAbstractEvents_SinkHelper eventSink = (IXGIS_LayerAbstractEvents_SinkHelper)m_aEventSinkHelpers[i];
							object aa = eventSink.m_OnPaintLabelDelegate;
							bool br = false;
							if (aa != null)
							{
								br = aa.Equals(value);
							}
							if ((br))
							{
								// Unadvise uses the cookie stored when this sink was advised.
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
								if (cnt <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							++i;
						}
						while (i < cnt);
					}
					return;
				}
			}
		}

		/// <summary>
		/// Uses the same add/remove scheme, keyed on each sink's paint-chart slot.
		/// </summary>
		public event IXGIS_LayerAbstractEvents_OnPaintChartEventHandler OnPaintChart
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					IXGIS_LayerAbstractEvents_SinkHelper eventSink = new IXGIS_LayerAbstractEvents_SinkHelper();
					Int32 dwCookie = 0;
					m_ConnectionPoint.Advise(eventSink, out dwCookie);
					eventSink.m_dwCookie = dwCookie;
					eventSink.m_OnPaintChartDelegate = value;
					m_aEventSinkHelpers.Add(eventSink);
				}
			}
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers == null)
					{
						return;
					}
					Int32 cnt = m_aEventSinkHelpers.Count;
					Int32 i = 0;
					Boolean bRes = (0 < cnt);
					if ((bRes))
					{
						do
						{
							IXGIS_LayerAbstractEvents_SinkHelper eventSink = (IXGIS_LayerAbstractEvents_SinkHelper)m_aEventSinkHelpers[i];
							object aa = eventSink.m_OnPaintChartDelegate;
							bool br = false;
							if (aa != null)
							{
								br = aa.Equals(value);
							}
							if ((br))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
								if (cnt <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							++i;
						}
						while (i < cnt);
					}
					return;
				}
			}
		}

		/// <summary>
		/// Uses the same add/remove scheme, keyed on each sink's read slot.
		/// </summary>
		public event IXGIS_LayerAbstractEvents_OnReadEventHandler OnRead
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					IXGIS_LayerAbstractEvents_SinkHelper eventSink = new IXGIS_LayerAbstractEvents_SinkHelper();
					Int32 dwCookie = 0;
					m_ConnectionPoint.Advise(eventSink, out dwCookie);
					eventSink.m_dwCookie = dwCookie;
					eventSink.m_OnReadDelegate = value;
					m_aEventSinkHelpers.Add(eventSink);
				}
			}
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers == null)
					{
						return;
					}
					Int32 cnt = m_aEventSinkHelpers.Count;
					Int32 i = 0;
					Boolean bRes = (0 < cnt);
					if ((bRes))
					{
						do
						{
							IXGIS_LayerAbstractEvents_SinkHelper eventSink = (IXGIS_LayerAbstractEvents_SinkHelper)m_aEventSinkHelpers[i];
							object aa = eventSink.m_OnReadDelegate;
							bool br = false;
							if (aa != null)
							{
								br = aa.Equals(value);
							}
							if ((br))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
								if (cnt <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							++i;
						}
						while (i < cnt);
					}
					return;
				}
			}
		}

		/// <summary>
		/// Uses the same add/remove scheme, keyed on each sink's write slot; the last removal here
		/// also tears down the shared connection point used by the other four events.
		/// </summary>
		public event IXGIS_LayerAbstractEvents_OnWriteEventHandler OnWrite
		{
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					IXGIS_LayerAbstractEvents_SinkHelper eventSink = new IXGIS_LayerAbstractEvents_SinkHelper();
					Int32 dwCookie = 0;
					m_ConnectionPoint.Advise(eventSink, out dwCookie);
					eventSink.m_dwCookie = dwCookie;
					eventSink.m_OnWriteDelegate = value;
					m_aEventSinkHelpers.Add(eventSink);
				}
			}
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers == null)
					{
						return;
					}
					Int32 cnt = m_aEventSinkHelpers.Count;
					Int32 i = 0;
					Boolean bRes = (0 < cnt);
					if ((bRes))
					{
						do
						{
							IXGIS_LayerAbstractEvents_SinkHelper eventSink = (IXGIS_LayerAbstractEvents_SinkHelper)m_aEventSinkHelpers[i];
							object aa = eventSink.m_OnWriteDelegate;
							bool br = false;
							if (aa != null)
							{
								br = aa.Equals(value);
							}
							if ((br))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
								if (cnt <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							++i;
						}
						while (i < cnt);
					}
					return;
				}
			}
		}

		// Constructors: 
		public IXGIS_LayerAbstractEvents_EventProvider(Object a)
		{
			// The cast throws InvalidCastException when a does not expose a connection-point
			// container. No connection point is looked up until a handler is added.
			m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)a;
		}

		// IDisposable: 
		public void Dispose()
		{
			lock (this)
			{
				// This runs only while a handler is still registered. Each remaining sink is
				// unadvised by its cookie before the connection point is released, and nulling
				// both fields lets a later add initialise again.
				if (m_ConnectionPoint != null)
				{
					foreach (IXGIS_LayerAbstractEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				}
			}
			GC.SuppressFinalize(this);
		}

	}  

	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed partial class IXGIS_ViewerEvents_SinkHelper : IXGIS_ViewerEvents
	{
		// Methods: 
		public void OnZoomChange(ref Boolean a)
		{
			// Follows the same forwarding pattern as the layer sink: each viewer callback reaches
			// its handler only when that slot is set, and otherwise returns with a unchanged.
			if (m_OnZoomChangeDelegate != null)
			{
				m_OnZoomChangeDelegate(ref a);
				return;
			}
		}

		public void OnExtentChange(ref Boolean a)
		{
			if (m_OnExtentChangeDelegate != null)
			{
				m_OnExtentChangeDelegate(ref a);
				return;
			}
		}

		public void OnBeforePaint(ref Boolean a)
		{
			if (m_OnBeforePaintDelegate != null)
			{
				m_OnBeforePaintDelegate(ref a);
				return;
			}
		}

		public void OnAfterPaint(ref Boolean a)
		{
			if (m_OnAfterPaintDelegate != null)
			{
				m_OnAfterPaintDelegate(ref a);
				return;
			}
		}

		public void OnPaint(ref Boolean a)
		{
			if (m_OnPaintDelegate != null)
			{
				m_OnPaintDelegate(ref a);
				return;
			}
		}

		public void OnBeforePrint(ref Boolean a, Object b)
		{
			if (m_OnBeforePrintDelegate != null)
			{
				m_OnBeforePrintDelegate(ref a, b);
				return;
			}
		}

		public void OnAfterPrint(ref Boolean a, Object b)
		{
			if (m_OnAfterPrintDelegate != null)
			{
				m_OnAfterPrintDelegate(ref a, b);
				return;
			}
		}

		/// <summary>
		/// Both a and c are by reference, so the handler can set either one; b is passed in only.
		/// </summary>
		public void OnPrintPage(ref Boolean a, Object b, ref Boolean c)
		{
			if (m_OnPrintPageDelegate != null)
			{
				m_OnPrintPageDelegate(ref a, b, ref c);
				return;
			}
		}

		/// <summary>
		/// b and c are passed in only, while a and d come back from the handler by reference.
		/// </summary>
		public void OnBusy(ref Boolean a, Int32 b, Int32 c, ref Boolean d)
		{
			if (m_OnBusyDelegate != null)
			{
				m_OnBusyDelegate(ref a, b, c, ref d);
				return;
			}
		}

		public void OnEditorChange(ref Boolean a)
		{
			if (m_OnEditorChangeDelegate != null)
			{
				m_OnEditorChangeDelegate(ref a);
				return;
			}
		}

		/// <summary>
		/// b is passed to the handler as-is; only a can be changed by the handler.
		/// </summary>
		public void OnLayerAdd(ref Boolean a, Object b)
		{
			if (m_OnLayerAddDelegate != null)
			{
				m_OnLayerAddDelegate(ref a, b);
				return;
			}
		}

		public void OnLayerDelete(ref Boolean a, Object b)
		{
			if (m_OnLayerDeleteDelegate != null)
			{
				m_OnLayerDeleteDelegate(ref a, b);
				return;
			}
		}

		public void OnVisibleExtentChange(ref Boolean a)
		{
			if (m_OnVisibleExtentChangeDelegate != null)
			{
				m_OnVisibleExtentChangeDelegate(ref a);
				return;
			}
		}

		/// <summary>
		/// All thirteen slots and the cookie start empty. Whoever advises this sink sets the cookie
		/// and the slot it needs afterwards.
		/// </summary>
		internal IXGIS_ViewerEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_OnZoomChangeDelegate = null;
			m_OnExtentChangeDelegate = null;
			m_OnBeforePaintDelegate = null;
			m_OnAfterPaintDelegate = null;
			m_OnPaintDelegate = null;
			m_OnBeforePrintDelegate = null;
			m_OnAfterPrintDelegate = null;
			m_OnPrintPageDelegate = null;
			m_OnBusyDelegate = null;
			m_OnEditorChangeDelegate = null;
			m_OnLayerAddDelegate = null;
			m_OnLayerDeleteDelegate = null;
			m_OnVisibleExtentChangeDelegate = null;
		}

	}  // class IXGIS_ViewerEvents_SinkHelper

}  // namespace EvvaVik
