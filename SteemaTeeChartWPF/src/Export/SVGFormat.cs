/*
 * Writes the chart as SVG to a stream. The Enhanced setting picks which renderer constructor is
 * used, and the renderer is told to support IDs. The chart is drawn once at its size, with 800 by
 * 600 used for a zero dimension, and the previous renderer is restored afterwards.
 */
using System;
using System.IO;

using System.Windows;
using System.Windows.Media;

using Steema.TeeChart.WPF.Drawing;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Export;

namespace Steema.TeeChart.WPF.Export
{
    /// <summary>
    /// Filter to save a chart in Scalable Vector Graphics format (.svg)
    /// </summary>
    public class SVGFormat : ImageExportFormat
    {
        /// <summary>
        /// Holds one flag. When Active is true, Save uses the three-argument renderer constructor.
        /// The default is false.
        /// </summary>
        public class EnhancedSVGFormat
        {
            public bool Active
            {
                set;
                get;
            }

            public EnhancedSVGFormat(bool active)
            {
                Active = active;
            }

            public EnhancedSVGFormat()
            {
                Active = false;
            }
        }

        public EnhancedSVGFormat Enhanced
        {
            set;
            get;
        } = new EnhancedSVGFormat(false);

        public SVGFormat(TChart c)
            : base(c)
        {
            FileExtension = ".svg";
        }

        public override string FilterFiles()
        {
            return Texts.SVGFilter;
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
            int W;
            int H;
            Graphics3DBase g3 = Chart.Graphics3D;

            try
            {
                if (Enhanced.Active == true)
                    Chart.Graphics3D = new Graphics3DSVG(stream, Chart, true);
                else
                    Chart.Graphics3D = new Graphics3DSVG(stream, Chart);

                // Set on every export, enhanced or not.
                Chart.Graphics3D.SupportsID = true;

                // Convert.ToInt32 rounds to the nearest integer, with halves going to the even
                // value. Only a result of zero triggers the fallbacks below, so Width 0 and Height
                // 450 give 800 by 450.
                W = Convert.ToInt32(Width);
                H = Convert.ToInt32(Height);

                if (W == 0)
                    W = 800;

                if (H == 0)
                    H = 600;

                Chart.Draw((DrawingContext)null, new Rect(0, 0, W, H));
            }
            finally
            {
                Chart.Graphics3D = g3;
            }
        }

        public static void SaveToFile(TChart c, string fileName)
        {
            new SVGFormat(c).Save(fileName);
        }
    }
}
