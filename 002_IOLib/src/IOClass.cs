/*
 * Exposes a COM control to managed code. The class has no managed bodies: every method and event
 * is extern and marked for the runtime, so each call is forwarded to the COM object created from
 * the Guid on the class. The method names cover opening and closing a port, serial line settings,
 * string, byte and raw reads and writes, timeouts and device queries, but the COM object decides
 * what each int result means. The four events come from _DIOEvents_Event and arrive through the
 * _DIOEvents source interface; the sink helper class in this library has one method for each of
 * them.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace IOLib
{
    /// <summary>
    /// ComImport with the Guid makes new IOClass() create the registered COM class rather than a
    /// managed object. The type library flags mark it as creatable, licensed and a control. The
    /// double-null-terminated ComSourceInterfaces string names _DIOEvents as its event source.
    /// ClassInterfaceType.None means no class interface is generated, so members are reached
    /// through IIoPort, IO and _DIOEvents_Event.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("IOLib._DIOEvents\0\0")]
    [Guid("9F3B4DE4-AA29-11D1-A3D9-FDA4E35D1D25")]
    [ClassInterface(ClassInterfaceType.None)]
    public class IOClass : IIoPort, IO, _DIOEvents_Event
    {
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime leaves the body to the runtime's COM interop.
        /// PreserveSig hands the native return value straight back as the int instead of turning a
        /// failing HRESULT into an exception, so callers must check results themselves. DispIds run
        /// 14 to 68 in declaration order and identify each member to IDispatch, so changing one
        /// sends late-bound calls to a different member.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(14)]
        public virtual extern int OpenIO([MarshalAs(UnmanagedType.BStr)] string PortName, [MarshalAs(UnmanagedType.BStr)] string Setup);

        /// <summary>
        /// Takes no arguments; as with every method here, the int comes back from the COM object
        /// without any check on this side.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(15)]
        public virtual extern int CloseIO();

        /// <summary>
        /// Takes the same two BSTR parameters as OpenIO but has its own DispId 16, so the COM
        /// object sees the two as separate members.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(16)]
        public virtual extern int Open([MarshalAs(UnmanagedType.BStr)] string PortName, [MarshalAs(UnmanagedType.BStr)] string Setup);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(17)]
        public virtual extern int Close();

        /// <summary>
        /// The managed string is copied into a newly allocated BSTR for the call; a null string
        /// arrives as a null BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(18)]
        public virtual extern int WriteString([MarshalAs(UnmanagedType.BStr)] string Data);

        /// <summary>
        /// The marshaler copies the returned BSTR into a managed string and frees it, so callers
        /// release nothing; a null BSTR comes back as null.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(19)]
        public virtual extern string ReadString(int Length);

        /// <summary>
        /// Byte is an int and nothing on the managed side limits it to 0 to 255, so a value such as
        /// 256 reaches the COM object unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(20)]
        public virtual extern int WriteByte(int Byte);

        /// <summary>
        /// The full int result is passed back and is not narrowed to a byte on this side.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(21)]
        public virtual extern int ReadByte();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(22)]
        public virtual extern int SetTimeOut(int TimeOut);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(23)]
        public virtual extern int SetHandshaking(int HSType);

        /// <summary>
        /// Length travels separately from Data and is not compared with Data.Length here, so the
        /// COM object alone handles any mismatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(24)]
        public virtual extern int WriteData([MarshalAs(UnmanagedType.BStr)] string Data, int Length);

        /// <summary>
        /// Index and Type are plain ints with no validation on this side; the BSTR result becomes a
        /// managed string, or null.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(25)]
        public virtual extern string ListPorts(int Index, int Type);

        /// <summary>
        /// SerialCTSFlow through SerialEndCharacter (DispIds 26 to 42) share one shape: a single
        /// int Value in and an int result out, with neither checked on this side.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(26)]
        public virtual extern int SerialCTSFlow(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(27)]
        public virtual extern int SerialDSRFlow(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(28)]
        public virtual extern int SerialDTRControl(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(29)]
        public virtual extern int SerialDSRSensitivity(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(30)]
        public virtual extern int SerialTxContinueOnXoff(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(31)]
        public virtual extern int SerialOutX(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(32)]
        public virtual extern int SerialInX(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(33)]
        public virtual extern int SerialErrorReplacment(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(34)]
        public virtual extern int SerialNullStripping(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(35)]
        public virtual extern int SerialRTSControl(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(36)]
        public virtual extern int SerialAbortOnError(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(37)]
        public virtual extern int SerialXonLimit(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(38)]
        public virtual extern int SerialXoffLimit(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(39)]
        public virtual extern int SerialXonCharacter(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(40)]
        public virtual extern int SerialXoffCharacter(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(41)]
        public virtual extern int SerialErrorCharacter(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(42)]
        public virtual extern int SerialEndCharacter(int Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(43)]
        public virtual extern int NumberRetries(int Retries);

        /// <summary>
        /// Marshals like ReadString: Length goes out as an int, and the data comes back as a BSTR
        /// copied into a managed string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(44)]
        public virtual extern string ReadData(int Length);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(45)]
        public virtual extern int BytesRead();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(46)]
        public virtual extern int GetPortHandle();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(47)]
        public virtual extern int SetBufferSize(int InSize, int OutSize);

        /// <summary>
        /// Declared void, so with PreserveSig the call returns nothing to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(48)]
        public virtual extern void Sleep(int Milliseconds);

        /// <summary>
        /// Address is a signed 16-bit short, so port numbers above 32767 have to be passed as their
        /// wrapped value, for example unchecked((short)0xFFFF), which is -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(49)]
        public virtual extern int ReadPortByte(short Address);

        /// <summary>
        /// Both Address and Data are shorts with the same wrapped range as ReadPortByte's Address.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(50)]
        public virtual extern int Out(short Address, short Data);

        /// <summary>
        /// Takes OpenIO's two BSTRs plus the ints Mode and Extra, all forwarded unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(51)]
        public virtual extern int OpenEx([MarshalAs(UnmanagedType.BStr)] string PortName, [MarshalAs(UnmanagedType.BStr)] string Setup, int Mode, int Extra);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(52)]
        public virtual extern int SetTimeOuts(int BaseTime, int Multiplier);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(53)]
        public virtual extern int Wait(int TimeInMS);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(54)]
        public virtual extern int SerialPortSetupDialog([MarshalAs(UnmanagedType.BStr)] string PortName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(55)]
        public virtual extern int SerialSetPortDefaults([MarshalAs(UnmanagedType.BStr)] string PortName, [MarshalAs(UnmanagedType.BStr)] string Setup, int Mode);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(56)]
        public virtual extern int SerialGetPortDefaults([MarshalAs(UnmanagedType.BStr)] string PortName);

        /// <summary>
        /// UnmanagedType.Struct marshals the object as a VARIANT chosen from its runtime type, for
        /// example a string as a BSTR or a byte[] as a SAFEARRAY of bytes. The returned VARIANT is
        /// converted back to a managed object, which callers must cast.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(57)]
        public virtual extern object IOData([MarshalAs(UnmanagedType.Struct)] object Data, int Mode, int Extra);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(58)]
        public virtual extern int CancelIO(int BufferFlags);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(59)]
        public virtual extern int SerialBreak(int BreakMode);

        /// <summary>
        /// Buffer goes out by value as a BSTR and a separate BSTR comes back, so any reply is in
        /// the result, not in Buffer.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(60)]
        public virtual extern string DeviceControl(int Command, int Data, [MarshalAs(UnmanagedType.BStr)] string Buffer);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(61)]
        public virtual extern int InitPrinter(int Code);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(62)]
        public virtual extern int WaitForOutputDone(int TimeOut);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(63)]
        public virtual extern int SerialSetBaud(int BaudRate);

        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(64)]
        public virtual extern string GetInfoString(int InfoID);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(65)]
        public virtual extern int GetInfoInt(int InfoID);

        /// <summary>
        /// EndStrLen is passed beside EndStr and not derived from it here; TimeOut and AbortLen are
        /// likewise forwarded unchecked.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(66)]
        public virtual extern string ReadTil([MarshalAs(UnmanagedType.BStr)] string EndStr, int EndStrLen, int TimeOut, int AbortLen);

        /// <summary>
        /// Data is sent as a VARIANT by value, so a byte[] goes as a SAFEARRAY of bytes and no
        /// change made by the COM object comes back; ReadBytes uses a ref object for that.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(67)]
        public virtual extern int WriteBytes([MarshalAs(UnmanagedType.Struct)] object Data);

        /// <summary>
        /// Data is marshaled as a VARIANT, as in WriteBytes, but by reference so the read bytes come
        /// back in it, with Length passed separately.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(68)]
        public virtual extern int ReadBytes([MarshalAs(UnmanagedType.Struct)] ref object Data, int Length);

        /// <summary>
        /// DispId -552 is the standard OLE dispatch ID for an about box, so containers can invoke
        /// it without knowing this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(-552)]
        public virtual extern void AboutBox();

        /// <summary>
        /// The events of _DIOEvents_Event, supplied by the runtime like the methods above.
        /// </summary>
        public virtual extern event _DIOEvents_IOStatusEventEventHandler IOStatusEvent;
        /// <summary>
        /// Like IOStatusEvent, these have no managed accessor bodies; adding or removing a handler
        /// is carried out by the runtime's COM interop for the _DIOEvents source.
        /// </summary>
        public virtual extern event _DIOEvents_IOCompleteEventEventHandler IOCompleteEvent;
        public virtual extern event _DIOEvents_IOQueueEventEventHandler IOQueueEvent;
        public virtual extern event _DIOEvents_IOPeriodicEventEventHandler IOPeriodicEvent;
    }
}
