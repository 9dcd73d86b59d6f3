/*
 * Stand-in for the chart engine core's chart parts (axes, legend, titles, panel, page, walls, zoom,
 * scroll, the series collection) and their enums. Each part keeps the settings it is given; none
 * of them draws.
 */
using System.Collections;
using System.Collections.Generic;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Styles;

namespace Steema.TeeChart
{
    public class Axis
    {
        public Axis()
        {
        }

        public Axis(bool horizontal, bool otherSide, Chart chart)
        {
            Horizontal = horizontal;
            OtherSide = otherSide;
            Chart = chart;
        }

        public bool Horizontal { get; }
        public bool OtherSide { get; }
        public Chart Chart { get; set; }
        public bool Visible { get; set; } = true;
        public bool Automatic { get; set; } = true;
        public bool AutomaticMaximum { get; set; } = true;
        public bool AutomaticMinimum { get; set; } = true;
        public bool FixedLabelSize { get; set; }
        public bool Logarithmic { get; set; }
        public double Maximum { get; set; }
        public double Minimum { get; set; }
        public double Increment { get; set; }
        public IChartPen AxisPen { get; set; }
        public IChartPen Grid { get; set; }

        /// <summary>
        /// Length of the axis in pixels; the engine's layout would set it, so here it stays 0.
        /// </summary>
        public int IAxisSize;

        /// <summary>
        /// Maximum less Minimum, as SetMinMax last left it.
        /// </summary>
        public double _iRange;

        /// <summary>
        /// The value at a pixel position along the axis.
        /// </summary>
        public double CalcPosPoint(int position)
        {
            return Minimum + position * _iRange / IAxisSize;
        }

        public void SetMinMax(double min, double max)
        {
            Automatic = AutomaticMinimum = AutomaticMaximum = false;
            Minimum = min;
            Maximum = max;
            _iRange = max - min;
        }
    }

    public class Axes
    {
        internal Axes(Chart chart)
        {
            Left = new Axis(false, false, chart);
            Right = new Axis(false, true, chart);
            Top = new Axis(true, true, chart);
            Bottom = new Axis(true, false, chart);
        }

        public Axis Left { get; set; }
        public Axis Right { get; set; }
        public Axis Top { get; set; }
        public Axis Bottom { get; set; }
    }

    /// <summary>
    /// What the legend and the panel share: they show or hide, and fill and outline their box.
    /// </summary>
    public class ChartShape
    {
        public Chart Chart { get; set; }
        public bool Visible { get; set; } = true;
        public bool Transparent { get; set; }
        public IChartBrush Brush { get; set; }
        public IChartPen Pen { get; set; }
    }

    public class Legend : ChartShape
    {
        /// <summary>
        /// The texts the legend shows; the engine fills them while drawing, so here it stays empty.
        /// </summary>
        public List<string> Items { get; } = new List<string>();
    }

    public class Title
    {
        public Chart Chart { get; set; }
        public string Text { get; set; } = "";
        public bool Visible { get; set; } = true;
    }

    public class Header : Title
    {
    }

    public class Footer : Title
    {
    }

    public class Panel : ChartShape
    {
    }

    public class Page
    {
    }

    public class Walls
    {
    }

    /// <summary>
    /// What zoom and scroll share: the button and modifier that start them, and the points of the
    /// drag since Activate.
    /// </summary>
    public class ZoomScroll
    {
        public Chart Chart { get; set; }
        public bool Active { get; set; }
        public Keys KeyShift { get; set; }
        public MouseButtons MouseButton { get; set; }
        public int x0, y0, x1, y1;

        public void Activate(int x, int y)
        {
            x0 = x1 = x;
            y0 = y1 = y;
            Active = true;
        }
    }

    public class Zoom : ZoomScroll
    {
        public Zoom()
        {
            MouseButton = MouseButtons.Left;
        }

        public ZoomDirections Direction { get; set; } = ZoomDirections.Both;
        public IChartPen Pen { get; set; }
        public IChartBrush Brush { get; set; }
    }

    public class Scroll : ZoomScroll
    {
        public Scroll()
        {
            MouseButton = MouseButtons.Right;
        }

        public ScrollModes Allow { get; set; } = ScrollModes.Both;
        public bool InsideBounds { get; set; }
    }

    /// <summary>
    /// The chart's series in drawing order; adding a series ties it to the chart.
    /// </summary>
    public class SeriesCollection : IEnumerable<Series>
    {
        private readonly Chart chart;
        private readonly List<Series> list = new List<Series>();

        internal SeriesCollection(Chart chart)
        {
            this.chart = chart;
        }

        public int Count => list.Count;

        public Series this[int index]
        {
            get => list[index];
            set => list[index] = value;
        }

        public Series Add(Series s)
        {
            list.Add(s);
            s.Chart = chart;
            return s;
        }

        public void Remove(Series s) => list.Remove(s);
        public void RemoveAt(int index) => list.RemoveAt(index);
        public void Clear() => list.Clear();
        public int IndexOf(Series s) => list.IndexOf(s);

        public void MoveTo(Series s, int index)
        {
            list.Remove(s);
            list.Insert(index, s);
        }

        public IEnumerator<Series> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    public enum ScrollModes { None, Horizontal, Vertical, Both }

    /// <summary>
    /// Callers use two naming sets; the Direction names stand for the same directions.
    /// </summary>
    public enum ZoomDirections
    {
        Horizontal,
        Vertical,
        Both,
        DirectionNone,
        DirectionHorizontal = Horizontal,
        DirectionVertical = Vertical
    }

    public enum ThemeType { None }

    public enum LegendStyles { }

    public enum AdornerType { ZoomMagnify }

    public enum MouseEventKinds { Move, Wheel }

    public enum HorizontalAxis { Top, Bottom }

    public enum VerticalAxis { Left, Right }
}
