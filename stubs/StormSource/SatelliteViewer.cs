// Stand-in for the StormSource GPS library: SatelliteViewer, here a plain control keeping its receiver
// and bearing. Given a receiver with no SynchronizingObject, its form (or itself) becomes that
// receiver's SynchronizingObject, so the receiver's events reach the window's thread.
using System.Windows.Forms;

namespace StormSource.Gps.Controls
{
    public class SatelliteViewer : Control
    {
        Receiver receiver;

        public Receiver Receiver
        {
            get { return receiver; }
            set
            {
                receiver = value;
                if (value != null && value.SynchronizingObject == null) value.SynchronizingObject = (Control)FindForm() ?? this;
            }
        }

        public double Bearing { get; set; }
    }
}
