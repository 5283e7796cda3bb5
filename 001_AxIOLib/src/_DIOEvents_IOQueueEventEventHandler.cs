namespace AxIOLib
{
    /// <summary>
    /// _DIOEvents_IOQueueEventEventHandler
    /// </summary>
    public delegate void _DIOEvents_IOQueueEventEventHandler(object sender, _DIOEvents_IOQueueEventEvent e);
}
