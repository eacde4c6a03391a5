// Stand-in for the commercial Mooseworks.Trend.TrendGraph WinForms chart control, written from how
// ObnoRex's FormMAIN and frmCHARTOPTIONS call it: time (X) against value (Y) line plots, a legend,
// rubber-band zoom with zoom out/normal, a draggable value marker and a text export.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Mooseworks.Trend
{
    /// <summary>
    /// A WinForms chart that keeps each plot's points in a list capped at BufferSize and draws them
    /// as lines or dots against a time X axis and left and right value axes, with a grid, a legend
    /// and vertical markers. AddPoint only stores points and does not redraw; Operate then scrolls
    /// or widens the X window, fits the left Y axis to the visible points and redraws, but it
    /// leaves the ranges unchanged while any zoom is active. When AllowZoom is set, a left drag
    /// inside the plot area pushes the current X and left Y ranges onto a stack and zooms to the
    /// dragged box if the box is wider and taller than 4 pixels. A right click offers ZoomOut,
    /// which pops one range, and ZoomNormal, which restores the oldest range; restoring a range
    /// also runs Operate. Dragging within 4 pixels of a visible marker moves that marker instead
    /// and raises its MarkerChanged with the value under it from each plot. Those values come from
    /// a binary search, so points must be added in time order.
    /// </summary>
    public class TrendGraph : Control
    {
        readonly Stack<double[]> zooms = new Stack<double[]>(); // X min/max, left Y min/max before each zoom-in
        Point? dragFrom; Point dragTo; Marker dragMarker; ContextMenuStrip menu;

        public TrendGraph()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            var now = DateTime.Now;
            XAxis = new XAxis(now.AddMinutes(-10).Ticks, now.Ticks, now, now, 2, 2, Color.Gray, Color.Gray, Color.Black, Color.Black, Font, Font, 1, "", "HH:mm:ss", LabelFormat.Time, AxisType.Linear, true, 0);
            YLeftAxis = new YAxis(0, 10, now, now, 2, 2, Color.Gray, Color.Gray, Color.Black, Color.Black, Font, Font, 2, "", "", LabelFormat.Auto, AxisType.Linear, true, 0, AxisPlacement.Left);
            YRightAxis = new YAxis(0, 10, now, now, 2, 2, Color.Gray, Color.Gray, Color.Black, Color.Black, Font, Font, 2, "", "", LabelFormat.Auto, AxisType.Linear, false, 0, AxisPlacement.Right);
            Legend = new Legend(true, Font, Color.Black, Color.White, LegendPlacement.Top, LegendSymbol.Line, Color.White, Gradient.Vertical);
            MajorGrid = MinorGrid = new Grid(true, true, Color.Gainsboro, 1);
        }

        public bool AllowZoom { get; set; } = true;
        public Gradient BackgroundGradient { get; set; }
        public Color BackgroundGradientColor { get; set; } = SystemColors.Control;
        public Border Border { get; set; }
        /// <summary>Most points kept per plot; the oldest are dropped beyond it.</summary>
        public int BufferSize { get; set; } = 100000;
        public Legend Legend { get; set; }
        public Grid MajorGrid { get; set; }
        public Grid MinorGrid { get; set; }
        public Marker[] Markers { get; set; } = { new Marker() };
        public Color PlotBackgroundColor { get; set; } = Color.White;
        public Gradient PlotBackgroundGradient { get; set; }
        public Color PlotBackgroundGradientColor { get; set; } = Color.White;
        public Image PlotBackgroundImage { get; set; }
        public Plot[] Plots { get; set; } = new Plot[0];
        public bool ScrollArrowsVisible { get; set; }
        public Title Title { get; set; }
        public XAxis XAxis { get; set; }
        public YAxis YLeftAxis { get; set; }
        public YAxis YRightAxis { get; set; }
        public string ZoomNormalMenu { get; set; } = "Zoom normal";
        public string ZoomOutMenu { get; set; } = "Zoom out";
        /// <summary>Operate keeps the X window's right edge on the newest point (span unchanged).</summary>
        public bool XAxisAutoScroll { get; set; } = true;
        /// <summary>Operate widens the X window to all points held.</summary>
        public bool XAxisAutoScale { get; set; }
        /// <summary>Operate fits the left Y axis to the visible points in the X window.</summary>
        public bool YLeftAxisAutoScale { get; set; } = true;

        public event PaintEventHandler BeforePlotPaint;
        public event EventHandler XAxisScrollChanged, ZoomedIn, ZoomedOut, ZoomedNormal;

        Plot[] AllPlots => Plots ?? new Plot[0];

        /// <summary>Adds point i (x[i], y[i]) to plot i.</summary>
        public void AddPoint(DateTime[] x, double[] y)
        {
            for (int i = 0; i < Math.Min(AllPlots.Length, Math.Min(x.Length, y.Length)); i++)
            {
                var pts = AllPlots[i].Points;
                pts.Add((x[i], y[i]));
                if (pts.Count > BufferSize) pts.RemoveRange(0, pts.Count - BufferSize);
            }
        }

        /// <summary>Removes every plot's points; plots and axes stay.</summary>
        public void Clear() { foreach (var p in AllPlots) p.Points.Clear(); Invalidate(); }

        /// <summary>Applies auto scroll/scale (not while zoomed in) and redraws.</summary>
        public void Operate()
        {
            var held = AllPlots.Where(p => p.Points.Count > 0).ToList();
            if (zooms.Count == 0 && held.Count > 0)
            {
                double first = held.Min(p => p.Points[0].X.Ticks), last = held.Max(p => p.Points[p.Points.Count - 1].X.Ticks);
                double min = XAxis.MinValue, max = XAxis.MaxValue;
                if (XAxisAutoScale) { min = first; max = Math.Max(last, first + TimeSpan.TicksPerSecond); }
                else if (XAxisAutoScroll) { min += last - max; max = last; }
                if (min != XAxis.MinValue || max != XAxis.MaxValue)
                {
                    XAxis.MinValue = min; XAxis.MaxValue = max;
                    XAxisScrollChanged?.Invoke(this, EventArgs.Empty);
                }
                if (YLeftAxisAutoScale)
                {
                    var ys = held.Where(p => p.Visible && p.YAxisIndex != 1).SelectMany(p => p.Points)
                                 .Where(pt => pt.X.Ticks >= XAxis.MinValue && pt.X.Ticks <= XAxis.MaxValue).Select(pt => pt.Y).ToList();
                    if (ys.Count > 0)
                    {
                        double lo = ys.Min(), hi = ys.Max(), pad = hi > lo ? (hi - lo) * 0.05 : 1;
                        YLeftAxis.MinValue = lo - pad; YLeftAxis.MaxValue = hi + pad;
                    }
                }
            }
            Invalidate();
        }

        /// <summary>Goes back one zoom-in step.</summary>
        public void ZoomOut() { if (zooms.Count == 0) return; SetRange(zooms.Pop()); ZoomedOut?.Invoke(this, EventArgs.Empty); }

        /// <summary>Goes back to the range before the first zoom-in.</summary>
        public void ZoomNormal()
        {
            if (zooms.Count > 0) { var first = zooms.Last(); zooms.Clear(); SetRange(first); }
            ZoomedNormal?.Invoke(this, EventArgs.Empty);
        }

        void SetRange(double[] r) { XAxis.MinValue = r[0]; XAxis.MaxValue = r[1]; YLeftAxis.MinValue = r[2]; YLeftAxis.MaxValue = r[3]; Operate(); }

        /// <summary>
        /// Writes a header (Date Time, plot names) and then one line per point index: the date/time and each
        /// plot's value with the given decimals, joined by the delimiter.
        /// </summary>
        public void SaveToTextFile(string fileName, bool append, int decimals, string dateTimeFormat, string delimiter)
        {
            using (var w = new StreamWriter(fileName, append))
            {
                w.WriteLine(string.Join(delimiter, new[] { "Date Time" }.Concat(AllPlots.Select(p => p.Name))));
                int n = AllPlots.Length == 0 ? 0 : AllPlots.Max(p => p.Points.Count);
                for (int i = 0; i < n; i++)
                {
                    var time = AllPlots.First(p => p.Points.Count > i).Points[i].X.ToString(dateTimeFormat);
                    w.WriteLine(string.Join(delimiter, new[] { time }.Concat(AllPlots.Select(p => p.Points.Count > i ? p.Points[i].Y.ToString("F" + decimals) : ""))));
                }
            }
        }

        /// <summary>The area, in client coordinates, where the plots are drawn.</summary>
        public Rectangle PlotRectangle => Areas(out _);

        Rectangle Areas(out Rectangle legend)
        {
            var c = ClientRectangle;
            c.Inflate(-4, -4);
            legend = Rectangle.Empty;
            if (Legend.Visible && AllPlots.Any(p => p.Visible))
            {
                bool rows = Legend.Location == LegendPlacement.Top || Legend.Location == LegendPlacement.Bottom;
                var s = LegendLayout(c.Width, rows, null);
                switch (Legend.Location)
                {
                    case LegendPlacement.Top: legend = new Rectangle(c.X + (c.Width - s.Width) / 2, c.Y, s.Width, s.Height); c.Y += s.Height + 4; c.Height -= s.Height + 4; break;
                    case LegendPlacement.Bottom: legend = new Rectangle(c.X + (c.Width - s.Width) / 2, c.Bottom - s.Height, s.Width, s.Height); c.Height -= s.Height + 4; break;
                    case LegendPlacement.Left: legend = new Rectangle(c.X, c.Y, s.Width, Math.Min(s.Height, c.Height)); c.X += s.Width + 4; c.Width -= s.Width + 4; break;
                    default: legend = new Rectangle(c.Right - s.Width, c.Y, s.Width, Math.Min(s.Height, c.Height)); c.Width -= s.Width + 4; break;
                }
            }
            int left = Math.Max(TextRenderer.MeasureText(YLabel(YLeftAxis, YLeftAxis.MinValue), YLeftAxis.LabelFont).Width,
                                TextRenderer.MeasureText(YLabel(YLeftAxis, YLeftAxis.MaxValue), YLeftAxis.LabelFont).Width) + 6;
            int right = YRightAxis.Visible ? TextRenderer.MeasureText(YLabel(YRightAxis, YRightAxis.MaxValue), YRightAxis.LabelFont).Width + 6 : 8;
            return new Rectangle(c.X + left, c.Y + 6, Math.Max(0, c.Width - left - right), Math.Max(0, c.Height - XAxis.LabelFont.Height - 10));
        }

        /// <summary>Legend size; fills items with each visible plot's position inside the legend box.</summary>
        Size LegendLayout(int width, bool rows, List<(Plot, Point)> items)
        {
            int h = Legend.Font.Height + 4, x = 4, y = 2, w = 0;
            foreach (var p in AllPlots.Where(p => p.Visible))
            {
                int iw = 30 + TextRenderer.MeasureText(p.Name ?? "", Legend.Font).Width;
                if (rows && x > 4 && x + iw > width) { x = 4; y += h; }
                items?.Add((p, new Point(x, y)));
                if (rows) x += iw; else y += h;
                w = Math.Max(w, rows ? x : iw + 8);
            }
            return new Size(w, rows ? y + h + 2 : y + 2);
        }

        static string YLabel(ScrollAxis a, double v) => v.ToString("F" + Math.Max(0, a.Decimals));
        float XPix(double ticks, Rectangle r) => Clamp(r.Left + (ticks - XAxis.MinValue) / Span(XAxis) * r.Width);
        float YPix(double v, ScrollAxis a, Rectangle r) => Clamp(r.Bottom - (v - a.MinValue) / Span(a) * r.Height);
        double XVal(int px, Rectangle r) => XAxis.MinValue + (px - r.Left) * Span(XAxis) / Math.Max(1, r.Width);
        double YVal(int py, Rectangle r) => YLeftAxis.MinValue + (r.Bottom - py) * Span(YLeftAxis) / Math.Max(1, r.Height);
        static double Span(ScrollAxis a) => a.MaxValue > a.MinValue ? a.MaxValue - a.MinValue : 1;
        static float Clamp(double v) => (float)Math.Max(-1e5, Math.Min(1e5, v));

        /// <summary>Index of the last point at or before the given ticks, or -1.</summary>
        static int Before(List<(DateTime X, double Y)> pts, double ticks)
        {
            int lo = 0, hi = pts.Count - 1, r = -1;
            while (lo <= hi) { int m = (lo + hi) / 2; if (pts[m].X.Ticks <= ticks) { r = m; lo = m + 1; } else hi = m - 1; }
            return r;
        }

        object[] MarkerValues(double ticks) =>
            new object[] { ScrollAxis.ToDate(ticks) }.Concat(AllPlots.Select(p => { int i = Before(p.Points, ticks); return i < 0 ? (object)"" : p.Points[i].Y; })).ToArray();

        static void Fill(Graphics g, Rectangle r, Color a, Color b, Gradient gradient)
        {
            if (r.Width <= 0 || r.Height <= 0) return;
            using (var br = new LinearGradientBrush(new Rectangle(r.X, r.Y - 1, r.Width, r.Height + 2), a, b, LinearGradientMode.Vertical))
            {
                if (gradient == Gradient.VerticalCenterFade) br.SetBlendTriangularShape(0.5f);
                g.FillRectangle(br, r);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            var r = Areas(out var legendRect);
            Fill(g, ClientRectangle, BackColor, BackgroundGradientColor, BackgroundGradient);
            if (r.Width > 1 && r.Height > 1)
            {
                Fill(g, r, PlotBackgroundColor, PlotBackgroundGradientColor, PlotBackgroundGradient);
                if (PlotBackgroundImage != null) g.DrawImage(PlotBackgroundImage, r);
                DrawAxes(g, r);
                BeforePlotPaint?.Invoke(this, new PaintEventArgs(g, r));
                g.SmoothingMode = SmoothingMode.AntiAlias;
                g.SetClip(r);
                foreach (var p in AllPlots.Where(p => p.Visible)) DrawPlot(g, p, r);
                g.SmoothingMode = SmoothingMode.None;
                foreach (var m in (Markers ?? new Marker[0]).Where(m => m != null))
                {
                    m.Owner = this;
                    if (!m.Visible) continue;
                    if (double.IsNaN(m.X) || m.X < XAxis.MinValue || m.X > XAxis.MaxValue) m.X = (XAxis.MinValue + XAxis.MaxValue) / 2;
                    using (var pen = new Pen(m.Color, 2)) g.DrawLine(pen, XPix(m.X, r), r.Top, XPix(m.X, r), r.Bottom);
                }
                if (dragFrom is Point a)
                    using (var pen = new Pen(Color.DimGray) { DashStyle = DashStyle.Dash }) g.DrawRectangle(pen, Box(a, dragTo));
                g.ResetClip();
            }
            if (!legendRect.IsEmpty)
            {
                Fill(g, legendRect, Legend.BackColor, Legend.BackgroundGradientColor, Legend.BackgroundGradient);
                var items = new List<(Plot, Point)>();
                LegendLayout(legendRect.Width, Legend.Location == LegendPlacement.Top || Legend.Location == LegendPlacement.Bottom, items);
                int h = Legend.Font.Height + 4;
                using (var fore = new SolidBrush(Legend.ForeColor))
                    foreach (var (p, pt) in items)
                    {
                        int x = legendRect.X + pt.X, y = legendRect.Y + pt.Y;
                        if (y + h > legendRect.Bottom + 2) break;
                        using (var pen = new Pen(p.Color, 2)) g.DrawLine(pen, x, y + h / 2, x + 22, y + h / 2);
                        g.DrawString(p.Name, Legend.Font, fore, x + 26, y + 2);
                    }
            }
            base.OnPaint(e);
        }

        void DrawAxes(Graphics g, Rectangle r)
        {
            var fmt = string.IsNullOrEmpty(XAxis.DateTimeFormat) ? "HH:mm:ss" : XAxis.DateTimeFormat;
            int nx = Math.Max(1, r.Width / (TextRenderer.MeasureText(XAxis.MinDateValue.ToString(fmt), XAxis.LabelFont).Width + 24));
            int ny = Math.Max(1, r.Height / 40);
            using (var grid = new Pen(MajorGrid.Color, MajorGrid.Width))
            using (var xb = new SolidBrush(XAxis.LabelColor))
            using (var yb = new SolidBrush(YLeftAxis.LabelColor))
            using (var rb = new SolidBrush(YRightAxis.LabelColor))
            {
                for (int i = 0; i <= nx; i++)
                {
                    int px = r.Left + r.Width * i / nx;
                    if (MajorGrid.Vertical) g.DrawLine(grid, px, r.Top, px, r.Bottom);
                    var s = ScrollAxis.ToDate(XAxis.MinValue + Span(XAxis) * i / nx).ToString(fmt);
                    var w = g.MeasureString(s, XAxis.LabelFont).Width;
                    g.DrawString(s, XAxis.LabelFont, xb, Math.Max(0, Math.Min(Width - w, px - w / 2)), r.Bottom + 4);
                }
                for (int i = 0; i <= ny; i++)
                {
                    int py = r.Bottom - r.Height * i / ny;
                    if (MajorGrid.Horizontal) g.DrawLine(grid, r.Left, py, r.Right, py);
                    var s = YLabel(YLeftAxis, YLeftAxis.MinValue + Span(YLeftAxis) * i / ny);
                    var sz = g.MeasureString(s, YLeftAxis.LabelFont);
                    g.DrawString(s, YLeftAxis.LabelFont, yb, r.Left - sz.Width - 2, py - sz.Height / 2);
                    if (YRightAxis.Visible)
                        g.DrawString(YLabel(YRightAxis, YRightAxis.MinValue + Span(YRightAxis) * i / ny), YRightAxis.LabelFont, rb, r.Right + 2, py - sz.Height / 2);
                }
            }
            using (var pen = new Pen(XAxis.AxisColor)) g.DrawLine(pen, r.Left, r.Bottom, r.Right, r.Bottom);
            using (var pen = new Pen(YLeftAxis.AxisColor)) g.DrawLine(pen, r.Left, r.Top, r.Left, r.Bottom);
            if (YRightAxis.Visible) using (var pen = new Pen(YRightAxis.AxisColor)) g.DrawLine(pen, r.Right, r.Top, r.Right, r.Bottom);
        }

        /// <summary>Draws the plot's points in the X window (plus one either side) as lines or dots.</summary>
        void DrawPlot(Graphics g, Plot p, Rectangle r)
        {
            var pts = p.Points;
            var axis = p.YAxisIndex == 1 ? (ScrollAxis)YRightAxis : YLeftAxis;
            int i0 = Math.Max(0, Before(pts, XAxis.MinValue)), i1 = Math.Min(pts.Count - 1, Before(pts, XAxis.MaxValue) + 1);
            var run = new List<PointF>();
            Color cur = Color.Empty;
            for (int i = i0; i <= i1; i++)
            {
                var pt = new PointF(XPix(pts[i].X.Ticks, r), YPix(pts[i].Y, axis, r));
                var c = p.ColorOf(pts[i].Y);
                if (p.PlotType == PlotType.Point)
                {
                    using (var b = new SolidBrush(c)) g.FillRectangle(b, pt.X - p.LineWidth, pt.Y - p.LineWidth, 2 * p.LineWidth + 1, 2 * p.LineWidth + 1);
                    continue;
                }
                if (c != cur && run.Count > 0) { Lines(g, run, cur, p.LineWidth); run.RemoveRange(0, run.Count - 1); }
                run.Add(pt); cur = c;
            }
            Lines(g, run, cur, p.LineWidth);
        }

        static void Lines(Graphics g, List<PointF> run, Color c, int width)
        {
            if (run.Count > 1) using (var pen = new Pen(c, Math.Max(1, width)) { LineJoin = LineJoin.Round }) g.DrawLines(pen, run.ToArray());
        }

        static Rectangle Box(Point a, Point b) => Rectangle.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y));

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left) return;
            var r = PlotRectangle;
            dragMarker = (Markers ?? new Marker[0]).FirstOrDefault(m => m != null && m.Visible && Math.Abs(XPix(m.X, r) - e.X) <= 4);
            if (dragMarker == null && AllowZoom && r.Contains(e.Location)) dragFrom = dragTo = e.Location;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var r = PlotRectangle;
            if (dragMarker != null)
            {
                dragMarker.X = XVal(Math.Max(r.Left, Math.Min(r.Right, e.X)), r);
                dragMarker.Raise(MarkerValues(dragMarker.X));
                Invalidate();
            }
            else if (dragFrom != null) { dragTo = e.Location; Invalidate(); }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            var r = PlotRectangle;
            if (dragFrom is Point a)
            {
                var z = Rectangle.Intersect(Box(a, e.Location), r);
                dragFrom = null;
                if (z.Width > 4 && z.Height > 4)
                {
                    zooms.Push(new[] { XAxis.MinValue, XAxis.MaxValue, YLeftAxis.MinValue, YLeftAxis.MaxValue });
                    double x0 = XVal(z.Left, r), x1 = XVal(z.Right, r), y0 = YVal(z.Bottom, r), y1 = YVal(z.Top, r);
                    XAxis.MinValue = x0; XAxis.MaxValue = x1; YLeftAxis.MinValue = y0; YLeftAxis.MaxValue = y1;
                    ZoomedIn?.Invoke(this, EventArgs.Empty);
                }
            }
            dragMarker = null;
            if (e.Button == MouseButtons.Right && AllowZoom)
            {
                menu = menu ?? new ContextMenuStrip();
                menu.Items.Clear();
                menu.Items.Add(ZoomOutMenu, null, (s, _) => ZoomOut());
                menu.Items.Add(ZoomNormalMenu, null, (s, _) => ZoomNormal());
                menu.Show(this, e.Location);
            }
            Invalidate();
        }
    }
}
