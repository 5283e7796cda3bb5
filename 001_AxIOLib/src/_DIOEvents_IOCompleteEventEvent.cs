/*
 * Carries the three ints of an IOComplete callback to _DIOEvents_IOCompleteEventEventHandler
 * subscribers, copied unchanged into public, writable fields.
 */
namespace AxIOLib
{
    /// <summary>
    /// _DIOEvents_IOCompleteEventEvent
    /// </summary>
    public class _DIOEvents_IOCompleteEventEvent
    {
        public int jobType;

        public int jobId;

        public int jobResult;

        public _DIOEvents_IOCompleteEventEvent(int jobType, int jobId, int jobResult)
        {
            this.jobType = jobType;
            this.jobId = jobId;
            this.jobResult = jobResult;
        }
    }
}
