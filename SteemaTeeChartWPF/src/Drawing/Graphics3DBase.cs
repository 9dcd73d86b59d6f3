/*
 * Base of the WPF layer's canvases (screen, SVG, VML, HTML5, PDF, EPS, XAML and Flex). It holds
 * the current pen, brush, font and text alignment, the geometry helpers the canvases share, and
 * the drawing calls each canvas overrides; a call that a canvas does not override draws nothing.
 * The projection is flat: a point's depth does not move it.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Steema.TeeChart.Drawing;
using SD = System.Drawing;

namespace Steema.TeeChart.WPF.Drawing
{
    /// <summary>
    /// Gives every canvas a black 1-pixel pen, a white brush and the chart's default font. The
    /// explicit IGraphics3D members convert System.Drawing geometry through UtilsWPF and forward it
    /// to the WPF overloads. Line, HorizontalLine and VerticalLine are built from MoveTo followed
    /// by LineTo, so a canvas that overrides only those two gets all three. The static helpers
    /// build frozen geometries that derived canvases draw, fill or clip with.
    /// </summary>
    public abstract class Graphics3DBase : IGraphics3D
    {
        /// <summary>
        /// The base constructor never sets this field. Each canvas sets it in its own constructor,
        /// and CanvasType reports it.
        /// </summary>
        protected CanvasType iCanvasType;

        protected Graphics3DBase(Chart c)
        {
            Chart = c;
            Pen = new ChartPen(c, new Pen(Brushes.Black, 1));
            Brush = new ChartBrush(c, Brushes.White);
            Font = new ChartFont(c);
        }

        public Chart Chart { get; }
        public Aspect Aspect => Chart.Aspect;
        public DrawingContext G { get; set; }
        public ChartPen Pen { get; set; }
        public ChartBrush Brush { get; set; }
        public ChartFont Font { get; set; }
        public TextAlignment TextAlign { get; set; }
        public bool SupportsID { get; set; }
        public CanvasType CanvasType => iCanvasType;
        /// <summary>
        /// These are fixed four-slot buffers. A caller fills the slots and then calls PolygonFour
        /// or PolygonFourDouble. The arrays are shared, so their values stay until they are
        /// overwritten.
        /// </summary>
        public Point[] IPoints { get; } = new Point[4];
        public PointDouble[] IPointDoubles { get; } = new PointDouble[4];

        /// <summary>
        /// The guideline flag that Aspect.GetUseGuidelines and SetUseGuidelines keep.
        /// </summary>
        public bool UseGuidelines
        {
            get => Aspect.GetUseGuidelines();
            set => Aspect.SetUseGuidelines(value);
        }

        void IGraphics3D.InitWindow(Aspect a, SD.Rectangle r, int maxDepth) => InitWindow(a, UtilsWPF.GetRect(r), maxDepth);
        void IGraphics3D.ShowImage() => ShowImage(G);
        void IGraphics3D.Polygon(params SD.Point[] p) => Polygon(UtilsWPF.GetPoint(p));
        void IGraphics3D.Rectangle(SD.Rectangle r) => Rectangle(UtilsWPF.GetRect(r));

        public virtual void DisposeObj() { }
        protected internal virtual void InitWindow(Aspect a, Rect r, int maxDepth) { }
        public virtual void ShowImage(DrawingContext g) { }
        protected internal virtual UIElement BeginEntity(string entity, UIElement visual, Steema.TeeChart.Drawing.Transform transform) => visual;
        public virtual void EndEntity() { }
        public virtual bool ValidState() => true;
        public virtual void PrepareDrawImage() { }
        public virtual void EraseBackground(int left, int top, int right, int bottom) { }

        public virtual void MoveTo(double x, double y) { }
        public void MoveTo(Point p) => MoveTo(p.X, p.Y);
        public virtual void LineTo(double x, double y) { }

        public virtual void Line(double x0, double y0, double x1, double y1)
        {
            // MoveTo stores the start point and LineTo draws from it, so the order of these two
            // calls matters.
            MoveTo(x0, y0);
            LineTo(x1, y1);
        }

        protected virtual void Line(ChartPen p, Point a, Point b)
        {
            // The pen passed in stays the current Pen after the line, so later drawing calls also
            // use it.
            Pen = p;
            Line(a.X, a.Y, b.X, b.Y);
        }

        public virtual void HorizontalLine(double left, double right, double y) => Line(left, y, right, y);
        public virtual void VerticalLine(double x, double top, double bottom) => Line(x, top, x, bottom);
        public virtual void Polyline(params Point[] p) { }
        public virtual void Polygon(params Point[] p) { }
        public virtual void Polygon(params PointDouble[] p) => Polygon(UtilsWPF.GetPoint(p));
        protected internal virtual void PolygonFour() => Polygon(IPoints);
        public virtual void PolygonFourDouble() => Polygon(IPointDoubles);
        public virtual void Rectangle(Rect r) { }
        public virtual void Ellipse(double x1, double y1, double x2, double y2) { }
        public void Ellipse(Rect r) => Ellipse(r.Left, r.Top, r.Right, r.Bottom);
        protected internal virtual void TransparentEllipse(double x1, double y1, double x2, double y2) { }
        public virtual void Arc(double x1, double y1, double x2, double y2, float startAngle, float sweepAngle) { }
        public virtual void Arc(double x1, double y1, double x2, double y2, double x3, double y3, double x4, double y4) { }
        public void Arc(Rect r, float startAngle, float sweepAngle) => Arc(r.Left, r.Top, r.Right, r.Bottom, startAngle, sweepAngle);
        public virtual void DrawBeziers(params Point[] p) { }
        public virtual void DrawPath(Pen pen, PathFigure path) { }
        public virtual void FillRegion(Brush brush, Pen pen, Geometry region) { }
        public virtual void Pixel(double x, double y, double z, Color color) { }
        public virtual void Draw(double x, double y, BitmapSource image) { }
        public virtual void Draw(Rect destRect, Rect srcRect, BitmapSource image, bool transparent) { }
        public virtual void Draw(Rect destRect, Rect srcRect, BitmapSource image, int transparency) { }

        public virtual void ClipRectangle(Rect r) { }
        public virtual void ClipEllipse(Rect r) { }
        public virtual void ClipPolygon(params Point[] p) { }
        public virtual void SetClipRegion(PathGeometry region) { }
        public virtual void SetClipRegion(PathGeometry region, bool intersect) { }
        public virtual void UnClip() { }
        public virtual void ClearClipRegions() { }
        public virtual void SetRotationTransform(ref Point center, double angle) { }
        public virtual void ResetTransform() { }

        protected virtual void DoDrawString(double x, double y, string text, IChartBrush aBrush) { }
        public virtual void RotateLabel(double x, double y, string text, double rotDegree) { }

        public virtual Size MeasureString(ChartFont f, string text)
        {
            // Trailing spaces count toward the width, so "ab " measures wider than "ab".
            FormattedText t = f.GetDrawingText(text);
            return new Size(t.WidthIncludingTrailingWhitespace, t.Height);
        }

        /// <summary>
        /// No rotation happens here. The size comes back unchanged, and RotateRectangle ignores the
        /// angle and centre and returns the corners clockwise from top-left.
        /// </summary>
        public virtual Size RotatedTextSize(double angle, Size size) => size;
        public virtual Point[] RotateRectangle(Rect rect, int angle, Point center) => new[] { rect.TopLeft, rect.TopRight, rect.BottomRight, rect.BottomLeft };
        /// <summary>
        /// minZ and maxZ are ignored, so the result is just the flat rectangle.
        /// </summary>
        public virtual RectangleGeometry GetChartPolygon(Rect rect, int minZ, int maxZ) => GetRectangleGeometry(rect);
        protected virtual StreamGeometry AddRightRegion(Rect rect, int minZ, int maxZ) => null;

        /// <summary>
        /// z is dropped, and Calc3DPos leaves x and y unchanged; both follow from the flat
        /// projection.
        /// </summary>
        public Point Calc3DPoint(double x, double y, double z) => new Point(x, y);

        public void Calc3DPos(ref double x, ref double y, double z) { }

        public static void RectCenter(Rect r, out double x, out double y)
        {
            // For example, a rect at (10,20) that is 100 wide and 50 high has its centre at
            // (60,45).
            x = r.Left + r.Width / 2;
            y = r.Top + r.Height / 2;
        }

        /// <summary>
        /// The point at angle degrees on the ellipse that fills r.
        /// </summary>
        protected static Point PointFromEllipse(Rect r, double angle)
        {
            RectCenter(r, out double x, out double y);
            double rad = Utils.Deg2Rad(angle);
            // Because WPF's y axis points down, angles run clockwise on screen. With r at (0,0),
            // 100 by 50, angle 0 gives (100,25) and angle 90 gives (50,50).
            return new Point(x + r.Width / 2 * Math.Cos(rad), y + r.Height / 2 * Math.Sin(rad));
        }

        protected Point PointFromCircle(Rect r, double angle, double z, bool use3D)
        {
            Point p = PointFromEllipse(r, angle);
            // z can only pass through Calc3DPoint, which ignores it, so use3D does not move the
            // point.
            return use3D ? Calc3DPoint(p.X, p.Y, z) : p;
        }

        /// <summary>
        /// A filled outline through the points, or null when there are fewer than two.
        /// </summary>
        protected static StreamGeometry GetPathGeometry(Point[] p, bool isStroked = true)
        {
            // Callers must handle the null result for zero or one point.
            if (p.Length < 2)
                return null;

            var g = new StreamGeometry();
            using (StreamGeometryContext cx = g.Open())
            {
                // The figure is filled and closed, so the last point joins back to p[0]. isStroked
                // applies only to the segments after the start point.
                cx.BeginFigure(p[0], true, true);
                cx.PolyLineTo(p.Skip(1).ToList(), isStroked, false);
            }
            // Freezing makes the geometry read-only and usable from any thread.
            g.Freeze();
            return g;
        }

        /// <summary>
        /// Bezier curves from p[0], three points each, or null when there is not one whole curve.
        /// </summary>
        protected static StreamGeometry GetBezierGeometry(Point[] p)
        {
            if (p.Length < 4)
                return null;

            var g = new StreamGeometry();
            using (StreamGeometryContext cx = g.Open())
            {
                // The curves form an open, unfilled figure, unlike GetPathGeometry.
                cx.BeginFigure(p[0], false, false);
                // Only whole groups of three control points are kept. With 8 points, 7 follow the
                // start, (8-1)/3*3 = 6 are taken, two curves are drawn and the last point is
                // dropped.
                cx.PolyBezierTo(p.Skip(1).Take((p.Length - 1) / 3 * 3).ToList(), true, false);
            }
            g.Freeze();
            return g;
        }

        protected static EllipseGeometry GetEllipseGeometry(Rect r) => new EllipseGeometry(r);
        protected static RectangleGeometry GetRectangleGeometry(Rect r) => new RectangleGeometry(r);
    }
}
