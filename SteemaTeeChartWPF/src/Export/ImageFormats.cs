/*
 * Holds two static tables that other code reads to offer the export choices: one of exporter types
 * and one of display texts. Both tables have fourteen entries. The type table ends with the
 * JavaScript exporter from the shared, non-WPF export namespace.
 */
using System;
using System.Windows;

namespace Steema.TeeChart.WPF.Export
{
	public class ImageFormats
    {
        /// <summary>
        /// A new format needs an entry in this array and one in ImageFormatDescriptions at the same
        /// position, so that the two arrays stay the same length and can be read by index.
        /// </summary>
        internal static Type[] ImageFormatTypes = new Type[]{typeof(BitmapFormat), 
            typeof(WMPFormat), typeof(JPEGFormat), typeof(PNGFormat),
            typeof(GIFFormat), typeof(TIFFFormat), typeof(VMLFormat), typeof(SVGFormat), typeof(PDFFormat), typeof(EPSFormat), typeof(XAMLFormat),
            typeof(FlexFormat), typeof(HTML5Format), typeof(Steema.TeeChart.Export.JavascriptFormat)};

        /// <summary>
        /// The display texts come from the Texts resource class.
        /// </summary>
        internal static string[] ImageFormatDescriptions = new string[]{
                                                                          Texts.AsBMP,
                                                                          Texts.AsEMF,
                                                                          Texts.AsJPEG,
                                                                          Texts.AsPNG,
                                                                          Texts.AsGIF,
                                                                          Texts.AsTIFF,
                                                                          Texts.AsVML,
                                                                          Texts.AsSVG,
                                                                          Texts.AsPDF,
                                                                          Texts.AsPS,
                                                                          Texts.AsXAML,
                                                                          Texts.AsFlex,
                                                                          Texts.AsHTML5,
                                                                          Texts.AsJScript
                                                                      };
	}
}
