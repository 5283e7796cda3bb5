/*
 * Connects .NET delegates to the four events of the COM _DIOEvents interface through a COM
 * connection point. The constructor only stores the container, and the first add call runs Init to
 * find the connection point and create the sink list. Each add creates its own
 * _DIOEvents_SinkHelper, advises it, and stores the returned cookie together with the delegate.
 * Each remove finds the first sink holding an equal delegate and unadvises its cookie; if that was
 * the last sink, it releases the connection point so a later add starts over. All add and remove
 * calls lock on the instance.
 */
namespace IOLib
{
	using System;
	using System.Threading;
	using System.Runtime.InteropServices;
	using System.Collections;

	
	[ComVisible(false)]
	internal sealed partial class _DIOEvents_EventProvider : _DIOEvents_Event, IDisposable
	{
		
		/// <summary>
		/// Set once by the constructor; Init asks it for the connection point each time
		/// initialization is needed.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Holds one sink helper per added delegate, shared by all four events. It is null until
		/// the first add and becomes null again after the last sink is removed.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means not initialized. The remove methods set it back to null after releasing it,
		/// so the next add calls Init again.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		
		private void Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint pPoint = null;
			
			// The GUID attribute of the _DIOEvents interface tells the container which outgoing
			// interface to look up.
			Guid IID__DIOEvents = typeof(_DIOEvents).GUID;
			
			m_ConnectionPointContainer.FindConnectionPoint(ref IID__DIOEvents, out pPoint);
			m_ConnectionPoint = pPoint;
			m_aEventSinkHelpers = new ArrayList();
		}
		
		/// <summary>
		/// The cast throws InvalidCastException if pContainer lacks UCOMIConnectionPointContainer.
		/// No COM lookup happens until the first add.
		/// </summary>
		public _DIOEvents_EventProvider(Object pContainer)
		{
			m_ConnectionPointContainer= (System.Runtime.InteropServices.UCOMIConnectionPointContainer)pContainer;
		}


		public void add_IOPeriodicEvent(_DIOEvents_IOPeriodicEventEventHandler pDelegate)
		{
			// Locking on this keeps Init, Advise and the list update atomic with respect to the
			// other add and remove methods.
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				
				_DIOEvents_SinkHelper esh = new _DIOEvents_SinkHelper();
				
				int dwCookie=0;
				// Advise hands the sink to the COM source and returns a cookie, the only handle
				// Unadvise accepts later.
				m_ConnectionPoint.Advise(esh, out dwCookie);
				
				esh.m_dwCookie = dwCookie;
				esh.m_IOPeriodicEventDelegate = pDelegate;
				// Adding the same delegate twice creates two sinks, so the handler is called twice
				// until it is removed twice.
				m_aEventSinkHelpers.Add(esh);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_IOPeriodicEvent(_DIOEvents_IOPeriodicEventEventHandler pDelegate)
		{
			Monitor.Enter(this);
			try
			{
				// Count is read before RemoveAt, so nSize <= 1 below means the removed sink was
				// the only one. For example, a count of 1 drops to 0 and the connection point is
				// released. With no sink list (no add yet, or the last sink gone) nothing is removed.
				int nSize = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				
				for (int i = 0; i < nSize; i++)
				{
					_DIOEvents_SinkHelper esh = (_DIOEvents_SinkHelper)m_aEventSinkHelpers[i];
					
					// Delegate Equals compares target and method, so a new delegate built from the
					// same method on the same object matches. Because of the break, only the first
					// match is removed.
					if(null != esh.m_IOPeriodicEventDelegate && true == esh.m_IOPeriodicEventDelegate.Equals(pDelegate))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(esh.m_dwCookie);
						
						if(nSize <= 1)
						{
							// The sink list is dropped together with the connection point, so the
							// next add rebuilds both through Init.
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}

				}
			}
			finally
			{
				Monitor.Exit(this);
			}

		}

		public void add_IOQueueEvent(_DIOEvents_IOQueueEventEventHandler pDelegate)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				
				_DIOEvents_SinkHelper esh = new _DIOEvents_SinkHelper();
				
				int dwCookie=0;
				m_ConnectionPoint.Advise(esh, out dwCookie);
				
				esh.m_dwCookie = dwCookie;
				esh.m_IOQueueEventDelegate = pDelegate;
				m_aEventSinkHelpers.Add(esh);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_IOQueueEvent(_DIOEvents_IOQueueEventEventHandler pDelegate)
		{
			Monitor.Enter(this);
			try
			{
				int nSize = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				
				for (int i = 0; i < nSize; i++)
				{
					_DIOEvents_SinkHelper esh = (_DIOEvents_SinkHelper)m_aEventSinkHelpers[i];
					
					if(null != esh.m_IOQueueEventDelegate && true == esh.m_IOQueueEventDelegate.Equals(pDelegate))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(esh.m_dwCookie);
						
						// Sinks for the other three events count here too, so the connection point
						// stays alive while any event still has a handler.
						if(nSize <= 1)
						{
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}

				}
			}
			finally
			{
				Monitor.Exit(this);
			}

		}

		public void add_IOCompleteEvent(_DIOEvents_IOCompleteEventEventHandler pDelegate)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				
				_DIOEvents_SinkHelper esh = new _DIOEvents_SinkHelper();
				
				int dwCookie=0;
				m_ConnectionPoint.Advise(esh, out dwCookie);
				
				esh.m_dwCookie = dwCookie;
				esh.m_IOCompleteEventDelegate = pDelegate;
				m_aEventSinkHelpers.Add(esh);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_IOCompleteEvent(_DIOEvents_IOCompleteEventEventHandler pDelegate)
		{
			Monitor.Enter(this);
			try
			{
				int nSize = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				
				for (int i = 0; i < nSize; i++)
				{
					_DIOEvents_SinkHelper esh = (_DIOEvents_SinkHelper)m_aEventSinkHelpers[i];
					
					if(null != esh.m_IOCompleteEventDelegate && true == esh.m_IOCompleteEventDelegate.Equals(pDelegate))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(esh.m_dwCookie);
						
						if(nSize <= 1)
						{
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}

				}
			}
			finally
			{
				Monitor.Exit(this);
			}

		}

		public void add_IOStatusEvent(_DIOEvents_IOStatusEventEventHandler pDelegate)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				
				_DIOEvents_SinkHelper esh = new _DIOEvents_SinkHelper();
				
				int dwCookie=0;
				m_ConnectionPoint.Advise(esh, out dwCookie);
				
				esh.m_dwCookie = dwCookie;
				esh.m_IOStatusEventDelegate = pDelegate;
				m_aEventSinkHelpers.Add(esh);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_IOStatusEvent(_DIOEvents_IOStatusEventEventHandler pDelegate)
		{
			Monitor.Enter(this);
			try
			{
				int nSize = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				
				for (int i = 0; i < nSize; i++)
				{
					_DIOEvents_SinkHelper esh = (_DIOEvents_SinkHelper)m_aEventSinkHelpers[i];
					
					if(null != esh.m_IOStatusEventDelegate && true == esh.m_IOStatusEventDelegate.Equals(pDelegate))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(esh.m_dwCookie);
						
						if(nSize <= 1)
						{
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}

				}
			}
			finally
			{
				Monitor.Exit(this);
			}

		}


		/// <summary>
		/// Runs the class's Finalize cleanup directly, then GC.SuppressFinalize keeps the garbage
		/// collector from finalizing this object a second time.
		/// </summary>
		public void Dispose()
		{
			Finalize();
			GC.SuppressFinalize(this);
		}
	}
}
