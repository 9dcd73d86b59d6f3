/*
 * Stand-in for the chart engine core's static helpers (Utils) and its texts (Texts): number and
 * rectangle helpers, hash combining, the engine's name and version, and the format names and
 * file-dialog filters that the export code shows.
 */
using System;
using System.Diagnostics;
using Steema.TeeChart.Drawing;
using SD = System.Drawing;

namespace Steema.TeeChart
{
    public static class Utils
    {
        public enum HexFormat { wpf, win, none }

        /// <summary>
        /// The name of the platform layer in use; the host sets it.
        /// </summary>
        public static string Name { get; set; }

        /// <summary>
        /// This library's version, as major.minor.build.revision.
        /// </summary>
        public static string Version => typeof(Utils).Assembly.GetName().Version.ToString();

        public static bool CalcFramesPerSecond { get; set; }
        public static bool UseCaches { get; set; }
        public static Stopwatch Clock { get; } = new Stopwatch();
        public static SD.Rectangle EmptyRectangle => SD.Rectangle.Empty;
        public static SD.Color EmptyColor => SD.Color.Empty;

        /// <summary>
        /// Counts frames for CalcFramesPerSecond; nothing draws here, so there is nothing to count.
        /// </summary>
        public static void Update()
        {
        }

        public static int Round(double value) => (int)Math.Round(value);
        public static double Deg2Rad(double degrees) => degrees * Math.PI / 180.0;
        public static double Rad2Deg(double radians) => radians * 180.0 / Math.PI;
        public static bool IsRectEmpty(SD.Rectangle r) => r.IsEmpty;
        public static SD.Rectangle FromLTRB(int left, int top, int right, int bottom) => SD.Rectangle.FromLTRB(left, top, right, bottom);
        public static bool IsNullOrEmpty(string s) => string.IsNullOrEmpty(s);
        public static SD.Color FromArgb(byte a, byte r, byte g, byte b) => SD.Color.FromArgb(a, r, g, b);
        public static MouseButtons GetMouseButton(MouseEventArgs e) => e.Button;

        /// <summary>
        /// Folds each value's hash into seed.
        /// </summary>
        public static int GetHashCode(int seed, params object[] values)
        {
            unchecked
            {
                int hash = seed;
                foreach (object v in values)
                    hash = hash * 31 + (v?.GetHashCode() ?? 0);
                return hash;
            }
        }
    }

    public static class Texts
    {
        public static string DefaultFontName { get; set; }
        public static string DefaultFontSize { get; set; }

        public static string AsBMP => "as Bitmap (BMP)";
        public static string AsEMF => "as Windows Media Photo (WMP)";
        public static string AsJPEG => "as JPEG";
        public static string AsPNG => "as PNG";
        public static string AsGIF => "as GIF";
        public static string AsTIFF => "as TIFF";
        public static string AsVML => "as VML (HTM)";
        public static string AsSVG => "as SVG";
        public static string AsPDF => "as PDF";
        public static string AsPS => "as EPS (PostScript)";
        public static string AsXAML => "as XAML";
        public static string AsFlex => "as Flex (MXML)";
        public static string AsHTML5 => "as HTML5 Canvas";
        public static string AsJScript => "as JavaScript";

        public static string BMPFilter => "Bitmap files (*.bmp)|*.bmp";
        public static string WMPFilter => "Windows Media Photo files (*.wdp)|*.wdp";
        public static string JPEGFilter => "JPEG files (*.jpg)|*.jpg";
        public static string PNGFilter => "PNG files (*.png)|*.png";
        public static string GIFFilter => "GIF files (*.gif)|*.gif";
        public static string TIFFFilter => "TIFF files (*.tif)|*.tif";
        public static string PDFFilter => "PDF files (*.pdf)|*.pdf";
        public static string PSFilter => "EPS files (*.eps)|*.eps";
        public static string SVGFilter => "SVG files (*.svg)|*.svg";
        public static string VMLFilter => "VML files (*.htm)|*.htm";
        public static string HTMLFilter => "HTML files (*.html)|*.html";
        public static string XAMLFilter => "XAML files (*.teechart)|*.teechart";
        public static string FlexFilter => "Flex files (*.mxml)|*.mxml";
    }
}
