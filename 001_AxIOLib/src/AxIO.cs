using IOLib;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxIOLib
{
    /// <summary>
    /// AxIO: the serial-port control "IO" on a form. AxHost cannot make a window under Mono, so this is
    /// a plain Control keeping what the callers use. The control itself is made through CreateObject
    /// with its ProgId; its events go to an AxIOEventMulticaster and are raised on the thread of the
    /// window that holds this control, as an ActiveX control's are.
    /// </summary>
    public class AxIO : Control, ISupportInitialize
    {
        /// <summary>ProgId of the IO control.</summary>
        public const string ProgId = "IOLib.IO";

        private IIoPort ocx;
        private AxIOEventMulticaster eventMulticaster;
        private AxHost.State ocxState;
        private int statusEventInterval;

        public event _DIOEvents_IOStatusEventEventHandler IOStatusEvent;
        public event _DIOEvents_IOCompleteEventEventHandler IOCompleteEvent;
        public event _DIOEvents_IOQueueEventEventHandler IOQueueEvent;
        public event EventHandler IOPeriodicEvent;

        /// <summary>Saved state of the control from the designer's resources (may be Nothing).</summary>
        public AxHost.State OcxState
        {
            get { return ocxState; }
            set { ocxState = value; }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>The IO control, made on first use, with its events joined to the multicaster.</summary>
        private IIoPort Ocx
        {
            get
            {
                if (ocx == null)
                {
                    IIoPort made = (IIoPort)Microsoft.VisualBasic.Interaction.CreateObject(ProgId, "");
                    eventMulticaster = new AxIOEventMulticaster(this);
                    _DIOEvents_Event events = (_DIOEvents_Event)made;
                    events.IOStatusEvent += (s, st) => OnHolderThread(() => eventMulticaster.IOStatusEvent(s, st));
                    events.IOCompleteEvent += (t, id, r) => OnHolderThread(() => eventMulticaster.IOCompleteEvent(t, id, r));
                    events.IOQueueEvent += (i, o) => OnHolderThread(() => eventMulticaster.IOQueueEvent(i, o));
                    events.IOPeriodicEvent += () => OnHolderThread(() => eventMulticaster.IOPeriodicEvent());
                    ocx = made;
                }
                return ocx;
            }
        }

        /// <summary>
        /// Runs an event on the thread of the nearest window (this control or a parent) that has a
        /// handle, through BeginInvoke; with no window yet it runs on the caller's thread.
        /// </summary>
        private void OnHolderThread(MethodInvoker raise)
        {
            Control holder = this;
            while (holder != null && !holder.IsHandleCreated)
            {
                holder = holder.Parent;
            }
            if (holder != null && holder.InvokeRequired)
            {
                try
                {
                    holder.BeginInvoke(raise);
                }
                catch (InvalidOperationException)
                {
                    // the window went away meanwhile
                }
            }
            else
            {
                raise();
            }
        }

        public virtual int Open(string portName, string setup)
        {
            return Ocx.Open(portName, setup);
        }

        public virtual int Close()
        {
            return Ocx.Close();
        }

        public virtual int WriteData(string data, int length)
        {
            return Ocx.WriteData(data, length);
        }

        public virtual string ReadTil(string endStr, int endStrLen, int timeOut, int abortLen)
        {
            return Ocx.ReadTil(endStr, endStrLen, timeOut, abortLen);
        }

        public virtual string ReadData(int length)
        {
            return Ocx.ReadData(length);
        }

        public virtual int SerialGetPortDefaults(string portName)
        {
            return Ocx.SerialGetPortDefaults(portName);
        }

        public virtual int SerialSetPortDefaults(string portName, string setup, int mode)
        {
            return Ocx.SerialSetPortDefaults(portName, setup, mode);
        }

        /// <summary>A property of the control that IIoPort does not declare, so it is set late-bound.</summary>
        public virtual int StatusEventInterval
        {
            get { return statusEventInterval; }
            set
            {
                Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateSet(Ocx, null, "StatusEventInterval", new object[] { value }, null, null);
                statusEventInterval = value;
            }
        }

        internal void RaiseOnIOStatusEvent(object sender, _DIOEvents_IOStatusEventEvent e)
        {
            IOStatusEvent?.Invoke(sender, e);
        }

        internal void RaiseOnIOCompleteEvent(object sender, _DIOEvents_IOCompleteEventEvent e)
        {
            IOCompleteEvent?.Invoke(sender, e);
        }

        internal void RaiseOnIOQueueEvent(object sender, _DIOEvents_IOQueueEventEvent e)
        {
            IOQueueEvent?.Invoke(sender, e);
        }

        internal void RaiseOnIOPeriodicEvent(object sender, EventArgs e)
        {
            IOPeriodicEvent?.Invoke(sender, e);
        }

        /// <summary>Closes the port with the control, as releasing the ActiveX control does.</summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && ocx != null)
            {
                ocx.Close();
            }
            base.Dispose(disposing);
        }
    }
}
