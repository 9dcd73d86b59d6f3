/*
 * Raster exporters for PNG and TIFF, built on ImageExportFormat like the BMP, WMP, JPEG and GIF
 * ones: each sets its file extension, its file-dialog filter and its WPF encoder. PNG keeps a
 * transparent panel transparent.
 */
using System.Windows.Media.Imaging;

namespace Steema.TeeChart.WPF.Export
{
    public class PNGFormat : ImageExportFormat
    {
        public PNGFormat(TChart c) : base(c)
        {
            FileExtension = ".png";
        }

        public override string FilterFiles() => Texts.PNGFilter;

        protected override BitmapEncoder GetEncoder() => new PngBitmapEncoder();

        protected override bool SupportsTransparent() => true;
    }

    public class TIFFFormat : ImageExportFormat
    {
        public TIFFFormat(TChart c) : base(c)
        {
            FileExtension = ".tif";
        }

        public override string FilterFiles() => Texts.TIFFFilter;

        protected override BitmapEncoder GetEncoder() => new TiffBitmapEncoder();
    }
}
