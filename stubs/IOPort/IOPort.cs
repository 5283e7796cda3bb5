// Stand-in for the IO serial-port ActiveX control (coclass IOLib.IO, reached by AxIOLib.AxIO through
// CreateObject and its ProgId). A port "COMn" or "COMn:" is a raw TCP byte stream to the host:port
// held in the environment variable WHALETRACK_COMn; a port without that setting fails to open.
// Characters travel as single bytes (Latin-1). Only the members the program calls do any work.
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using IOLib;

namespace IOPort
{
    [ProgId("IOLib.IO")]
    [ClassInterface(ClassInterfaceType.None)]
    public class IOControl : IO
    {
        static readonly Encoding Bytes = Encoding.GetEncoding(28591);
        static readonly Dictionary<string, string> PortDefaults = new Dictionary<string, string>();

        TcpClient client;
        NetworkStream stream;
        readonly StringBuilder input = new StringBuilder();
        Timer statusTimer;
        int statusInterval;

        public event _DIOEvents_IOStatusEventEventHandler IOStatusEvent;
        public event _DIOEvents_IOCompleteEventEventHandler IOCompleteEvent;
        public event _DIOEvents_IOQueueEventEventHandler IOQueueEvent;
        public event _DIOEvents_IOPeriodicEventEventHandler IOPeriodicEvent;

        static string PortKey(string portName)
        {
            return (portName ?? "").Trim().TrimEnd(':').ToUpperInvariant();
        }

        /// <summary>Connects to WHALETRACK_COMn; 1 when connected, 0 when the port has no setting or the connection fails.</summary>
        public int Open(string PortName, string Setup)
        {
            Close();
            string target = Environment.GetEnvironmentVariable("WHALETRACK_" + PortKey(PortName));
            if (string.IsNullOrEmpty(target) || target.LastIndexOf(':') < 1) return 0;
            int colon = target.LastIndexOf(':');
            TcpClient c = new TcpClient();
            try
            {
                c.Connect(target.Substring(0, colon), int.Parse(target.Substring(colon + 1)));
            }
            catch (Exception)
            {
                c.Close();
                return 0;
            }
            lock (input)
            {
                client = c;
                stream = c.GetStream();
                input.Length = 0;
            }
            Thread reader = new Thread(() => Receive(c)) { IsBackground = true, Name = "IO " + PortKey(PortName) };
            reader.Start();
            return 1;
        }

        /// <summary>Takes in what the port sends; each arrival raises IOQueueEvent with the count waiting.</summary>
        void Receive(TcpClient c)
        {
            byte[] buf = new byte[4096];
            try
            {
                NetworkStream s = c.GetStream();
                int n;
                while ((n = s.Read(buf, 0, buf.Length)) > 0)
                {
                    int waiting;
                    lock (input)
                    {
                        if (client != c) return;
                        input.Append(Bytes.GetString(buf, 0, n));
                        waiting = input.Length;
                        Monitor.PulseAll(input);
                    }
                    IOQueueEvent?.Invoke(waiting, 0);
                }
            }
            catch (Exception)
            {
                // the port was closed under the reader
            }
        }

        public int Close()
        {
            lock (input)
            {
                if (client == null) return 0;
                client.Close();
                client = null;
                stream = null;
                input.Length = 0;
                Monitor.PulseAll(input);
                return 1;
            }
        }

        public int WriteData(string Data, int Length)
        {
            NetworkStream s = stream;
            if (s == null || Data == null) return 0;
            byte[] b = Bytes.GetBytes(Data.Substring(0, Math.Min(Math.Max(Length, 0), Data.Length)));
            s.Write(b, 0, b.Length);
            return b.Length;
        }

        /// <summary>What is waiting, at most Length characters, without waiting for more.</summary>
        public string ReadData(int Length)
        {
            lock (input)
            {
                return Take(Math.Min(Math.Max(Length, 0), input.Length));
            }
        }

        /// <summary>
        /// Waits up to TimeOut ms for the first EndStrLen characters of EndStr and returns what came up to and
        /// including them; stops early with AbortLen characters; at the timeout returns what came before it.
        /// </summary>
        public string ReadTil(string EndStr, int EndStrLen, int TimeOut, int AbortLen)
        {
            string end = (EndStr ?? "").Substring(0, Math.Min(Math.Max(EndStrLen, 0), (EndStr ?? "").Length));
            DateTime until = DateTime.UtcNow.AddMilliseconds(TimeOut);
            lock (input)
            {
                while (true)
                {
                    int at = end.Length == 0 ? -1 : input.ToString().IndexOf(end, StringComparison.Ordinal);
                    if (at >= 0 && (AbortLen <= 0 || at + end.Length <= AbortLen)) return Take(at + end.Length);
                    if (AbortLen > 0 && input.Length >= AbortLen) return Take(AbortLen);
                    int left = (int)(until - DateTime.UtcNow).TotalMilliseconds;
                    if (left <= 0 || client == null) return Take(input.Length);
                    Monitor.Wait(input, left);
                }
            }
        }

        string Take(int count)
        {
            string s = input.ToString(0, count);
            input.Remove(0, count);
            return s;
        }

        /// <summary>Keeps a port's default setup string (over TCP the line settings have no effect).</summary>
        public int SerialSetPortDefaults(string PortName, string Setup, int Mode)
        {
            lock (PortDefaults) PortDefaults[PortKey(PortName)] = Setup ?? "";
            return 1;
        }

        /// <summary>1 when defaults were kept for the port, otherwise 0.</summary>
        public int SerialGetPortDefaults(string PortName)
        {
            lock (PortDefaults) return PortDefaults.ContainsKey(PortKey(PortName)) ? 1 : 0;
        }

        /// <summary>
        /// The control's status interval in ms (not part of IIoPort). While it is above 0 and the port
        /// is open, IOQueueEvent fires again each interval as long as characters are waiting.
        /// </summary>
        public int StatusEventInterval
        {
            get { return statusInterval; }
            set
            {
                statusInterval = value;
                statusTimer?.Dispose();
                statusTimer = value > 0 ? new Timer(_ => QueueTick(), null, value, value) : null;
            }
        }

        void QueueTick()
        {
            int waiting;
            lock (input) waiting = client == null ? 0 : input.Length;
            if (waiting > 0) IOQueueEvent?.Invoke(waiting, 0);
        }

        // Members of the control that WhaleTrack never calls.
        int IIoPort.OpenIO(string PortName, string Setup) { throw new NotSupportedException(); }
        int IIoPort.CloseIO() { throw new NotSupportedException(); }
        int IIoPort.WriteString(string Data) { throw new NotSupportedException(); }
        string IIoPort.ReadString(int Length) { throw new NotSupportedException(); }
        int IIoPort.WriteByte(int Byte) { throw new NotSupportedException(); }
        int IIoPort.ReadByte() { throw new NotSupportedException(); }
        int IIoPort.SetTimeOut(int TimeOut) { throw new NotSupportedException(); }
        int IIoPort.SetHandshaking(int HSType) { throw new NotSupportedException(); }
        string IIoPort.ListPorts(int Index, int Type) { throw new NotSupportedException(); }
        int IIoPort.SerialCTSFlow(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialDSRFlow(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialDTRControl(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialDSRSensitivity(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialTxContinueOnXoff(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialOutX(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialInX(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialErrorReplacment(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialNullStripping(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialRTSControl(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialAbortOnError(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialXonLimit(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialXoffLimit(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialXonCharacter(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialXoffCharacter(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialErrorCharacter(int Value) { throw new NotSupportedException(); }
        int IIoPort.SerialEndCharacter(int Value) { throw new NotSupportedException(); }
        int IIoPort.NumberRetries(int Retries) { throw new NotSupportedException(); }
        int IIoPort.BytesRead() { throw new NotSupportedException(); }
        int IIoPort.GetPortHandle() { throw new NotSupportedException(); }
        int IIoPort.SetBufferSize(int InSize, int OutSize) { throw new NotSupportedException(); }
        void IIoPort.Sleep(int Milliseconds) { throw new NotSupportedException(); }
        int IIoPort.ReadPortByte(short Address) { throw new NotSupportedException(); }
        int IIoPort.Out(short Address, short Data) { throw new NotSupportedException(); }
        int IIoPort.OpenEx(string PortName, string Setup, int Mode, int Extra) { throw new NotSupportedException(); }
        int IIoPort.SetTimeOuts(int BaseTime, int Multiplier) { throw new NotSupportedException(); }
        int IIoPort.Wait(int TimeInMS) { throw new NotSupportedException(); }
        int IIoPort.SerialPortSetupDialog(string PortName) { throw new NotSupportedException(); }
        object IIoPort.IOData(object Data, int Mode, int Extra) { throw new NotSupportedException(); }
        int IIoPort.CancelIO(int BufferFlags) { throw new NotSupportedException(); }
        int IIoPort.SerialBreak(int BreakMode) { throw new NotSupportedException(); }
        string IIoPort.DeviceControl(int Command, int Data, string Buffer) { throw new NotSupportedException(); }
        int IIoPort.InitPrinter(int Code) { throw new NotSupportedException(); }
        int IIoPort.WaitForOutputDone(int TimeOut) { throw new NotSupportedException(); }
        int IIoPort.SerialSetBaud(int BaudRate) { throw new NotSupportedException(); }
        string IIoPort.GetInfoString(int InfoID) { throw new NotSupportedException(); }
        int IIoPort.GetInfoInt(int InfoID) { throw new NotSupportedException(); }
        int IIoPort.WriteBytes(object Data) { throw new NotSupportedException(); }
        int IIoPort.ReadBytes(ref object Data, int Length) { throw new NotSupportedException(); }
        void IIoPort.AboutBox() { throw new NotSupportedException(); }
    }
}
