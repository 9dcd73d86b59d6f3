/*
 * Overlays drawn above the chart on its adorner layer. A TeeAdorner draws the same way on screen
 * and into a chart bitmap (TChart.Bitmap). ZoomAdorner shows the rectangle of a zoom being dragged,
 * with the zoom's pen and brush.
 */
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;
using Steema.TeeChart.WPF.Drawing;

namespace Steema.TeeChart.WPF
{
    public abstract class TeeAdorner : Adorner
    {
        protected TeeAdorner(UIElement adornedElement) : base(adornedElement)
        {
            IsHitTestVisible = false;
        }

        public abstract void Draw(DrawingContext dc);

        protected override void OnRender(DrawingContext drawingContext)
        {
            Draw(drawingContext);
        }
    }

    public class ZoomAdorner : TeeAdorner
    {
        public ZoomAdorner(TChart chart, Zoom zoom) : base(chart)
        {
            Zoom = zoom;
        }

        public Zoom Zoom { get; set; }

        public void DoUpdate()
        {
            InvalidateVisual();
        }

        public override void Draw(DrawingContext dc)
        {
            if (Zoom.Active)
                dc.DrawRectangle((Zoom.Brush as ChartBrush)?.DrawingBrush, (Zoom.Pen as ChartPen)?.DrawingPen,
                    new Rect(new Point(Zoom.x0, Zoom.y0), new Point(Zoom.x1, Zoom.y1)));
        }
    }
}
