// Stand-in for the WinForms chart engine that the program names under the namespace Steema.TeeChart
// (the TChart control, its axes, panel, titles, legend, walls and series styles). The engine is not
// to be had here. This is a plain control: it draws nothing and keeps what it is given, with only the
// members that the program's forms and designers use.
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Steema.TeeChart.Drawing
{
    public enum DashStyle { Solid, Dash, Dot, DashDot, DashDotDot }
    public enum FontStyle { Regular, Bold, Italic, Underline, Strikeout }

    public class ChartBrush
    {
        public Color Color { get; set; }
        public bool Solid { get; set; } = true;
        public bool Visible { get; set; } = true;
    }

    public class ChartPen
    {
        public Color Color { get; set; }
        public bool Visible { get; set; } = true;
        public int Width { get; set; } = 1;
        public DashStyle Style { get; set; }
    }

    public class Shadow
    {
        public ChartBrush Brush { get; } = new ChartBrush();
    }

    public class ChartFont
    {
        public bool Bold { get; set; }
        public Color Color { get; set; }
        public ChartBrush Brush { get; } = new ChartBrush();
        public Shadow Shadow { get; } = new Shadow();
        public int Size { get; set; } = 8;
        public float SizeFloat { get; set; } = 8f;
        public FontStyle Style { get; set; }
    }
}

namespace Steema.TeeChart
{
    using Steema.TeeChart.Drawing;
    using Steema.TeeChart.Styles;

    public enum PanelMarginUnits { Percent, Pixels }

    /// <summary>A framed area with a fill, a bevel image and a shadow.</summary>
    public class Shape
    {
        public ChartBrush Brush { get; } = new ChartBrush();
        public Shadow ImageBevel { get; } = new Shadow();
        public Shadow Shadow { get; } = new Shadow();
        public bool Visible { get; set; } = true;
    }

    /// <summary>A shape that shows a text in a font.</summary>
    public class TextShape : Shape
    {
        public ChartFont Font { get; } = new ChartFont();
        public string Text { get; set; } = "";
    }

    public class AxisTitle : TextShape
    {
        public string Caption { get => Text; set => Text = value; }
        public int Angle { get; set; }
    }

    public class Grid : ChartPen { }

    public class Axis
    {
        public Axis() { }
        /// <summary>
        /// The chart argument is dropped here, so the new axis is tied to no chart and is reached
        /// only through Axes.Custom once Add is called; in TeeChart this constructor ties the axis
        /// to the given chart.
        /// </summary>
        public Axis(Chart chart) { }
        public bool Automatic { get; set; } = true;
        public double Minimum { get; set; }
        public double Maximum { get; set; }
        public double StartPosition { get; set; }
        public double EndPosition { get; set; } = 100;
        public double RelativePosition { get; set; }
        public bool Visible { get; set; } = true;
        public Grid Grid { get; } = new Grid();
        public AxisTitle Title { get; } = new AxisTitle();
        public TextShape Labels { get; } = new TextShape();
        public ChartPen AxisPen { get; } = new ChartPen();

        public void SetMinMax(double min, double max)
        {
            Automatic = false;
            Minimum = min;
            Maximum = max;
        }
    }

    public class CustomAxes : IEnumerable<Axis>
    {
        private readonly List<Axis> items = new List<Axis>();
        public void Add(Axis axis) => items.Add(axis);
        public void RemoveAll() => items.Clear();
        public IEnumerator<Axis> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class Axes
    {
        public Axis Left { get; } = new Axis();
        public Axis Right { get; } = new Axis();
        public Axis Top { get; } = new Axis();
        public Axis Bottom { get; } = new Axis();
        public Axis Depth { get; } = new Axis();
        public Axis DepthTop { get; } = new Axis();
        public CustomAxes Custom { get; } = new CustomAxes();
    }

    public class Aspect
    {
        public bool View3D { get; set; } = true;
        public bool ClipPoints { get; set; } = true;
    }

    public class Page
    {
        public int MaxPointsPerPage { get; set; }
    }

    public class Panel : Shape
    {
        public PanelMarginUnits MarginUnits { get; set; }
        public double MarginLeft { get; set; }
        public double MarginRight { get; set; }
        public double MarginTop { get; set; }
        public double MarginBottom { get; set; }
    }

    public class Legend : TextShape
    {
        public bool CheckBoxes { get; set; }
        public bool ClipText { get; set; }
        public Shape Symbol { get; } = new Shape();
        public TextShape Title { get; } = new TextShape();
    }

    public class Walls
    {
        public Shape Back { get; } = new Shape();
        public Shape Bottom { get; } = new Shape();
        public Shape Left { get; } = new Shape();
        public Shape Right { get; } = new Shape();
    }

    public class Zoom
    {
        public ChartBrush Brush { get; } = new ChartBrush();
    }

    public class Margins
    {
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
    }

    public class Printer
    {
        public Margins Margins { get; set; } = new Margins();
    }

    public class SeriesCollection : IEnumerable<Series>
    {
        private readonly List<Series> items = new List<Series>();
        public int Count => items.Count;
        public Series this[int index] => items[index];

        public Series Add(Series s)
        {
            if (!items.Contains(s)) items.Add(s);
            return s;
        }

        public void Clear() => items.Clear();

        public Series WithTitle(string title) => items.Find(s => s.Title == title);

        public IEnumerator<Series> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>The chart model behind a TChart control.</summary>
    public class Chart
    {
        public SeriesCollection Series { get; } = new SeriesCollection();
    }

    public class TChart : Control
    {
        public Chart Chart { get; } = new Chart();
        public SeriesCollection Series => Chart.Series;
        public Axes Axes { get; } = new Axes();
        public Aspect Aspect { get; } = new Aspect();
        public Page Page { get; } = new Page();
        public Panel Panel { get; } = new Panel();
        public Legend Legend { get; } = new Legend();
        public TextShape Header { get; } = new TextShape();
        public TextShape SubHeader { get; } = new TextShape();
        public TextShape Footer { get; } = new TextShape();
        public TextShape SubFooter { get; } = new TextShape();
        public Walls Walls { get; } = new Walls();
        public Zoom Zoom { get; } = new Zoom();
        public Printer Printer { get; } = new Printer();
        public bool AutoRepaint { get; set; } = true;
    }
}

namespace Steema.TeeChart.Tools
{
    /// <summary>
    /// This class is empty here. TeeChart's MarksTip tool shows a point's mark as a tooltip when
    /// the mouse is over it, but this one has no members and shows nothing.
    /// </summary>
    public class MarksTip { }
}

namespace Steema.TeeChart.Styles
{
    using Steema.TeeChart.Drawing;

    public enum MarksStyles { Value, Percent, Label, LabelPercent }
    public enum BarStyles { Rectangle, RectGradient }
    public enum PointerStyles { Rectangle, Circle, Triangle }

    public class SeriesMarks
    {
        public bool Visible { get; set; }
        public MarksStyles Style { get; set; }
    }

    public class ValueList
    {
        private readonly List<double> values = new List<double>();
        public int Count => values.Count;
        public double this[int index] => values[index];
        internal void Add(double v) => values.Add(v);
        internal void Clear() => values.Clear();
    }

    public class SeriesPointer
    {
        public PointerStyles Style { get; set; }
        public int HorizSize { get; set; }
        public int VertSize { get; set; }
    }

    /// <summary>A data series: it keeps its points (X, Y and label) and its settings.</summary>
    public abstract class Series
    {
        protected Series() { }
        protected Series(Chart chart) { chart?.Series.Add(this); }

        public string Title { get; set; } = "";
        public Color Color { get; set; }
        public Axis CustomVertAxis { get; set; }
        public SeriesMarks Marks { get; } = new SeriesMarks();
        public ValueList XValues { get; } = new ValueList();
        public ValueList YValues { get; } = new ValueList();
        public List<string> Labels { get; } = new List<string>();

        public int Add(double x, double y, string label = "")
        {
            XValues.Add(x);
            YValues.Add(y);
            Labels.Add(label);
            return YValues.Count - 1;
        }

        public int Add(double y, string label) => Add(YValues.Count, y, label);

        public void Clear()
        {
            XValues.Clear();
            YValues.Clear();
            Labels.Clear();
        }
    }

    public class Line : Series
    {
        public Line() { }
        public Line(Chart chart) : base(chart) { }
        public ChartPen LinePen { get; } = new ChartPen();
    }

    public class FastLine : Line
    {
        public FastLine(Chart chart) : base(chart) { }
    }

    public class Area : Line
    {
        public Area(Chart chart) : base(chart) { }
        public int Transparency { get; set; }
    }

    public class Bar : Series
    {
        public Bar(Chart chart) : base(chart) { }
        public ChartPen Pen { get; } = new ChartPen();
        public BarStyles BarStyle { get; set; }
    }

    public class Pie : Series
    {
        public Pie(Chart chart) : base(chart) { }
        public bool Circled { get; set; }
    }

    public class Points : Series
    {
        public Points(Chart chart) : base(chart) { }
        public SeriesPointer Pointer { get; } = new SeriesPointer();
    }
}
