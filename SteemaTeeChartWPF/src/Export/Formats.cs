/*
 * Concrete raster exporters for BMP, Windows Media Photo, JPEG and GIF, each built on
 * ImageExportFormat. Each one sets its file extension in the constructor and supplies its file
 * dialog filter text. Where needed, it also supplies its own encoder, its transparency support, or
 * a PaletteReduce hook driven by a color reduction option. The static SaveToFile helpers build a
 * new exporter for each call, so they always use default options and the chart's own size.
 */
using System.Drawing;
using System.Security;
using System.Security.Permissions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Steema.TeeChart.Export;
using Steema.TeeChart.WPF.Drawing;
using Color = System.Drawing.Color;
using Image = System.Windows.Controls.Image;

namespace Steema.TeeChart.WPF.Export
{
    public class BitmapFormat : ImageExportFormat
    {
        public enum BMPColorReduction
        {
            /// <summary>
            /// Default keeps the colors as rendered. GrayScale sends the bitmap through the branch
            /// in PaletteReduce.
            /// </summary>
            Default=0, GrayScale
        }
        private BMPColorReduction _colorReduction = BMPColorReduction.Default;

        public override string FilterFiles()
        {
            return Texts.BMPFilter;
        }

        public BMPColorReduction ColorReduction
        {
            get { return _colorReduction; }
            set { _colorReduction = value; }
        }

        public BitmapFormat(TChart c)
            : base(c)
        {
            // The BMP exporter relies on the base GetEncoder, which already returns a
            // BmpBitmapEncoder.
            FileExtension = ".bmp";
        }

        

        internal override void PaletteReduce(ref BitmapSource bitmap)
        {
            switch (ColorReduction)
            {
                // Only GrayScale takes a branch. Default matches no case, so the bitmap is encoded
                // unchanged.
                case BMPColorReduction.GrayScale: { CanChange(bitmap); break; }
            }
        }


    }

   

    /// <summary>
    /// Export the chart to Picture or Image formats.
    /// </summary>
    public class WMPFormat : ImageExportFormat
    {

        public WMPFormat(TChart c)
            : base(c)
        {
            // Starts with the .wmp extension; UpdateFilter switches it to .wdp.
            this.FileExtension = ".wmp";
        }

        internal void UpdateFilter()
        {
            this.FileExtension = ".wdp";
        }

        public override string FilterFiles()
        {
            return Texts.WMPFilter;
        }


        /// <summary>
        /// Returning true keeps a transparent panel transparent during Save, because this format
        /// can store alpha.
        /// </summary>
        protected override bool SupportsTransparent()
        {
            return true;
        }


        protected override string DataFormat
        {
            get
            {
                return System.Windows.DataFormats.Bitmap;
            }
        }
        
        [System.Security.SecuritySafeCritical]
        public override void CopyToClipboard()
        {
        }


        protected override BitmapEncoder GetEncoder()
        {
            
                return new WmpBitmapEncoder();
           
        }

        public static void SaveToFile(TChart c, string fileName)
        {
            // A fresh exporter is made on each call, so options set on ImageExport.WMP are not
            // applied.
            new WMPFormat(c).Save(fileName);
        }
    }

    public class JPEGFormat : ImageExportFormat
    {
        #region Private Methods
       

        private bool _grayScale = false;


        /// <summary>
        /// Defaults to 95. The setter accepts any int without a range check.
        /// </summary>
        private int _quality = 95;

        #endregion

        public JPEGFormat(TChart c)
            : base(c)
        {
            this.FileExtension = ".jpg";
        }

        internal override void PaletteReduce(ref BitmapSource bitmap)
        {
            // GrayScale is off by default, so JPEG exports skip this step unless it is set.
            if (GrayScale)
                ToFormat(ref bitmap);
        }

        protected override BitmapEncoder GetEncoder()
        {
            return new JpegBitmapEncoder { QualityLevel = _quality };
        }

        public override string FilterFiles()
        {
            return Texts.JPEGFilter;
        }

        public int Quality
        {
            get { return _quality; }
            set { _quality = value; }
        }

        public bool GrayScale
        {
            get { return _grayScale; }
            set { _grayScale = value; }
        }

        public static void SaveToFile(TChart c, string fileName)
        {
            new JPEGFormat(c).Save(fileName);
        }
    }

    public class GIFFormat : ImageExportFormat
    {
        #region Private Methods
        
        public enum GIFColorReduction
        {
            None,GrayScale
        }


        /// <summary>
        /// None by default, so PaletteReduce leaves the bitmap as rendered.
        /// </summary>
        private GIFColorReduction _colorReduction = GIFColorReduction.None;
        

        


       
        #endregion
        public override string FilterFiles()
        {
            return Texts.GIFFilter;
        }

        public GIFColorReduction ColorReduction
        {
            get { return _colorReduction; }
            set { _colorReduction = value; }
        }

        public GIFFormat(TChart c) : base(c)
        {
            this.FileExtension = ".gif";
        }

        internal override void PaletteReduce(ref BitmapSource bitmap)
        {
            switch (ColorReduction)
            {
                

                // Only GrayScale is handled; None matches no case.
                case
                    GIFColorReduction.GrayScale: GrayScalePalette(ref bitmap); break;

            }
        }

        private static void GrayScalePalette(ref BitmapSource bitmap)
        {
            CanChange(bitmap);
            
        }

        /// <summary>
        /// As with the other helpers, defaults apply here because the exporter is new.
        /// </summary>
        public static void SaveToFile(TChart c, string fileName)
        {
            new GIFFormat(c).Save(fileName);
        }
    }
}
