/*
 * Writes the chart as XAML text, saved with a .teechart extension. Saving to a file records the
 * file's folder for exported images. Stream saving then draws the chart through a XAML renderer,
 * draws each adorner on the chart through the same renderer, and appends the closing node before
 * restoring the previous renderer.
 */
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;
using System.IO;

using Steema.TeeChart.WPF.Drawing;

namespace Steema.TeeChart.WPF.Export
{
    public class XAMLFormat : ImageExportFormat
    {
        /// <summary>
        /// Set only by Save(string), so it stays null when only Save(Stream) is used.
        /// </summary>
        private string _imageExportPath;
        
        public XAMLFormat(TChart c)
            : base(c)
        {
            FileExtension = ".teechart";
        }

        public override string FilterFiles()
        {
            return Texts.XAMLFilter;
        }

        protected override string DataFormat
        {
            get
            {
                return DataFormats.Text;
            }
        }

        public override void Save(string fileName)
        {
            _imageExportPath = System.IO.Path.GetDirectoryName(fileName);
            base.Save(fileName);
        }

        public override void Save(Stream stream)
        {
            Graphics3DBase g3 = Chart.Graphics3D;

            try
            {
                Chart.Graphics3D = new Graphics3DXAML(stream, Chart, false);
                ((Graphics3DXAML)Chart.Graphics3D).ImageExportPath = _imageExportPath;

                // Render the chart, so that any Adorners are initialized...
                Chart.Draw((DrawingContext)null, new Rect(0, 0, Width, Height));

                // Adorners are drawn after the chart into the same renderer's graphics, so they
                // appear on top. The closing node is written only after all adorners. A null layer
                // or null adorner array skips this step.
                AdornerLayer al = AdornerLayer.GetAdornerLayer(Chart);

                if (al != null)
                {
                    Adorner[] aa = al.GetAdorners(Chart);

                    if (aa != null)
                    {
                        foreach (Adorner a in aa)
                        {
                            ((TeeAdorner)a).Draw(Chart.Graphics3D.G);
                        }
                    }
                }

                ((Graphics3DXAML)Chart.Graphics3D).AddToStream("</expression-node>");
             
            }
            finally
            {
                // Restores the previous renderer whether or not writing succeeded.
                Chart.Graphics3D = g3;
            }
        }

        public static void SaveToFile(TChart c, string fileName)
        {
            new XAMLFormat(c).Save(fileName);
        }
    } 
}
