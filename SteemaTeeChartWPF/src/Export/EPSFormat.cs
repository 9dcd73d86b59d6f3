/*
 * Writes the chart as EPS. An EPS page is created for the stream at the rounded chart size. The
 * chart is drawn through an EPS renderer that writes into that page's epsData, and the page is
 * then built. The previous renderer is restored afterwards.
 */
using System.IO;
using System.Windows;
using System.Windows.Media;

using Steema.TeeChart.WPF.Drawing;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Export;

namespace Steema.TeeChart.WPF.Export
{
    public class EPSFormat : ImageExportFormat
    {

        public EPSFormat(TChart c)
            : base(c)
        {
            FileExtension = ".eps";
        }

        public override string FilterFiles()
        {
            return Texts.PSFilter;
        }

        protected override string DataFormat
        {
            get
            {
                return System.Windows.DataFormats.Text;
            }
        }

        public override void Save(Stream stream)
        {
            // The page size is rounded here, while Draw below uses the unrounded Width and Height.
            var p = new EPSPage(stream,
                Utils.Round(Width), Utils.Round(Height));

            Graphics3DBase g3 = Chart.Graphics3D;

            try
            {
                Chart.Graphics3D = new Graphics3DEPS(p.epsData, Chart);
                Chart.Draw((DrawingContext)null, new Rect(0, 0, Width, Height));
                // Comes after Draw so that epsData holds the full drawing. If Draw throws, this
                // step is skipped.
                p.ConstructPage();
            }
            finally
            {
                // Restores the original renderer even if drawing or page construction fails.
                Chart.Graphics3D = g3;
            }
        }

        public static void SaveToFile(TChart c, string fileName)
        {
            new EPSFormat(c).Save(fileName);
        }
    }
}
