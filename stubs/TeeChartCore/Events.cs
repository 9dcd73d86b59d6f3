/*
 * Stand-in for the chart engine core's event delegates and their arguments. Each argument object
 * keeps the values it is built with; handlers may change the writable ones, which the host then
 * reads back.
 */
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Styles;
using SD = System.Drawing;

namespace Steema.TeeChart
{
    public delegate void PaintChartEventHandler(object sender, IGraphics3D g);
    public delegate void SeriesEventHandler(object sender, Series s, int valueIndex, MouseEventArgs e);
    public delegate void GetAxisLabelEventHandler(object sender, GetAxisLabelEventArgs e);
    public delegate void GetNextAxisLabelEventHandler(object sender, GetNextAxisLabelEventArgs e);
    public delegate void GetLegendRectEventHandler(object sender, GetLegendRectEventArgs e);
    public delegate void GetLegendPosEventHandler(object sender, GetLegendPosEventArgs e);
    public delegate void GetLegendTextEventHandler(object sender, GetLegendTextEventArgs e);
    public delegate void GetAxesChartRectEventHandler(object sender, GetAxesChartRectEventArgs e);
    public delegate void GetLegendSizeEventHandler(object sender, GetLegendSizeEventArgs e);
    public delegate void ScrollModHandler(object sender, ScrollModEventArgs e);
    public delegate void AllowScrollEventHandler(object sender, AllowScrollEventArgs e);

    public class GetAxisLabelEventArgs : System.EventArgs
    {
        public GetAxisLabelEventArgs(Series series, int valueIndex, string labelText)
        {
            Series = series;
            ValueIndex = valueIndex;
            LabelText = labelText;
        }

        public Series Series { get; }
        public int ValueIndex { get; }
        public string LabelText { get; set; }
    }

    public class GetNextAxisLabelEventArgs : System.EventArgs
    {
        public GetNextAxisLabelEventArgs(int labelIndex, double labelValue, bool stop)
        {
            LabelIndex = labelIndex;
            LabelValue = labelValue;
            Stop = stop;
        }

        public int LabelIndex { get; }
        public double LabelValue { get; set; }
        public bool Stop { get; set; }
    }

    public class GetLegendRectEventArgs : System.EventArgs
    {
        public GetLegendRectEventArgs(SD.Rectangle rectangle)
        {
            Rectangle = rectangle;
        }

        public SD.Rectangle Rectangle { get; set; }
    }

    public class GetLegendPosEventArgs : System.EventArgs
    {
        public GetLegendPosEventArgs(int index, int x, int y, int xColor)
        {
            Index = index;
            X = x;
            Y = y;
            XColor = xColor;
        }

        public int Index { get; }
        public int X { get; set; }
        public int Y { get; set; }
        public int XColor { get; set; }
    }

    public class GetLegendTextEventArgs : System.EventArgs
    {
        public GetLegendTextEventArgs(LegendStyles legendStyle, int index, string text)
        {
            LegendStyle = legendStyle;
            Index = index;
            Text = text;
        }

        public LegendStyles LegendStyle { get; }
        public int Index { get; }
        public string Text { get; set; }
    }

    public class GetAxesChartRectEventArgs : System.EventArgs
    {
        public GetAxesChartRectEventArgs(SD.Rectangle axesChartRect)
        {
            AxesChartRect = axesChartRect;
        }

        public SD.Rectangle AxesChartRect { get; set; }
    }

    public class GetLegendSizeEventArgs : System.EventArgs
    {
        public GetLegendSizeEventArgs(int size)
        {
            Size = size;
        }

        public int Size { get; set; }
    }

    /// <summary>
    /// The new axis range of a scroll; a handler may change it or forbid the scroll.
    /// </summary>
    public class ScrollModEventArgs : System.EventArgs
    {
        public ScrollModEventArgs(double min, double max, bool allowScroll)
        {
            Min = min;
            Max = max;
            AllowScroll = allowScroll;
        }

        public double Min { get; set; }
        public double Max { get; set; }
        public bool AllowScroll { get; set; }
    }

    public class AllowScrollEventArgs : ScrollModEventArgs
    {
        public AllowScrollEventArgs(double min, double max, bool allowScroll) : base(min, max, allowScroll)
        {
        }
    }
}
