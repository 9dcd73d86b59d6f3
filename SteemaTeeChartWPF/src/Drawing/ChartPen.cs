/*
 * The WPF layer's pen: a WPF Pen and a Visible flag. The canvases read its colour, width, dash
 * style and end cap and draw with DrawingPen, which is null while the pen is hidden. GridPen,
 * AxisLinePen and TicksPen are the pens of an axis grid, line and ticks.
 */
using System.Linq;
using System.Windows.Media;
using Steema.TeeChart.Drawing;

namespace Steema.TeeChart.WPF.Drawing
{
    public class ChartPen : TeeWPFBase, IChartPen
    {
        private readonly Pen pen;

        public ChartPen(Chart c, Pen pen) : base(c)
        {
            this.pen = pen;
        }

        public bool Visible { get; set; } = true;

        public Color Color
        {
            get => (pen.Brush as SolidColorBrush)?.Color ?? Colors.Transparent;
            set => pen.Brush = new SolidColorBrush(value);
        }

        public double Width
        {
            get => pen.Thickness;
            set => pen.Thickness = value;
        }

        public DashStyle Style
        {
            get => pen.DashStyle;
            set => pen.DashStyle = value;
        }

        public double[] DashPattern => pen.DashStyle.Dashes.ToArray();

        public PenLineCap EndCap
        {
            get => pen.EndLineCap;
            set => pen.EndLineCap = value;
        }

        public Pen DrawingPen => Visible ? pen : null;
    }

    public class GridPen : ChartPen
    {
        public GridPen(Chart c, Pen pen) : base(c, pen)
        {
        }
    }

    public class AxisLinePen : ChartPen
    {
        public AxisLinePen(Chart c, Pen pen) : base(c, pen)
        {
        }
    }

    public class TicksPen : ChartPen
    {
        public TicksPen(Chart c, Pen pen) : base(c, pen)
        {
        }
    }
}
