/*
 * Declares a .NET view of an external COM I/O control: IIoPort carries the calls a client makes
 * into the control, and _DIOEvents with the four delegates describes the callbacks it makes back.
 * Both interfaces are InterfaceIsIDispatch, so every call goes through IDispatch::Invoke with the
 * DispId shown, and the runtime supplies the method bodies. Strings cross as BSTRs and object
 * parameters as VARIANTs. The declarations hold no fields, so any state, such as an open port, is
 * kept by the COM object behind the interface.
 */
namespace IOLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid lets a COM object be cast to IIoPort, and FHidden marks it as an
    /// interface that type browsers should not list. Because calls are dispatched by DispId,
    /// renaming or reordering members here changes nothing at run time, but editing a DispId sends
    /// the call to a different control method.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden), Guid("9F3B4DE2-AA29-11D1-A3D9-FDA4E35D1D25"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IIoPort
    {
        /// <summary>
        /// OpenIO and Open at DispId 16 take the same PortName and Setup BSTR pair, and CloseIO
        /// pairs with Close the same way, yet each is a separate dispatch entry.
        /// </summary>
        [DispId(14), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int OpenIO([MarshalAs(UnmanagedType.BStr)] string PortName, [MarshalAs(UnmanagedType.BStr)] string Setup);
        [DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int CloseIO();
        [DispId(16), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Open([MarshalAs(UnmanagedType.BStr)] string PortName, [MarshalAs(UnmanagedType.BStr)] string Setup);
        [DispId(17), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Close();
        /// <summary>
        /// A BSTR carries its own length, so a string with embedded zero characters reaches the
        /// control whole instead of being cut at the first zero.
        /// </summary>
        [DispId(18), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int WriteString([MarshalAs(UnmanagedType.BStr)] string Data);
        /// <summary>
        /// The marshaler copies the returned BSTR into a managed string and frees it; a null BSTR
        /// comes back as null, not as an empty string.
        /// </summary>
        [DispId(19), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ReadString(int Length);
        [DispId(20), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int WriteByte(int Byte);
        [DispId(21), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int ReadByte();
        /// <summary>
        /// SetTimeOuts at DispId 52 takes a base time and a multiplier, where this call takes a
        /// single value.
        /// </summary>
        [DispId(22), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SetTimeOut(int TimeOut);
        [DispId(23), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SetHandshaking(int HSType);
        /// <summary>
        /// A Length is sent alongside the BSTR, and nothing here checks it against the string's own
        /// length.
        /// </summary>
        [DispId(24), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int WriteData([MarshalAs(UnmanagedType.BStr)] string Data, int Length);
        [DispId(25), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ListPorts(int Index, int Type);
        /// <summary>
        /// This and the following sixteen members, DispIds 26 to 42, share the shape int Name(int
        /// Value). Each is its own Invoke round trip.
        /// </summary>
        [DispId(26), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialCTSFlow(int Value);
        [DispId(27), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialDSRFlow(int Value);
        [DispId(28), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialDTRControl(int Value);
        [DispId(29), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialDSRSensitivity(int Value);
        [DispId(30), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialTxContinueOnXoff(int Value);
        [DispId(31), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialOutX(int Value);
        [DispId(32), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialInX(int Value);
        [DispId(33), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialErrorReplacment(int Value);
        [DispId(34), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialNullStripping(int Value);
        [DispId(35), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialRTSControl(int Value);
        [DispId(36), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialAbortOnError(int Value);
        [DispId(37), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialXonLimit(int Value);
        [DispId(38), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialXoffLimit(int Value);
        /// <summary>
        /// Characters such as the Xon and Xoff characters are passed as int, so the caller supplies
        /// the numeric code, for example 17 for the character whose code is 17, not a char.
        /// </summary>
        [DispId(39), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialXonCharacter(int Value);
        [DispId(40), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialXoffCharacter(int Value);
        [DispId(41), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialErrorCharacter(int Value);
        [DispId(42), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialEndCharacter(int Value);
        [DispId(43), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int NumberRetries(int Retries);
        /// <summary>
        /// ReadData has the same signature as ReadString but a different DispId, so the two reach
        /// different control methods.
        /// </summary>
        [DispId(44), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ReadData(int Length);
        [DispId(45), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int BytesRead();
        [DispId(46), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetPortHandle();
        [DispId(47), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SetBufferSize(int InSize, int OutSize);
        /// <summary>
        /// Sleep and AboutBox are the only IIoPort methods returning void, so neither reports a
        /// status; Wait at DispId 53 also takes milliseconds but returns an int.
        /// </summary>
        [DispId(48), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Sleep(int Milliseconds);
        /// <summary>
        /// Address is a signed 16-bit short, so addresses above 32767 need an unchecked cast:
        /// 0x8000 becomes -32768 and 0xFFFF becomes -1.
        /// </summary>
        [DispId(49), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int ReadPortByte(short Address);
        /// <summary>
        /// Data is also a short, so any byte value from 0 to 255 fits without a cast, while the
        /// address follows the same signed rule as ReadPortByte.
        /// </summary>
        [DispId(50), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Out(short Address, short Data);
        /// <summary>
        /// OpenEx takes the PortName and Setup pair of Open plus two extra ints, Mode and Extra.
        /// </summary>
        [DispId(51), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int OpenEx([MarshalAs(UnmanagedType.BStr)] string PortName, [MarshalAs(UnmanagedType.BStr)] string Setup, int Mode, int Extra);
        [DispId(52), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SetTimeOuts(int BaseTime, int Multiplier);
        [DispId(53), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Wait(int TimeInMS);
        [DispId(54), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialPortSetupDialog([MarshalAs(UnmanagedType.BStr)] string PortName);
        /// <summary>
        /// SerialGetPortDefaults at DispId 56 takes only the port name and returns an int, while
        /// this call also takes a setup string and a mode.
        /// </summary>
        [DispId(55), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialSetPortDefaults([MarshalAs(UnmanagedType.BStr)] string PortName, [MarshalAs(UnmanagedType.BStr)] string Setup, int Mode);
        [DispId(56), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialGetPortDefaults([MarshalAs(UnmanagedType.BStr)] string PortName);
        /// <summary>
        /// UnmanagedType.Struct on object marshals it as a VARIANT both ways, so Data may hold a
        /// string, number or array, and the returned object's runtime type depends on what the
        /// control puts in the VARIANT, so callers have to type-check it.
        /// </summary>
        [DispId(57), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object IOData([MarshalAs(UnmanagedType.Struct)] object Data, int Mode, int Extra);
        [DispId(58), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int CancelIO(int BufferFlags);
        [DispId(59), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialBreak(int BreakMode);
        /// <summary>
        /// Buffer goes by value, so the marshaler does not copy changes back into the caller's
        /// string; data the control produces arrives only through the returned BSTR.
        /// </summary>
        [DispId(60), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string DeviceControl(int Command, int Data, [MarshalAs(UnmanagedType.BStr)] string Buffer);
        [DispId(61), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int InitPrinter(int Code);
        [DispId(62), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int WaitForOutputDone(int TimeOut);
        [DispId(63), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SerialSetBaud(int BaudRate);
        [DispId(64), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetInfoString(int InfoID);
        [DispId(65), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetInfoInt(int InfoID);
        /// <summary>
        /// EndStr is sent with a separate EndStrLen, plus TimeOut and AbortLen, and the result
        /// returns as a BSTR, as with ReadString.
        /// </summary>
        [DispId(66), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ReadTil([MarshalAs(UnmanagedType.BStr)] string EndStr, int EndStrLen, int TimeOut, int AbortLen);
        /// <summary>
        /// Data is a VARIANT passed by value; a managed byte[] placed in it is marshaled as a
        /// SAFEARRAY of unsigned bytes. ReadBytes below differs by taking its VARIANT by reference.
        /// </summary>
        [DispId(67), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int WriteBytes([MarshalAs(UnmanagedType.Struct)] object Data);
        /// <summary>
        /// Data is passed by reference as a VARIANT, so the bytes the control reads come back in it;
        /// the int result is the only value returned directly.
        /// </summary>
        [DispId(68), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int ReadBytes([MarshalAs(UnmanagedType.Struct)] ref object Data, int Length);
        /// <summary>
        /// -552 is the standard OLE dispatch id for a control's about box, outside the 14 to 68 run
        /// used by the other members.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AboutBox();
    }

    /// <summary>
    /// Its four methods match the four delegates below parameter for parameter, DispIds 1 to 4, so
    /// a managed sink implementing this interface can forward each call to the delegate of the same
    /// name.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable), Guid("9F3B4DE3-AA29-11D1-A3D9-FDA4E35D1D25"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DIOEvents
    {
        /// <summary>
        /// Every event method returns void, so the control gets no value back from whatever handles
        /// the call.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void IOStatusEvent(int StatusType, int IOStatus);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void IOCompleteEvent(int JobType, int JobId, int JobResult);
        /// <summary>
        /// Both queue counts arrive as plain ints in the order input, then output.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        void IOQueueEvent(int NumCharsInputQue, int NumCharsOutputQue);
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void IOPeriodicEvent();
    }

    /// <summary>
    /// ComVisible(false) keeps the delegates out of any exported type library, so only managed code
    /// subscribes with them.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DIOEvents_IOCompleteEventEventHandler(int JobType, int JobId, int JobResult);

    /// <summary>
    /// Takes no arguments, matching IOPeriodicEvent at DispId 4.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DIOEvents_IOPeriodicEventEventHandler();

    /// <summary>
    /// Parameter order must stay input count, then output count, to line up with IOQueueEvent.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DIOEvents_IOQueueEventEventHandler(int NumCharsInputQue, int NumCharsOutputQue);

    /// <summary>
    /// Matches IOStatusEvent at DispId 1: StatusType first, then IOStatus.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DIOEvents_IOStatusEventEventHandler(int StatusType, int IOStatus);
}
