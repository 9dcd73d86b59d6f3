/*
 * The WPF layer's font: name, size, style flags and the brush its text is filled with, starting
 * from the chart's default font (Texts.DefaultFontName and DefaultFontSize). GetDrawingText lays a
 * text out in it.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Media;
using Steema.TeeChart.Drawing;
using FontStyle = Steema.TeeChart.Drawing.FontStyle;

namespace Steema.TeeChart.WPF.Drawing
{
    /// <summary>
    /// Holds the font settings and turns them into WPF text layout. Color goes through the brush,
    /// so reading it gives Transparent while the brush is not a solid colour. Style reports a
    /// single flag, while GetDrawingText applies every flag that is set.
    /// </summary>
    public class ChartFont : TeeWPFBase, IChartFont
    {
        public ChartFont(Chart c) : base(c)
        {
            Brush = new ChartBrush(c, new SolidColorBrush(Colors.Black));
        }

        public string Name { get; set; } = Texts.DefaultFontName;
        /// <summary>
        /// The invariant culture makes the default size string parse the same under every locale,
        /// with "." as the decimal separator.
        /// </summary>
        public double Size { get; set; } = Convert.ToDouble(Texts.DefaultFontSize, CultureInfo.InvariantCulture);
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public bool Underline { get; set; }
        public bool Strikeout { get; set; }
        public ChartBrush Brush { get; set; }

        public Color Color
        {
            get => Brush.Color;
            // Setting a colour gives the brush a new SolidColorBrush in place of its current WPF
            // brush.
            set => Brush.Color = value;
        }

        public float SizeFloat => (float)Size;

        /// <summary>
        /// Bold wins over Italic, Italic over Underline, and Underline over Strikeout, so a bold
        /// italic font reports only Bold.
        /// </summary>
        public FontStyle Style => Bold ? FontStyle.Bold : Italic ? FontStyle.Italic : Underline ? FontStyle.Underline : Strikeout ? FontStyle.Strikeout : FontStyle.Regular;

        public FormattedText GetDrawingText(string text)
        {
            var typeface = new Typeface(new FontFamily(Name), Italic ? FontStyles.Italic : FontStyles.Normal,
                Bold ? FontWeights.Bold : FontWeights.Normal, FontStretches.Normal);
            // The text is filled with the brush's DrawingBrush, so a visible gradient on the font
            // brush fills the glyphs. Pixels per DIP is fixed at 1.0.
            var result = new FormattedText(text, CultureInfo.CurrentUICulture, FlowDirection.LeftToRight, typeface, Size, Brush.DrawingBrush, 1.0);

            var decorations = new TextDecorationCollection();
            // Underline and Strikeout can both be applied together, unlike the single flag that
            // Style reports.
            if (Underline)
                decorations.Add(TextDecorations.Underline);
            if (Strikeout)
                decorations.Add(TextDecorations.Strikethrough);
            result.SetTextDecorations(decorations);

            return result;
        }
    }
}
