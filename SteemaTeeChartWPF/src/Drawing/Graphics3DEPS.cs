/*
 * Canvases of the EPS, XAML and Flex exports. Each writes its document as text through
 * Graphics3DVec: EPS into the page's epsData, XAML and Flex straight to the export stream. The XAML
 * document is one expression-node element, which XAMLFormat closes after drawing the adorners.
 */
using System.IO;
using System.Text;
using Steema.TeeChart.Drawing;

namespace Steema.TeeChart.WPF.Drawing
{
    public class Graphics3DEPS : Graphics3DVec
    {
        public Graphics3DEPS(StringBuilder epsData, TChart c) : base(c)
        {
            iCanvasType = CanvasType.EPS;
            sbStream = epsData;
        }
    }

    public class Graphics3DXAML : Graphics3DVec
    {
        public Graphics3DXAML(Stream stream, TChart c, bool writeDeclaration) : base(c)
        {
            iCanvasType = CanvasType.XAML;
            swFromStream = new StreamWriter(stream, Encoding.UTF8);
            if (writeDeclaration)
                AddToStream("<?xml version=\"1.0\" encoding=\"utf-8\"?>");
            AddToStream("<expression-node>");
        }

        /// <summary>
        /// The folder that images of the chart are written to.
        /// </summary>
        public string ImageExportPath { get; set; }
    }

    public class Graphics3DFlex : Graphics3DVec
    {
        public Graphics3DFlex(Stream stream, TChart c) : base(c)
        {
            iCanvasType = CanvasType.Flex;
            swFromStream = new StreamWriter(stream, Encoding.UTF8);
        }

        public string ImagePath { get; set; }
        public bool EmbeddedImages { get; set; }
    }
}
