/*
 * The WPF layer's brush: a WPF Brush, a gradient, a Visible flag and a transparency percentage.
 * DrawingBrush is what the canvases fill with: the gradient's brush while the gradient is visible,
 * else the brush, and null while the brush is hidden.
 */
using System.Windows.Media;
using Steema.TeeChart.Drawing;

namespace Steema.TeeChart.WPF.Drawing
{
    public class ChartBrush : TeeWPFBase, IChartBrush
    {
        private Brush brush;

        public ChartBrush(Chart c, Brush brush) : base(c)
        {
            this.brush = brush;
            Gradient = new Gradient(c);
        }

        public bool Visible { get; set; } = true;
        public Gradient Gradient { get; }
        public bool GradientVisible => Gradient.Visible;
        public bool Solid => brush is SolidColorBrush;
        public int Transparency { get; set; }

        public Color Color
        {
            get => (brush as SolidColorBrush)?.Color ?? Colors.Transparent;
            set => brush = new SolidColorBrush(value);
        }

        public Brush DrawingBrush => !Visible ? null : GradientVisible ? Gradient.DrawingBrush() : brush;
    }
}
