/*
 * Forwards each _DIOEvents callback to the AxIO given at construction by calling its matching
 * Raise method. That AxIO is passed as the sender, and the callback's int arguments are packed
 * into a new event-argument object.
 */
using IOLib;
using System;

namespace AxIOLib
{
    /// <summary>
    /// AxIOEventMulticaster
    /// </summary>
    public class AxIOEventMulticaster : _DIOEvents
    {
        /// <summary>
        /// Set only by the constructor; every callback dereferences it to reach the owner's Raise
        /// methods.
        /// </summary>
        private AxIO parent;

        public AxIOEventMulticaster(AxIO parent)
        {
            this.parent = parent;
        }

        public virtual void IOPeriodicEvent()
        {
            // This callback carries no data, so a new empty EventArgs is sent each time.
            parent.RaiseOnIOPeriodicEvent(parent, new EventArgs());
        }

        public virtual void IOQueueEvent(int numCharsInputQue, int numCharsOutputQue)
        {
            parent.RaiseOnIOQueueEvent(parent, new _DIOEvents_IOQueueEventEvent(numCharsInputQue, numCharsOutputQue));
        }

        public virtual void IOCompleteEvent(int jobType, int jobId, int jobResult)
        {
            parent.RaiseOnIOCompleteEvent(parent, new _DIOEvents_IOCompleteEventEvent(jobType, jobId, jobResult));
        }

        public virtual void IOStatusEvent(int statusType, int iOStatus)
        {
            parent.RaiseOnIOStatusEvent(parent, new _DIOEvents_IOStatusEventEvent(statusType, iOStatus));
        }
    }
}
