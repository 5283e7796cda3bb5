// Stand-in for AxMapWinGIS.AxMap, the .NET wrapper of the MapWinGIS ActiveX map control, and its event
// argument classes. Here it is a plain Control (Mono has no ActiveX): it keeps shapefile layers,
// drawings, labels, the view extents and the cursor mode, converts pixels to map units, zooms and pans,
// paints plainly, and SnapShot renders the map into a MapWinGIS.Image.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using MapWinGIS;

namespace AxMapWinGIS
{
    public class _DMapEvents_MouseDownEvent
    {
        public short button, shift;
        public int x, y;
        public _DMapEvents_MouseDownEvent(short button, short shift, int x, int y)
        { this.button = button; this.shift = shift; this.x = x; this.y = y; }
    }

    public class _DMapEvents_MouseUpEvent
    {
        public short button, shift;
        public int x, y;
        public _DMapEvents_MouseUpEvent(short button, short shift, int x, int y)
        { this.button = button; this.shift = shift; this.x = x; this.y = y; }
    }

    public class _DMapEvents_SelectBoxFinalEvent
    {
        public int left, right, bottom, top;
        public _DMapEvents_SelectBoxFinalEvent(int left, int right, int bottom, int top)
        { this.left = left; this.right = right; this.bottom = bottom; this.top = top; }
    }

    public delegate void _DMapEvents_MouseDownEventHandler(object sender, _DMapEvents_MouseDownEvent e);
    public delegate void _DMapEvents_MouseUpEventHandler(object sender, _DMapEvents_MouseUpEvent e);
    public delegate void _DMapEvents_SelectBoxFinalEventHandler(object sender, _DMapEvents_SelectBoxFinalEvent e);

    /// <summary>Gives a property indexed by a handle, so VB can write Map.ShapeLayerLineColor(h) = c.</summary>
    public sealed class AxMapIndexedProperty<T>
    {
        readonly Func<int, T> get; readonly Action<int, T> set;
        internal AxMapIndexedProperty(Func<int, T> get, Action<int, T> set) { this.get = get; this.set = set; }
        public T this[int Handle] { get => get(Handle); set => set(Handle, value); }
    }

    public class AxMap : Control, ISupportInitialize
    {
        /// <summary>Settings of one layer or drawing, found by its handle.</summary>
        class Layer
        {
            public Shapefile Shapes;             // Nothing for a drawing
            public bool Visible = true;
            public Color LineColor = Color.Black, FillColor = Color.LightGray;
            public Color[] ShapeFill;           // per shape, from ApplyLegendColors
            public float PointSize = 3;
            public bool UserPoint, Dotted;
            public Bitmap PointImage;
            public readonly List<Item> Items = new List<Item>();
        }

        /// <summary>A drawn point, line or circle in map units; Size is in pixels.</summary>
        struct Item
        {
            public int Kind;                     // 0 point, 1 line, 2 circle
            public double X1, Y1, X2, Y2;
            public float Size;
            public Color Color;
            public bool Fill;
        }

        struct MapLabel
        {
            public int Handle;
            public string Text;
            public Color Color;
            public double X, Y;
            public tkHJustification Justify;
        }

        readonly object sync = new object();
        readonly List<int> layerOrder = new List<int>();
        readonly Dictionary<int, Layer> objects = new Dictionary<int, Layer>();
        readonly List<int> drawings = new List<int>();
        readonly List<MapLabel> labels = new List<MapLabel>();
        int nextHandle, currentDrawing = -1;
        double rx0 = -180, ry0 = -90, rx1 = 180, ry1 = 90;   // the bounds asked for
        bool extentsSet;
        System.Drawing.Point dragStart;
        bool dragging;

        public event _DMapEvents_MouseDownEventHandler MouseDownEvent;
        public event _DMapEvents_MouseUpEventHandler MouseUpEvent;
        public event _DMapEvents_SelectBoxFinalEventHandler SelectBoxFinal;

        public AxMap()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            BackColor = Color.White;
            ShapeLayerLineColor = new AxMapIndexedProperty<uint>(h => ToOle(Get(h)?.LineColor ?? Color.Black), (h, v) => Set(h, l => l.LineColor = FromOle(v)));
            ShapeLayerFillColor = new AxMapIndexedProperty<uint>(h => ToOle(Get(h)?.FillColor ?? Color.Black), (h, v) => Set(h, l => { l.FillColor = FromOle(v); l.ShapeFill = null; }));
            LayerHandle = new AxMapIndexedProperty<int>(get_LayerHandle, (i, v) => { });
        }

        // ---- designer ----
        public AxHost.State OcxState { get; set; }
        public void BeginInit() { }
        public void EndInit() { }

        // ---- plain settings ----
        public string SerialNumber { get; set; }
        public tkCursorMode CursorMode { get; set; } = tkCursorMode.cmZoomIn;
        public bool SendMouseDown { get; set; }
        public bool SendMouseUp { get; set; }
        public double ZoomPercent { get; set; } = 0.3;
        /// <summary>The map background; like an OLE colour it has no transparency, so alpha is dropped.</summary>
        public Color CtlBackColor { get => BackColor; set { BackColor = Color.FromArgb(255, value); Redraw(); } }

        public AxMapIndexedProperty<uint> ShapeLayerLineColor { get; }
        public AxMapIndexedProperty<uint> ShapeLayerFillColor { get; }
        public AxMapIndexedProperty<int> LayerHandle { get; }

        public void set_ShapeLayerLineColor(int LayerHandle, uint pVal) => ShapeLayerLineColor[LayerHandle] = pVal;
        public void set_ShapeLayerFillColor(int LayerHandle, uint pVal) => ShapeLayerFillColor[LayerHandle] = pVal;
        public void set_ShapeLayerPointSize(int LayerHandle, float pVal) => Set(LayerHandle, l => l.PointSize = pVal);
        /// <summary>
        /// Every point type other than ptUserDefined is drawn as a filled square here, whereas
        /// MapWinGIS draws its other types, such as circles, diamonds and triangles, in their own
        /// shapes.
        /// </summary>
        public void set_ShapeLayerPointType(int LayerHandle, tkPointType pVal) => Set(LayerHandle, l => l.UserPoint = pVal == tkPointType.ptUserDefined);
        public void set_UDPointType(int LayerHandle, object pVal) =>
            Set(LayerHandle, l => l.PointImage = (pVal as MapWinGIS.Image)?.Picture);
        /// <summary>
        /// The Shape argument is ignored, so the dotted or solid style is set for the whole layer,
        /// whereas MapWinGIS sets a stipple for the one shape given.
        /// </summary>
        public void set_ShapeLineStipple(int LayerHandle, int Shape, tkLineStipple pVal) => Set(LayerHandle, l => l.Dotted = pVal == tkLineStipple.lsDotted);

        /// <summary>The handle of the layer at position LayerPosition, or -1 when there is none.</summary>
        public int get_LayerHandle(int LayerPosition)
        {
            lock (sync) return LayerPosition >= 0 && LayerPosition < layerOrder.Count ? layerOrder[LayerPosition] : -1;
        }

        // ---- extents and coordinates ----
        /// <summary>The visible map area: the bounds last set, widened to the control's shape.</summary>
        public MapWinGIS.Extents Extents
        {
            get { var e = new MapWinGIS.Extents(); e.SetBounds(xMin, yMin, 0, xMax, yMax, 0); return e; }
            set
            {
                if (value == null) return;
                SetView(value.xMin, value.yMin, value.xMax, value.yMax);
                extentsSet = true;
            }
        }

        void SetView(double x0, double y0, double x1, double y1)
        {
            if (x1 - x0 <= 0) { x0 -= 0.5; x1 += 0.5; }
            if (y1 - y0 <= 0) { y0 -= 0.5; y1 += 0.5; }
            rx0 = x0; ry0 = y0; rx1 = x1; ry1 = y1;
            Redraw();
        }

        // The visible bounds: those asked for, widened about their centre to the control's shape.
        double UnitsPerPixel => Math.Max((rx1 - rx0) / Math.Max(1, Width), (ry1 - ry0) / Math.Max(1, Height));
        double xMin => (rx0 + rx1) / 2 - UnitsPerPixel * Math.Max(1, Width) / 2;
        double xMax => (rx0 + rx1) / 2 + UnitsPerPixel * Math.Max(1, Width) / 2;
        double yMin => (ry0 + ry1) / 2 - UnitsPerPixel * Math.Max(1, Height) / 2;
        double yMax => (ry0 + ry1) / 2 + UnitsPerPixel * Math.Max(1, Height) / 2;

        public void PixelToProj(double pixelX, double pixelY, ref double projX, ref double projY)
        {
            projX = xMin + pixelX * UnitsPerPixel;
            projY = yMax - pixelY * UnitsPerPixel;
        }

        void ProjToPixel(double projX, double projY, ref double pixelX, ref double pixelY)
        {
            pixelX = (projX - xMin) / UnitsPerPixel;
            pixelY = (yMax - projY) / UnitsPerPixel;
        }

        /// <summary>Shrinks the view by Percent (0.3 = 30 %) about its centre.</summary>
        public void ZoomIn(double Percent) => ZoomAbout((xMin + xMax) / 2, (yMin + yMax) / 2, 1 - Percent);

        public void ZoomOut(double Percent) => ZoomAbout((xMin + xMax) / 2, (yMin + yMax) / 2, 1 + Percent);

        void ZoomAbout(double cx, double cy, double factor)
        {
            if (factor <= 0) return;
            double hw = (xMax - xMin) * factor / 2, hh = (yMax - yMin) * factor / 2;
            SetView(cx - hw, cy - hh, cx + hw, cy + hh);
            extentsSet = true;
        }

        // ---- layers ----
        public int AddLayer(object Object, bool Visible)
        {
            // Only a Shapefile becomes a layer here, and any other object, a MapWinGIS Image
            // included, gives -1, whereas MapWinGIS also adds image layers.
            if (!(Object is Shapefile sf)) return -1;
            int h;
            lock (sync)
            {
                h = nextHandle++;
                objects[h] = new Layer { Shapes = sf, Visible = Visible };
                layerOrder.Add(h);
            }
            if (!extentsSet && sf.NumShapes > 0)
            {
                var e = sf.Extents;
                SetView(e.xMin, e.yMin, e.xMax, e.yMax);
                extentsSet = true;
            }
            Redraw();
            return h;
        }

        public void RemoveAllLayers()
        {
            lock (sync)
            {
                foreach (int h in layerOrder) objects.Remove(h);
                labels.RemoveAll(l => layerOrder.Contains(l.Handle));
                layerOrder.Clear();
            }
            Redraw();
        }

        /// <summary>Colours each shape of the scheme's layer by its value in the scheme's field,
        /// blending StartColor to EndColor across the break that holds the value.</summary>
        public void ApplyLegendColors(object Legend)
        {
            if (!(Legend is ShapefileColorScheme scheme)) return;
            lock (sync)
            {
                var l = Get(scheme.LayerHandle);
                if (l?.Shapes == null) return;
                var fills = new Color[l.Shapes.NumShapes];
                for (int i = 0; i < fills.Length; i++)
                {
                    fills[i] = l.FillColor;
                    double v;
                    try { v = Convert.ToDouble(l.Shapes.CellValue(scheme.FieldIndex, i)); }
                    catch (Exception) { continue; }
                    foreach (var b in scheme.Breaks)
                    {
                        double lo = Math.Min(b.StartValue, b.EndValue), hi = Math.Max(b.StartValue, b.EndValue);
                        if (v < lo || v > hi) continue;
                        double t = b.EndValue == b.StartValue ? 0 : (v - b.StartValue) / (b.EndValue - b.StartValue);
                        fills[i] = Blend(FromOle(b.StartColor), FromOle(b.EndColor), t);
                        break;
                    }
                }
                l.ShapeFill = fills;
            }
            Redraw();
        }

        // ---- drawings ----
        public int NewDrawing(tkDrawReferenceList Projection)
        {
            // The Projection argument is ignored, so every drawing is kept and painted in map
            // units; in MapWinGIS a list made with dlScreenReferencedList takes its coordinates as
            // screen pixels.
            lock (sync)
            {
                int h = nextHandle++;
                objects[h] = new Layer();
                drawings.Add(h);
                currentDrawing = h;
                return h;
            }
        }

        public void DrawPoint(double x, double y, int pixelSize, uint Color) =>
            Add(new Item { Kind = 0, X1 = x, Y1 = y, Size = pixelSize, Color = FromOle(Color) });

        public void DrawLine(double x1, double y1, double x2, double y2, int pixelWidth, uint Color) =>
            Add(new Item { Kind = 1, X1 = x1, Y1 = y1, X2 = x2, Y2 = y2, Size = pixelWidth, Color = FromOle(Color) });

        public void DrawCircle(double x, double y, double pixelRadius, uint Color, bool fill) =>
            Add(new Item { Kind = 2, X1 = x, Y1 = y, Size = (float)pixelRadius, Color = FromOle(Color), Fill = fill });

        void Add(Item item)
        {
            lock (sync)
            {
                if (!drawings.Contains(currentDrawing)) NewDrawing(tkDrawReferenceList.dlSpatiallyReferencedList);
                objects[currentDrawing].Items.Add(item);
            }
            Redraw();
        }

        public void ClearDrawing(int DrawHandle)
        {
            lock (sync) { if (drawings.Remove(DrawHandle)) objects.Remove(DrawHandle); }
            Redraw();
        }

        public void ClearDrawings()
        {
            lock (sync) { foreach (int h in drawings) objects.Remove(h); drawings.Clear(); }
            Redraw();
        }

        // ---- labels ----
        public void AddLabel(int LayerHandle, string Text, uint Color, double x, double y, tkHJustification hJustification)
        {
            lock (sync) labels.Add(new MapLabel { Handle = LayerHandle, Text = Text ?? "", Color = FromOle(Color), X = x, Y = y, Justify = hJustification });
            Redraw();
        }

        public void ClearLabels(int LayerHandle)
        {
            lock (sync) labels.RemoveAll(l => l.Handle == LayerHandle);
            Redraw();
        }

        // ---- snapshot ----
        /// <summary>Renders the map at the control's size over BoundBox (the view when Nothing).</summary>
        public MapWinGIS.Image SnapShot(object BoundBox)
        {
            double[] keep = { rx0, ry0, rx1, ry1 };
            var bmp = new Bitmap(Math.Max(1, Width), Math.Max(1, Height));
            if (BoundBox is MapWinGIS.Extents e) SetView(e.xMin, e.yMin, e.xMax, e.yMax);
            using (var g = Graphics.FromImage(bmp)) Render(g);
            rx0 = keep[0]; ry0 = keep[1]; rx1 = keep[2]; ry1 = keep[3];
            return new MapWinGIS.Image { Picture = bmp };
        }

        // ---- painting ----
        protected override void OnPaint(PaintEventArgs e)
        {
            Render(e.Graphics);
            if (dragging && CursorMode != tkCursorMode.cmPan)
                using (var pen = new Pen(Color.Black) { DashStyle = DashStyle.Dash })
                    e.Graphics.DrawRectangle(pen, DragRect(PointToClient(MousePosition)));
        }

        void Render(Graphics g)
        {
            g.Clear(BackColor);
            g.SmoothingMode = SmoothingMode.AntiAlias;
            lock (sync)
            {
                foreach (int h in layerOrder) if (objects[h].Visible) PaintLayer(g, objects[h]);
                foreach (int h in drawings) PaintDrawing(g, objects[h]);
                foreach (var l in labels)
                {
                    var p = Px(l.X, l.Y);
                    using (var b = new SolidBrush(l.Color))
                    {
                        var size = g.MeasureString(l.Text, Font);
                        // Only hjCenter moves the text, so hjRight is placed like hjLeft and
                        // starts at the point, whereas MapWinGIS ends right-justified text there.
                        float x = l.Justify == tkHJustification.hjCenter ? p.X - size.Width / 2 : p.X;
                        g.DrawString(l.Text, Font, b, x, p.Y - size.Height);
                    }
                }
            }
        }

        PointF Px(double x, double y)
        {
            double px = 0, py = 0;
            ProjToPixel(x, y, ref px, ref py);
            return new PointF((float)Math.Max(-1e6, Math.Min(1e6, px)), (float)Math.Max(-1e6, Math.Min(1e6, py)));
        }

        void PaintLayer(Graphics g, Layer l)
        {
            var sf = l.Shapes;
            using (var pen = new Pen(l.LineColor) { DashStyle = l.Dotted ? DashStyle.Dot : DashStyle.Solid })
                for (int i = 0; i < sf.NumShapes; i++)
                {
                    var fill = l.ShapeFill != null && i < l.ShapeFill.Length ? l.ShapeFill[i] : l.FillColor;
                    var shape = sf.Shape(i);
                    foreach (var part in shape.Parts())
                    {
                        var pts = part.Select(p => Px(p.x, p.y)).ToArray();
                        if (pts.Length == 0) continue;
                        switch (sf.ShapefileType)
                        {
                            case ShpfileType.SHP_POLYGON:
                                if (pts.Length > 2) using (var b = new SolidBrush(fill)) g.FillPolygon(b, pts);
                                if (pts.Length > 1) g.DrawPolygon(pen, pts);
                                break;
                            case ShpfileType.SHP_POLYLINE:
                                // A colour scheme colours the lines themselves.
                                pen.Color = l.ShapeFill != null ? fill : l.LineColor;
                                if (pts.Length > 1) g.DrawLines(pen, pts);
                                break;
                            default:
                                foreach (var p in pts) PaintPoint(g, l, p, l.PointSize, fill);
                                break;
                        }
                    }
                }
        }

        void PaintDrawing(Graphics g, Layer l)
        {
            foreach (var it in l.Items)
            {
                var p1 = Px(it.X1, it.Y1);
                switch (it.Kind)
                {
                    case 0: PaintPoint(g, l, p1, it.Size, it.Color); break;
                    case 1:
                        var p2 = Px(it.X2, it.Y2);
                        if (p1 == p2 && l.UserPoint && l.PointImage != null) PaintPoint(g, l, p1, it.Size, it.Color);
                        else if (p1 == p2) using (var b = new SolidBrush(it.Color)) g.FillEllipse(b, p1.X - it.Size / 2, p1.Y - it.Size / 2, it.Size, it.Size);
                        else using (var pen = new Pen(it.Color, it.Size) { DashStyle = l.Dotted ? DashStyle.Dot : DashStyle.Solid }) g.DrawLine(pen, p1, p2);
                        break;
                    default:
                        var r = new RectangleF(p1.X - it.Size, p1.Y - it.Size, 2 * it.Size, 2 * it.Size);
                        if (it.Fill) using (var b = new SolidBrush(it.Color)) g.FillEllipse(b, r);
                        else using (var pen = new Pen(it.Color)) g.DrawEllipse(pen, r);
                        break;
                }
            }
        }

        static void PaintPoint(Graphics g, Layer l, PointF p, float size, Color c)
        {
            if (l.UserPoint && l.PointImage != null)
                g.DrawImage(l.PointImage, p.X - l.PointImage.Width / 2f, p.Y - l.PointImage.Height / 2f);
            else
                using (var b = new SolidBrush(c)) g.FillRectangle(b, p.X - size / 2, p.Y - size / 2, size, size);
        }

        // ---- mouse: cursor tools and the map events ----
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            dragStart = e.Location; dragging = e.Button == MouseButtons.Left;
            if (SendMouseDown) MouseDownEvent?.Invoke(this, new _DMapEvents_MouseDownEvent(Button(e), Shift(), e.X, e.Y));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (!dragging) return;
            if (CursorMode == tkCursorMode.cmPan)
            {
                double dx = (e.X - dragStart.X) * UnitsPerPixel, dy = (e.Y - dragStart.Y) * UnitsPerPixel;
                rx0 -= dx; rx1 -= dx; ry0 += dy; ry1 += dy;
                dragStart = e.Location; extentsSet = true;
            }
            Redraw();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (dragging)
            {
                dragging = false;
                var r = DragRect(e.Location);
                bool box = r.Width > 3 && r.Height > 3;
                double x0 = 0, y0 = 0, x1 = 0, y1 = 0;
                PixelToProj(r.Left, r.Bottom, ref x0, ref y0);
                PixelToProj(r.Right, r.Top, ref x1, ref y1);
                double cx = 0, cy = 0;
                PixelToProj(e.X, e.Y, ref cx, ref cy);
                switch (CursorMode)
                {
                    case tkCursorMode.cmZoomIn:
                        if (box) { SetView(x0, y0, x1, y1); extentsSet = true; } else ZoomAbout(cx, cy, 1 - ZoomPercent);
                        break;
                    case tkCursorMode.cmZoomOut:
                        ZoomAbout(cx, cy, 1 + ZoomPercent);
                        break;
                    case tkCursorMode.cmSelection:
                        if (box) SelectBoxFinal?.Invoke(this, new _DMapEvents_SelectBoxFinalEvent(r.Left, r.Right, r.Bottom, r.Top));
                        break;
                }
                Redraw();
            }
            if (SendMouseUp) MouseUpEvent?.Invoke(this, new _DMapEvents_MouseUpEvent(Button(e), Shift(), e.X, e.Y));
        }

        Rectangle DragRect(System.Drawing.Point p) =>
            Rectangle.FromLTRB(Math.Min(p.X, dragStart.X), Math.Min(p.Y, dragStart.Y), Math.Max(p.X, dragStart.X), Math.Max(p.Y, dragStart.Y));

        static short Button(MouseEventArgs e) =>
            (short)((e.Button & MouseButtons.Left) != 0 ? 1 : (e.Button & MouseButtons.Right) != 0 ? 2 : (e.Button & MouseButtons.Middle) != 0 ? 4 : 0);

        static short Shift() =>
            (short)(((ModifierKeys & Keys.Shift) != 0 ? 1 : 0) | ((ModifierKeys & Keys.Control) != 0 ? 2 : 0) | ((ModifierKeys & Keys.Alt) != 0 ? 4 : 0));

        // ---- helpers ----
        Layer Get(int h) { lock (sync) return objects.TryGetValue(h, out var l) ? l : null; }

        void Set(int h, Action<Layer> change)
        {
            var l = Get(h);
            if (l == null) return;
            lock (sync) change(l);
            Redraw();
        }

        /// <summary>Repaints on the control's own thread (the ship track is drawn from a worker thread).</summary>
        void Redraw()
        {
            if (!IsHandleCreated) return;
            if (InvokeRequired) BeginInvoke((Action)Invalidate); else Invalidate();
        }

        /// <summary>MapWinGIS colours are OLE colours: 0x00BBGGRR.</summary>
        static Color FromOle(uint c) => Color.FromArgb((int)(c & 0xFF), (int)((c >> 8) & 0xFF), (int)((c >> 16) & 0xFF));
        static uint ToOle(Color c) => (uint)(c.R | (c.G << 8) | (c.B << 16));

        static Color Blend(Color a, Color b, double t)
        {
            t = Math.Max(0, Math.Min(1, t));
            return Color.FromArgb((int)(a.R + (b.R - a.R) * t), (int)(a.G + (b.G - a.G) * t), (int)(a.B + (b.B - a.B) * t));
        }
    }
}
