/*
 * Receives calls on the _DIOEvents interface and hands each one to the matching delegate field.
 * The four handler fields and m_dwCookie are public so code outside the class can set them, while
 * the internal constructor limits creation to this assembly.
 */
using System.Runtime.InteropServices;
namespace IOLib
{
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
        /// <summary>
        /// The constructor sets this to 0, and nothing in this class reads or changes it
        /// afterwards.
        /// </summary>
        public int m_dwCookie;

        public void IOPeriodicEvent()
        {
            // An unset handler is skipped rather than called, so an event with nothing attached is
            // simply dropped; the other three methods do the same.
            if (m_IOPeriodicEventDelegate != null)
            {
                m_IOPeriodicEventDelegate();
            }
        }

        public void IOQueueEvent(int NumCharsInputQue, int NumCharsOutputQue)
        {
            if (m_IOQueueEventDelegate != null)
            {
                m_IOQueueEventDelegate(NumCharsInputQue, NumCharsOutputQue);
            }
        }

        public void IOCompleteEvent(int JobType, int JobId, int JobResult)
        {
            if (m_IOCompleteEventDelegate != null)
            {
                m_IOCompleteEventDelegate(JobType, JobId, JobResult);
            }
        }

        public void IOStatusEvent(int StatusType, int IOStatus)
        {
            if (m_IOStatusEventDelegate != null)
            {
                m_IOStatusEventDelegate(StatusType, IOStatus);
            }
        }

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
