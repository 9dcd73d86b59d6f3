/*
 * Creates and caches one exporter per output format for a single chart, and gives each exporter
 * the same TChart so they all render that chart. Each property getter builds its exporter on first
 * read and returns the same instance afterwards. Options set on an exporter, such as size, quality
 * or color reduction, therefore carry over to later saves through this object. The image exporters
 * read the chart's bounds when they are constructed, so the first access to a property fixes the
 * aspect ratio that exporter records.
 */
using Steema.TeeChart.Export;
using Steema.TeeChart.Tools;
using System.Windows;
using System.Windows.Threading;
using Point = System.Windows.Point;
using ColorConverter = System.Windows.Media.ColorConverter;

namespace Steema.TeeChart.WPF.Export
{
    /// <summary>
    /// Access to chart image formats.
    /// </summary>
	public sealed class ImageExport
    {
        /// <summary>
        /// The chart that every exporter is built around. The constructor sets it once, and all
        /// exporters share it.
        /// </summary>
        internal TChart _chart;

        #region Image properties

        /// <summary>
        /// Each field stays null until its property is first read. Nothing resets a field
        /// afterwards, so an exporter lives as long as this object does.
        /// </summary>
        BitmapFormat _bitmapFormat;
        JPEGFormat _jpegFormat;
        WMPFormat _wmpFormat;
        GIFFormat _gifFormat;
        TIFFFormat _tifFormat;
        PNGFormat _pngFormat;
        PDFFormat _pdfFormat;
        VMLFormat _vmlFormat;
        SVGFormat _svgFormat;
        EPSFormat _epsFormat;
        XAMLFormat _xamlFormat;
        FlexFormat _flexFormat;
        HTML5Format _html5Format;
        JavascriptFormat _jscriptFormat;
        #endregion

        /// <summary>
        /// Creates a new instance of the ImageExport class.
        /// </summary>
        /// <param name="c"></param>
        public ImageExport(TChart c)
        {
            // A null chart is stored without a check. Image exporter constructors read the chart's
            // bounds, so the first such property read then throws.
            _chart = c;
        }


        /// <summary>
        /// Exports the chart to PDF format (a PDFSharp DLL should be included in detail to image PDF export)
        /// </summary>
        public PDFFormat PDF
        {
            get
            {
                // The first read pays for construction. Later reads return the cached exporter
                // along with whatever options were set on it.
                if (_pdfFormat == null)
                    _pdfFormat = new PDFFormat(_chart);
                return _pdfFormat;
            }
        }

        /// <summary>
        /// Exports the chart to EPS (Encapsulated Postscript) format.
        /// </summary>
        public EPSFormat EPS
        {
            get
            {
                if (_epsFormat == null)
                    _epsFormat = new EPSFormat(_chart);
                return _epsFormat;
            }
        }

        /// <summary>
        /// Export the chart to an image to PNG (PortableNetworkGraphic) format.
        /// </summary>
        public PNGFormat PNG
        {
            get
            {
                if (_pngFormat == null)
                    _pngFormat = new PNGFormat(_chart);
                return _pngFormat;
            }
        }
        
        /// <summary>
        /// Export the chart to JavaScript
        /// </summary>
        public Steema.TeeChart.Export.JavascriptFormat JScript
        {
            get
            {
                // Unlike the other exporters, the JavaScript exporter receives the chart's
                // underlying Chart object rather than the TChart control.
                if (_jscriptFormat == null)
                    _jscriptFormat = new JavascriptFormat(_chart.Chart);
                return _jscriptFormat;
            }
        }



        /// <summary>
        /// Access for exporting the chart to BMP format.
        /// </summary>
        public BitmapFormat Bitmap
        {
            get
            {
                // The bitmap exporter records its aspect ratio here, from the bounds at first
                // access. For example, bounds of 400 by 300 give 1.333, and that value stays even
                // if the chart is resized later.
                if (_bitmapFormat == null)
                    _bitmapFormat = new BitmapFormat(_chart);
                return _bitmapFormat;
            }
        }

        /// <summary>
        /// Access for exporting the chart to WMP (Windows Media Photo) format.
        /// </summary>
        public WMPFormat WMP
        {
            get
            {
                if (_wmpFormat == null)
                    _wmpFormat = new WMPFormat(_chart);
                return _wmpFormat;
            }
        }

        /// <summary>
        /// Access for exporting chart to JPEG format.
        /// </summary>
        public JPEGFormat JPEG
        {
            get
            {
                if (_jpegFormat == null)
                    _jpegFormat = new JPEGFormat(_chart);
                return _jpegFormat;
            }
        }

        /// <summary>
        /// Access for exporting chart to GIF format.
        /// </summary>
        public GIFFormat GIF
        {
            get
            {
                if (_gifFormat == null)
                    _gifFormat = new GIFFormat(_chart);
                return _gifFormat;
            }
        }

        /// <summary>
        /// Access for exporting chart to TIFF format.
        /// </summary>
        public TIFFFormat TIFF
        {
            get
            {
                if (_tifFormat == null)
                    _tifFormat = new TIFFFormat(_chart);
                return _tifFormat;
            }
        }

        
        /// <summary>
        /// Access for exporting the chart to VML (Vector Markup Language) format.
        /// </summary>
        public VMLFormat VML
        {
            get
            {
                if (_vmlFormat == null)
                    _vmlFormat = new VMLFormat(_chart);
                return _vmlFormat;
            }
        }


        /// <summary>
        /// Access for exporting the chart to SVG (Scalable Vector Graphics) format.
        /// </summary>
        public SVGFormat SVG
        {
            get
            {
                if (_svgFormat == null)
                    _svgFormat = new SVGFormat(_chart);
                return _svgFormat;
            }
        }

        /// <summary>
        /// Access for exporting the chart to Flash/SWF format.
        /// </summary>
        public FlexFormat Flex
        {
            get
            {
                if (_flexFormat == null)
                    _flexFormat = new FlexFormat(_chart);
                return _flexFormat;
            }
        }

        /// <summary>
        /// Access for exporting the chart to XAML format.
        /// </summary>
        public XAMLFormat XAML
        {
            get
            {
                if (_xamlFormat == null)
                    _xamlFormat = new XAMLFormat(_chart);
                return _xamlFormat;
            }
        }

        /// <summary>
        /// Returns the cached HTML5 exporter and creates it from the control on first read, like
        /// the other format properties.
        /// </summary>
        public HTML5Format HTML5
        {
            get
            {
                if (_html5Format == null)
                    _html5Format = new HTML5Format(_chart);

                return _html5Format;
            }
        }
    }
}
