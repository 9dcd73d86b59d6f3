/*
 * PDF page settings, and the page of an EPS export: the EPS canvas writes its PostScript into
 * epsData, and ConstructPage writes the document (header with the bounding box, that PostScript,
 * trailer) to the stream, which it leaves open.
 */
using System.IO;
using System.Text;

namespace Steema.TeeChart.WPF.Export
{
    public enum PDFPageSize { A3, A4, A5, Letter, Legal, Ledger, Custom }

    public enum PDFPosition { Center, Margins, Adjust, Bounds }

    public class EPSPage
    {
        private readonly Stream stream;
        private readonly int width;
        private readonly int height;

        public EPSPage(Stream stream, int width, int height)
        {
            this.stream = stream;
            this.width = width;
            this.height = height;
        }

        public StringBuilder epsData { get; } = new StringBuilder();

        public void ConstructPage()
        {
            using (var w = new StreamWriter(stream, Encoding.ASCII, 1024, true))
            {
                w.WriteLine("%!PS-Adobe-3.0 EPSF-3.0");
                w.WriteLine("%%BoundingBox: 0 0 " + width + " " + height);
                w.Write(epsData.ToString());
                w.WriteLine("showpage");
                w.WriteLine("%%EOF");
            }
        }
    }
}
