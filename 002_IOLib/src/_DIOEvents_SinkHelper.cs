using System.Runtime.InteropServices;
using System.Runtime.InteropServices.Expando;
namespace IOLib
{
    /// <summary>
    /// With no class interface generated, COM reaches this sink only through _DIOEvents, so these
    /// signatures must keep matching that interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DIOEvents_SinkHelper : _DIOEvents
    {
        public _DIOEvents_IOPeriodicEventEventHandler
        m_IOPeriodicEventDelegate;
        public _DIOEvents_IOQueueEventEventHandler
        m_IOQueueEventDelegate;
        public _DIOEvents_IOCompleteEventEventHandler
        m_IOCompleteEventDelegate;
        public _DIOEvents_IOStatusEventEventHandler
        m_IOStatusEventDelegate;
        public int m_dwCookie;

        public void IOPeriodicEvent()
        {
            // An event that arrives with no handler attached is dropped instead of throwing a
            // NullReferenceException. Each event below is guarded the same way.
            if ((m_IOPeriodicEventDelegate != null))
            {
                m_IOPeriodicEventDelegate();
            }
        }

        public void IOQueueEvent(int Port, int Count)
        {
            if ((m_IOQueueEventDelegate != null))
            {
                m_IOQueueEventDelegate(Port, Count);
            }
        }

        public void IOCompleteEvent(int Port, int Length, int State)
        {
            if ((m_IOCompleteEventDelegate != null))
            {
                m_IOCompleteEventDelegate(Port, Length, State);
            }
        }

        public void IOStatusEvent(int Port, int StatusCode)
        {
            if ((m_IOStatusEventDelegate != null))
            {
                m_IOStatusEventDelegate(Port, StatusCode);
            }
        }

        /// <summary>
        /// The constructor is internal, so only code in this assembly creates sinks.
        /// </summary>
        internal _DIOEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_IOPeriodicEventDelegate = null;
            m_IOQueueEventDelegate = null;
            m_IOCompleteEventDelegate = null;
            m_IOStatusEventDelegate = null;
        }
    }
}
