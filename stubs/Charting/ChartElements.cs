// Plain stand-in for the Windows Forms chart control (System.Windows.Forms.DataVisualization.Charting),
// whose Mono assembly throws NotImplementedException: the chart elements, collections and enums, with
// only the members SolneBex uses. Chart.cs draws them.
using System.Collections.ObjectModel;
using System.Drawing;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public enum AxisEnabled { Auto, True, False }
    public enum ChartColorPalette { None = 0, BrightPastel = 12 }
    public enum ChartDashStyle { NotSet, Dash, DashDot, DashDotDot, Dot, Solid }
    public enum DateTimeIntervalType { Auto, Number, Years, Months, Weeks, Days, Hours, Minutes, Seconds, Milliseconds, NotSet }
    public enum MarkerStyle { None = 0, Square = 1, Circle = 2, Star5 = 7 }
    public enum SeriesChartType { Point = 0, Line = 3, Spline = 4 }
    public enum TickMarkStyle { None, OutsideArea, InsideArea, AcrossAxis }

    public abstract class ChartNamedElement
    {
        public string Name { get; set; } = "";
        internal Chart Chart;
    }

    /// <summary>Elements indexable by position and by name; an element added without a name gets prefix + number.</summary>
    public class ChartNamedElementCollection<T> : Collection<T> where T : ChartNamedElement
    {
        readonly string prefix;
        internal Chart Chart;
        internal ChartNamedElementCollection(Chart chart, string prefix) { Chart = chart; this.prefix = prefix; }

        public T this[string name]
        {
            get
            {
                T e = FindByName(name);
                if (e == null) throw new ArgumentException("No chart element named '" + name + "'.");
                return e;
            }
        }

        public T FindByName(string name)
        {
            foreach (T e in this) if (e.Name == name) return e;
            return null;
        }

        protected override void InsertItem(int index, T item)
        {
            if (string.IsNullOrEmpty(item.Name))
                for (int i = Count + 1; ; i++)
                    if (FindByName(prefix + i) == null) { item.Name = prefix + i; break; }
            item.Chart = Chart;
            base.InsertItem(index, item);
            Chart?.Invalidate();
        }
    }

    public class ChartArea : ChartNamedElement
    {
        public Axis AxisX { get; }
        public Axis AxisY { get; }
        public Axis AxisX2 { get; }
        public Axis AxisY2 { get; }
        public Cursor CursorX { get; }
        public Cursor CursorY { get; }
        public ElementPosition InnerPlotPosition { get; } = new ElementPosition();
        internal RectangleF Plot;

        public ChartArea()
        {
            AxisX = new Axis(this, false, false);
            AxisY = new Axis(this, true, false);
            AxisX2 = new Axis(this, false, true);
            AxisY2 = new Axis(this, true, true);
            CursorX = new Cursor(AxisX);
            CursorY = new Cursor(AxisY);
        }

        /// <summary>Scales and pixel positions are worked out from the points whenever they are needed.</summary>
        public void RecalculateAxesScale() => Chart?.Arrange();
    }

    public class ElementPosition
    {
        public bool Auto { get; set; } = true;
        public float X { get; set; }
        public float Y { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
    }

    public class Axis
    {
        internal readonly ChartArea Area;
        internal readonly bool Vertical, Secondary;
        // Scale and placement set by Chart.Arrange: value lo..hi maps to pixel origin..origin+length.
        internal double Lo = 0, Hi = 1, Step = 0.2;
        internal float Origin, Length = 1;

        internal Axis(ChartArea area, bool vertical, bool secondary) { Area = area; Vertical = vertical; Secondary = secondary; }

        /// <summary>Auto shows a primary axis and hides a secondary one (no series uses those here).</summary>
        public AxisEnabled Enabled { get; set; }
        internal bool Shown => Secondary ? Enabled == AxisEnabled.True : Enabled != AxisEnabled.False;
        public double Minimum { get; set; } = double.NaN;
        public double Maximum { get; set; } = double.NaN;
        /// <summary>0 = automatic.</summary>
        public double Interval { get; set; }
        public double IntervalOffset { get; set; }
        public DateTimeIntervalType IntervalType { get; set; }
        public bool IsLabelAutoFit { get; set; } = true;
        public int LabelAutoFitMinFontSize { get; set; } = 6;
        public Color LineColor { get; set; } = Color.Black;
        public Grid MajorGrid { get; } = new Grid { Enabled = true };
        public Grid MinorGrid { get; } = new Grid { Enabled = false };
        public TickMark MajorTickMark { get; } = new TickMark();
        public LabelStyle LabelStyle { get; } = new LabelStyle();
        public AxisScaleView ScaleView { get; } = new AxisScaleView();
        public CustomLabelsCollection CustomLabels { get; } = new CustomLabelsCollection();

        public double ValueToPixelPosition(double axisValue)
        {
            Area.Chart?.Arrange();
            return Origin + (axisValue - Lo) / (Hi - Lo) * Length;
        }

        /// <summary>
        /// This is internal here, while the real Axis exposes PixelPositionToValue as public, so
        /// only Cursor within this assembly can call it.
        /// </summary>
        internal double PixelPositionToValue(double position)
        {
            Area.Chart?.Arrange();
            return Lo + (position - Origin) / Length * (Hi - Lo);
        }
    }

    public class Grid
    {
        public bool Enabled { get; set; }
        public Color LineColor { get; set; } = Color.Black;
        /// <summary>NaN or 0 = the axis interval.</summary>
        public double Interval { get; set; } = double.NaN;
    }

    public class TickMark : Grid
    {
        public TickMark() { Enabled = true; }
        public TickMarkStyle TickMarkStyle { get; set; } = TickMarkStyle.OutsideArea;
    }

    public class LabelStyle
    {
        public bool Enabled { get; set; } = true;
        public string Format { get; set; } = "";
    }

    public class AxisScaleView
    {
        public double MinSize { get; set; } = double.NaN;
    }

    public class CustomLabel
    {
        public double FromPosition { get; set; }
        public double ToPosition { get; set; }
        public string Text { get; set; } = "";
    }

    public class CustomLabelsCollection : Collection<CustomLabel>
    {
        public CustomLabel Add(double fromPosition, double toPosition, string text)
        {
            var label = new CustomLabel { FromPosition = fromPosition, ToPosition = toPosition, Text = text };
            Add(label);
            return label;
        }
    }

    /// <summary>A cursor line across the plot at Position (an axis value), drawn while LineWidth &gt; 0.</summary>
    public class Cursor
    {
        internal readonly Axis Axis;
        int lineWidth = 1;
        internal Cursor(Axis axis) { Axis = axis; }

        public DateTimeIntervalType IntervalType { get; set; }
        public bool IsUserEnabled { get; set; }
        public Color LineColor { get; set; } = Color.Red;
        public ChartDashStyle LineDashStyle { get; set; } = ChartDashStyle.Solid;
        public double Position { get; set; } = double.NaN;

        public int LineWidth
        {
            get => lineWidth;
            set { lineWidth = value; Axis.Area.Chart?.Invalidate(); }
        }

        public void SetCursorPixelPosition(PointF point, bool roundToBoundary)
        {
            double v = Axis.PixelPositionToValue(Axis.Vertical ? point.Y : point.X);
            if (roundToBoundary) v = Math.Max(Axis.Lo, Math.Min(Axis.Hi, v));
            Position = v;
            Axis.Area.Chart?.Invalidate();
        }
    }

    public class Legend : ChartNamedElement
    {
        public bool Enabled { get; set; } = true;
    }

    public class Series : ChartNamedElement
    {
        bool enabled = true;
        public Series() { Points = new DataPointCollection(this); }

        public DataPointCollection Points { get; }
        public SeriesChartType ChartType { get; set; } = SeriesChartType.Line;
        /// <summary>Name of the chart area; empty = the first.</summary>
        public string ChartArea { get; set; } = "";
        /// <summary>Name of the legend; empty = the first.</summary>
        public string Legend { get; set; } = "";
        public string LegendText { get; set; } = "";
        public Color Color { get; set; } = Color.Empty;
        public int BorderWidth { get; set; } = 1;
        public ChartDashStyle BorderDashStyle { get; set; } = ChartDashStyle.Solid;
        public MarkerStyle MarkerStyle { get; set; }
        public Color MarkerColor { get; set; } = Color.Empty;

        public bool Enabled
        {
            get => enabled;
            set { enabled = value; Chart?.Invalidate(); }
        }
    }

    public class DataPoint
    {
        internal Series Series;
        MarkerStyle? markerStyle;
        int? borderWidth;

        public DataPoint() { }
        public DataPoint(double xValue, double yValue) { XValue = xValue; YValues = new[] { yValue }; }

        public double XValue { get; set; }
        public double[] YValues { get; set; } = { 0.0 };

        /// <summary>The series' value unless set on the point.</summary>
        public MarkerStyle MarkerStyle
        {
            get => markerStyle ?? Series?.MarkerStyle ?? MarkerStyle.None;
            set => markerStyle = value;
        }

        public int BorderWidth
        {
            get => borderWidth ?? Series?.BorderWidth ?? 1;
            set => borderWidth = value;
        }
    }

    /// <summary>The points of a series; every change redraws the chart, as the real one does.</summary>
    public class DataPointCollection : Collection<DataPoint>
    {
        readonly Series series;
        internal DataPointCollection(Series series) { this.series = series; }

        public DataPoint Add(params double[] y)
        {
            var p = new DataPoint { YValues = (double[])y.Clone() };
            Add(p);
            return p;
        }

        public int AddXY(double xValue, double yValue)
        {
            Add(new DataPoint(xValue, yValue));
            return Count - 1;
        }

        public int AddXY(object xValue, params object[] yValue)
        {
            var p = new DataPoint { XValue = Convert.ToDouble(xValue), YValues = Array.ConvertAll(yValue, Convert.ToDouble) };
            Add(p);
            return Count - 1;
        }

        protected override void InsertItem(int index, DataPoint item)
        {
            item.Series = series;
            base.InsertItem(index, item);
            series.Chart?.Invalidate();
        }

        protected override void SetItem(int index, DataPoint item)
        {
            item.Series = series;
            base.SetItem(index, item);
            series.Chart?.Invalidate();
        }

        protected override void RemoveItem(int index)
        {
            base.RemoveItem(index);
            series.Chart?.Invalidate();
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            series.Chart?.Invalidate();
        }
    }
}
