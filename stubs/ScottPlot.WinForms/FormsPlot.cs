// Stand-in for ScottPlot.WinForms.FormsPlot (the ScottPlot.WinForms package is not served here).
// A WinForms control that holds a ScottPlot.Plot, paints it through ScottPlot core (SkiaSharp),
// and feeds mouse input to core's UserInputProcessor (pan with left drag, zoom with right drag and wheel).
using System;
using System.Drawing;
using System.Windows.Forms;
using ScottPlot.Interactivity;
using ScottPlot.Interactivity.UserActions;
using SkiaSharp;

namespace ScottPlot.WinForms
{
    public class FormsPlot : UserControl, IPlotControl
    {
        public Plot Plot { get; private set; }
        public IMultiplot Multiplot { get; set; }
        public UserInputProcessor UserInputProcessor { get; }
        public IPlotMenu Menu { get; set; }
        public GRContext GRContext => null;
        public float DisplayScale { get; set; } = 1f;

        public FormsPlot()
        {
            DoubleBuffered = true;
            Reset(new Plot());
            UserInputProcessor = new UserInputProcessor(this);
            UserInputProcessor.Enable();
        }

        public float DetectDisplayScale()
        {
            using (var g = CreateGraphics()) return g.DpiX / 96f;
        }

        public void Reset() => Reset(new Plot());

        public void Reset(Plot plot)
        {
            Plot = plot;
            Plot.PlotControl = this;
            Multiplot = new Multiplot(plot);
        }

        /// <summary>
        /// Shows nothing here, unlike ScottPlot's FormsPlot, which opens its context menu at the
        /// given position.
        /// </summary>
        public void ShowContextMenu(Pixel position) { }

        /// <summary>
        /// Leaves the mouse cursor as it is, whereas ScottPlot's FormsPlot sets the control's
        /// cursor to match.
        /// </summary>
        public void SetCursor(ScottPlot.Cursor cursor) { }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int w = Math.Max(1, Width), h = Math.Max(1, Height);
            using (var skBitmap = new SKBitmap(new SKImageInfo(w, h, SKColorType.Bgra8888, SKAlphaType.Premul)))
            using (var canvas = new SKCanvas(skBitmap))
            {
                Multiplot.Render(canvas, new PixelRect(0, w, h, 0));
                using (var bmp = new Bitmap(w, h, w * 4, System.Drawing.Imaging.PixelFormat.Format32bppPArgb, skBitmap.GetPixels()))
                    e.Graphics.DrawImage(bmp, 0, 0);
            }
        }

        // The plot is painted at device pixels (DisplayScale is kept, not applied), so mouse pixels are taken as they come.
        private Pixel ToPixel(MouseEventArgs e) => new Pixel(e.X, e.Y);

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Pixel p = ToPixel(e);
            if (e.Button == MouseButtons.Left) UserInputProcessor.Process(new LeftMouseDown(p));
            else if (e.Button == MouseButtons.Right) UserInputProcessor.Process(new RightMouseDown(p));
            else if (e.Button == MouseButtons.Middle) UserInputProcessor.Process(new MiddleMouseDown(p));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            Pixel p = ToPixel(e);
            if (e.Button == MouseButtons.Left) UserInputProcessor.Process(new LeftMouseUp(p));
            else if (e.Button == MouseButtons.Right) UserInputProcessor.Process(new RightMouseUp(p));
            else if (e.Button == MouseButtons.Middle) UserInputProcessor.Process(new MiddleMouseUp(p));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            UserInputProcessor.Process(new MouseMove(ToPixel(e)));
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            Pixel p = ToPixel(e);
            if (e.Delta > 0) UserInputProcessor.Process(new MouseWheelUp(p));
            else if (e.Delta < 0) UserInputProcessor.Process(new MouseWheelDown(p));
        }
    }
}
