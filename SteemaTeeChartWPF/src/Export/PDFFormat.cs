/*
 * Builds a PDF with one page for the format's own chart, then one page for each MultiChart entry
 * in list order. Each page takes a preset or custom size and an orientation. CalcRectangle then
 * finds the target rectangle, and OnNewDocument draws the chart into the page by swapping its
 * Graphics3D for a PDF renderer for the length of one Draw call. Save rebuilds and writes the
 * whole document on every call.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;


using PdfSharpCore;
using PdfSharpCore.Pdf;
using PdfSharpCore.Drawing;
using Steema.TeeChart.WPF.Drawing;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Export;

namespace Steema.TeeChart.WPF.Export
{
    public class PDFFormat : ImageExportFormat
    {
        /// <summary>
        /// Extra charts, each rendered onto its own page after the main chart's page.
        /// </summary>
        private List<MultiPDF> _multiChart = new List<MultiPDF>();

        public List<MultiPDF> MultiChart
        {
            get { return _multiChart; }
            set { _multiChart = value; }
        }

        /// <summary>
        /// Static, so the value is shared by every PDFFormat instance. It applies only to the main
        /// page, because MultiChart entries carry their own Margins.
        /// </summary>
        [Description("Sets the four margins as a percentage of paper dimensions. ")]
        public static Margins Margins { get; set; } = new Margins(100, 100, 100, 100);

        public PDFFormat(TChart c)
            : base(c)
        {
            base.FileExtension = ".pdf";
        }

        public override string FilterFiles()
        {
            return Texts.PDFFilter;
        }

        /// <summary>
        /// Custom makes the main page exactly Width by Height.
        /// </summary>
        public PDFPageSize PageSize { get; set; } = PDFPageSize.Custom;

        public Rect Bounds { get; set; }

        public PageOrientation Orientation { get; set; }

        public PDFPosition Position { get; set; }

        /// <summary>
        /// Runs only for the main page. A zero Width or Height is replaced by the chart element's
        /// own size.
        /// </summary>
        private void UpdateDimensions()
        {
            if (Width == 0)
                Width = double.IsNaN(((FrameworkElement)Chart).Width) ? ((FrameworkElement)Chart).ActualWidth : ((FrameworkElement)Chart).Width;

            if (Height == 0)
                Height = double.IsNaN(((FrameworkElement)Chart).Height) ? ((FrameworkElement)Chart).ActualHeight : ((FrameworkElement)Chart).Height;
        }

        /// <summary>
        /// Starts from a width by height rectangle at the page origin. This rectangle is returned
        /// unchanged when position matches no case. Only Center and Margins read the page size, and
        /// only Margins and Adjust read margins.
        /// </summary>
        public static Rect CalcRectangle(double width,
                                         double height,
                                         PdfPage document,
                                         PDFPosition position,
                                         Rect bounds,
                                         Margins margins)
        {
            double left, right, top, bottom;
            double w, h;
            Rect result = new Rect(new Point(0, 0), new Size(width, height));

            w = result.Width;
            h = result.Height;

            left = result.Left;
            top = result.Top;
            right = result.Right;
            bottom = result.Bottom;

            switch (position)
            {
                case PDFPosition.Center:
                    // For example, an 800x600 chart on a 2480x3508 page gives left 840, top 1454,
                    // right 1640 and bottom 2054.
                    left = Utils.Round((((double)document.Width - w) / 2));
                    top = Utils.Round((((double)document.Height - h) / 2));
                    right = left + w;
                    bottom = top + h;
                    break;

                // The chart size is ignored here. On a 2480x3508 page with all margins at 100, the
                // rectangle runs from (100,100) to (2380,3408).
                case PDFPosition.Margins:
                    left = margins.Left;
                    right = Utils.Round(document.Width.Value) - margins.Right;
                    top = margins.Top;
                    bottom = Utils.Round(document.Height.Value) - margins.Bottom;
                    break;

                // This case shrinks the chart's own rectangle instead of the page. For an 800x600
                // chart with margins of 100, the result is (100,100) to (700,500).
                case PDFPosition.Adjust:
                    left += margins.Left;
                    top += margins.Top;
                    right -= margins.Right;
                    bottom -= margins.Bottom;
                    break;

                case PDFPosition.Bounds:
                    left = bounds.Left;
                    top = bounds.Top;
                    right = bounds.Right;
                    bottom = bounds.Bottom;
                    break;
            }

            result = UtilsWPF.FromLTRB(left, top, right, bottom);
            return result;
        }

        /// <summary>
        /// Every call creates a new document. The main chart's page always comes first, then the
        /// MultiChart pages.
        /// </summary>
        public PdfDocument Document()
        {
            // The local functions capture this instance, so every page lands in the same document.
            PdfDocument InternalDocument = new PdfDocument();

            void MultiSave()
            {
                foreach (MultiPDF mp in MultiChart)
                {
                    MultiPDF m = mp;
                    NewDocument(m.Chart,
                                m.Width,
                                m.Height,
                                m.PageSize,
                                m.Orientation,
                                m.Position,
                                m.Bounds,
                                m.Margins);
                }
            }

            void NewDocument(TChart c,
                             double width,
                             double height,
                             PDFPageSize pageSize,
                             PageOrientation orientation,
                             PDFPosition position,
                             Rect bounds,
                             Margins margins)
            {
                // AddPage appends the page, so page order follows the order of the calls.
                PdfPage page = InternalDocument.AddPage();

                // Presets overwrite the page size with fixed values. Custom uses the width and
                // height passed in, and any other value keeps the size AddPage gave the page.
                switch (pageSize)
                {
                    case PDFPageSize.A3:
                        page.Width = 3508;
                        page.Height = 4961;
                        break;

                    case PDFPageSize.A4:
                        page.Width = 2480;
                        page.Height = 3508;
                        break;

                    case PDFPageSize.A5:
                        page.Width = 1748;
                        page.Height = 2480;
                        break;

                    case PDFPageSize.Letter:
                        page.Width = 2551;
                        page.Height = 3295;
                        break;

                    case PDFPageSize.Legal:
                        page.Width = 2551;
                        page.Height = 4205;
                        break;

                    case PDFPageSize.Ledger:
                        page.Width = 3295;
                        page.Height = 5102;
                        break;

                    case PDFPageSize.Custom:
                        page.Width = width;
                        page.Height = height;
                        break;

                    default:
                        break;
                }

                page.Orientation = orientation;

                // The rectangle is sized from the chart's width and height even when a preset
                // fixed the page size, so Center places the chart in the middle of the larger
                // page.
                OnNewDocument(c, page, CalcRectangle(width, height, page, position, bounds, margins));
            }

            // Must run before the main page is built so that zero dimensions are resolved first.
            UpdateDimensions();

            NewDocument(Chart, Width, Height, PageSize, Orientation, Position, Bounds, Margins);

            MultiSave();

            return InternalDocument;
        }

        /// <summary>
        /// AutoRepaint is off while the renderer is swapped. The nested finally blocks restore the
        /// original Graphics3D and then AutoRepaint, even if Draw throws.
        /// </summary>
        private static void OnNewDocument(TChart c, PdfPage p, Rect rect)
        {
            bool oldAutoRepaint = c.AutoRepaint;
            c.AutoRepaint = false;

            try
            {
                IGraphics3D ch = c.Graphics3D;

                try
                {
                    c.Graphics3D = new Steema.TeeChart.WPF.Drawing.Graphics3DPDF(c, p);

                    // The chart draws into rect through the PDF renderer, which writes to the
                    // page, so no WPF DrawingContext is passed.
                    c.Draw((DrawingContext)null, rect);
                }
                finally
                {
                    c.Graphics3D = (Graphics3DBase)ch;
                }
            }
            finally
            {
                c.AutoRepaint = oldAutoRepaint;
            }
        }

        public override void Save(Stream stream)
        {
            Document().Save(stream);
        }

        /// <summary>
        /// A fresh format uses PageSize Custom, default Position and Orientation values, and the
        /// shared static Margins.
        /// </summary>
        public static void SaveToFile(TChart c, string fileName)
        {
            new PDFFormat(c).Save(fileName);
        }
    }
}
