/*
 * Writes the chart as VML text to a stream. It swaps the chart's Graphics3D for a VML renderer
 * bound to that stream, draws once at Width by Height, and restores the previous renderer.
 */
using System.IO;
using System.Windows;
using System.Windows.Media;

using Steema.TeeChart.WPF.Drawing;

namespace Steema.TeeChart.WPF.Export
{
    /// <summary>
    /// Filter to save chart as VML format (.html)
    /// </summary>
    public class VMLFormat : ImageExportFormat
    {
        public VMLFormat(TChart c)
            : base(c)
        {
            FileExtension = ".html";
        }

        public override string FilterFiles()
        {
            return Texts.VMLFilter;
        }

        protected override string DataFormat
        {
            get
            {
                return DataFormats.Text;
            }
        }

        public override void Save(Stream stream)
        {
            Graphics3DBase g3 = Chart.Graphics3D;

            try
            {
                Chart.Graphics3D = new Graphics3DVML(stream, Chart);

                // Output is produced as a side effect of drawing; no DrawingContext is involved.
                Chart.Draw((DrawingContext)null, new Rect(0, 0, Width, Height));
            }
            finally
            {
                // Runs even if drawing throws, so the chart keeps its normal renderer.
                Chart.Graphics3D = g3;
            }
        }

        public static void SaveToFile(TChart c, string fileName)
        {
            new VMLFormat(c).Save(fileName);
        }
    }
}
