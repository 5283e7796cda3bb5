/*
 * Carries the status type and status value of an IOStatus callback as public fields, copied
 * unchanged from the constructor arguments.
 */
namespace AxIOLib
{
    /// <summary>
    /// _DIOEvents_IOStatusEventEvent
    /// </summary>
    public class _DIOEvents_IOStatusEventEvent
    {
        public int statusType;

        public int iOStatus;

        public _DIOEvents_IOStatusEventEvent(int statusType, int iOStatus)
        {
            this.statusType = statusType;
            this.iOStatus = iOStatus;
        }
    }
}
