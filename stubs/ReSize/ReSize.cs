// Stand-in for the LarcomAndYoung.Windows.Forms.ReSize component: when its host container resizes it
// scales every child control (position, size, font) from the host's initial size, raising PreResize
// for each control first so the form can change or skip the new values.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace LarcomAndYoung.Windows.Forms
{
    public delegate void PreResizeEventHandler(string ControlName, string ControlType, ref int NewTop, ref int NewLeft,
        ref int NewWidth, ref int NewHeight, ref float NewFontSize, ref bool IgnoreControl, Control CurrentControl);

    public class ReSize : Component
    {
        // Bounds and font size of each control at the initial host size.
        private readonly Dictionary<Control, RectangleF> bounds = new Dictionary<Control, RectangleF>();
        private readonly Dictionary<Control, float> fonts = new Dictionary<Control, float>();
        private Control host;

        public ReSize() { }
        public ReSize(IContainer container) { container?.Add(this); }

        public event PreResizeEventHandler PreResize;

        public object About { get; set; }
        public object Tag { get; set; }
        public bool Enabled { get; set; } = true;
        public bool AutoCenterFormOnLoad { get; set; }
        public double InitialHostContainerWidth { get; set; }
        public double InitialHostContainerHeight { get; set; }

        public Control HostContainer
        {
            get { return host; }
            set
            {
                if (host != null) { host.Resize -= HostResize; if (host is Form f0) f0.Load -= HostLoad; }
                host = value;
                if (host != null) { host.Resize += HostResize; if (host is Form f1) f1.Load += HostLoad; }
            }
        }

        private void HostLoad(object sender, EventArgs e)
        {
            if (!AutoCenterFormOnLoad) return;
            var f = (Form)sender;
            var area = Screen.FromControl(f).WorkingArea;
            f.Location = new Point(area.Left + (area.Width - f.Width) / 2, area.Top + (area.Height - f.Height) / 2);
        }

        private void HostResize(object sender, EventArgs e)
        {
            if (!Enabled || InitialHostContainerWidth <= 0 || InitialHostContainerHeight <= 0) return;
            Size cs = host.ClientSize;
            if (cs.Width <= 0 || cs.Height <= 0) return; // minimised: keep the last layout
            double rx = cs.Width / InitialHostContainerWidth, ry = cs.Height / InitialHostContainerHeight;
            host.SuspendLayout();
            try { Scale(host, rx, ry); }
            finally { host.ResumeLayout(); }
        }

        private void Scale(Control parent, double rx, double ry)
        {
            foreach (Control c in parent.Controls)
            {
                if (!bounds.ContainsKey(c))
                {
                    // First seen: its current bounds are taken as those at the initial host size.
                    bounds[c] = new RectangleF(c.Left, c.Top, c.Width, c.Height);
                    fonts[c] = c.Font.Size;
                }
                RectangleF b = bounds[c];
                int top = (int)Math.Round(b.Top * ry), left = (int)Math.Round(b.Left * rx);
                int width = (int)Math.Round(b.Width * rx), height = (int)Math.Round(b.Height * ry);
                float size = (float)(fonts[c] * Math.Min(rx, ry));
                bool ignore = false;
                PreResize?.Invoke(c.Name, c.GetType().Name, ref top, ref left, ref width, ref height, ref size, ref ignore, c);
                if (ignore) continue;
                c.SetBounds(left, top, width, height);
                if (size > 0 && Math.Abs(c.Font.Size - size) > 0.01f) c.Font = new Font(c.Font.FontFamily, size, c.Font.Style);
                if (c.Controls.Count > 0) Scale(c, rx, ry);
            }
        }
    }
}
