/*
 * Writes the chart as HTML5 markup to a stream. It swaps the chart's Graphics3D for an HTML5
 * renderer bound to that stream, draws once at Width by Height, and always restores the previous
 * renderer.
 */
using System.IO;
using System.Windows;
using System.Windows.Media;

using Steema.TeeChart.WPF.Drawing;
using Steema.TeeChart.Drawing;

namespace Steema.TeeChart.WPF.Export
{
    /// <summary>
    /// Filter to save a chart in HTML5 format (.html).
    /// </summary>
    public class HTML5Format : ImageExportFormat
    {
        public HTML5Format(TChart c)
            : base(c)
        {
            base.FileExtension = ".html";
        }

        public override string FilterFiles()
        {
            return Texts.HTMLFilter;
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
                Chart.Graphics3D = new Graphics3DHTML5(stream, Chart);

                // The renderer writes to the stream while the chart draws, so this single Draw
                // call produces the whole output.
                Chart.Draw((DrawingContext)null, new Rect(0, 0, Width, Height));
            }
            finally
            {
                Chart.Graphics3D = g3;
            }
        }

        public static void SaveToFile(TChart c, string fileName)
        {
            new HTML5Format(c).Save(fileName);
        }
    }
}
