/*
 * Connects .NET delegates to the events of a COM viewer object through the COM connection-point
 * mechanism. The constructor casts the wrapped COM object to IConnectionPointContainer. The first
 * add_ call runs Init, which looks up the connection point for one fixed event interface ID and
 * creates the list of sink helpers. Each add_ method creates a fresh sink helper, advises it with
 * the connection point, stores the returned cookie and the single delegate on it, and records it
 * in the shared list. Each remove_ method unadvises the first matching helper and releases the
 * connection point once none remain. All of this shared state is changed under a lock on the
 * instance, and Dispose unadvises whatever is left.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace EvvaVik
{
	/// <summary>
	/// XGIS_ViewerEvents  SINK Implementation.
	/// Provides a sink for all XGIS_ViewerEvents  events.
	/// </summary>
	[EditorBrowsable ( EditorBrowsableState.Never )]
	sealed internal partial class IXGIS_ViewerEvents_EventProvider : IDisposable
	{
		/// <summary>
		/// Initializes the instance.
		/// </summary>
		void Init ()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint xCP ;
		
			// Interface ID of the outgoing event interface to connect to; it must match a source
			// interface the COM object exposes, otherwise the lookup below fails and no events can
			// be attached.
			System.Guid iidEvent = 
				new System.Guid ( 0x5097e150, 0x8538, 0x4871, 0xb4, 0x56, 0x26,
				0x0, 0x1d, 0xb2, 0xdb, 0xcc ) ;

			// Find the right connection point.

			m_ConnectionPointContainer.FindConnectionPoint ( ref iidEvent, out xCP ) ;

			// From here on, m_ConnectionPoint being non-null is what tells the add_ methods that
			// Init has already run.
			m_ConnectionPoint =	( System.Runtime.InteropServices.ComTypes.
					IConnectionPoint ) xCP ;

			// The helper list is created only here, so Init must run before any helper is added.
			// The remove_ methods and Dispose set it back to null together with the connection
			// point, and the next add_ call rebuilds both.
			m_aEventSinkHelpers = new System.Collections.ArrayList() ;
			
		} // Init
		#region Event
		/// <summary>
		/// Attaches OnZoomChange event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnZoomChange ( IXGIS_ViewerEvents_OnZoomChangeEventHandler m )
		{
			// Locking the instance keeps the connection point and the helper list changing
			// together when add_, remove_ and Dispose run on different threads.
			lock( this )
			{
				// A null connection point means either no handler was ever attached or the last
				// one was removed; Init re-finds it from the container kept by the constructor.
				if ( null == m_ConnectionPoint )
					Init () ;
								
				// Each subscription gets its own helper, so adding the same delegate twice yields
				// two helpers, two cookies and two deliveries per event.
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				// Advise hands the helper to the COM source as its event sink and returns a cookie
				// that identifies this one connection; Unadvise later needs exactly this cookie.
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				// The cookie is kept on the helper so the matching remove_ call or Dispose can
				// disconnect this particular sink.
				aEvent.m_dwCookie = iCookie ;
				// Only this event's delegate field is set and the others stay null, which lets
				// every other event's remove_ method skip this helper.
				aEvent.m_OnZoomChangeDelegate = m ;
				// The helper is recorded only after Advise has returned, so if Advise throws,
				// nothing is added to the list.
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnZoomChange
		/// <summary>
		/// Detaches OnZoomChange event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnZoomChange ( IXGIS_ViewerEvents_OnZoomChangeEventHandler m )
		{
			lock( this )
			{
				// A null list means nothing is attached since the last release, so removing is
				// then a no-op; a delegate that was never added is also ignored.
				if ( null != m_aEventSinkHelpers )
				{
					// The count is taken before any removal and serves both as the loop bound and
					// as the test for removing the last helper.
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						// Delegate equality compares the target and method, so a new delegate
						// built from the same method on the same object still matches. The null
						// check passes over helpers that belong to other events.
						if ( (null != aEvent.m_OnZoomChangeDelegate) &&
							 ( aEvent.m_OnZoomChangeDelegate.Equals ( m ) ) )				
						{
							// Removing inside the loop does not disturb the iteration because the
							// loop breaks right after this match.
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							// After Unadvise, the COM source no longer calls this helper.
							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// iCount still holds the size before RemoveAt, so a value of 1 means
							// the list is now empty. With three helpers, iCount is 3, two remain
							// and the connection point stays.
							if ( iCount <= 1 )
							{
								// Releases this wrapper's reference to the COM connection point
								// once no sinks are left on it.
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								// Both fields are cleared together so the next add_ call goes
								// through Init again.
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							// Only the first match is removed, so a delegate added twice needs two
							// remove calls.
							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnZoomChange  

		/// <summary>
		/// Attaches OnExtentChange event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnExtentChange ( IXGIS_ViewerEvents_OnExtentChangeEventHandler m )
		{
			// Follows the same lock, lazy Init, Advise and record sequence as add_OnZoomChange.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				// Only the extent-change delegate is set, so the other remove_ methods skip this
				// helper.
				aEvent.m_OnExtentChangeDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnExtentChange
		/// <summary>
		/// Detaches OnExtentChange event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnExtentChange ( IXGIS_ViewerEvents_OnExtentChangeEventHandler m )
		{
			lock( this )
			{
				// Same search and release steps as remove_OnZoomChange, keyed on the extent-change
				// delegate field.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnExtentChangeDelegate) &&
							 ( aEvent.m_OnExtentChangeDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// Count before removal; 1 means this was the last helper of any event
							// kind on the connection point.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnExtentChange  

		/// <summary>
		/// Attaches OnBeforePaint event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnBeforePaint ( IXGIS_ViewerEvents_OnBeforePaintEventHandler m )
		{
			// The lock again guards the lazy Init and the list update as one step.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				// Each call gets a new cookie from Advise, even for a delegate that is already
				// attached.
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnBeforePaintDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnBeforePaint
		/// <summary>
		/// Detaches OnBeforePaint event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnBeforePaint ( IXGIS_ViewerEvents_OnBeforePaintEventHandler m )
		{
			lock( this )
			{
				// With no list there is nothing to detach.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						// Helpers for other events carry a null before-paint field and are skipped
						// here.
						if ( (null != aEvent.m_OnBeforePaintDelegate) &&
							 ( aEvent.m_OnBeforePaintDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// The helper list is shared by all event kinds, so the connection
							// point is released only when no subscription of any kind remains.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnBeforePaint  

		/// <summary>
		/// Attaches OnAfterPaint event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnAfterPaint ( IXGIS_ViewerEvents_OnAfterPaintEventHandler m )
		{
			// Same attach sequence as the other add_ methods, storing the after-paint delegate.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnAfterPaintDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnAfterPaint
		/// <summary>
		/// Detaches OnAfterPaint event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnAfterPaint ( IXGIS_ViewerEvents_OnAfterPaintEventHandler m )
		{
			lock( this )
			{
				// Remove logic identical to the other remove_ methods, matching on the after-paint
				// field.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnAfterPaintDelegate) &&
							 ( aEvent.m_OnAfterPaintDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// iCount is taken before RemoveAt; see the worked example in
							// remove_OnZoomChange.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnAfterPaint  

		/// <summary>
		/// Attaches OnPaint event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnPaint ( IXGIS_ViewerEvents_OnPaintEventHandler m )
		{
			// The paint handler is attached through its own sink helper and cookie, just like the
			// other events.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnPaintDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnPaint
		/// <summary>
		/// Detaches OnPaint event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnPaint ( IXGIS_ViewerEvents_OnPaintEventHandler m )
		{
			lock( this )
			{
				// Detaches the first helper whose paint delegate equals the argument.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnPaintDelegate) &&
							 ( aEvent.m_OnPaintDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// Releases the connection point only when this removal empties the
							// shared list.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnPaint  

		/// <summary>
		/// Attaches OnBeforePrint event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnBeforePrint ( IXGIS_ViewerEvents_OnBeforePrintEventHandler m )
		{
			// Same lazy initialisation as the other add_ methods: the first subscription of any
			// kind triggers Init.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				// Only the before-print delegate is stored on this helper.
				aEvent.m_OnBeforePrintDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnBeforePrint
		/// <summary>
		/// Detaches OnBeforePrint event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnBeforePrint ( IXGIS_ViewerEvents_OnBeforePrintEventHandler m )
		{
			lock( this )
			{
				// Null list: nothing is attached, so this call does nothing.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnBeforePrintDelegate) &&
							 ( aEvent.m_OnBeforePrintDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// Last remaining helper: release the connection point and clear the
							// list.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnBeforePrint  

		/// <summary>
		/// Attaches OnAfterPrint event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnAfterPrint ( IXGIS_ViewerEvents_OnAfterPrintEventHandler m )
		{
			// Attaches the after-print handler with its own Advise cookie.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnAfterPrintDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnAfterPrint
		/// <summary>
		/// Detaches OnAfterPrint event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnAfterPrint ( IXGIS_ViewerEvents_OnAfterPrintEventHandler m )
		{
			lock( this )
			{
				// Searches the shared list for the helper carrying this after-print delegate.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnAfterPrintDelegate) &&
							 ( aEvent.m_OnAfterPrintDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// The pre-removal count of 1 triggers the full teardown.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnAfterPrint  

		/// <summary>
		/// Attaches OnPrintPage event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnPrintPage ( IXGIS_ViewerEvents_OnPrintPageEventHandler m )
		{
			// Attach sequence for print-page handlers, the same as the other add_ methods.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnPrintPageDelegate = m ;
				// The list entry lets the remove_ methods and Dispose find the cookie later.
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnPrintPage
		/// <summary>
		/// Detaches OnPrintPage event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnPrintPage ( IXGIS_ViewerEvents_OnPrintPageEventHandler m )
		{
			lock( this )
			{
				// Matching follows the same rules: first helper with an equal print-page delegate.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnPrintPageDelegate) &&
							 ( aEvent.m_OnPrintPageDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// A count taken before removal of 1 or less means no sinks remain.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnPrintPage  

		/// <summary>
		/// Attaches OnBusy event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnBusy ( IXGIS_ViewerEvents_OnBusyEventHandler m )
		{
			// Busy handlers are attached through a separate helper and cookie, like every other
			// event here.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnBusyDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnBusy
		/// <summary>
		/// Detaches OnBusy event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnBusy ( IXGIS_ViewerEvents_OnBusyEventHandler m )
		{
			lock( this )
			{
				// No list means there is no subscription to remove.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnBusyDelegate) &&
							 ( aEvent.m_OnBusyDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// Tears down the connection point after the final helper is gone.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnBusy  

		/// <summary>
		/// Attaches OnEditorChange event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnEditorChange ( IXGIS_ViewerEvents_OnEditorChangeEventHandler m )
		{
			// Attaches an editor-change handler; Init runs first if the connection point was never
			// found or was released.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnEditorChangeDelegate = m ;
				// The helper stays in the list until a matching remove_ call or Dispose.
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnEditorChange
		/// <summary>
		/// Detaches OnEditorChange event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnEditorChange ( IXGIS_ViewerEvents_OnEditorChangeEventHandler m )
		{
			lock( this )
			{
				// Looks for the first helper holding this editor-change delegate.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnEditorChangeDelegate) &&
							 ( aEvent.m_OnEditorChangeDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// The last helper of any kind being removed releases the connection
							// point.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnEditorChange  

		/// <summary>
		/// Attaches OnLayerAdd event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnLayerAdd ( IXGIS_ViewerEvents_OnLayerAddEventHandler m )
		{
			// Layer-add handlers use the same per-subscription helper and cookie.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnLayerAddDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnLayerAdd
		/// <summary>
		/// Detaches OnLayerAdd event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnLayerAdd ( IXGIS_ViewerEvents_OnLayerAddEventHandler m )
		{
			lock( this )
			{
				// Same search, Unadvise and release logic as the other remove_ methods.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnLayerAddDelegate) &&
							 ( aEvent.m_OnLayerAddDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// Releases and clears state when this was the only helper left.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnLayerAdd  

		/// <summary>
		/// Attaches OnLayerDelete event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnLayerDelete ( IXGIS_ViewerEvents_OnLayerDeleteEventHandler m )
		{
			// Attaches the layer-delete handler through a new helper.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnLayerDeleteDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnLayerDelete
		/// <summary>
		/// Detaches OnLayerDelete event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnLayerDelete ( IXGIS_ViewerEvents_OnLayerDeleteEventHandler m )
		{
			lock( this )
			{
				// Nothing to remove when the list was never created or was already cleared.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnLayerDeleteDelegate) &&
							 ( aEvent.m_OnLayerDeleteDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// The count before RemoveAt decides whether the connection point is
							// released.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnLayerDelete  

		/// <summary>
		/// Attaches OnVisibleExtentChange event.
		/// </summary>
		/// <param name="m"></param>
		public void add_OnVisibleExtentChange ( IXGIS_ViewerEvents_OnVisibleExtentChangeEventHandler m )
		{
			// Visible-extent-change handlers are attached in the same way as the other events.
			lock( this )
			{
				if ( null == m_ConnectionPoint )
					Init () ;
								
				IXGIS_ViewerEvents_SinkHelper aEvent = 
					new IXGIS_ViewerEvents_SinkHelper() ;
				int iCookie = 0 ;
				m_ConnectionPoint.Advise ( aEvent, out iCookie ) ;

				aEvent.m_dwCookie = iCookie ;
				aEvent.m_OnVisibleExtentChangeDelegate = m ;
				m_aEventSinkHelpers.Add ( aEvent ) ;
			}

		} // add_OnVisibleExtentChange
		/// <summary>
		/// Detaches OnVisibleExtentChange event.
		/// </summary>
		/// <param name="m"></param>
		public void remove_OnVisibleExtentChange ( IXGIS_ViewerEvents_OnVisibleExtentChangeEventHandler m )
		{
			lock( this )
			{
				// Detaches the first helper whose visible-extent-change delegate equals the
				// argument.
				if ( null != m_aEventSinkHelpers )
				{
					int iCount = m_aEventSinkHelpers.Count ;
						
					for ( int iIndex = 0 ; iIndex < iCount ; iIndex ++ )
					{
						IXGIS_ViewerEvents_SinkHelper aEvent = 
									(IXGIS_ViewerEvents_SinkHelper)
										m_aEventSinkHelpers [ iIndex ] ;
						
						if ( (null != aEvent.m_OnVisibleExtentChangeDelegate) &&
							 ( aEvent.m_OnVisibleExtentChangeDelegate.Equals ( m ) ) )				
						{
							m_aEventSinkHelpers.RemoveAt ( iIndex ) ;

							m_ConnectionPoint.Unadvise ( aEvent.m_dwCookie ) ;

							// When this was the final helper, the connection point and the list
							// are both cleared.
							if ( iCount <= 1 )
							{
								System.Runtime.InteropServices.Marshal.
									ReleaseComObject ( m_ConnectionPoint ) ;
							
								m_ConnectionPoint = null ;
								m_aEventSinkHelpers = null ;
									
							} // if

							break ;
								
						} // if

					} // for

				} // if

			}
			
		} // remove_OnVisibleExtentChange  

		#endregion
		/// <summary>
		/// Creates the instance of the XGIS_ViewerEvents  SINK IMPL Class.
		/// </summary>
		/// <param name="RCWObject"></param>
		public
		IXGIS_ViewerEvents_EventProvider ( object RCWObject )
		{
			// Only the container is kept here; the cast throws if the object does not implement
			// IConnectionPointContainer. Finding the connection point is deferred to the first
			// add_ call.
			m_ConnectionPointContainer = 
				( System.Runtime.InteropServices.ComTypes.
					IConnectionPointContainer ) RCWObject ;
		}

		/// <summary>
		/// Disposes the instance.
		/// </summary>
		public void
		Dispose ()
		{
			// Taking the same lock as add_ and remove_ keeps Dispose from interleaving with them.
			lock( this )
			{
				// A null connection point means nothing is advised or it was already released, so
				// a second Dispose call does nothing.
				if (m_ConnectionPoint != null)
				{
					// Every remaining helper is unadvised with its own cookie before the
					// connection point is released.
					foreach (IXGIS_ViewerEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
					// After this, the fields are cleared so that a later add_ call would run Init
					// again.
					System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				}
			}
			// Tells the garbage collector not to run a finalizer for this instance.
			GC.SuppressFinalize ( this ) ;
		} // Dispose
		
	} // XGIS_ViewerEvents  Sink
}
