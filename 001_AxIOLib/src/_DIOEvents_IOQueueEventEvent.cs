/*
 * Carries the input and output queue character counts of an IOQueue callback, copied unchanged
 * into public fields for _DIOEvents_IOQueueEventEventHandler subscribers.
 */
namespace AxIOLib
{
    /// <summary>
    /// _DIOEvents_IOQueueEventEvent
    /// </summary>
    public class _DIOEvents_IOQueueEventEvent
    {
        public int numCharsInputQue;

        public int numCharsOutputQue;

        public _DIOEvents_IOQueueEventEvent(int numCharsInputQue, int numCharsOutputQue)
        {
            this.numCharsInputQue = numCharsInputQue;
            this.numCharsOutputQue = numCharsOutputQue;
        }
    }
}
