/*
 * Writes the chart as Flex MXML. Saving to a file first records that file's folder in ImagePath.
 * Stream saving then builds a Flex renderer that carries ImagePath and EmbeddedImages, draws the
 * chart through it once, and restores the chart's previous renderer. Images are embedded by
 * default.
 */
using System.IO;
using System.Windows;
using System.Windows.Media;

using Steema.TeeChart.WPF.Drawing;
using Steema.TeeChart.Export;

namespace Steema.TeeChart.WPF.Export
{
    /// <summary>
    /// Filter to save a chart in FLEX/MXML format, for Adobe Flash.
    /// </summary>
    public class FlexFormat : ImageExportFormat
    {
        private bool _embeddedImages;
        private string _imagePath;

        public FlexFormat(TChart c)
            : base(c)
        {
            base.FileExtension = ".mxml";
            // Defaults to embedding images, with an empty image path.
            _embeddedImages = true;
            _imagePath = "";
        }

        public override string FilterFiles()
        {
            return Texts.FlexFilter;
        }

        protected override string DataFormat
        {
            get
            {
                return DataFormats.Text;
            }
        }

        public bool EmbeddedImages
        {
            get { return _embeddedImages; }
            set { _embeddedImages = value; }
        }

        public string ImagePath
        {
            get { return _imagePath; }
            set { _imagePath = value; }
        }

        /// <summary>
        /// Overwrites any ImagePath set earlier with the folder of FileName before the base save
        /// runs.
        /// </summary>
        public override void Save(string FileName)
        {
            ImagePath = System.IO.Path.GetDirectoryName(FileName);
            base.Save(FileName);
        }

        public void Save(string fileName,
                         bool makeAll,
                         bool deleteTemp,
                         bool makeHTML)
        {
            if (makeAll == false)
            {
                Save(fileName);
            }
        }

        public override void Save(Stream stream)
        {
            Graphics3DBase g3 = Chart.Graphics3D;
            
            try
            {
                // Both settings are copied into the renderer before Draw, so changing them during
                // a save has no effect on that save.
                Graphics3DFlex g = new Graphics3DFlex(stream, Chart)
                {
                    ImagePath = ImagePath,
                    EmbeddedImages = EmbeddedImages
                };
                Chart.Graphics3D = g;
                Chart.Draw((DrawingContext)null, new Rect(0, 0, Width, Height));
            }
            finally
            {
                // Restores the original renderer even when drawing fails.
                Chart.Graphics3D = g3;
            }
        }

        public static void SaveToFile(TChart c, string fileName)
        {
            new FlexFormat(c).Save(fileName);
        }
    }
}
