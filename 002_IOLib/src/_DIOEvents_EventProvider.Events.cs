namespace IOLib
{
	using System;
	using System.Threading;
	using System.Runtime.InteropServices;

	/// <summary>
	/// The _DIOEvents_Event events of the provider: each goes through the add_/remove_ method of
	/// the other half of this class.
	/// </summary>
	internal sealed partial class _DIOEvents_EventProvider
	{
		event _DIOEvents_IOStatusEventEventHandler _DIOEvents_Event.IOStatusEvent
		{
			add { add_IOStatusEvent(value); }
			remove { remove_IOStatusEvent(value); }
		}

		event _DIOEvents_IOCompleteEventEventHandler _DIOEvents_Event.IOCompleteEvent
		{
			add { add_IOCompleteEvent(value); }
			remove { remove_IOCompleteEvent(value); }
		}

		event _DIOEvents_IOQueueEventEventHandler _DIOEvents_Event.IOQueueEvent
		{
			add { add_IOQueueEvent(value); }
			remove { remove_IOQueueEvent(value); }
		}

		event _DIOEvents_IOPeriodicEventEventHandler _DIOEvents_Event.IOPeriodicEvent
		{
			add { add_IOPeriodicEvent(value); }
			remove { remove_IOPeriodicEvent(value); }
		}

#pragma warning disable CS0465 // the tlbimp-style Finalize that Dispose calls, not a destructor
		/// <summary>
		/// Detaches every sink still advised and releases the connection point. Dispose calls it;
		/// a failure while detaching is ignored, since the control may already be gone.
		/// </summary>
		public void Finalize()
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint != null)
				{
					foreach (_DIOEvents_SinkHelper esh in m_aEventSinkHelpers)
					{
						m_ConnectionPoint.Unadvise(esh.m_dwCookie);
					}
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				}
			}
			catch (Exception)
			{
			}
			finally
			{
				Monitor.Exit(this);
			}
		}
	}
}
