namespace AxIOLib
{
    /// <summary>
    /// _DIOEvents_IOCompleteEventEventHandler
    /// </summary>
    public delegate void _DIOEvents_IOCompleteEventEventHandler(object sender, _DIOEvents_IOCompleteEventEvent e);
}
