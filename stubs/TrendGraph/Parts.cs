// Stand-in for the settings types of the commercial Mooseworks.Trend chart (plots, axes, legend,
// grid, marker...), written from how ObnoRex's FormMAIN and frmCHARTOPTIONS use them.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Mooseworks.Trend
{
    public enum Gradient { Vertical, VerticalCenterFade }
    public enum LegendPlacement { Top, Bottom, Left, Right }
    public enum LegendSymbol { Line }
    public enum PlotType { Point, Line }
    public enum Symbol { None }
    public enum LabelFormat { Auto, Time }
    public enum AxisType { Linear }
    public enum AxisPlacement { Left, Right }

    // The program sets no border and a hidden title, so these only take the designer's arguments.
    public class Border { public Border(BorderStyle style, Color color, Color backColor, short width) { } }
    public class Title { public Title(bool visible, string text, Font font, Color color) { } }

    public class Grid
    {
        internal bool Horizontal, Vertical; internal Color Color; internal int Width;
        public Grid(bool horizontal, bool vertical, Color color, int width) { Horizontal = horizontal; Vertical = vertical; Color = color; Width = width; }
    }

    public class Legend
    {
        internal bool Visible; internal Font Font; internal Color ForeColor;
        public Color BackColor { get; set; }
        public Color BackgroundGradientColor { get; set; }
        public Gradient BackgroundGradient { get; set; }
        public LegendPlacement Location { get; set; }
        public Legend(bool visible, Font font, Color foreColor, Color backColor, LegendPlacement location, LegendSymbol symbol, Color backgroundGradientColor, Gradient backgroundGradient)
        {
            Visible = visible; Font = font; ForeColor = foreColor; BackColor = backColor; Location = location;
            BackgroundGradientColor = backgroundGradientColor; BackgroundGradient = backgroundGradient;
        }
    }

    /// <summary>Values[0] is the marker's date/time, Values[i] the value of plot i-1 there ("" if none).</summary>
    public class CursorEventArgs : EventArgs
    {
        public object[] Values { get; }
        internal CursorEventArgs(object[] values) { Values = values; }
    }

    /// <summary>A vertical line the user drags across the plot area; reports the plots' values under it.</summary>
    public class Marker
    {
        internal Color Color = Color.Black; internal double X = double.NaN; internal TrendGraph Owner;
        bool visible;
        public Marker() { }
        public Marker(Color color, bool visible) { Color = color; this.visible = visible; }
        public bool Visible { get => visible; set { visible = value; Owner?.Invalidate(); } }
        public event EventHandler MarkerChanged;
        internal void Raise(object[] values) => MarkerChanged?.Invoke(this, new CursorEventArgs(values));
    }

    /// <summary>One series; keeps the points added to it in time order.</summary>
    public class Plot
    {
        internal readonly List<(DateTime X, double Y)> Points = new List<(DateTime X, double Y)>();
        public Color Color { get; set; } = Color.Black;
        public bool Visible { get; set; } = true;
        public PlotType PlotType { get; set; } = PlotType.Line;
        public string Name { get; set; } = "";
        /// <summary>0 = left Y axis, 1 = right Y axis.</summary>
        public int YAxisIndex { get; set; }
        public Symbol Symbol { get; set; }
        public Image SymbolBitmap { get; set; }
        public int LineWidth { get; set; } = 1;
        public double LowAlarmValue { get; set; }
        public double HighAlarmValue { get; set; }
        public Color LowAlarmColor { get; set; }
        public Color HighAlarmColor { get; set; }
        public bool LowAlarmEnable { get; set; }
        public bool HighAlarmEnable { get; set; }

        public Plot() { }
        public Plot(Color color, bool visible, PlotType plotType, string name, int yAxisIndex, Symbol symbol, Image symbolBitmap, int lineWidth,
                    double lowAlarmValue, double highAlarmValue, Color lowAlarmColor, Color highAlarmColor, bool lowAlarmEnable, bool highAlarmEnable)
        {
            Color = color; Visible = visible; PlotType = plotType; Name = name; YAxisIndex = yAxisIndex; Symbol = symbol; SymbolBitmap = symbolBitmap;
            LineWidth = lineWidth; LowAlarmValue = lowAlarmValue; HighAlarmValue = highAlarmValue; LowAlarmColor = lowAlarmColor;
            HighAlarmColor = highAlarmColor; LowAlarmEnable = lowAlarmEnable; HighAlarmEnable = highAlarmEnable;
        }

        /// <summary>Colour of a value: the alarm colour beyond an enabled alarm limit, else the plot colour.</summary>
        internal Color ColorOf(double y) => HighAlarmEnable && y > HighAlarmValue ? HighAlarmColor : LowAlarmEnable && y < LowAlarmValue ? LowAlarmColor : Color;
    }

    /// <summary>
    /// An axis range. On the X axis MinValue/MaxValue are DateTime ticks, so MinDateValue/MaxDateValue
    /// are the same range seen as dates.
    /// </summary>
    public abstract class ScrollAxis
    {
        public double MinValue { get; set; }
        public double MaxValue { get; set; }
        public DateTime MinDateValue { get => ToDate(MinValue); set => MinValue = value.Ticks; }
        public DateTime MaxDateValue { get => ToDate(MaxValue); set => MaxValue = value.Ticks; }
        public string DateTimeFormat { get; set; }
        internal Color AxisColor, LabelColor; internal Font LabelFont; internal int Decimals; internal bool Visible;

        // The designer's constructors also pass tick counts, extra colours/fonts, a title, label format,
        // axis type and a margin, which this stand-in does not draw.
        protected ScrollAxis(double minValue, double maxValue, Color axisColor, Color labelColor, Font labelFont, int decimals, string dateTimeFormat, bool visible)
        {
            MinValue = minValue; MaxValue = maxValue; AxisColor = axisColor; LabelColor = labelColor; LabelFont = labelFont;
            Decimals = decimals; DateTimeFormat = dateTimeFormat; Visible = visible;
        }

        internal static DateTime ToDate(double ticks) => new DateTime((long)Math.Max(0, Math.Min(ticks, 3.15e18)));
    }

    public class XAxis : ScrollAxis
    {
        public XAxis(double minValue, double maxValue, DateTime minDateValue, DateTime maxDateValue, int majorTicks, int minorTicks, Color axisColor, Color tickColor,
                     Color labelColor, Color titleColor, Font labelFont, Font titleFont, int decimals, string title, string dateTimeFormat, LabelFormat labelFormat,
                     AxisType axisType, bool visible, double margin)
            : base(minValue, maxValue, axisColor, labelColor, labelFont, decimals, dateTimeFormat, visible) { }
    }

    public class YAxis : ScrollAxis
    {
        public YAxis(double minValue, double maxValue, DateTime minDateValue, DateTime maxDateValue, int majorTicks, int minorTicks, Color axisColor, Color tickColor,
                     Color labelColor, Color titleColor, Font labelFont, Font titleFont, int decimals, string title, string dateTimeFormat, LabelFormat labelFormat,
                     AxisType axisType, bool visible, double margin, AxisPlacement placement)
            : base(minValue, maxValue, axisColor, labelColor, labelFont, decimals, dateTimeFormat, visible) { }
    }
}
