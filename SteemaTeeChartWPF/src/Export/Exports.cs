/*
 * Groups a chart's export helpers behind properties that each create their helper on first read
 * and then cache it, so repeated reads return the same object. Image and data helpers are built
 * from the TChart, theme and template helpers from its Chart. SetNewReference points all four at
 * another chart, and GetBase64 turns a stream's contents into a base64 string.
 */
using System;
using System.ComponentModel;
using System.IO;
using Steema.TeeChart.Export;

namespace Steema.TeeChart.WPF.Export
{
	// Summary:
	//     You can use the exports in order to export your chart into theme formats, images and data.
	[Description("Export chart picture and data.")]
	public class Exports
	{
		// Summary:
		//     An instance of the export image.
		private ImageExport _image;
		//
		// Summary:
		//     An instance of the Steema.TeeChart.Export.TemplateExport.
		private Steema.TeeChart.Export.TemplateExport _template;
		//
		// Summary:
		//     An instance of the TChart.
		internal TChart _chart;
		//
		// Summary:
		//     An instance of the Steema.TeeChart.Export.ThemeExport.
		private Steema.TeeChart.Export.ThemeExport _theme;
		//
		// Summary:
		//     An instance of the DataExport.
		private DataExport _data;

		// Summary:
		//     Constructor
		//
		// Parameters:
		//   c:
		//     The given Drawing.TChart to export data and image.
		public Exports(TChart c)
		{
			_chart = c;
		}

		
		// Summary:
		//     A reference from the object that contains the image format for our chart.
		public ImageExport Image
		{
			get
			{
				// Built from whatever _chart holds at the moment of the first read and reused
				// afterwards.
				if (((object)_image) == null)
				{
					_image = new ImageExport(_chart);
				}
				return _image;
			}
		}


		// Summary:
		//     Contains the data for other are like Excel, CSV,etc.
		public DataExport Data
		{
			get
			{
				if (((object)_data) == null)
				{
					_data = new DataExport(_chart);
				}
				return _data;
			}
		}
		//
		// Summary:
		//     Contains the theme export for the chart.
		public Steema.TeeChart.Export.ThemeExport Theme
		{
			get
			{
				if (((object)_theme) == null)
				{
					// Theme and Template receive _chart.Chart rather than the TChart itself, so
					// _chart must be set before their first read.
					_theme = new Steema.TeeChart.Export.ThemeExport(_chart.Chart);
				}
				return _theme;
			}
		}
		//
		// Summary:
		//     Contains the template export for the chart.
		public Steema.TeeChart.Export.TemplateExport Template
		{
			get
			{
				if (((object)_template) == null)
				{
					_template = new Steema.TeeChart.Export.TemplateExport(_chart.Chart);
				}
				return _template;
			}
		}


		// Summary:
		//     Converts the content of the given stream to a base64 string and closes the stream.
		//
		// Parameters:
		//   mstr:
		//     The given stream to convert.
		//
		// Returns:
		//     The base64 string, or null when the stream could not be read.
		public static string GetBase64(Stream mstr)
		{
			// Rewinds first so the whole stream is encoded wherever the caller left its position.
			// This line sits outside the try, so a stream that cannot seek throws to the caller
			// instead of returning null.
			mstr.Position = 0L;
			byte[] array2;
			string result;
			try
			{
				array2 = new byte[mstr.Length];
				mstr.Read(array2, 0, Utils.Round((float)mstr.Length));
				mstr.Flush();
				// On success the stream is closed, so the caller cannot use it afterwards.
				mstr.Close();
			}
			catch (Exception ex)
			{
				// A failure while reading is written to the console and reported as a null result.
				Console.WriteLine("Some errors: {0}", ex.Message);
				result = null;
				return result;
			}
			return Convert.ToBase64String(array2);
		}

		//
		// Summary:
		//     Sets the chart referenced by the exports.
		//
		// Parameters:
		//   c:
		//     The given Drawing.TChart with the data.
		internal void SetNewReference(TChart c)
		{
			// _chart is set first, so any helper that the property reads below must create is
			// already built against the new chart, while helpers that already existed are
			// retargeted through their own fields. After a call all four helpers exist.
			_chart = c;
			Data._chart = c;
			Image._chart = c;
			Template._chart = c.Chart;
			Theme._chart = c.Chart;
		}
	}
}
