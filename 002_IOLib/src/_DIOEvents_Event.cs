using System.Runtime.InteropServices;
namespace IOLib
{
    /// <summary>
    /// Managed event view of the source interface _DIOEvents. ComEventInterface names the provider
    /// that turns each add and remove into a connection-point Advise and Unadvise.
    /// </summary>
    [ComEventInterface(typeof(_DIOEvents), typeof(_DIOEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _DIOEvents_Event
    {
        event _DIOEvents_IOStatusEventEventHandler IOStatusEvent;
        event _DIOEvents_IOCompleteEventEventHandler IOCompleteEvent;
        event _DIOEvents_IOQueueEventEventHandler IOQueueEvent;
        event _DIOEvents_IOPeriodicEventEventHandler IOPeriodicEvent;
    }
}
