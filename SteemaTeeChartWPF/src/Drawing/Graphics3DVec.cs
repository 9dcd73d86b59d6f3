/*
 * Base of the canvases that write text documents (VML, HTML5, EPS, XAML, Flex) and of the PDF
 * canvas. Output goes to swFromStream when a canvas set one, else to sbStream; tmpStr and tmpRtnStr
 * are scratch buffers. fx and fy hold the pen position that LineTo starts from.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Media;
using Steema.TeeChart.Drawing;

namespace Steema.TeeChart.WPF.Drawing
{
    public abstract class Graphics3DVec : Graphics3DBase
    {
        protected StreamWriter swFromStream;
        protected StringBuilder sbStream;
        protected readonly StringBuilder tmpStr = new StringBuilder();
        protected readonly StringBuilder tmpRtnStr = new StringBuilder();
        protected double fx, fy;

        protected Graphics3DVec(TChart c) : base(c.Chart)
        {
        }

        /// <summary>
        /// Writes s at once, so nothing waits in a buffer when the caller closes the stream.
        /// </summary>
        protected internal void AddToStream(string s)
        {
            if (swFromStream != null)
            {
                swFromStream.Write(s);
                swFromStream.Flush();
            }
            else
                sbStream.Append(s);
        }

        public override void MoveTo(double x, double y)
        {
            fx = x;
            fy = y;
        }

        public override void Rectangle(Rect r) => InternalRect(Brush, r, true, false);

        protected virtual void InternalRect(ChartBrush b, Rect r, bool usePen, bool isRound) { }

        protected override void DoDrawString(double x, double y, string text, IChartBrush aBrush) => DoText(x, y, text, 0, ((ChartBrush)aBrush).Color);

        protected virtual void DoText(double x, double y, string text, double degAngle, Color c) { }

        protected virtual string FloatToStr(double value) => value.ToString(CultureInfo.InvariantCulture);
        protected string PointToStr(double x, double y) => FloatToStr(x) + "," + FloatToStr(y);
        protected string PointToStr(Point p) => PointToStr(p.X, p.Y);
        protected string PointToStr(PointDouble p) => PointToStr(p.X, p.Y);
        protected double TextWidth(string text) => MeasureString(Font, text).Width;
        protected double TextHeight(string text) => MeasureString(Font, text).Height;

        /// <summary>
        /// Screen pixels per typographic point.
        /// </summary>
        protected double FontDPI() => 96.0 / 72.0;

        protected static Rect PolygonRect(Point[] p) => UtilsWPF.FromLTRB(p.Min(q => q.X), p.Min(q => q.Y), p.Max(q => q.X), p.Max(q => q.Y));
        protected static Rect PolygonBounds(Point[] p) => PolygonRect(p);

        /// <summary>
        /// The start and end angles, in degrees, of the arc on the box (x1,y1)-(x2,y2) from the
        /// direction of (x3,y3) to that of (x4,y4).
        /// </summary>
        protected static void CalcArcAngles(double x1, double y1, double x2, double y2, double x3, double y3, double x4, double y4, out double startAngle, out double endAngle)
        {
            double xc = (x1 + x2) * 0.5;
            double yc = (y1 + y2) * 0.5;
            startAngle = 360 - Utils.Rad2Deg(Math.Atan2(yc - y3, x3 - xc));
            endAngle = 360 - Utils.Rad2Deg(Math.Atan2(yc - y4, x4 - xc));
        }
    }
}
