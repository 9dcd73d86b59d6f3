/*
 * Draws chart primitives by forwarding them to G, and when UseGuidelines is on and the pen is
 * visible it wraps each stroke in a guideline set so edges snap to the pixel grid. Every Clip call
 * pushes a geometry on G and also records it in regions, with clips counting the pushes so that
 * UnClip and ClearClipRegions pop them in reverse order. ToTranslateTransform reads the newest
 * region to find the centre that animations turn and zoom around. BeginEntity and EndEntity must
 * be called in pairs, because doublebuffer tracks how deeply they are nested. MeasureString caches
 * sizes by a hash of text and font, and InitWindow resets all clip and nesting state at the start
 * of each pass.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Media.Imaging;

namespace Steema.TeeChart.WPF.Drawing
{
  public partial class Graphics3DWPF : Graphics3DBase
  {
    /// <summary>
    /// Nesting depth of BeginEntity/EndEntity; animation pushes happen only on the step from depth
    /// 1 to 2 and are popped on the step back.
    /// </summary>
    int doublebuffer;
    /// <summary>
    /// Holds the Enabled flag of the BeginEntity entered at depth 1; EndEntity reads it to decide
    /// whether to pop.
    /// </summary>
    bool animateEntity;
    /// <summary>
    /// Count of clip geometries pushed on G and not yet popped; it stays equal to regions.Count.
    /// </summary>
    int clips;

    public Graphics3DWPF()
      : base(null)
    {
    }

    /// <summary>
    /// Guidelines start off, so strokes are not snapped to pixels unless UseGuidelines is set
    /// later.
    /// </summary>
    public Graphics3DWPF(Chart c)
      : base(c)
    {
      iCanvasType = Steema.TeeChart.Drawing.CanvasType.WPF;
      UseGuidelines = false;
    }

    /// <summary>
    /// Places guidelines on all four edges, each shifted by half the pen width; with a 1-wide pen
    /// and Left = 10 the X guideline is 10.5. An empty rect gives null. Freezing makes the set
    /// read-only.
    /// </summary>
    GuidelineSet GuidelinesForPolygon(Rect rect)
    {
      GuidelineSet g = null;
      if (!(rect.IsEmpty))
      {
        g = new GuidelineSet();
        double halfPen = 0;
        halfPen = Pen.Width / 2.0;
        g.GuidelinesX.Add(rect.Left + halfPen);
        g.GuidelinesX.Add(rect.Right + halfPen);
        g.GuidelinesY.Add(rect.Bottom + halfPen);
        g.GuidelinesY.Add(rect.Top + halfPen);
        g.Freeze();
      }
      return g;
    }

    /// <summary>
    /// Unlike the polygon versions this never returns null, so every line gets a set with both
    /// endpoints on each axis.
    /// </summary>
    GuidelineSet GuidelinesForLine(Point startLine, Point endLine)
    {
      GuidelineSet g = new GuidelineSet();      
      double halfPen = Pen.Width / 2.0;

      g.GuidelinesX.Add(startLine.X + halfPen);
      g.GuidelinesX.Add(endLine.X + halfPen);
      g.GuidelinesY.Add(startLine.Y + halfPen);
      g.GuidelinesY.Add(endLine.Y + halfPen);
      g.Freeze();
      return g;
    }

    /// <summary>
    /// Adds one X and one Y guideline for each vertex, offset by half the pen width; an empty array
    /// gives null.
    /// </summary>
    GuidelineSet GuidelinesForPolygon(Point[] points)
    {
      GuidelineSet g = null;
      if (!(points.Length == 0))
      {
        g = new GuidelineSet();        
        double halfPen = Pen.Width / 2.0;
        for (int valuePoint = 0; valuePoint < points.Length; valuePoint++)
        {          
          Point p = points[valuePoint];
          g.GuidelinesX.Add(halfPen + p.X);
          g.GuidelinesY.Add(halfPen + p.Y);
        }
        g.Freeze();
      }
      return g;
    }

    /// <summary>
    /// Maps a hash of text and font to its measured size; filled only by MeasureString while
    /// Utils.UseCaches is set.
    /// </summary>
    readonly Dictionary<int, Size> measureCache = new Dictionary<int, Size>();
    /// <summary>
    /// Clip geometries kept in push order, so the last item is always the innermost clip.
    /// </summary>
    readonly List<Geometry> regions = new List<Geometry>();

    public override void Draw(Rect destRect, Rect srcRect, BitmapSource image, int transparency)
    {
      // CroppedBitmap needs whole pixels, so the source rect is rounded first.
      CroppedBitmap cropped = new CroppedBitmap(image, new Int32Rect(Utils.Round(srcRect.X), Utils.Round(srcRect.Y),
        Utils.Round(srcRect.Width), Utils.Round(srcRect.Height)));
      // Transparency is a percentage: 25 gives opacity 0.75 and 100 gives 0. The Pop below removes
      // this opacity again.
      G.PushOpacity(1 - ((transparency) / 100.0));
      G.DrawImage(cropped, destRect);
      G.Pop();
    }

    /// <summary>
    /// Current pen position: MoveTo sets it, LineTo starts from it, and the public Line moves it to
    /// the line's end.
    /// </summary>
    internal double topX;
    internal double topY;

    /// <summary>
    /// Pushes the rotation onto G; it stays in effect for all later drawing until ResetTransform
    /// pops it, so the two calls must be paired with nothing else left pushed in between.
    /// </summary>
    public override void SetRotationTransform(ref Point center, double angle)
    {
      RotateTransform t = new RotateTransform(angle, center.X, center.Y);
      G.PushTransform(t);
    }

    public override void ResetTransform()
    {
      G.Pop();
    }
    
    public override bool ValidState()
    {
      return G != null;
    }

    public override void MoveTo(double x, double y)
    {
      topX = x;
      topY = y;
    }

    public override void Arc(double x1, double y1, double x2, double y2, float startAngle, float sweepAngle)
    {
      Rect r = UtilsWPF.FromLTRB(x1, y1, x2, y2);

      // Draw full ellipse
      if (sweepAngle >= 360)
      {
        bool old = Brush.Visible;
        Brush.Visible = false;
        Ellipse(r);
        Brush.Visible = old;
        return;
      }

      Size radius = new Size(r.Size.Width / 2, r.Size.Height / 2);
      // PointFromEllipse is given 360 minus the angle. The figure starts at the end point and
      // sweeps counterclockwise back to the start.
      Point start = PointFromEllipse(r, 360 - startAngle);
      Point end = PointFromEllipse(r, 360 - startAngle - sweepAngle);

      StreamGeometry g = new StreamGeometry();
      using (StreamGeometryContext cx = g.Open())
      {
        // The figure is neither filled nor closed, so only the curve is stroked.
        cx.BeginFigure(end, false, false);

        // A sweep of 180 or more needs the large-arc flag; for example 90 takes the small arc and
        // 270 the large one.
        if (sweepAngle < 180)
          cx.ArcTo(start, radius, 0, false, SweepDirection.Counterclockwise, true, true);
        else
          cx.ArcTo(start, radius, 0, true, SweepDirection.Counterclockwise, true, true);

        cx.Close();
      }

      g.Freeze();
      G.DrawGeometry(null, Pen.DrawingPen, g);
    }

    public override void Arc(double x1, double y1, double x2, double y2, 
      double x3, double y3, double x4, double y4)
    {
      double width = x2 - x1;
      double height = y2 - y1;

      // The centre comes from the bounding box, and the two extra points only set the start and
      // end directions of the arc.
      double centerX = (width * 0.5) + x1;
      double centerY = (height * 0.5) + y1;

      float startAngle;
      float endAngle;

      // The y term simplifies to centerY - y3, which flips screen y so that up is positive. A
      // point straight above the centre gives atan2 = 90, so the angle is 270; a point to the
      // right gives 360.
      startAngle = 360 - (float)Utils.Rad2Deg(Math.Atan2((y2 - centerY) - (y3 - centerY - (y1 - centerY)), x3 - centerX));
      endAngle = 360 - (float)Utils.Rad2Deg(Math.Atan2((y2 - centerY) - (y4 - centerY - (y1 - centerY)), x4 - centerX));      

      float arc;
      // When the end angle is not larger than the start, the sweep wraps through 360. For example,
      // start 270 and end 360 give 90, while start 360 and end 270 give 270 + 0 = 270.
      if (startAngle < endAngle)
      {
        arc = Math.Abs(endAngle - startAngle);
      }
      else
      {
        arc = Math.Abs(endAngle + (360 - startAngle));
      }

      Arc(x1, y1, x2, y2, startAngle, arc);
    }

    public override void FillRegion(Brush brush, Pen pen, Geometry region)
    {
      G.DrawGeometry(brush, pen, region);
    }

    protected internal override void TransparentEllipse(double x1, double y1, double x2, double y2)
    {
    }

    public override void Ellipse(double x1, double y1, double x2, double y2)
    {
      // For a box (0,0)-(20,10), the radii are 10 and 5 and the centre is (10,5).
      double radiusX = (x2 - x1) / 2;
      double radiusY = (y2 - y1) / 2;

      Point center = new Point(x1 + radiusX, y1 + radiusY);

      G.DrawEllipse(Brush.DrawingBrush, Pen.DrawingPen, center, radiusX, radiusY);
    }

    public override void EraseBackground(int left, int top, int right, int bottom)
    {
    }

    protected internal override UIElement BeginEntity(string Entity, 
      UIElement visual, Steema.TeeChart.Drawing.Transform transform)
    {
      // Animation is set up only for the entity entered at depth 1. The transform is pushed first
      // and the opacity second, and EndEntity pops them in reverse.
      if (doublebuffer == 1)
        animateEntity = transform.Enabled;
      if (animateEntity)
      {
        if (doublebuffer == 1)
        {
          G.PushTransform(ToTranslateTransform(transform));
          G.PushOpacity(1, ToAnimationClock(transform));
        }
      }
      doublebuffer = doublebuffer + 1;

      return visual;
    }

    AnimationClock ToAnimationClock(Steema.TeeChart.Drawing.Transform transform)
    {
      DoubleAnimation animation = new DoubleAnimation();
      animation.Duration = new Duration(TimeSpan.FromMilliseconds(transform.Duration));
      // A negative Fade fades out from 1 to 0; any other value fades in from 0 to 1, over Duration
      // milliseconds.
      animation.From = transform.Fade < 0 ? 1 : 0;
      animation.To = transform.Fade < 0 ? 0 : 1;
      animation.EasingFunction = ToEasingFunction(transform);
      return animation.CreateClock();
    }

    TransformGroup ToTranslateTransform(Steema.TeeChart.Drawing.Transform transform)
    {      
      // The pivot box is the newest clip region if there is one, otherwise transform.Bounds when
      // Clip is set, and otherwise the whole chart.
      int count = regions.Count;
      System.Drawing.Rectangle bounds = System.Drawing.Rectangle.Empty;

      if (count > 0)
        bounds = UtilsWPF.GetRect(regions.Last().Bounds);

      if (Utils.IsRectEmpty(bounds))
        bounds = transform.Clip ? transform.Bounds : System.Drawing.Rectangle.Empty;

      if (Utils.IsRectEmpty(bounds))
        bounds = Chart.ChartBounds;

      int x; int y;
      Steema.TeeChart.Drawing.Graphics3D.RectCenter(bounds, out x, out y);

      // common transformation for all transforms
      TransformGroup g = new TransformGroup();

      // A single animation object serves every part below: From and To are set again just before
      // each CreateClock. It runs for twice transform.Duration.
      DoubleAnimation ani = new DoubleAnimation();
      ani.Duration = TimeSpan.FromMilliseconds(transform.Duration * 2);
      ani.EasingFunction = ToEasingFunction(transform);

      // translate from center to current pos to zero
      if (transform.Translate.X != 0 || transform.Translate.Y != 0)
      {
        TranslateTransform tran = new TranslateTransform();
        ani.From = -transform.Translate.X;
        ani.To = 0;
        tran.ApplyAnimationClock(TranslateTransform.XProperty, ani.CreateClock());
        ani.From = -transform.Translate.Y;
        ani.To = 0;
        tran.ApplyAnimationClock(TranslateTransform.YProperty, ani.CreateClock());
        g.Children.Add(tran);
      }

      // Rotate from center _without_ changing the center position
      if ((transform.RotateMax + transform.RotateMin) != 0)
      {
        RotateTransform rotate = new RotateTransform()
        {
          CenterX = x,
          CenterY = y
        };

        ani.From = transform.RotateMin;
        ani.To = transform.RotateMax;
        rotate.ApplyAnimationClock(RotateTransform.AngleProperty, ani.CreateClock());

        g.Children.Add(rotate);
      }

      // zoom in or out
      if (transform.MaxZoom != 0)
      {
        ScaleTransform zoom = new ScaleTransform()
        {
          CenterX = x,
          CenterY = y,
        };

        ani.From = transform.MaxZoom;
        ani.To = 1;
        zoom.ApplyAnimationClock(ScaleTransform.ScaleXProperty, ani.CreateClock());
        zoom.ApplyAnimationClock(ScaleTransform.ScaleYProperty, ani.CreateClock());

        g.Children.Add(zoom);
      }

      return g;
    }

    public override void EndEntity()
    {
      // The depth is lowered before the check, so the pops happen on the step from depth 2 back to
      // 1, mirroring BeginEntity.
      doublebuffer -= 1;
      
      if (animateEntity && doublebuffer == 1)
      {
        G.Pop();
        G.Pop();
      }
    }


    /// <summary>
    /// This and the two overloads below only push guidelines; the caller draws afterwards and must
    /// then call PopGuidelines.
    /// </summary>
    void DrawPolygon(Point[] points)
    {
      if (UseGuidelines)
      {
        if (Pen.Visible)
          G.PushGuidelineSet(GuidelinesForPolygon(points));
      }
    }

    void DrawLine(Point startLine, Point endLine)
    {
      if (UseGuidelines)
      {
        if (Pen.Visible)
          G.PushGuidelineSet(GuidelinesForLine(startLine, endLine));
      }
    }

    void DrawPolygon(Rect rect)
    {
      if (UseGuidelines)
      {
        if (Pen.Visible)
          G.PushGuidelineSet(GuidelinesForPolygon(rect));
      }
    }

    /// <summary>
    /// Uses the same conditions as the pushes, so UseGuidelines and Pen.Visible must not change
    /// between a push and its pop, or the stack on G would be unbalanced.
    /// </summary>
    void PopGuidelines()
    {
      if (UseGuidelines)
      {
        if (Pen.Visible)
          G.Pop();
      }
    }

    public override void Rectangle(Rect r)
    {
      DrawPolygon(r);
      G.DrawRectangle(Brush.DrawingBrush, Pen.DrawingPen, r);
      PopGuidelines();
    }

    /// <summary>
    /// The destination size is the image's pixel size, so no scaling happens.
    /// </summary>
    public override void Draw(double x, double y, BitmapSource image)
    {
      Rect dest = new Rect(x, y, image.PixelWidth, image.PixelHeight);
      G.DrawImage(image, dest);
    }

    public override void Draw(Rect destRect, Rect srcRect, BitmapSource image, bool transparent)
    {
      // true maps to transparency 100, which is opacity 0; false maps to 0, which is fully opaque.
      Draw(destRect, srcRect, image, transparent ? 100 : 0);
    }

    public override void Polygon(params Steema.TeeChart.Drawing.PointDouble[] p)
    {
      Polygon(UtilsWPF.GetPoint(p));
    }

    public void Polygon(bool isStroked, params Point[] p)
    {
      // If GetPathGeometry returns null, nothing is drawn and no guidelines are pushed.
      var g = GetPathGeometry(p, isStroked);
      if (g != null)
      {
        DrawPolygon(p);
        G.DrawGeometry(Brush.DrawingBrush, Pen.DrawingPen, g);
        PopGuidelines();
      }
    }
    
    
    public override void Polygon(params Point[] p)
    {
      var g = GetPathGeometry(p);
      if (g != null)
      {
        DrawPolygon(p);
        G.DrawGeometry(Brush.DrawingBrush, Pen.DrawingPen, g);
        PopGuidelines();
      }
    }

    protected override void DoDrawString(double x, double y, string text, Steema.TeeChart.Drawing.IChartBrush aBrush)
    {
      // The cast throws if the brush is not a ChartBrush. Assigning Brush makes it the current
      // brush for later drawing as well.
      ChartBrush brush = (ChartBrush)aBrush;

      Brush = brush;

      FormattedText drawing;

      // The font is tied to the chart lazily, before it first builds text.
      if (Font.Chart == null)
        Font.Chart = Chart;
      drawing = Font.GetDrawingText(text);
      drawing.TextAlignment = TextAlign;
      G.DrawText(drawing, new Point(x, y));
    }

    public override Size MeasureString(ChartFont f, string text)
    {
      if (Utils.UseCaches)
      {
        // A cache hit returns without assigning Font; only a miss sets the current font to f. The
        // size includes trailing whitespace, so "ab " measures wider than "ab".
        int hash = Utils.GetHashCode(-1, text, f);
        Size s;

        if (measureCache.TryGetValue(hash, out s))
          return s;
        Font = f;        
        FormattedText drawing = Font.GetDrawingText(text);
        s = new Size(drawing.WidthIncludingTrailingWhitespace, drawing.Height);
        measureCache.Add(hash, s);

        return s;        
      }
      else
        Font = f;

      FormattedText fm = Font.GetDrawingText(text);
      return new Size(fm.WidthIncludingTrailingWhitespace, fm.Height);      
    }    

    /// <summary>
    /// The three Clip methods push their geometry on G and record it in regions, so UnClip can
    /// remove both together.
    /// </summary>
    public override void ClipEllipse(Rect r)
    {
      var g = GetEllipseGeometry(r);
      if (g != null)
      {
        // WPF can't Extract path geometry itself in clipping
        regions.Add(g);
        G.PushClip(g);
        clips++;
      }
    }

    public override void ClipPolygon(params Point[] p)
    {
      var g = GetPathGeometry(p, false);
      if (g != null)
      {
        // WPF can't Extract path geometry itself in clipping
        regions.Add(g);
        G.PushClip(g);
        clips++;
      }
    }

    public override void ClipRectangle(Rect r)
    {
      var g = GetRectangleGeometry(r);
      if (g != null)
      {
        // WPF can't Extract path geometry itself in clipping
        regions.Add(g);
        G.PushClip(g);
        clips++;
      }
    }

    public override void SetClipRegion(PathGeometry region)
    {
    }

    public override void SetClipRegion(PathGeometry region, bool intersect)
    {
    }

    public override void DrawPath(Pen pen, PathFigure path)
    {
    }

    public override void HorizontalLine(double left, double right, double y)
    {
      Line(left, y, right, y);
    }

    /// <summary>
    /// The 3D position is first projected to 2D; a one-pixel diagonal line then draws the point in
    /// the given colour, and the pen colour is restored afterwards.
    /// </summary>
    public override void Pixel(double x, double y, double z, Color color)
    {
      var old = Pen.Color;
      Pen.Color = color;
      Calc3DPos(ref x, ref y, z);
      Line(x, y, x + 1, y + 1);
      Pen.Color = old;
    }

    /// <summary>
    /// With fewer than two points nothing is drawn. Each LineTo continues from the end point that
    /// the previous Line left in topX/topY.
    /// </summary>
    public override void Polyline(params Point[] p)
    {
      if (p.Length > 1)
      {
        MoveTo(p[0]);
        for (int t = 1; t < p.Length; t++)
          LineTo(p[t].X, p[t].Y);
      }
    }

    /// <summary>
    /// Fills the four IPoints without a stroke, then, if the pen is visible, strokes a closed
    /// outline through the four corners, so at least four points are required.
    /// </summary>
    protected internal override void PolygonFour()
    {
      bool isStroked = false;
      var ip = IPoints;
      Polygon(isStroked, ip);
      if (Pen.Visible)
        Polyline(new System.Windows.Point[] { IPoints[0], IPoints[1], IPoints[2], IPoints[3], IPoints[0] });
    }

    public override void PolygonFourDouble()
    {
      var IPointsDouble = UtilsWPF.GetPoint(IPointDoubles);
      var items = IPointsDouble;
      Polygon(false, items);
      if (Pen.Visible)
        Polyline(new Point[] { items[0], items[1], items[2], items[3], items[0] });
    }
    
    public override void RotateLabel(double x, double y, string text, double rotDegree)
    {
      // Rotating by 360 minus rotDegree about (x,y) turns the text counterclockwise by rotDegree
      // on screen; the Pop removes the rotation once the text is drawn.
      RotateTransform rt = new RotateTransform((360 - rotDegree), x, y);

      if (Font.Chart == null)
        Font.Chart = Chart;
      FormattedText drawing = Font.GetDrawingText(text);
      drawing.TextAlignment = TextAlign;
      G.PushTransform(rt);
      G.DrawText(drawing, new Point(x, y));
      G.Pop();
    }

    public override void UnClip()
    {
      if (clips > 0)
      {
        // Decrementing first makes clips the index of the newest region: after three clips, UnClip
        // removes regions[2].
        clips--;
        G.Pop();
        regions.RemoveAt(clips);
      }
    }

    public override void ClearClipRegions()
    {
      // Pops every outstanding clip from G, then empties regions so the two stay in step.
      while (clips > 0)
      {
        G.Pop();
        clips--;
      }
      regions.Clear();
    }

    public override void VerticalLine(double x, double top, double bottom)
    {
      Line(x, top, x, bottom);
    }

    public override void Line(double x0, double y0, double x1, double y1)
    {
      Point to, from;
      from = new Point(x0, y0);   
      to = new Point(x1, y1);
      DrawLine(from, to);
      G.DrawLine(Pen.DrawingPen, from, to);
      PopGuidelines();
      MoveTo(x1, y1);
    }

    public override void LineTo(double x, double y)
    {
      Line(topX, topY, x, y);
    }

    /// <summary>
    /// Returns the corners in the order top-left, top-right, bottom-right, bottom-left, each
    /// rotated counterclockwise by angle about center.
    /// </summary>
    public override Point[] RotateRectangle(Rect rect, int angle, Point center)
    {
      Point topleft = new Point(rect.Left, rect.Top);
      Point topright = new Point(rect.Right, rect.Top);
      Point bottomleft = new Point(rect.Left, rect.Bottom);
      Point bottomright = new Point(rect.Right, rect.Bottom);

      var t = new RotateTransform() { Angle = 360 - angle, CenterX = center.X, CenterY = center.Y };

      return new Point[] { t.Transform(topleft), t.Transform(topright), t.Transform(bottomright), t.Transform(bottomleft) };
    }

    public override Size RotatedTextSize(double angle, Size size)
    {
      Rect rect = new Rect(new Point(0, 0), size);

      Point left = rect.TopLeft;
      Point right = rect.TopRight;
      Point top = new Point((rect.Right - rect.Left) / 2, rect.Top);
      Point pivot;

      // The pivot depends on the quadrant: right for 0-90, left for 180-270, and the top middle
      // for every other angle, negative ones included.
      if (angle <= 90 && angle >= 0)
        pivot = right;
      else
      if (angle > 90 && angle <= 180)
        pivot = top;
      else
      if (angle > 180 && angle <= 270)
        pivot = left;
      else
        pivot = top;

      // The result is the size of the rotated box's bounds. A 100x20 box at 90 degrees gives
      // 20x100; at 30 degrees it gives about 96.6x67.3.
      Rect r = new RotateTransform() { Angle = 360 - angle, CenterX = pivot.X, CenterY = pivot.Y }.TransformBounds(rect);

      return r.Size;
    }

    public override void DrawBeziers(params Point[] p)
    {
      // Curves are stroked only, with no fill.
      var g = GetBezierGeometry(p);
      if (g != null)
        G.DrawGeometry(null, Pen.DrawingPen, g);
    }

    public override void PrepareDrawImage()
    {
    }

    protected internal override void InitWindow(Steema.TeeChart.Drawing.Aspect a, Rect r, int MaxDepth)
    {
      // Resets the counters and regions so a new pass starts with no clips or entity nesting;
      // nothing is popped from G here.
      clips = 0;
      regions.Clear();
      doublebuffer = 0;
      base.InitWindow(a, r, MaxDepth);
    }

    protected override void Line(ChartPen p, Point a, Point b)
    {
      // The pen is assigned before the guidelines are built, so their half-width offset uses the
      // new pen. Unlike the public Line, this does not move topX/topY.
      Pen = p;
      DrawLine(a, b);
      G.DrawLine(Pen.DrawingPen, a, b);
      PopGuidelines();
    }

    protected override StreamGeometry AddRightRegion(Rect rect, int minZ, int maxZ)
    {
      // Traces a six-point outline of the projected box from the minZ face to the maxZ face. At
      // each corner it keeps whichever candidate lies higher (smaller Y) or further right, so the
      // outline covers the projection.
      Point[] points = new Point[6];
      points[0] = Calc3DPoint(rect.X, rect.Bottom, minZ);
      points[1] = Calc3DPoint(rect.X, rect.Y, minZ);
      Point a = Calc3DPoint(rect.X, rect.Y, maxZ);
      Point b = Calc3DPoint(rect.Right, rect.Y, minZ);
      points[2] = b.Y < a.Y ? b : a;
      points[3] = Calc3DPoint(rect.Right, rect.Y, maxZ);
      a = Calc3DPoint(rect.Right, rect.Bottom, maxZ);
      b = Calc3DPoint(rect.Right, rect.Y, minZ);
      points[4] = b.X > a.X ? b : a;
      points[5] = Calc3DPoint(rect.Right, rect.Bottom, minZ);
      // When the projection leans left, the first point is moved to the last point's X, and raised
      // to b's Y if b is higher.
      if (points[5].X < points[0].X)
      {
        points[0].X = points[5].X;
        if (b.Y < points[0].Y)
          points[0].Y = b.Y;
      }

      var g = GetPathGeometry(points, false);
      return g;
    }

    public override System.Windows.Media.RectangleGeometry GetChartPolygon(Rect rect, int minZ, int maxZ)
    {
      if (Aspect.View3D)
      {
        // In 3D the rectangle spans from the projected top-left corner at minZ to the projected
        // top-right corner at maxZ.
        Point p1 = Calc3DPoint(rect.X, rect.Y, minZ);
        Point p0 = Calc3DPoint(rect.Right, rect.Y, maxZ);
        var g = GetRectangleGeometry(new Rect(p1.X, p1.Y, p0.X - p1.X, p0.Y - p1.Y));
        return g;
      }
      // In 2D the width and height work out unchanged and the rect only shifts by one:
      // (10,20,100,50) becomes (11,21,100,50).
      return GetRectangleGeometry(new Rect(rect.X + 1, rect.Y + 1, rect.Right - 1 - rect.X + 1, rect.Bottom - 1 - rect.Y + 1));
    }
  }
}
