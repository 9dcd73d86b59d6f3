/*
 * Records a chart's drawing calls as child elements under one SVG root, which InitWindow creates
 * and every drawing method appends to, so InitWindow must run before any drawing and starts a new
 * document each time it runs. Each shape method builds a list of attributes and passes it through
 * FillStyle, which adds colour, opacity, line cap and dash settings. The stack of entity names
 * kept by BeginEntity and EndEntity is joined into class or label attributes. ShowImage runs last:
 * it uses those names to attach tooltip and fade animation children to elements already written,
 * adds the legend text when enhanced output is on, and then saves.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using System.Windows.Media;
using System.Windows;
using System.Collections.Generic;
using System.Linq;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.WPF.Drawing;
using System.Windows.Media.Imaging;
using Steema.TeeChart.Tools;
using Colour = System.Windows.Media.Color;
using Steema.TeeChart.Animations;
using static Steema.TeeChart.WPF.Export.SVGFormat;

namespace Steema.TeeChart.WPF.Drawing
{
    public class Graphics3DSVG : Graphics3DBase
    {
        /// <summary>
        /// Output target. When set, ShowImage saves here and the text buffer is left untouched.
        /// </summary>
        readonly Stream _stream;

        /// <summary>
        /// Text output target, used only when no stream is set; ShowImage writes indented XML with
        /// no declaration into it.
        /// </summary>
        readonly StringBuilder _stringBuilder; 
        /// <summary>
        /// Current pen position, set by MoveTo and used as the start point of the next LineTo.
        /// </summary>
        double _lastX, _lastY;

        /// <summary>
        /// Controls the HTML legend blocks: InitWindow adds the body legend and ShowImage adds the
        /// legend text only while this is active.
        /// </summary>
        public EnhancedSVGFormat Enhanced;

        /// <summary>
        /// Stack of entity names that are open now, innermost last; FillStyle and GetText join it
        /// with '_' into class and label attributes.
        /// </summary>
        readonly List<string> _seriesCollection;
        XDocument _svgdoc;
        XElement _svgroot;
        /// <summary>
        /// Namespace prefixed to every element name this class creates.
        /// </summary>
        readonly XNamespace _nsSVG;

        string _DocType;

        bool _AntiAliasing = false;

        public Graphics3DSVG(Stream stream, TChart c) : this(stream, c, false)
        {
        }

        /// <summary>
        /// Writes the SVG document to stream when ShowImage runs; enhanced adds the HTML legend.
        /// </summary>
        public Graphics3DSVG(Stream stream, TChart c, bool enhanced) : base(c.Chart)
        {
            _stream = stream;
            _nsSVG = "http://www.w3.org/2000/svg";
            _seriesCollection = new List<string>();
            Enhanced = new EnhancedSVGFormat(enhanced);
            SetCanvasType();
        }


        private void SetCanvasType()
        {
            iCanvasType = CanvasType.SVG;
        }

        /// <summary>
        /// Builds the legend as HTML text. The while loop runs at most once because of the final
        /// break, so it works as a check on Legend.Visible.
        /// </summary>
        private void DrawLegend()
        {
            XElement el = null;

            StringBuilder legendSVG = new StringBuilder("");

            var legendVisible = Chart.Legend.Visible;

            while (legendVisible)
            {
                var legendItemCount = Chart.Legend.Items.Count;
                //Draw Legend
                legendSVG.AppendLine($"<div id=\"Legends\" style=\"display: block\">{legendItemCount}</div>");
                // Wrapper for the legend box, written before the series-count branches so it is
                // present whenever the legend is visible.
                legendSVG.AppendLine("<div id=\"legendbox\" data-id=\"grapharea\" data-guide=\"0,0,,,,\" style=\"display: block;width:200px;\" draggable=\"true\" class=\"ui-widget-content ui-draggable\">");
                legendSVG.AppendLine("<div id=\"LegendTitle\" style=\"background-color:black> LegendTitle </div>");
                // The one-series and several-series branches write the same title and table
                // opening; with no series neither branch runs and only the closing table tag
                // follows.
                if (Chart.Series.Count == 1)
                {                    
                    legendSVG.AppendLine("<div id=\"LegendTitle\" style=\"background-color:black\">LegendTitle</div>");
                    legendSVG.AppendLine("<table>");
                    legendSVG.AppendLine("<tbody id=\"legendtablebody\">");
                }
                if (Chart.Series.Count > 1)
                {                    
                    legendSVG.AppendLine("<div id=\"LegendTitle\" style=\"background-color:black\">LegendTitle</div>");
                    legendSVG.AppendLine("<table>");
                    legendSVG.AppendLine("<tbody id=\"legendtablebody\">");
                }
                legendSVG.AppendLine("</table>");
                break;
            }

            string legendstr = legendSVG.ToString();
            // The markup is the string content of an element, so LINQ to XML escapes it as
            // character data instead of nesting it as real elements.
            el = new XElement(_nsSVG + "Text", legendstr);
            _svgroot.Add(el);
            return;
        }

        /// <summary>
        /// Writes an empty table frame as the text of a BodyLegend element. InitWindow calls it
        /// right after creating the root, so it comes before every drawn shape.
        /// </summary>
        private void DrawBodyLegend()
        {
            XElement el = null;
            StringBuilder sb = new StringBuilder("");
            string tabstart = "<table>";
            string tabend = "</table>";

            sb.Append(tabstart);
            sb.Append("<tbody id=\"legendtablebody\">");
            sb.Append(tabend);

            string tabstr = sb.ToString();

            el = new XElement(_nsSVG + "BodyLegend", (object)tabstr);
            _svgroot.Add(el);
        }

        /// <summary>
        /// Animations run first because they search elements that were already drawn. Calling this
        /// before drawing finishes leaves later shapes without animation children.
        /// </summary>
        public override void ShowImage(System.Windows.Media.DrawingContext g)
        {
            UpdateToolAnimations();
            UpdateStartAnimations();

            if (_stream != null)
            {
                // The legend is added only on the stream path, and only when the chart has at
                // least one series.
                if (Enhanced != null && Enhanced.Active)
                {
                    if (Chart.Series.Count > 0)
                    {
                        DrawLegend();
                    }
                }

                // When a stream is set the method returns here, so the text buffer receives
                // nothing.
                _svgdoc.Save(_stream, SaveOptions.None);
                return;
            }

            if (_stringBuilder != null)
            {
                XmlWriterSettings settingsSvg = new XmlWriterSettings
                {
                    OmitXmlDeclaration = true,
                    Indent = true
                };

                using (XmlWriter writerTreeSvg = XmlWriter.Create(_stringBuilder, settingsSvg))
                {
                    _svgdoc.Save(writerTreeSvg);
                }
            }
        }

        /// <summary>
        /// Pushes the entity name so that every shape drawn until the matching EndEntity carries it
        /// in its class or label attribute.
        /// </summary>
        protected internal override UIElement BeginEntity(string Entity, UIElement Visual, Steema.TeeChart.Drawing.Transform Transform)
        {
            _seriesCollection.Add(Entity);
            return base.BeginEntity(Entity, Visual, Transform);
        }

        /// <summary>
        /// Must follow a matching BeginEntity: Last() throws on an empty stack.
        /// </summary>
        public override void EndEntity()
        {
            _seriesCollection.Remove(_seriesCollection.Last());
            base.EndEntity();
        }

        protected internal override void InitWindow(Aspect a, Rect r, int MaxDepth)
        {
            // The base class is set up first. The new root then replaces any previous document, so
            // elements from an earlier pass are dropped.
            base.InitWindow(a, r, MaxDepth);

            // Size is taken from the chart bounds in pixels; the xlink prefix is declared on the
            // root for the whole document.
            _svgroot = new XElement(_nsSVG + "svg",
                 new XAttribute(XNamespace.Xmlns + "xlink", "http://www.w3.org/1999/xlink"),
                 new XAttribute("width", Chart.ChartBounds.Width + "px"),
                 new XAttribute("height", Chart.ChartBounds.Height + "px")
                );


            _svgdoc = new XDocument(_svgroot);

            // Unlike ShowImage, this checks Enhanced for null first, so the body legend is skipped
            // when no enhanced settings are attached.
            if (Enhanced != null && Enhanced.Active)
            {
                DrawBodyLegend();
            }

        }

        public string DocType
        {
            get
            {
                return _DocType;
            }
            set
            {
                _DocType = value;
            }
        }

        public bool AntiAliasing
        {
            get
            {
                return _AntiAliasing;
            }
            set
            {
                _AntiAliasing = value;
            }
        }

        /// <summary>
        /// Writes the arc as a path "d" attribute on an anArc element, with the colour and stroke
        /// from FillStyle.
        /// </summary>
        public override void Arc(double x1, double y1, double x2, double y2, float startAngle, float sweepAngle)
        {
            var svga = new List<XAttribute>();
            FillStyle(svga, false);
            ArcPath(svga, x1, y1, x2, y2, startAngle, sweepAngle);

            _svgroot.Add(new XElement(_nsSVG + "anArc", svga));
        }

        /// <summary>
        /// The end points are the values PointFromCircle returns for startAngle and for startAngle
        /// plus sweepAngle on the bounding rectangle. The radii are half the rectangle's width and
        /// height.
        /// </summary>
        private void ArcPath(List<XAttribute> svga, double x1, double y1, double x2, double y2, float startAngle, float sweepAngle)
        {
            var rect = UtilsWPF.FromLTRB(x1, y1, x2, y2);

            var start = PointFromCircle(rect, startAngle, 0, true);
            var end = PointFromCircle(rect, startAngle + sweepAngle, 0, true);

            // SVG needs the large-arc flag to choose between two possible arcs: a 90 degree sweep
            // gives 0 and a 270 degree sweep gives 1. The sweep flag is always 1.
            int largeArc = sweepAngle <= 180 ? 0 : 1;

            svga.Add(new XAttribute("d",
                $"M {start.X} {start.Y} A {rect.Width / 2} {rect.Height / 2} 0 {largeArc} 1 {end.X} {end.Y}"));
        }

        /// <summary>
        /// Turns a bounding box plus two direction points into a start angle and a sweep, then
        /// hands them to the Rect-based Arc overload.
        /// </summary>
        public override void Arc(double x1, double y1, double x2, double y2, double x3, double y3, double x4, double y4)
        {
            // Centre of the bounding box; the angle calculations measure from it.
            double yc = (y2 - y1) * 0.5 + y1;
            double xc = (x2 - x1) * 0.5 + x1;

            // The y term reduces to y2 - yc - (y3 - y1). The angle is measured from the centre to
            // (x3, y3) and then flipped with 360 minus degrees; the end angle uses (x4, y4) the
            // same way.
            float startAngle = (360 - (float)Steema.TeeChart.Utils.Rad2Deg(Math.Atan2(y2 - yc - ((y3 - yc) - (y1 - yc)), x3 - xc)));
            float endAngle = (360 - (float)Steema.TeeChart.Utils.Rad2Deg(Math.Atan2(y2 - yc - ((y4 - yc) - (y1 - yc)), x4 - xc)));

            var rect = UtilsWPF.FromLTRB(x1, y1, x2, y2);

            // A zero-width or zero-height box is widened to one unit so the radii never become
            // zero.
            if (rect.Width == 0)
                rect.Width = 1;

            if (rect.Height == 0)
                rect.Height = 1;

            // The sweep always runs forward from start to end. When start is greater than end it
            // wraps past 360: start 300 and end 30 give 30 + 60 = 90.
            float sweepAngle;
            if (startAngle < endAngle)
            {
                sweepAngle = Math.Abs(endAngle - startAngle);
            }
            else
            {
                sweepAngle = Math.Abs(endAngle + (360 - startAngle));
            }

            Arc(rect, startAngle, sweepAngle);
        }

        /// <summary>
        /// The clip overrides do nothing, so the SVG carries no clip paths and every shape is
        /// written unclipped.
        /// </summary>
        public override void UnClip()
        {
            return;
        }

        public override void ClearClipRegions()
        {
            return;
        }

        public override void ClipEllipse(Rect r)
        {
            return;
        }

        public override void ClipPolygon(params Point[] p)
        {
            return;
        }

        public override void ClipRectangle(Rect r)
        {
            return;
        }

        /// <summary>
        /// Bitmap draws add nothing to the SVG.
        /// </summary>
        public override void Draw(double x, double y, BitmapSource image)
        {
            return;
        }

        public override void Draw(Rect destRect, Rect srcRect, BitmapSource image, bool transparent)
        {
            return;
        }

        public override void Draw(Rect destRect, Rect srcRect, BitmapSource image, int transparency)
        {
            return;
        }

        public override void DrawBeziers(params Point[] p)
        {
            return;
        }

        /// <summary>
        /// Writes the ellipse as a centre and two radii: a 40 by 20 box gives rx 20 and ry 10. The
        /// centre comes from RectCenter.
        /// </summary>
        public override void Ellipse(double x1, double y1, double x2, double y2)
        {
            var svga = new List<XAttribute>();
            FillStyle(svga, false);

            var rect = UtilsWPF.FromLTRB(x1, y1, x2, y2);
            Graphics3DBase.RectCenter(rect, out double cx, out double cy);

            svga.Add(new XAttribute("cx", cx));
            svga.Add(new XAttribute("cy", cy));

            svga.Add(new XAttribute("rx", rect.Width / 2));
            svga.Add(new XAttribute("ry", rect.Height / 2));

            _svgroot.Add(new XElement(_nsSVG + "eclipse", svga));

        }

        public override void EraseBackground(int left, int top, int right, int bottom)
        {
            return;
        }

        /// <summary>
        /// Draws from the stored pen position to the new point and then moves there, so chained
        /// LineTo calls form a connected path.
        /// </summary>
        public override void LineTo(double x, double y)
        {
            Line(_lastX, _lastY, x, y);
            MoveTo(x, y);
        }

        /// <summary>
        /// Side effect: the current Font becomes f, and it gets this chart if it had none. The
        /// width includes trailing spaces, so "A " measures wider than "A".
        /// </summary>
        public override System.Windows.Size MeasureString(ChartFont f, string text)
        {
            Font = f;

            if (Font.Chart == null)
                Font.Chart = Chart;

            var text2 = Font.GetDrawingText(text);

            return new System.Windows.Size(
                 text2.WidthIncludingTrailingWhitespace,
                text2.Height);
        }

        public override void Pixel(double x, double y, double z, Colour color)
        {
            return;
        }

        /// <summary>
        /// Converts PointDouble values to WPF points one by one and hands them to the Point-based
        /// Polygon. An empty array gives an empty points list.
        /// </summary>
        public override void Polygon(params PointDouble[] p)
        {
            PointDouble[] points = p;

            List<Point> pointsArray =  new List<Point>();

            for (int index = 0; index < points.Length; index++)
            {
                PointDouble pd = points[index];

                var point = new System.Windows.Point(pd.X, pd.Y);

                pointsArray.Add(point);
            }
            Polygon(pointsArray.ToArray());
        }



        /// <summary>
        /// Shared styling for shapes. Lines (isLine true) get only the pen part of the paint string
        /// and never get opacity, because they have no fill.
        /// </summary>
        private void FillStyle(List<XAttribute> svga, bool isLine)
        {
            //-- paint color
            string paletteStyle = GetPaintStyleSVG(!isLine, true);
            // The whole paint string, fill and stroke included, goes into the "fill" attribute.
            // When neither brush nor pen is visible the string is null and the attribute is left
            // out.
            if (paletteStyle != null)
                svga.Add(new XAttribute("fill", paletteStyle));

            //-- transparency
            if (!isLine)
            {
                // Transparency is converted to an opacity: a value of 40 gives fill-opacity 0.60. A
                // hidden brush with no transparency gets fill-opacity 0.
                if (Brush.Transparency > 0)
                {
                    decimal transparency = ((decimal)(100 - Brush.Transparency) * 0.01m);
                    svga.Add(new XAttribute("fill-opacity", (decimal)transparency));
                }
                else if (!Brush.Visible)
                {
                    svga.Add(new XAttribute("fill-opacity", 0));
                }
            }

            //--save the label to find the tools
            if (_seriesCollection.Any())
            {
                // When the outermost entity is TColorGrid and no ScatterSeries entity is open, the
                // shape is labelled ScatterSeries.
                if (_seriesCollection[0] == "TColorGrid")
                {
                    if (!_seriesCollection.Contains("ScatterSeries"))
                    {
                        svga.Add(new XAttribute("label", "ScatterSeries"));
                    }
                }

                // Entity names joined in stack order: open entities "A" then "B" give class "A_B".
                // The tooltip pass splits this value on '_' again.
                svga.Add(new XAttribute("class", string.Join("_", _seriesCollection)));
            }

            //strokeLineCap
            var lineCap = Pen.EndCap;

            // line cap style
            if (lineCap == System.Windows.Media.PenLineCap.Square)
                svga.Add(new XAttribute("stroke-linecap", "square"));
            else if (lineCap == System.Windows.Media.PenLineCap.Round)
                svga.Add(new XAttribute("stroke-linecap", "round"));

            // Strokestyle dasharray
            if (ReferenceEquals(Pen.Style, DashStyles.Dash))
            {
                svga.Add(new XAttribute("stroke-dasharray", "5,5"));

                return;
            }

            if (ReferenceEquals(Pen.Style, DashStyles.Dot))
            {
                svga.Add(new XAttribute("stroke-dasharray", "1,3"));

                return;
            }

            if (ReferenceEquals(Pen.Style, DashStyles.DashDot))
            {
                svga.Add(new XAttribute("stroke-dasharray", "10,5,1,5"));

                return;
            }

            if(ReferenceEquals(Pen.Style, DashStyles.DashDotDot))
            {
                svga.Add(new XAttribute("stroke-dasharray", "10,5,1,5,1,5"));
            }
        }

        public override void Polygon(params Point[] p)
        {
            var svga = new List<XAttribute>();
            FillStyle(svga, false);

            // Each point is written as "x,y " with a trailing space, e.g. "0,0 10,0 10,10 ".
            svga.Add(new XAttribute("points", string.Concat(p.Select(point => FormattableString.Invariant($"{point.X},{point.Y} ")))));
  
            _svgroot.Add(new XElement(_nsSVG + "aPolygon", svga));
        }

        public override void Polyline(params Point[] p)
        {
            return;
        }

        public override void PrepareDrawImage()
        {
            return;
        }

        /// <summary>
        /// Rotates clockwise around the text's own anchor: rotDegree 90 gives "rotate(270 x y)".
        /// The angle is rounded to a whole number first.
        /// </summary>
        public override void RotateLabel(double x, double y, string text, double rotDegree)
        {
            var xml = GetText(x, y, text, Font.Brush);

            xml.Add(new XAttribute("transform",
                   "rotate("
                   + (360 - Utils.Round(rotDegree)).ToString()
                   + " "
                   + x.ToString()
                   + " "
                   + y.ToString()
                   + ")"));

            _svgroot.Add(xml);
        }

        /// <summary>
        /// The colour comes from brushGiven when it is given, otherwise from the current Brush. The stroke
        /// always comes from the current Pen.
        /// </summary>
        private string GetPaintStyleSVG(bool isFill, bool withPen, ChartBrush brushGiven = null)
        {
            var brush = brushGiven ?? Brush;

            string paletteStyle = null;
            // Text path (both flags false): returns only the fill colour. If the brush is hidden
            // the later checks add nothing and the result is null.
            if (!isFill && !withPen && brush.Visible)
                return $"fill: rgb( {brush.Color.R},  {brush.Color.G},  {brush.Color.B} )";

            // With a visible red brush and a visible black pen of width 1, the result is "fill:
            // rgb( 255,  0,  0 ); stroke-width:1; stroke:rgb( 0,  0,  0 )".
            if (isFill && brush.Visible)
                paletteStyle = $"fill: rgb( {brush.Color.R},  {brush.Color.G},  {brush.Color.B} )";

            if (withPen && Pen.Visible)
            {
                if (paletteStyle != null)
                    paletteStyle += "; ";
                else
                    paletteStyle = "";

                paletteStyle += $"stroke-width:{Pen.Width}; stroke:rgb( {Pen.Color.R},  {Pen.Color.G},  {Pen.Color.B} )";
            }

            return paletteStyle;
        }

        protected internal override void TransparentEllipse(double x1, double y1, double x2, double y2)
        {
            return;
        }

        public override void MoveTo(double x, double y)
        {
            _lastX = x;
            _lastY = y;
        }

        /// <summary>
        /// Position and size are added before FillStyle, so they come first in the element's
        /// attribute order.
        /// </summary>
        public override void Rectangle(System.Windows.Rect r)
        {
            var svga = new List<XAttribute>();           

            svga.Add(new XAttribute("x", r.X));
            svga.Add(new XAttribute("y", r.Y));
            svga.Add(new XAttribute("height", r.Height));
            svga.Add(new XAttribute("width", r.Width));

            FillStyle(svga, false);

            _svgroot.Add(new XElement(_nsSVG + "Rect", svga));
        }

        /// <summary>
        /// The fixed black "fill" attribute is written next to a style string that carries the
        /// brush colour. Text elements use the open entity names as a label, not as a class.
        /// </summary>
        private XElement GetText(double x, double y, string text, ChartBrush aBrush)
        {
            var svga = new List<XAttribute>()
            {
                new XAttribute("x", x),
                new XAttribute("y", y),
                new XAttribute("fill", "#000000"),
                new XAttribute("style", GetPaintStyleSVG(false, false, aBrush) ?? string.Empty)
            };

            AddFontStyle(svga);

            if (_seriesCollection.Any())
                svga.Add(new XAttribute("label", string.Join("_", _seriesCollection)));

            return new XElement(_nsSVG + "aText", svga, text);
        }

        /// <summary>
        /// Segoe UI maps to the generic sans-serif family. The size is scaled by 0.8 and rounded:
        /// 10 gives 8px and 11 gives 9px.
        /// </summary>
        private void AddFontStyle(List<XAttribute> svga)
        {
            svga.Add(new XAttribute("font-family", Font.Name == "Segoe UI" ? "sans-serif" : Font.Name));

            int fontSize = Utils.Round(Font.Size * 0.8);
            svga.Add(new XAttribute("font-size", fontSize.ToString() + "px"));

            if (Font.Bold)
                svga.Add(new XAttribute("font-weight", "bold"));

            if (Font.Italic)
                svga.Add(new XAttribute("font-style", "italic"));

            if (Font.Underline)
                svga.Add(new XAttribute("text-decoration", "underline"));

            // Strikeout is appended to an existing underline, giving "underline line-through",
            // because an element may hold only one attribute of each name.
            if (Font.Strikeout)
            {
                var decoration = svga.FirstOrDefault(a => a.Name == "text-decoration");
                if (decoration != null)
                    decoration.Value += " line-through";
                else
                    svga.Add(new XAttribute("text-decoration", "line-through"));
            }

            // Left alignment adds no anchor and falls back to the SVG default start anchor.
            var align = TextAlign;

            if (align == TextAlignment.Right)
                svga.Add(new XAttribute("text-anchor", "end"));
            else if (align == TextAlignment.Center)
                svga.Add(new XAttribute("text-anchor", "middle"));
        }

        /// <summary>
        /// aBrush must be a ChartBrush; any other IChartBrush implementation makes the cast throw.
        /// </summary>
        protected override void DoDrawString(double x, double y, string text, Steema.TeeChart.Drawing.IChartBrush aBrush)
        {
                _svgroot.Add(GetText(x, y, text, (ChartBrush)aBrush));
        }

        public override void VerticalLine(double x, double top, double bottom)
        {
            this.Line(x, top, x, bottom);
        }

        /// <summary>
        /// The paint string is built with isLine true, so it holds only the pen stroke and no brush
        /// colour.
        /// </summary>
        public override void Line(double x0, double y0, double x1, double y1)
        {
            var svga = new List<XAttribute>();

            FillStyle(svga, true);
            
            svga.Add(new XAttribute("x1", x0));
            svga.Add(new XAttribute("y1", y0));
            svga.Add(new XAttribute("x2", x1));
            svga.Add(new XAttribute("y2", y1));

            _svgroot.Add(new XElement(_nsSVG + "aLine", svga));
        }

        public override void HorizontalLine(double left, double right, double y)
        {
            this.Line(left, y, right, y);
        }

        /// <summary>
        /// Text size is returned unchanged for any angle.
        /// </summary>
        public override System.Windows.Size RotatedTextSize(double angle, System.Windows.Size size)
        {
            return size;
        }

        /// <summary>
        /// Returns the rectangle's corners in the order top-left, top-right, bottom-right,
        /// bottom-left.
        /// </summary>
        public override Point[] RotateRectangle(Rect rect, int angle, Point center)
        {
            Point p0 = new Point(rect.Left, rect.Top);
            Point p1 = new Point(rect.Right, rect.Top);
            Point p2 = new Point(rect.Right, rect.Bottom);
            Point p3 = new Point(rect.Left, rect.Bottom);

            return new Point[] { p0, p1, p2, p3 };
        }

        /// <summary>
        /// The pen is stored before drawing because FillStyle reads the current Pen.
        /// </summary>
        protected override void Line(ChartPen p, System.Windows.Point a, System.Windows.Point b)
        {
            Pen = p;
            Line(a.X, a.Y, b.X, b.Y);
        }

        protected override StreamGeometry AddRightRegion(Rect rect, int minZ, int maxZ)
        {
            return null;
        }

        public override void FillRegion(System.Windows.Media.Brush brush, System.Windows.Media.Pen pen, System.Windows.Media.Geometry region)
        {
            return;
        }

        public override void SetClipRegion(PathGeometry region)
        {
            return;
        }
        public override void SetClipRegion(PathGeometry region, bool intersect)
        {
            return;
        }

        public override void DrawPath(System.Windows.Media.Pen pen, System.Windows.Media.PathFigure path)
        {
            return;
        }

        /// <summary>
        /// Matches MarksTip by exact type, so subclasses are skipped. A tool tied to a series
        /// selects elements whose class has a part equal to "Series" plus its one-based index, e.g. "Series1"
        /// for the first series.
        /// </summary>
        private void UpdateToolAnimations()
        {
            var markToolsSVG = Chart.Tools
          .Where(x => x.GetType().Equals(typeof(MarksTip))).Cast<MarksTip>();

            if (markToolsSVG.Any())
            {
                foreach (var markTool in markToolsSVG)
                {
                    var series = ((ToolSeries)markTool).Series;

                    if (series != null)
                    {
                        ToolMarksTip(_svgroot.Descendants()
                            .Where(n => n.Attribute("class") != null &&
                             n.Attribute("class").Value.Split('_').Contains($"Series{Chart.Series.IndexOf(series) + 1}")), markTool);
                    }
                    else
                    {
                        // A tool with no series instead selects elements whose class starts with
                        // ScatterSeries, skipping any whose class contains "undefined_undefined".
                        ToolMarksTip(_svgroot.Descendants()
                            .Where(n => n.Attribute("class") != null &&
                             n.Attribute("class").Value.StartsWith("ScatterSeries") &&
                             !n.Attribute("class").Value.Contains("undefined_undefined")), markTool);
                    }
                }
            }
        }

        /// <summary>
        /// Each matched element gets an animate child that holds the tip text for its series and
        /// point.
        /// </summary>
        private void ToolMarksTip(IEnumerable<XElement> elements, MarksTip markTool)
        {
            foreach (var currentElement in elements)
            {
                // DescendantsAndSelf starts with the element itself, so this is its own class
                // split on '_'.
                var el = currentElement.DescendantsAndSelf()
                                .Select(x => x.Attribute("class").Value.Split('_')).First();

                // The last part is the point index and the second part from its seventh character on is
                // the one-based series number: class "X_Series2_5" gives series 2, point 5 and
                // Chart[1]. Non-numeric parts make Convert throw.
                var index = Convert.ToInt32(el.Last());
                var seriesID = Convert.ToInt32(el[1].Substring(6));

                currentElement.Add(new XElement(_nsSVG + "animate", markTool.MarksTipText(Chart[seriesID - 1], index)));
            }
        }

        /// <summary>
        /// Only runs when an animation of exact type StartUpSlideIn exists. Of the elements this
        /// class writes, only text from GetText has a style attribute that contains "fill".
        /// </summary>
        private void UpdateStartAnimations()
        {
            var animations = Chart.Animations;

            if (animations.Where(x => x.GetType().Equals(typeof(StartUpSlideIn))).Cast<StartUpSlideIn>().Any())
            {
                var animationEl = _svgroot.Descendants()
                .Where(x => x.Attribute("style") != null &&
                 x.Attribute("style").Value.Contains("fill"));

                foreach (var animation in animationEl)
                {
                    // A missing animate-progress or animate-delay attribute counts as 0.
                    var progress = animation.Attribute("animate-progress") is null ? 0 : Convert.ToInt32(animation.Attribute("animate-progress").Value);
                    var delay = animation.Attribute("animate-delay") is null ? 0 : Convert.ToInt32(animation.Attribute("animate-delay").Value);

                    // Progress 2 with delay 1 gives a total of 3, so the stroke animation's end
                    // list is "3;1".
                    var totDuration = progress + delay;

                    // The stroke pulse needs both values above zero, the fill fade needs progress,
                    // and the opacity fade is added every time.
                    if (progress > 0 && delay > 0)
                        AnimateStroke(totDuration, delay, animation);

                    if (progress > 0)
                        AnimateFill(progress, animation);

                    DrawDataLabelAnimation(animation);
                }
            }
        }

        /// <summary>
        /// Fades opacity from 0 to 1, starting at 0s, with an end of 1s and a 3s duration. "freeze"
        /// keeps the last value after it stops.
        /// </summary>
        private void DrawDataLabelAnimation(XElement animation)
        {
            List<XAttribute> animateDataLabelAttributes = new List<XAttribute>
                {
                    new XAttribute("attributeName", "opacity"),
                    new XAttribute("values", "0;1"),
                    new XAttribute("begin", $"{0}s"),
                    new XAttribute("end", $"{1}s"),
                    new XAttribute("dur", "3s"),
                    new XAttribute("fill", "freeze")
                };

            animation.Add(new XElement(_nsSVG + "animate", animateDataLabelAttributes));
        }

        /// <summary>
        /// Pulses stroke-width from 0 to 3 and back to 0 over one second, once. The end list is the
        /// total duration followed by the delay.
        /// </summary>
        private void AnimateStroke(int totDuration, int delay, XElement animation)
        {
            var animateStrokeWidthAttributes = new List<XAttribute>
                                {
                                    new XAttribute("attributeName", "stroke-width"),
                                    new XAttribute("values", "0;3;0"),
                                    new XAttribute("begin", "0s"),
                                    new XAttribute("end", totDuration.ToString() + ";" + delay.ToString()),
                                    new XAttribute("dur", "1s"),
                                    new XAttribute("repeatCount", "1")
                                };

            animation.Add(new XElement(_nsSVG + "animate", animateStrokeWidthAttributes));
        }

        /// <summary>
        /// Fades fill-opacity from 0 to 1 and freezes at the end. The end list is 0 followed by
        /// progress; no dur attribute is set.
        /// </summary>
        private void AnimateFill(int progress, XElement animateFillEl)
        {
            List<XAttribute> animateFillAttributes = new List<XAttribute>
                                    {
                                        new XAttribute("attributeName", "fill-opacity"),
                                        new XAttribute("values", "0;1"),
                                        new XAttribute("begin", "0s"),
                                        new XAttribute("end", "0;" + progress.ToString()),
                                        new XAttribute("fill", "freeze"),
                                        new XAttribute("repeatCount", "1")
                                    };

            animateFillEl.Add(new XElement(_nsSVG + "animate", animateFillAttributes));
        }
    }
}
