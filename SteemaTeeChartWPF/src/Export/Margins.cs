/*
 * Four integer edge offsets (left, top, right, bottom) for placing a chart on a PDF page, set
 * through the constructor or the properties. CalcRectangle adds or subtracts these values directly
 * in page units, with no scaling. The parameterless constructor leaves all four at zero.
 */
using System.ComponentModel;
using System.Windows;


using PdfSharpCore.Pdf;
using PdfSharpCore.Drawing;
using Steema.TeeChart.WPF.Drawing;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Export;

namespace Steema.TeeChart.WPF.Export
{
    public class Margins
    {
        private int _left;
        private int _top;
        private int _right;
        private int _bottom;        

        /// <summary>
        /// Arguments run in left, top, right, bottom order.
        /// </summary>
        public Margins(int l, int t, int r, int b)
        {
            _left = l;
            _top = t;
            _right = r;
            _bottom = b;
        }

        public Margins()
        {
        }

        [System.ComponentModel.Description("Sets Left margin as percentage of paper dimensions.")]
        public int Left
        {
            set { _left = value; }
            get { return _left; }
        }

        [System.ComponentModel.Description("Sets Top margin as percentage of paper dimensions.")]
        public int Top
        {
            set { _top = value; }
            get { return _top; }
        }

        [System.ComponentModel.Description("Sets Right margin as percentage of paper dimensions.")]
        public int Right
        {
            set { _right = value; }
            get { return _right; }
        }

        [System.ComponentModel.Description("Sets Bottom margin as percentage of paper dimensions.")]
        public int Bottom
        {
            set { _bottom = value; }
            get { return _bottom; }
        }
    }
}
