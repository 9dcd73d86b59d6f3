/*
 * Turns chart drawing calls into one HTML page of VML shapes, written either to a stream in UTF-16
 * or to a StringBuilder. A constructor writes the page header, InitWindow opens a v:group sized to
 * the chart bounds, each drawing call adds one finished element, and ShowImage closes the group,
 * div, body and html tags, so it must come last. Element text is built in the shared tmpStr
 * buffer, small helpers build their results in tmpRtnStr, and stroke text is built in sbStroke.
 * Each buffer is cleared before use, and each finished string is handed to AddToStream. Clipping,
 * images, Beziers, paths, pixels and background erasing draw nothing.
 */
namespace Steema.TeeChart.WPF.Drawing
{
    using System;
    using System.IO;
    using System.Windows;
    using System.Windows.Media;
    using System.Windows.Media.Imaging;
    using Steema.TeeChart.Drawing;
    using System.Text;

    ///	<summary>
    ///		A Graphics3D implementation class that implements the VML protocol.
    ///	</summary>
    public class Graphics3DVML : Graphics3DVec
    {
        /// <summary>
        /// A separate buffer for GetStrokeStr, because GetStrokeStr calls GetPenStr, which clears
        /// and fills tmpRtnStr; building the stroke text in tmpRtnStr as well would overwrite it
        /// partway through.
        /// </summary>
        private StringBuilder sbStroke = new StringBuilder();

        ///	<summary>
        ///		VML Format Constructor.
        ///	</summary>
        public Graphics3DVML(Stream istream, TChart c)
            : base(c)
        {
            // With Encoding.Unicode the stream is written as UTF-16, whatever charset the header
            // text declares.
            swFromStream = new StreamWriter(istream, System.Text.Encoding.Unicode);
            initvml();
        }

        /// <summary>
        /// Writes the page prologue, which registers the v namespace and the VML behavior and opens
        /// the body and the white Drawing div. Both constructors call it after setting their output
        /// target, so the header is always the first text written.
        /// </summary>
        void initvml()
        {
            iCanvasType = Steema.TeeChart.Drawing.CanvasType.VML;
            AddToStream("<html xmlns:v=\"urn:schemas-microsoft-com:vml\">");
            AddToStream("<head>");
            AddToStream("<META HTTP-EQUIV=\"Content-Type\" content=\"text/html; charset=us-ascii\">");
            AddToStream("<meta http-equiv=\"Content-Type\" content=\"text/html; charset=UTF-8\">");
            AddToStream("<STYLE TYPE=\"text/css\">v\\:* { BEHAVIOR: url(#default#VML) }</STYLE></head><body><div id=\"Drawing\" style=\"BACKGROUND-COLOR:white\">");
        }

        ///	<summary>
        ///		VML Format Constructor.
        ///	</summary>
        public Graphics3DVML(StringBuilder istream, TChart c)
            : base(c)
        {
            sbStream = istream;
            initvml();
        }


        /// <summary>
        /// Returns the opening of a coordsize attribute, for example ` coordsize="400,300` for
        /// 400x300 chart bounds. The closing quote is left off, so every caller must append it.
        /// </summary>
        string GetChartPos()
        {
            tmpRtnStr.Length = 0;
            tmpRtnStr.Append(" coordsize=\"" + Chart.ChartBounds.Width.ToString());
            tmpRtnStr.Append("," + Chart.ChartBounds.Height.ToString());
            return tmpRtnStr.ToString();
        }

        /// <summary>
        /// Solid pens give an empty string; any other style gives its ToString text for the
        /// dashstyle attribute.
        /// </summary>
        static string GetDashStyleStr(ChartPen pen)
        {
            if (pen.Style == DashStyles.Solid)
                return "";

            return pen.Style.ToString();
        }

        /// <summary>
        /// Returns a weight attribute only for pens wider than 1. For example, width 3 with prefix
        /// "stroke" gives ` strokeweight="3px"`, while width 1 or 0 gives an empty string.
        /// </summary>
        string GetPenStr(ChartPen pen, string prefix)
        {
            tmpRtnStr.Length = 0;

            if (pen.Width > 1)
                tmpRtnStr.Append(" " + prefix + "weight=\"" + pen.Width.ToString() + "px\"");
            else
                tmpRtnStr.Append("");
            return tmpRtnStr.ToString();
        }

        /// <summary>
        /// Ends an element's start tag according to the current Pen. A solid pen self-closes the
        /// tag after an optional strokeweight. Any other style closes the start tag, adds a
        /// v:stroke child with the dash style and weight, and writes the closing tag for the given
        /// element name. The caller must therefore pass the same name it opened, such as "rect",
        /// "oval", "arc" or "line".
        /// </summary>
        string GetStrokeStr(string element)
        {
            sbStroke.Length = 0;
            if (Pen.Style == DashStyles.Solid)
                sbStroke.Append(GetPenStr(Pen, "stroke") + "/>");
            else
                sbStroke.Append("><v:stroke dashstyle=\"" + GetDashStyleStr(Pen) + "\"" + GetPenStr(Pen, "") + "/></v:" + element + ">");
            return sbStroke.ToString();
        }

        /// <summary>
        /// Uses a named color for sixteen exact RGB matches and #RRGGBB hex for all others, for
        /// example (255,16,32,48) gives #102030. The alpha channel is never written, so a
        /// semi-transparent color matches a name only when its alpha is 255. When plain is false
        /// the result is wrapped in double quotes, ready to follow an attribute's equals sign.
        /// </summary>
        string ToColorString(System.Windows.Media.Color color, bool plain)
        {
            tmpRtnStr.Length = 0;

            if (!plain)
                tmpRtnStr.Append("\"");

            if (color == Colors.Black)
                tmpRtnStr.Append("black");
            else if (color == System.Windows.Media.Color.FromArgb(255, 192, 192, 192))
                tmpRtnStr.Append("silver");
            else if (color == Colors.Gray)
                tmpRtnStr.Append("gray");
            else if (color == Colors.White)
                tmpRtnStr.Append("white");
            else if (color == System.Windows.Media.Color.FromArgb(255, 128, 0, 0))
                tmpRtnStr.Append("maroon");
            else if (color == Colors.Red)
                tmpRtnStr.Append("red");
            else if (color == Colors.Purple)
                tmpRtnStr.Append("purple");
            else if (color == System.Windows.Media.Color.FromArgb(255, 255, 0, 255))
                tmpRtnStr.Append("fuchsia");
            else if (color == Colors.Green)
                tmpRtnStr.Append("green");
            else if (color == System.Windows.Media.Color.FromArgb(255, 0, 255, 0))
                tmpRtnStr.Append("lime");
            else if (color == System.Windows.Media.Color.FromArgb(255, 128, 128, 0))
                tmpRtnStr.Append("olive");
            else if (color == Colors.Yellow)
                tmpRtnStr.Append("yellow");
            else if (color == System.Windows.Media.Color.FromArgb(255, 0, 0, 128))
                tmpRtnStr.Append("navy");
            else if (color == Colors.Blue)
                tmpRtnStr.Append("blue");
            else if (color == System.Windows.Media.Color.FromArgb(255, 0, 128, 128))
                tmpRtnStr.Append("teal");
            else if (color == System.Windows.Media.Color.FromArgb(255, 0, 255, 255))
                tmpRtnStr.Append("aqua");
            else
            {
                // Each channel is formatted as two uppercase hex digits, so 5 becomes 05 and the
                // value always has six digits.
                tmpRtnStr.Append("#" + color.R.ToString("X2"));
                tmpRtnStr.Append(color.G.ToString("X2"));
                tmpRtnStr.Append(color.B.ToString("X2"));
            }

            if (!plain)
                tmpRtnStr.Append("\"");

            return tmpRtnStr.ToString();
        }

        /// <summary>
        /// Opens a v:shape start tag with the coordsize and the current Brush and Pen. The tag is
        /// left open for a v:path child, so every caller must write the path and then
        /// "&lt;/v:shape&gt;".
        /// </summary>
        void Attach()
        {
            tmpStr.Length = 0;
            tmpStr.Append("<v:shape" + GetChartPos() + "\"");

            // fill color
            if (Brush.Visible)
                tmpStr.Append(" fillcolor=" + ToColorString(Brush.Color, false));
            else
                tmpStr.Append(" filled=\"False\"");

            // stroke color
            if (Pen.Visible)
                tmpStr.Append(" strokecolor=" + ToColorString(Pen.Color, false));
            else
                tmpStr.Append(" stroked=\"False\"");

            // Transparency runs in percent. For example, 25 gives alpha 0.75 and opacity="0.75",
            // while 0 gives alpha 1 and no opacity attribute at all.
            float alpha = 1f - Brush.Transparency * 0.01f;

            if (alpha < 1f)
            {
                string s = alpha.ToString();
                // In cultures that use a comma as the decimal separator, ToString gives "0,75".
                // The comma is swapped for a period so the attribute value parses the same in
                // every culture.
                s = s.Replace(',', '.');
                tmpStr.Append(" opacity=\"" + s + "\"");
            }

            tmpStr.Append(">");
            AddToStream(tmpStr.ToString());
        }

        /// <summary>
        /// Writes a rect, or a roundrect when IsRound is set, with absolute position. Nothing is
        /// written when neither the given brush nor the pen (with UsePen) would show. Fill and
        /// opacity come from the brush passed in, not from the current Brush, and stroke color and
        /// style come from the current Pen.
        /// </summary>
        protected override void InternalRect(ChartBrush b, Rect r, bool UsePen, bool IsRound)
        {
            tmpStr.Length = 0;

            if (b.Visible || (UsePen && Pen.Visible))
            {
                tmpStr.Append("<v:");

                string s = "rect";

                if (IsRound)
                {
                    s = "roundrect";
                }
                tmpStr.Append(s);

                tmpStr.Append(" style=\"position:absolute; left:");
                tmpStr.Append(Utils.Round(r.Left).ToString() + "; top:" + Utils.Round(r.Top).ToString() + "; width:");

                // Width and height are one less than the Rect's size, so a Rect 100 wide is
                // written as width 99.
                int w = Utils.Round(r.Width - 1);
                tmpStr.Append(w.ToString() + "; height:");

                int h = Utils.Round(r.Height - 1);
                tmpStr.Append(h.ToString() + "\"");

                if (b.Visible)
                    tmpStr.Append(" fillcolor=" + ToColorString(b.Color, false));
                else
                    tmpStr.Append(" filled=\"False\"");

                if (UsePen && Pen.Visible)
                    tmpStr.Append(" strokecolor=" + ToColorString(Pen.Color, false));
                else
                    tmpStr.Append(" stroked=\"False\"");

                float alpha = 1f - b.Transparency * 0.01f;
                if (alpha < 1f)
                {
                    string a = alpha.ToString();
                    a = a.Replace(',', '.');
                    tmpStr.Append(" opacity=\"" + a + "\"");
                }

                // Passes the element name so that a dashed pen closes with the matching </v:rect>
                // or </v:roundrect> tag.
                tmpStr.Append(GetStrokeStr(s));
                AddToStream(tmpStr.ToString());
            }
        }

        ///	<summary>
        ///		Draws the specified geometry using the specified pair of Brush and
        ///		Pen objects.
        ///	</summary>
        public override void FillRegion(System.Windows.Media.Brush brush, System.Windows.Media.Pen pen, Geometry region)
        {
        }

        /// <summary>
        /// Builds a v:font start tag with the name, the size and the optional bold, italic,
        /// underline and strikeout attributes. The tag is left unclosed; DoText appends "/&gt;"
        /// after it.
        /// </summary>
        string ToStringVML(ChartFont f)
        {
            tmpRtnStr.Length = 0;
            tmpRtnStr.Append("\t\t<v:font name=\"" + f.Name.ToString() + "\" size=\"" + f.Size.ToString() + "\"");

            if (f.Bold)
                tmpRtnStr.Append(" weight=\"bold\"");

            if (f.Italic)
                tmpRtnStr.Append(" style=\"italic\"");

            if (f.Underline)
                tmpRtnStr.Append(" underline=\"true\"");

            if (f.Strikeout)
                tmpRtnStr.Append(" strikeout=\"true\"");

            return tmpRtnStr.ToString();
        }

        /// <summary>
        /// Horizontal text becomes a v:rect holding a zero-inset textbox. Angled text becomes a
        /// v:line whose textpath runs the text along the line. Text is HTML-encoded in both forms,
        /// so characters such as &lt; and &amp; cannot break the markup.
        /// </summary>
        protected override void DoText(double x, double y, string text, double degAngle, System.Windows.Media.Color c)
        {
            tmpStr.Length = 0;

            double len = 0.0;
            switch (TextAlign)
            {
                // Shifts x left so the anchor matches the alignment. For example, centred text 40
                // wide moves x left by 20, right-aligned text moves it by 40, and any other
                // alignment leaves it unchanged.
                case TextAlignment.Center:
                    len = this.TextWidth(text) * 0.5;
                    break;
                case TextAlignment.Right:
                    len = this.TextWidth(text);
                    break;
            }
            x -= Utils.Round(len);

            if (degAngle == 0.0)
            {
                tmpStr.Append("<v:rect style=\"position:absolute; left:" + x.ToString() + "; top:" + y.ToString());
                tmpStr.Append("\" fillcolor=\"" + ToColorString(c, true) + "\" stroked=\"False\" >");
                tmpStr.Append(ToStringVML(Font) + "/>\t\t<v:textbox inset=\"0.0pt,0.0pt,0.0pt,0.0pt\">\t\t");
                tmpStr.Append(System.Net.WebUtility.HtmlEncode(text));
                tmpStr.Append("</v:textbox></v:rect>");
            }
            else
            {
                double length = this.TextWidth(text);
                double height = TextHeight(text);
                // The line runs from a start point offset by the text height to an end point one
                // text length further along the angle. Because sin is subtracted from y, positive
                // angles turn the text counter-clockwise on screen.
                double angle = degAngle * Math.PI / 180.0;
                double cos = Math.Cos(angle);
                double sin = Math.Sin(angle);

                // y moves down by half the text height before the ends are placed. For example, 90
                // degrees with length 40 and height 10 gives from (x+10, y+5) and to (x+10, y-35).
                y += Utils.Round(height * 0.5);

                int fromX = Utils.Round(x + sin * height);
                int fromY = Utils.Round(y + cos * height);
                int toX = Utils.Round(x + (cos * length + sin * height));
                int toY = Utils.Round(y + (-sin * length + cos * height));

                // A line whose ends share an x or a y value is nudged by one unit, so the
                // 90-degree example ends at x+11 instead of at x+10.
                if (fromX == toX)
                    toX++;

                if (fromY == toY)
                    toY++;

                // For angles between 90 and 270 degrees, both x ends move by the length*cos +
                // height*sin offset. For example, at 180 degrees with length 40 and height 10,
                // from x and to x-40 become x+40 and x.
                if (degAngle > 90.0 && degAngle < 270.0)
                {
                    fromX -= Utils.Round(length * cos + height * sin);
                    toX -= Utils.Round(length * cos + height * sin);
                }

                tmpStr.Append("<v:line from=\"" + fromX.ToString() + "," + fromY.ToString() + "\" to=\"");
                tmpStr.Append(toX.ToString() + "," + toY.ToString() + "\" stroked=\"False\"");
                tmpStr.Append(" fillcolor=" + this.ToColorString(c, false) + ">");
                // The v:path tells VML that the line may carry a textpath, and the v:textpath then
                // puts the string along the line with the font style built below.
                tmpStr.Append("<v:path v:textpathok=\"t\" o:connecttype=\"custom\" o:connectlocs=\"0,0;1,0;21600,0\"/>");
                tmpStr.Append("<v:textpath on=\"True\" string=\"" + System.Net.WebUtility.HtmlEncode(text) + "\"");
                tmpStr.Append(" style=\"");

                if (Font.Italic)
                    tmpStr.Append("font-style:italic;");
                else
                    tmpStr.Append("");

                if (Font.Bold)
                    tmpStr.Append("font-weight:bold;font-size:");
                else
                    tmpStr.Append("font-size:");

                tmpStr.Append(Font.Size.ToString() + "pt;font-family: " + Font.Name);
                tmpStr.Append("\"/>");
                tmpStr.Append("</v:line>");
            }

            AddToStream(tmpStr.ToString());
        }

        /// <summary>
        /// Writes a shape whose path moves to the first point, draws lines through the rest, and
        /// ends with "x e" when close is set or "e" alone otherwise. Nothing is written only when
        /// both the brush and the pen are hidden. Fill and stroke in the tag come from the current
        /// Brush and Pen through Attach, not from the arguments. An empty point array throws at
        /// points[0].
        /// </summary>
        void doPointsShape(ChartBrush brush, ChartPen pen, bool close, params Point[] points)
        {
            if (!(brush.Visible))
            {
                if (!(pen.Visible))
                {
                    return;
                }
            }

            Attach();

            tmpStr.Length = 0;
            tmpStr.Append("<v:path v=\"m" + PointToStr(points[0].X, points[0].Y) + " l");

            for (int i = 1; i <= points.GetUpperBound(0); i++)
            {
                tmpStr.Append(PointToStr(points[i].X, points[i].Y) + " ");
            }

            if (close)
                tmpStr.Append(" x e\"/>");
            else
                tmpStr.Append(" e\"/>");

            AddToStream(tmpStr.ToString());
            AddToStream("</v:shape>");
        }

        /// <summary>
        /// Coordinates become whole-number text taken from Utils.Round, so no decimal separator
        /// appears in the output.
        /// </summary>
        protected override string FloatToStr(double value)
        {
            return Utils.Round(value).ToString();
        }

        /// <summary>
        /// Rotated labels go through the same DoText path, using the current Font color.
        /// </summary>
        public override void RotateLabel(double x, double y, string text, double rotDegree)
        {
            DoText(x, y, text, rotDegree, Font.Color);
        }

        public override void EraseBackground(int left, int top, int right, int bottom)
        {
        }

        public override void Pixel(double x, double y, double z, System.Windows.Media.Color color)
        {
        }

        /// <summary>
        /// The base window set-up runs first, and then a v:group is opened whose coordsize and size
        /// both equal the chart bounds. All shapes written after this sit inside the group until
        /// ShowImage closes it.
        /// </summary>
        protected internal override void InitWindow(Steema.TeeChart.Drawing.Aspect a, Rect r, int MaxDepth)
        {
            tmpStr.Length = 0;
            base.InitWindow(a, r, MaxDepth);
            tmpStr.Append("<v:group" + GetChartPos() + "\"");
            tmpStr.Append(" size=\"" + PointToStr(Chart.ChartBounds.Width, Chart.ChartBounds.Height) + "\">");
            tmpStr.Append("<div style=\"FONT-SIZE: 30px; LEFT: " + PointToStr(Chart.ChartBounds.Top, Chart.ChartBounds.Left) + "px; POSITION: absolute; TOP: 0px\"></div>");
            AddToStream(tmpStr.ToString());
        }

        /// <summary>
        /// Writes a stroked, unfilled v:arc over the bounding box. The start angle is shifted by 90
        /// and the end is the start plus the sweep, so a start of 0 with a sweep of 90 gives
        /// startangle 90 and endangle 180.
        /// </summary>
        public override void Arc(double x1, double y1, double x2, double y2, float startAngle, float sweepAngle)
        {
            if (Pen.Visible)
            {
                tmpStr.Length = 0;

                int start = 90 + Utils.Round(startAngle);
                int end = start + Utils.Round(sweepAngle);
                int width = Utils.Round(x2 - x1);
                int height = Utils.Round(y2 - y1);

                tmpStr.Append("<v:arc style=\"position:absolute; left:" + x1.ToString() + "; top:" + y1.ToString());
                tmpStr.Append("; width:" + width.ToString() + "; height:" + height.ToString() + "\"");
                tmpStr.Append(" startangle=\"" + start.ToString() + "\" endangle=\"" + end.ToString() + "\"");
                tmpStr.Append(" filled=\"False\"");

                if (Pen.Visible)
                    tmpStr.Append("><v:stroke color=" + ToColorString(Pen.Color, false));
                else
                    tmpStr.Append("><v:stroke On=\"False\"");

                tmpStr.Append(" /></v:arc>");
                AddToStream(tmpStr.ToString());
            }
        }

        /// <summary>
        /// Writes the arc as an "ar" path command inside a v:shape opened by Attach, using the
        /// bounding box corners and then the start and end points. Attach also applies the Brush
        /// fill and the transparency.
        /// </summary>
        public override void Arc(double x1, double y1, double x2, double y2, double x3, double y3, double x4, double y4)
        {
            if (Pen.Visible)
            {
                Attach();

                tmpStr.Length = 0;
                tmpStr.Append("<v:path v=\"ar");
                tmpStr.Append(PointToStr(x1, y1) + "," + PointToStr(x2, y2) + "," + PointToStr(x3, y3) + "," + PointToStr(x4, y4));
                tmpStr.Append(" e\"/>");

                AddToStream(tmpStr.ToString());
                AddToStream("</v:shape>");
            }
        }


        /// <summary>
        /// Writes a v:oval over the bounding box when the Brush or the Pen is visible. The fill
        /// color always comes from Brush.Color, and the stroke text comes from GetStrokeStr.
        /// </summary>
        public override void Ellipse(double x1, double y1, double x2, double y2)
        {
            if (Brush.Visible || Pen.Visible)
            {
                tmpStr.Length = 0;

                int height = Utils.Round(y2 - y1);
                int width = Utils.Round(x2 - x1);

                tmpStr.Append("<v:oval style=\"position:absolute; left:" + Utils.Round(x1).ToString() + "; top:");
                tmpStr.Append(Utils.Round(y1).ToString() + "; height:" + height.ToString() + "; width:" + width.ToString() + ";\" fillcolor=");
                tmpStr.Append(ToColorString(Brush.Color, false) + GetStrokeStr("oval"));

                AddToStream(tmpStr.ToString());
            }
        }

        /// <summary>
        /// Writes an unfilled v:arc over the box with no start or end angle and with the current
        /// Pen's stroke. It writes even when the Pen is hidden.
        /// </summary>
        protected internal override void TransparentEllipse(double x1, double y1, double x2, double y2)
        {
            tmpStr.Length = 0;

            int height = Utils.Round(y2 - y1);
            int width = Utils.Round(x2 - x1);

            tmpStr.Append("<v:arc filled=\"False\" style=\"position:absolute; LEFT: " + x1.ToString() + "px; TOP: ");
            tmpStr.Append(y1.ToString() + "px; height:" + height.ToString() + "px; width:" + width.ToString() + "px\"");
            tmpStr.Append(GetStrokeStr("arc"));

            AddToStream(tmpStr.ToString());
        }


        public override void ClipRectangle(Rect r)
        {
        }

        public override void SetClipRegion(PathGeometry region)
        {
        }

        public override void SetClipRegion(PathGeometry region, bool intersect)
        {
        }

        public override void ClipPolygon(params Point[] p)
        {
        }

        public override void UnClip()
        {
        }

        public override void ClearClipRegions()
        {
        }

        public override void ClipEllipse(Rect r)
        {
        }

        /// <summary>
        /// Both point overloads send the current Brush and Pen to doPointsShape and differ only in
        /// the close flag they pass.
        /// </summary>
        public override void Polyline(params Point[] p)
        {
            doPointsShape(Brush, Pen, false, p);
        }

        public override void Polygon(params PointDouble[] p)
        {
            // Converts the double-precision points with UtilsWPF.GetPoint and then draws them
            // through the Point overload.
            Polygon(UtilsWPF.GetPoint(p));
        }

        public override void Polygon(params Point[] p)
        {
            doPointsShape(Brush, Pen, true, p);
        }

        public override void Draw(Rect destRect, Rect srcRect, BitmapSource image, bool transparent)
        {
        }

        public override void Draw(Rect destRect, Rect srcRect, BitmapSource image, int transparency)
        {
        }

        public override void Draw(double x, double y, BitmapSource image)
        {
        }

        public override void DrawBeziers(params Point[] p)
        {
        }

        /// <summary>
        /// Draws from the stored pen position (fx, fy) to (x, y) and then moves the stored position
        /// there, so each following LineTo continues from this end point.
        /// </summary>
        public override void LineTo(double x, double y)
        {
            AddToStream("<v:line from=\"" + PointToStr(fx, fy) + "\" to=\"" + PointToStr(x, y) + "\"" + GetStrokeStr("line"));
            fx = x;
            fy = y;
        }

        public override void PrepareDrawImage()
        {
        }

        public override void DrawPath(System.Windows.Media.Pen pen, System.Windows.Media.PathFigure path)
        {
        }

        /// <summary>
        /// Closes the v:group opened by InitWindow and the div, body and html opened by the header;
        /// the DrawingContext is not used. Anything written after this call falls outside the html
        /// element.
        /// </summary>
        public override void ShowImage(System.Windows.Media.DrawingContext g)
        {
            AddToStream("</v:group>");
            AddToStream("</div>");
            AddToStream("</body></html>");
        }

        /// <summary>
        /// Builds six projected corner points of the box's right face between minZ and maxZ,
        /// choosing the higher or the further-right point where two candidates compete. The method
        /// returns null, so callers get no geometry back.
        /// </summary>
        protected override StreamGeometry AddRightRegion(Rect rect, int minZ, int maxZ)
        {
            Point[] points = new Point[6];

            points[0] = Calc3DPoint(rect.Left, rect.Bottom, (double)minZ);
            points[1] = Calc3DPoint(rect.Left, rect.Top, (double)minZ);

            Point p = Calc3DPoint(rect.Left, rect.Top, (double)maxZ);
            Point p2 = Calc3DPoint(rect.Right, rect.Top, (double)minZ);
            points[2] = ((p2.Y < p.Y) ? p2 : p);

            points[3] = Calc3DPoint(rect.Right, rect.Top, (double)maxZ);
            p = Calc3DPoint(rect.Right, rect.Bottom, (double)maxZ);
            p2 = Calc3DPoint(rect.Right, rect.Top, (double)minZ);
            points[4] = ((p2.X > p.X) ? p2 : p);

            points[5] = Calc3DPoint(rect.Right, rect.Bottom, (double)minZ);

            // When the last point lies left of the first, the first point takes the last point's
            // x, and it also takes p2's y if p2 is higher.
            if (points[5].X < points[0].X)
            {
                points[0].X = points[5].X;

                if (p2.Y < points[0].Y)
                    points[0].Y = p2.Y;
            }
            return null;
        }
    }
}
