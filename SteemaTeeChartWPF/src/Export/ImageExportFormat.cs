/*
 * Base class for the raster exporters. It renders the chart to a BitmapSource at a chosen size,
 * runs a palette reduction hook, and writes the result through a WPF BitmapEncoder to a file, a
 * stream or the clipboard. Save(string) and CopyToClipboard go through Save(Stream), which renders
 * the chart and hands the bitmap to Save(Stream, BitmapSource, double, double) for encoding.
 * Subclasses change the output by overriding GetEncoder, PaletteReduce, SupportsTransparent and
 * DataFormat.
 */
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Steema.TeeChart.WPF.Drawing;
using Steema.TeeChart.Styles;

namespace Steema.TeeChart.WPF.Export
{
    public class ImageExportFormat : Steema.TeeChart.Export.ExportFormat
    {
        #region Private Methods
        internal TChart _chart;

        /// <summary>
        /// The chart this format exports.
        /// </summary>
        protected TChart Chart => _chart;
        /// <summary>
        /// Zero means unset. The Width and Height getters fill these from the chart on first read.
        /// </summary>
        private double w;
        private double h;
        /// <summary>
        /// Width-to-height ratio of the chart bounds at construction time; bounds of 400 by 300
        /// give 1.333. The division is done in double, so a zero height gives infinity, or NaN when
        /// both sides are zero.
        /// </summary>
        internal double ratio;
        private BitmapEncoder _encoder;

        #endregion

        public ImageExportFormat(TChart c)
        {
            _chart = c;

            System.Drawing.Rectangle rect = _chart.Chart.ChartBounds;

            ratio = (double)rect.Width / rect.Height;
        }

        #region Properties
        /// <summary>
        /// Created on demand by GetEncoder. Setting it to null makes the next read build a new
        /// encoder.
        /// </summary>
        internal BitmapEncoder encoder
        {
            get
            {
                if (_encoder == null)
                    _encoder = GetEncoder();
                return _encoder;
            }

            set
            {
                _encoder = value;
            }
        }

        #endregion

        #region Methods
        /// <summary>
        /// The default encoder writes BMP; subclasses override this to choose their own format.
        /// </summary>
        protected virtual BitmapEncoder GetEncoder()
        {
            return new BmpBitmapEncoder();
        }

        /// <summary>
        /// Export the chart to the indicated file. The "ChartImageExportFormat.FileExtension" property defines the image file extension.
        /// If the image has no transparent pixels, and the export is set to Transparency=true, the export
        /// disables transparency and exports non-transparent..
        /// </summary>
        public virtual void Save(string fileName)
        {
            // FileMode.Create replaces an existing file or makes a new one. The stream overload
            // then renders and encodes directly into it.
            using (FileStream sr = new FileStream(fileName,FileMode.Create))
            {
                Save(sr);

                sr.Flush();
                sr.Close();
            }
        }

        /// <summary>
        /// Export the chart to the indicated file. The "ChartImageExportFormat.FileExtension" property defines the image file extension.
        /// If the image has no transparent pixels, and the export is set to Transparency=true, the export
        /// disables transparency and exports non-transparent..
        /// </summary>
        public virtual void Save(Stream stream, string fileName)
        {
            using (FileStream sr = new FileStream(fileName, FileMode.Create))
            {
                // Copies the whole content of the given stream, from position zero, into the new
                // file. The chart is not rendered here, so the stream must already hold encoded
                // data and must be seekable.
                stream.Position = 0;

                byte[] bytes = new byte[stream.Length];

                stream.Read(bytes, 0, (int)stream.Length);

                sr.Write(bytes, 0, (int)stream.Length);
                sr.Flush();    
                sr.Close();
            }
        }


        /// <summary>
        /// Export the chart to the indicated file. The "ChartImageExportFormat.FileExtension" property defines the image file extension.
        /// If the image has no transparent pixels, and the export is set to Transparency=true, the export
        /// disables transparency and exports non-transparent..
        /// </summary>
        public virtual void Save(Stream stream)
        {
            bool t = _chart.Panel.Transparent;

            // Transparency is switched off only when the panel is transparent and this format
            // cannot store it. For example, BMP and JPEG clear it, while WMP keeps it.
            bool tran = t && !SupportsTransparent();

            if (tran)
                _chart.Panel.Transparent = false;

            // Renders at the Width and Height properties, which default to the chart's own size.
            BitmapSource bitmap = _chart.Bitmap(this.Width, this.Height);

            this.Save(stream, bitmap, this.Width, this.Height);

            // Restores transparency only if it was cleared above, so a panel that was opaque stays
            // opaque.
            if (tran)
                _chart.Panel.Transparent = true;
        }

        public virtual void Save(Stream stream, BitmapSource bitmap, double width, double height)
        {
            PaletteReduce(ref bitmap);

            // A WPF BitmapEncoder can be saved only once, and its Frames collection would
            // otherwise keep earlier frames. The old encoder is therefore dropped, and the getter
            // builds a fresh one from GetEncoder.
            encoder = null;

            encoder.Frames.Add(BitmapFrame.Create(bitmap));

            encoder.Save(stream);

            stream.Flush();
        }


        #endregion

        public double Width
        {
            get
            {
                // A Width of NaN means the control is auto-sized, so the laid-out RenderSize is
                // used instead; an auto-sized chart drawn 600 wide exports 600 wide. Setting the
                // property back to zero makes the next read take the chart's size again.
                if (w == 0)
                    w = (double.IsNaN(this._chart.Width)) ? this._chart.RenderSize.Width : this._chart.Width;

                return w;
            }

            set
            {
                if (w != value)
                {
                    w = value;
                    // Invalidate runs only when the value actually changes.
                    this._chart.Invalidate();
                }
            }
        }

        public double Height
        {
            get
            {
                if (h == 0)
                    h = (double.IsNaN(this._chart.Height)) ? this._chart.RenderSize.Height : this._chart.Height;

                return h;
            }

            set
            {
                if (h != value)
                {
                    h = value;
                    this._chart.Invalidate();
                }
            }
        }

        internal virtual void PaletteReduce(ref BitmapSource bitmap)
        {
        }

        /// <summary>
        /// The clipboard format that CopyToClipboard uses; bitmap by default.
        /// </summary>
        protected virtual string DataFormat{ get {return System.Windows.DataFormats.Bitmap;}}

        /// <summary>
        /// Export the chart to the clipboard.
        /// </summary>
        public virtual void CopyToClipboard()
        {
            IDataObject obj = new DataObject();

            System.IO.MemoryStream stream = new System.IO.MemoryStream();

            Save(stream);

            stream.Position = 0;

            // For a text format, the raw encoded stream is stored with auto-conversion allowed.
            // Any other format is decoded into a BitmapFrame and stored without conversion.
            if (DataFormat == System.Windows.DataFormats.Text)
                obj.SetData(DataFormat, stream, true);
            else
                obj.SetData(DataFormat, BitmapFrame.Create(stream), false);

            // Passing false means the clipboard does not keep the data after the application
            // exits.
            Clipboard.SetDataObject(obj, false);
        }

        #region Bitmap
        /// <summary>
        /// Returning false makes Save(Stream) clear panel transparency before rendering. Formats
        /// that can hold an alpha channel override this to return true.
        /// </summary>
        protected virtual bool SupportsTransparent()
        {
            return false;
        }



        #endregion

        #region Private
        internal static BitmapPalette Palette(uint depth)
        {
            // The depth picks the indexed format: up to 2 gives Indexed1, 3 to 16 gives Indexed4,
            // and above 16 gives Indexed8. For example, 16 yields Indexed4 and 17 yields Indexed8.
            // The palette is then the predefined palette whose size matches that format.
            PixelFormat format = PixelFormats.Indexed1;

            if (depth > 2)
                format = PixelFormats.Indexed4;

            if (depth > 16)
                format = PixelFormats.Indexed8;

            if (format == PixelFormats.Indexed1)
                return BitmapPalettes.BlackAndWhite;

            return (format == PixelFormats.Indexed4) ? BitmapPalettes.Halftone8 : BitmapPalettes.Halftone256;
        }

        internal static void ToFormat(ref BitmapSource bitmap)
        {
            CanChange(bitmap);
        }

        internal static bool CanChange(BitmapSource bitmap)
        {
            return true;
        }

        #endregion
    }



}
