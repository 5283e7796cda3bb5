namespace AxIOLib
{
    /// <summary>
    /// _DIOEvents_IOStatusEventEventHandler
    /// </summary>
    public delegate void _DIOEvents_IOStatusEventEventHandler(object sender, _DIOEvents_IOStatusEventEvent e);
}
