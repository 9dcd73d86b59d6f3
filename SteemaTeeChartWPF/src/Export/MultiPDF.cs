/*
 * Settings for one extra chart page that PDFFormat.Document appends after the main page. Each
 * field is passed as given, so Width and Height of zero get no fallback to the chart's size.
 * Margins is read only for the Margins and Adjust positions.
 */
using System.Windows;

using PdfSharpCore;
using PdfSharpCore.Pdf;
using PdfSharpCore.Drawing;
using Steema.TeeChart.Export;

namespace Steema.TeeChart.WPF.Export
{
    public struct MultiPDF
    {
        public Margins Margins { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public Rect Bounds { get; set; }
        public PageOrientation Orientation { get; set; }
        public PDFPageSize PageSize { get; set; }
        public PDFPosition Position { get; set; }
        public TChart Chart { get; set; }
    }
}
