/*
 * Renders chart drawing calls onto a single PDF page through PdfSharpCore. Every drawing method
 * opens a fresh XGraphics on the page via CreateGraphics, which first applies the stored clip
 * path, draws one shape and disposes the graphics. No drawing state lasts between calls except
 * clipPath and the inherited Pen, Brush, Font and TextAlign. Chart pens, brushes, fonts and colors
 * are converted on each call by the static GetPen, GetBrush, GetFont and ToXColor helpers. A clip
 * must be set before the drawing calls it is meant to affect, and clearing it lets drawing reach
 * the whole page again.
 */
using System;
using System.Linq;
using Steema.TeeChart.Drawing;
using System.Windows.Media.Imaging;
using System.Windows;
using System.Windows.Media;
using PdfSharpCore.Pdf;
using PdfSharpCore.Drawing;
using PdfSharpCore.Drawing.Layout;
using System.Windows.Documents;

namespace Steema.TeeChart.WPF.Drawing
{
    public class Graphics3DPDF : Graphics3DVec
    {
        /// <summary>
        /// Target page for every XGraphics made by CreateGraphics; only the two-argument
        /// constructor sets it, and being readonly it cannot change afterwards.
        /// </summary>
        readonly PdfPage page;
        /// <summary>
        /// Current clip outline, or null for none. Each Clip method replaces it with a new
        /// single-shape path rather than intersecting with the previous one, and ClearClipRegions
        /// and UnClip both reset it to null.
        /// </summary>
        XGraphicsPath clipPath;

        public Graphics3DPDF(TChart c)
            : base(c) 
        {
            iCanvasType = Steema.TeeChart.Drawing.CanvasType.PDF;
        }

        public Graphics3DPDF(TChart c, PdfPage page)
            : this(c)
        {
            this.page = page;
        }

        /// <summary>
        /// Builds a graphics context for one drawing operation. The clip lives only in clipPath, so
        /// it must be applied to every new context; without the IntersectClip call a clip set
        /// earlier by ClipRectangle would have no effect.
        /// </summary>
        private XGraphics CreateGraphics()
        {
            XGraphics q = XGraphics.FromPdfPage(page);
            if (clipPath != null)
                q.IntersectClip(clipPath);

            return q;
        }

        /// <summary>
        /// Strokes only the outline; the two corner points give the bounding box of the ellipse,
        /// and both angles pass straight to PdfSharpCore in degrees.
        /// </summary>
        public override void Arc(double x1, double y1, double x2, double y2, float startAngle, float sweepAngle)
        {
            if (Pen.Visible)
            {
                using (XGraphics q = CreateGraphics())
                    q.DrawArc(GetPen(Pen), XRect.FromLTRB(x1, y1, x2, y2), startAngle, sweepAngle);
            }
        }

        /// <summary>
        /// Turns an arc given by a bounding box plus a start point (x3, y3) and an end point (x4,
        /// y4) into a start angle and a sweep angle in degrees.
        /// </summary>
        public override void Arc(double x1, double y1, double x2, double y2, double x3, double y3, double x4, double y4)
        {
            if (Pen.Visible)
            {
                Rect rectangle;
                double halfWidth = x2 - x1;
                double halfHeight = y2 - y1;
                // halfWidth and halfHeight hold the full box size, so cx, cy is the centre of the
                // box.
                double cx = halfWidth * 0.5 + x1;
                double cy = halfHeight * 0.5 + y1;

                // Angles measured from the positive x-axis
                float startAngle = 360f - (float)Utils.Rad2Deg(Math.Atan2(y2 - cy - (y3 - cy - (y1 - cy)), x3 - cx));
                // The y offset reduces to cy - y4, which flips y to point up before atan2, and the
                // result is then subtracted from 360. With a box from 0,0 to 100,100, the point
                // (50,0) gives atan2(50, 0) = 90 degrees, so endAngle is 270. The point (100,50)
                // gives atan2(0, 50) = 0, so startAngle is 360.
                float endAngle = 360f - (float)Utils.Rad2Deg(Math.Atan2(y2 - cy - (y4 - cy - (y1 - cy)), x4 - cx));

                // A zero side is widened to one unit, so the arc keeps a one-unit ellipse instead
                // of a flat one.
                rectangle = UtilsWPF.FromLTRB(x1, y1, x2, y2);

                // width cannot be zero
                if (rectangle.Width == 0)
                    rectangle.Width = 1;

                // height cannot be zero
                if (rectangle.Height == 0)
                    rectangle.Height = 1;

                float sweepAngle;
                // Continuing the example, start 360 and end 270 take the else branch: 270 + (360 -
                // 360) = 270 degrees of sweep. A start of 90 and an end of 180 would take the
                // first branch and sweep 90.
                if (startAngle < endAngle)
                {
                    // angle is from start to end only
                    sweepAngle = Math.Abs(endAngle - startAngle);
                }
                else
                {
                    // angle is from start to positive x-axis and from positive x-axis to end
                    sweepAngle = Math.Abs(endAngle + (360f - startAngle));
                }

                // Hands the adjusted box and the computed angles to the Arc overload that takes a
                // Rect.
                Arc(rectangle, startAngle, sweepAngle);
            }
        }

        /// <summary>
        /// Removes the clip, so the next CreateGraphics lets drawing cover the whole page.
        /// </summary>
        public override void ClearClipRegions()
        {
            clipPath = null;
        }

        /// <summary>
        /// Replaces any earlier clip with the ellipse inscribed in r; the path takes effect on the
        /// next drawing call, when CreateGraphics applies it, not here.
        /// </summary>
        public override void ClipEllipse(Rect r)
        {
            clipPath = new XGraphicsPath();
            clipPath.AddEllipse(ToXRect(r));
        }

        /// <summary>
        /// Clips to the polygon p, converted point by point to XPoint; like the other Clip methods,
        /// it replaces the previous clip.
        /// </summary>
        public override void ClipPolygon(params System.Windows.Point[] p)
        {
            clipPath = new XGraphicsPath();
            clipPath.AddPolygon(p.Select(static pt => new XPoint(pt.X, pt.Y)).ToArray());
        }

        public override void ClipRectangle(Rect r)
        {
            clipPath = new XGraphicsPath();
            clipPath.AddRectangle(ToXRect(r));
        }

        public override void Draw(double x, double y, BitmapSource image)
        {
        }

        public override void Draw(Rect destRect, Rect srcRect, BitmapSource image, bool transparent)
        {
        }

        public override void Draw(Rect destRect, Rect srcRect, BitmapSource image, int transparency)
        {
        }

        /// <summary>
        /// PdfSharpCore reads the points as one start point followed by three points per curve, so
        /// four, seven or ten points make one, two or three curves.
        /// </summary>
        public override void DrawBeziers(params System.Windows.Point[] p)
        {
            if (Pen.Visible)
            {                
                using (XGraphics q = CreateGraphics())
                    q.DrawBeziers(GetPen(Pen), p.Select(static pt => new XPoint(pt.X, pt.Y)).ToArray());
            }
        }

        /// <summary>
        /// Picks a call by visibility: a visible pen and brush give a stroked and filled ellipse, a
        /// visible pen alone gives the outline only, and a hidden pen and brush draw nothing. The
        /// Rect from UtilsWPF also gives GetBrush the bounds that a gradient is spread across.
        /// </summary>
        public override void Ellipse(double x1, double y1, double x2, double y2)
        {
            if (Pen.Visible && Brush.Visible)
            {
                using (XGraphics q = CreateGraphics())
                {
                    Rect r = UtilsWPF.FromLTRB(x1, y1, x2, y2);
                    q.DrawEllipse(GetPen(Pen), GetBrush(Brush, r), ToXRect(r));
                }
            }
            else if (Pen.Visible)
            {
                using (XGraphics q = CreateGraphics())
                    q.DrawEllipse(GetPen(Pen), XRect.FromLTRB(x1, y1, x2, y2));
            }
            else if (Brush.Visible)
            {
                using (XGraphics q = CreateGraphics())
                {
                    Rect r = UtilsWPF.FromLTRB(x1, y1, x2, y2);
                    q.DrawEllipse(GetBrush(Brush, r), ToXRect(r));
                }
            }
        }

        /// <summary>
        /// Nothing is erased; the page keeps whatever was drawn before.
        /// </summary>
        public override void EraseBackground(int left, int top, int right, int bottom)
        {
        }

        /// <summary>
        /// Draws one segment from the point held in fx, fy to (x, y).
        /// </summary>
        public override void LineTo(double x, double y)
        {
            if (Pen.Visible)
            {
                using (XGraphics q = CreateGraphics())
                    q.DrawLine(GetPen(Pen), new XPoint(fx, fy), new XPoint(x, y));
            }
        }

        /// <summary>
        /// Draws nothing for single pixels.
        /// </summary>
        public override void Pixel(double x, double y, double z, Color color)
        {
        }

        /// <summary>
        /// Handles chart points of type PointDouble. The points are converted twice: once to WPF
        /// points so PolygonBounds can give the gradient box, and once to XPoint for drawing.
        /// Winding fill mode fills overlapping parts of a self-crossing outline by the nonzero rule
        /// instead of leaving them as even-odd holes.
        /// </summary>
        public override void Polygon(params Steema.TeeChart.Drawing.PointDouble[] p)
        {
            if (Pen.Visible)
            {
                if (Brush.Visible)
                {
                    using (XGraphics q = CreateGraphics())
                        q.DrawPolygon(GetPen(Pen),
                            GetBrush(Brush, PolygonBounds(p.Select(static pt => new System.Windows.Point(pt.X, pt.Y)).ToArray())),
                            p.Select(static pt => new XPoint(pt.X, pt.Y)).ToArray(), XFillMode.Winding);
                }
                else
                {
                    using (XGraphics q = CreateGraphics())
                        q.DrawPolygon(GetPen(Pen), p.Select(static pt => new XPoint(pt.X, pt.Y)).ToArray());
                }
            }
            else if (Brush.Visible)
            {
                using (XGraphics q = CreateGraphics())
                    q.DrawPolygon(GetBrush(Brush, PolygonBounds(p.Select(static pt => new System.Windows.Point(pt.X, pt.Y)).ToArray())),
                        p.Select(static pt => new XPoint(pt.X, pt.Y)).ToArray(), XFillMode.Winding);
            }
        }

        /// <summary>
        /// Same flow as the PointDouble overload, except that p already suits PolygonBounds without
        /// conversion.
        /// </summary>
        public override void Polygon(params System.Windows.Point[] p)
        {
            if (Pen.Visible)
            {
                if (Brush.Visible)
                {
                    using (XGraphics q = CreateGraphics())
                        q.DrawPolygon(GetPen(Pen), GetBrush(Brush, PolygonBounds(p)), p.Select(static pt => new XPoint(pt.X, pt.Y)).ToArray(), XFillMode.Winding);
                }
                else
                {
                    using (XGraphics q = CreateGraphics())
                        q.DrawPolygon(GetPen(Pen), p.Select(static pt => new XPoint(pt.X, pt.Y)).ToArray());
                }
            }
            else if (Brush.Visible)
            {
                using (XGraphics q = CreateGraphics()) 
                    q.DrawPolygon(GetBrush(Brush, PolygonBounds(p)), p.Select(static pt => new XPoint(pt.X, pt.Y)).ToArray(), XFillMode.Winding);
            }
        }

        /// <summary>
        /// Draws connected segments through the points in order, without closing or filling the
        /// shape.
        /// </summary>
        public override void Polyline(params System.Windows.Point[] p)
        {
            if (Pen.Visible)
            {
                using (XGraphics q = CreateGraphics())
                   q.DrawLines(GetPen(Pen), p.Select(static pt => new XPoint(pt.X, pt.Y)).ToArray());
            }
        }

        public override void PrepareDrawImage()
        {
        }

        /// <summary>
        /// Draws text rotated about the bottom-left corner of its aligned box. The box is sized by
        /// MeasureString, so it fits the text as the PDF font measures it. For a text 40 wide at x
        /// = 100, Center spans 80 to 120 and Right spans 60 to 100.
        /// </summary>
        public override void RotateLabel(double x, double y, string text, double rotDegree)
        {
            if (Font.Brush.Visible)
            {
                Size charSize = MeasureString(Font, text);

                using (XGraphics q = CreateGraphics())
                {
                    q.MUH = PdfFontEncoding.Unicode;
                    XRect charPoint;
                    switch (TextAlign) 
                    {
                        case TextAlignment.Left:
                            charPoint = XRect.FromLTRB(x, y, x + charSize.Width, y + charSize.Height);
                            break;

                        case TextAlignment.Center:
                            charPoint = XRect.FromLTRB(x - charSize.Width / 2, y, x + charSize.Width / 2, y + charSize.Height);
                            break;

                        case TextAlignment.Right:
                            charPoint = XRect.FromLTRB(x - charSize.Width, y, x, y + charSize.Height);
                            break;

                        default:
                            charPoint = XRect.FromLTRB(x, y, x + charSize.Width, y + charSize.Height);
                            break;
                    }

                    // The rotation is set on q before the XTextFormatter is created, so it applies
                    // to the drawn string; a rotDegree of 90 turns the text by 270 degrees.
                    q.RotateAtTransform(360 - rotDegree, charPoint.BottomLeft);
                    XTextFormatter tf = new XTextFormatter(q);
                    // Passing UtilsWPF.EmptyRectangle makes GetBrush skip gradients, so label text
                    // never gets a gradient fill.
                    tf.DrawString(text, GetFont(Font), GetBrush(Font.Brush, UtilsWPF.EmptyRectangle), charPoint);
                }
            }
        }

        public override void UnClip()
        {
            clipPath = null;
        }

        /// <summary>
        /// Opens its own XGraphics just to measure, so DoText and RotateLabel measure with one
        /// context and then draw with another. GetFont builds the font here the same way as for
        /// drawing, so measured sizes match what is drawn.
        /// </summary>
        public override Size MeasureString(ChartFont f, string text)
        {
            using (XGraphics q = CreateGraphics())
            {
                XSize size = q.MeasureString(text, GetFont(f));
                return new Size(size.Width, size.Height);
            }
        }

        /// <summary>
        /// Lays the text out in a box exactly as large as its measured size, placed to start at,
        /// centre on or end at x according to TextAlign; an unknown alignment is treated as left. y
        /// is always the top edge of the box.
        /// </summary>
        protected override void DoText(double x, double y, string text, double degangle, Color c)
        {
            if (Font.Brush.Visible) 
            {
                Size charSize = MeasureString(Font, text);

                using (XGraphics q = CreateGraphics())
                {
                    q.MUH = PdfFontEncoding.Unicode;
                    XTextFormatter tf = new XTextFormatter(q);
                    switch (TextAlign)
                    {
                        case TextAlignment.Left:
                            tf.DrawString(text, GetFont(Font), GetBrush(Font.Brush, UtilsWPF.EmptyRectangle), XRect.FromLTRB(x, y, x + charSize.Width, y + charSize.Height));
                            break;

                        case TextAlignment.Center:
                            tf.DrawString(text, GetFont(Font), GetBrush(Font.Brush, UtilsWPF.EmptyRectangle), XRect.FromLTRB(x - charSize.Width / 2, y, x + charSize.Width / 2, y + charSize.Height));
                            break;

                        case TextAlignment.Right:
                            tf.DrawString(text, GetFont(Font), GetBrush(Font.Brush, UtilsWPF.EmptyRectangle), XRect.FromLTRB(x - charSize.Width, y, x, y + charSize.Height));
                            break;

                        default:
                            tf.DrawString(text, GetFont(Font), GetBrush(Font.Brush, UtilsWPF.EmptyRectangle), XRect.FromLTRB(x, y, x + charSize.Width, y + charSize.Height));
                            break;

                    }
                }
            }
        }

        /// <summary>
        /// Builds a new XFont on every call from the font name and size. Only the exact values
        /// Bold, Italic and Underline map to a matching style; any other value gets the regular
        /// face.
        /// </summary>
        static XFont GetFont(IChartFont font)
        {
            XFont q;
            switch (font.Style) 
            {
                case Steema.TeeChart.Drawing.FontStyle.Bold:
                    q = new XFont(font.Name, font.SizeFloat, XFontStyle.Bold);
                    break;
                case Steema.TeeChart.Drawing.FontStyle.Italic:
                    q = new XFont(font.Name, font.SizeFloat, XFontStyle.Italic);
                    break;
                case Steema.TeeChart.Drawing.FontStyle.Underline:
                    q = new XFont(font.Name, font.SizeFloat, XFontStyle.Underline);
                    break;
                default:
                    q = new XFont(font.Name, font.SizeFloat);
                    break;
            }

            return q;
        }

        /// <summary>
        /// Converts a chart pen on every call. The four named dash styles take priority.
        /// DashPattern is used only when Style matches none of them, and a null or empty pattern
        /// leaves the pen solid. Each pattern element is widened to double for XPen.
        /// </summary>
        static XPen GetPen(ChartPen pen)
        {
            XPen q = new XPen(ToXColor(pen.Color), pen.Width);
            if (pen.Style == DashStyles.Dash)
                q.DashStyle = XDashStyle.Dash;
            else if (pen.Style == DashStyles.Dot)
                q.DashStyle = XDashStyle.Dot;
            else if (pen.Style == DashStyles.DashDot)
                q.DashStyle = XDashStyle.DashDot;
            else if (pen.Style == DashStyles.DashDotDot)
                q.DashStyle = XDashStyle.DashDotDot;
            else if (pen.DashPattern != null && pen.DashPattern.Length != 0) 
            {
                q.DashStyle = XDashStyle.Custom;
                q.DashPattern = pen.DashPattern.Select(static value => (double)value).ToArray();
            }

            return q;
        }   

        /// <summary>
        /// Copies alpha as well, so semi-transparent chart colours stay semi-transparent in the
        /// PDF.
        /// </summary>
        static XColor ToXColor(Color color)
        {
            return XColor.FromArgb(color.A, color.R, color.G, color.B);
        }

        /// <summary>
        /// A gradient needs a real box to span, so an empty r turns gradients off even when
        /// GradientVisible is set. Vertical, FromTopLeft and FromBottomLeft map to the vertical,
        /// forward-diagonal and backward-diagonal modes, and every other direction becomes
        /// horizontal. Without a gradient, a brush that is not solid yields null.
        /// </summary>
        static XBrush GetBrush(ChartBrush b, Rect r)
        {
            if (b.GradientVisible && r != UtilsWPF.EmptyRectangle)
            {
                GradientDirection d = b.Gradient.Direction;
                switch (d)
                {
                    case GradientDirection.Vertical:
                        return new XLinearGradientBrush(ToXRect(r), ToXColor(b.Gradient.StartColor), ToXColor(b.Gradient.EndColor), XLinearGradientMode.Vertical);
                    case GradientDirection.FromTopLeft:
                        return new XLinearGradientBrush(ToXRect(r), ToXColor(b.Gradient.StartColor), ToXColor(b.Gradient.EndColor), XLinearGradientMode.ForwardDiagonal);
                    case GradientDirection.FromBottomLeft:
                        return new XLinearGradientBrush(ToXRect(r), ToXColor(b.Gradient.StartColor), ToXColor(b.Gradient.EndColor), XLinearGradientMode.BackwardDiagonal);
                    default:
                        return new XLinearGradientBrush(ToXRect(r), ToXColor(b.Gradient.StartColor), ToXColor(b.Gradient.EndColor), XLinearGradientMode.Horizontal);
                }
            }
            else
                return b.Solid ? new XSolidBrush(ToXColor(b.Color)) : null;
        }
        /// <summary>
        /// Copies the four edges of the WPF Rect into a PdfSharpCore rectangle.
        /// </summary>
        static XRect ToXRect(Rect rect)
        {
            return XRect.FromLTRB(rect.Left, rect.Top, rect.Right, rect.Bottom);
        }
        /// <summary>
        /// Visibility is read from Brush, while fill colours come from b. With usePen and a visible
        /// pen, the rectangle is stroked, and also filled if Brush is visible. The method then
        /// returns early, so the fill-only draw below does not paint over the outline. In every
        /// other case, only a visible Brush leads to a fill without an outline.
        /// </summary>
        protected override void InternalRect(ChartBrush b, Rect r, bool usePen, bool isRound)
        {
            using (XGraphics q = CreateGraphics())
            {
                if (usePen == true)
                {
                    if (Pen.Visible == true)
                    {
                        if (Brush.Visible == true)
                            q.DrawRectangle(GetPen(Pen), GetBrush (b, r), ToXRect (r));
                        else
                            q.DrawRectangle(GetPen(Pen), ToXRect(r));
                        return;
                    }
                }

                if (Brush.Visible == true)
                    q.DrawRectangle(GetBrush (b, r), ToXRect (r));
            }
        }

        /// <summary>
        /// Draws nothing for transparent ellipses.
        /// </summary>
        protected internal override void TransparentEllipse(double x1, double y1, double x2, double y2)
        {
        }
        /// <summary>
        /// Returns null, so no region geometry is built for this canvas.
        /// </summary>
        protected override System.Windows.Media.StreamGeometry AddRightRegion(System.Windows.Rect rect, int minZ, int maxZ)
        {
            return null;
        }
        public override void FillRegion(System.Windows.Media.Brush brush, System.Windows.Media.Pen pen, System.Windows.Media.Geometry region)
        {
        }
        public override void SetClipRegion(System.Windows.Media.PathGeometry region)
        {
        }
        public override void SetClipRegion(System.Windows.Media.PathGeometry region, bool intersect)
        {
        }
        public override void DrawPath(System.Windows.Media.Pen pen, System.Windows.Media.PathFigure path)
        {        
        }
    }
}
