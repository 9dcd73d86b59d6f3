/*
 * Stand-in for the chart engine core's drawing types (namespace Steema.TeeChart.Drawing): input
 * events and cursors, the canvas interface that a platform renderer implements, images, gradients,
 * pens, brushes, fonts and the animation transform. They carry values only; nothing here draws.
 */
using System;
using System.IO;
using SD = System.Drawing;

namespace Steema.TeeChart.Drawing
{
    public enum MouseButtons { None, Left, Right, Middle, XButton1, XButton2 }

    public enum Keys { None, Alt, ControlKey, ShiftKey, LWin }

    public class MouseEventArgs : EventArgs
    {
        public MouseEventArgs(MouseButtons button, int clicks, int x, int y, int delta)
        {
            Button = button;
            Clicks = clicks;
            X = x;
            Y = y;
            Delta = delta;
        }

        public MouseButtons Button { get; }
        public int Clicks { get; }
        public int X { get; }
        public int Y { get; }
        public int Delta { get; }
    }

    public class KeyEventArgs : EventArgs
    {
        public KeyEventArgs(Keys keyCode)
        {
            KeyCode = keyCode;
        }

        public Keys KeyCode { get; }
    }

    public enum CursorType
    {
        No, Arrow, AppStarting, Cross, Help, IBeam, SizeAll, SizeNESW, SizeNS, SizeNWSE, SizeWE,
        UpArrow, Wait, Hand, NoMoveHoriz, NoMoveVert
    }

    /// <summary>
    /// A cursor named like a platform cursor; a name that is no CursorType gives the arrow.
    /// </summary>
    public class Cursor
    {
        public Cursor(string name)
        {
            CursorType = Enum.TryParse(name, true, out CursorType type) ? type : CursorType.Arrow;
        }

        public CursorType CursorType { get; set; }
    }

    public static class Cursors
    {
        public static Cursor Default => new Cursor(nameof(CursorType.Arrow));
    }

    public class Aspect
    {
        public bool View3D { get; set; }
    }

    public enum CanvasType { WPF, HTML5Canvas, VML, PDF, SVG, EPS, XAML, Flex }

    /// <summary>
    /// The canvas a platform layer supplies for the engine to draw on.
    /// </summary>
    public interface IGraphics3D
    {
        CanvasType CanvasType { get; }
        void InitWindow(Aspect a, SD.Rectangle r, int maxDepth);
        void DisposeObj();
        void ShowImage();
        void Polygon(params SD.Point[] p);
        void Rectangle(SD.Rectangle r);
    }

    public static class Graphics3D
    {
        public static void RectCenter(SD.Rectangle r, out int x, out int y)
        {
            x = r.Left + r.Width / 2;
            y = r.Top + r.Height / 2;
        }
    }

    /// <summary>
    /// The platform types the engine creates its pens, brushes, fonts, gradients, tooltips and
    /// images from; the host sets them before the first chart.
    /// </summary>
    public static class TeeBase
    {
        public static Type ChartGradientType { get; set; }
        public static Type ChartPenType { get; set; }
        public static Type ChartToolTipType { get; set; }
        public static Type ChartFontType { get; set; }
        public static Type ChartBrushType { get; set; }
        public static Type ChartImageType { get; set; }
        public static Type GridPenType { get; set; }
        public static Type AxisLinePenType { get; set; }
        public static Type TicksPenType { get; set; }
    }

    public enum PixelFormat { Format32bppArgb }

    public class ImageFormat
    {
    }

    public interface IImage
    {
        int Width { get; }
        int Height { get; }
        PixelFormat PixelFormat { get; }
        ImageFormat RawFormat { get; }
        void Dispose();
        SD.Color GetPixel(int x, int y);
        void Save(Stream stream, object format);
        IImage FromBase64String(string s);
    }

    public struct PointDouble
    {
        public double X;
        public double Y;
    }

    /// <summary>
    /// How an entity animates when drawn: fade, move, turn and zoom over Duration milliseconds.
    /// </summary>
    public class Transform
    {
        public bool Enabled { get; set; }
        public double Duration { get; set; }
        public double Fade { get; set; }
        public bool Clip { get; set; }
        public SD.Rectangle Bounds { get; set; }
        public PointDouble Translate { get; set; }
        public double RotateMin { get; set; }
        public double RotateMax { get; set; }
        public double MaxZoom { get; set; }
    }

    public enum GradientStyle { }

    public enum LinearGradientMode { Horizontal, Vertical, ForwardDiagonal, BackwardDiagonal }

    public enum GradientDirection
    {
        TopBottom, BottomTop, LeftRight, RightLeft, DiagonalUp, DiagonalDown, FromTopLeft,
        FromBottomLeft, Radial, Vertical
    }

    public interface IGradient
    {
        GradientStyle Style { get; set; }
        LinearGradientMode Direction { get; set; }
        SD.Color StartColor { get; set; }
        SD.Color MiddleColor { get; set; }
        SD.Color EndColor { get; set; }
    }

    public enum FontStyle { Regular, Bold, Italic, Underline, Strikeout }

    public interface IChartPen
    {
    }

    public interface IChartBrush
    {
    }

    public interface IChartFont
    {
        string Name { get; }
        float SizeFloat { get; }
        FontStyle Style { get; }
    }
}
