/*
 * Converts WPF brushes and pens into the engine's brush and pen objects tied to a given chart,
 * always marking the result visible. Separate methods build a general pen, a grid pen and an axis
 * line pen, and brushes get their gradient switched off.
 */
using System.Windows.Media;

namespace Steema.TeeChart.WPF.Drawing
{
	internal static class TransFormBruchTeePen
	{
        public static ChartBrush Transform(Brush brush, Chart Chart)
        {
            var Chartbrush = new ChartBrush(Chart, brush);
            Chartbrush.Visible = true;
            Chartbrush.Gradient.Visible = false;

            return Chartbrush;
        }

        public static ChartPen Transform(System.Windows.Media.Pen Pen, Chart Chart)
        {
            var TeePen = new ChartPen(Chart, Pen);
            TeePen.Visible = true;
            return TeePen;
        }

        public static GridPen TransformGrid(System.Windows.Media.Pen Pen, Chart Chart)
        {
            var TeePen = new GridPen(Chart, Pen);
            TeePen.Visible = true;
            return TeePen;
        }

        public static AxisLinePen TransformAxisLin(System.Windows.Media.Pen Pen, Chart Chart)
        {
            var TeePen = new AxisLinePen(Chart, Pen);
            TeePen.Visible = true;
            return TeePen;
        }
    }
}
