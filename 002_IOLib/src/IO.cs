using System.Runtime.InteropServices;
namespace IOLib
{
    /// <summary>
    /// Coclass interface of the control: the default dispatch interface and the event interface
    /// together. It carries the Guid of IIoPort, and CoClass lets "new IO()" create IOClass.
    /// </summary>
    [ComImport, Guid("9F3B4DE2-AA29-11D1-A3D9-FDA4E35D1D25"), CoClass(typeof(IOClass))]
    public interface IO : IIoPort, _DIOEvents_Event
    {
    }
}
