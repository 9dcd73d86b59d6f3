/*
 * Holds one exporter per data format (XML, JSON, text, HTML, Excel, OpenDocument). Each is built
 * from the wrapped TChart's Chart on its first read and cached in its field.
 * Exports.SetNewReference replaces _chart, which affects only formats read after that change,
 * since nothing here updates exporters that already exist.
 */
using Steema.TeeChart.Export;

namespace Steema.TeeChart.WPF.Export
{
	// Summary:
	//     Export your data to some standard formats to post in web, Excel, etc.
	public class DataExport
	{
		//
		// Summary:
		//     An instance of the TChart to export in XML format.
		private Steema.TeeChart.Export.XMLFormat _xmlFormat;
		//
		// Summary:
		//     An instance of the TChart to export in JSON format.
		private Steema.TeeChart.Export.JSONFormat _jsonFormat;
		//
		// Summary:
		//     An instance of the TChart to export in text format.
		private Steema.TeeChart.Export.TextFormat _txtFormat;
		//
		// Summary:
		//     The TChart whose data is exported.
		internal TChart _chart;
		//
		// Summary:
		//     An instance of the TChart to export in HTML format.
		private Steema.TeeChart.Export.HTMLFormat _htmlFormat;
		//
		// Summary:
		//     An instance of the TChart to export in Excel XML format.
		private Steema.TeeChart.Export.ExcelFormat _excelFormat;
		//
		// Summary:
		//     An instance of the TChart to export in Open document format.
		private Steema.TeeChart.Export.OpenDocumentFormat _odsFormat;


		// Summary:
		//     Constructor
		//
		// Parameters:
		//   c:
		//     The given Drawing.TChart to export data and image.
		public DataExport(TChart c)
		{
			// The constructor only stores the chart; no exporter is created until its property is
			// read.
			_chart = c;
		}


		// Summary:
		//     Enable the export to XML format for our chart data.
		public Steema.TeeChart.Export.XMLFormat XML
		{
			get
			{
				if (((object)_xmlFormat) == null)
				{
					// Reading _chart.Chart needs a non-null chart, so a null TChart given to the
					// constructor shows up only here, as a NullReferenceException on the first
					// format read.
					_xmlFormat = new Steema.TeeChart.Export.XMLFormat(_chart.Chart);
				}
				return _xmlFormat;
			}
		}
		//
		// Summary:
		//     Enable the export to JSON format for our chart data.
		public Steema.TeeChart.Export.JSONFormat JSON
		{
			get
			{
				if (((object)_jsonFormat) == null)
				{
					_jsonFormat = new Steema.TeeChart.Export.JSONFormat(_chart.Chart);
				}
				return _jsonFormat;
			}
		}
		//
		// Summary:
		//     Enable the export to Text format for our chart data like CSV.
		public Steema.TeeChart.Export.TextFormat Text
		{
			get
			{
				if (((object)_txtFormat) == null)
				{
					// Same pattern as XML and JSON: one TextFormat per DataExport, built from the
					// Chart held at first read.
					_txtFormat = new Steema.TeeChart.Export.TextFormat(_chart.Chart);
				}
				return _txtFormat;
			}
		}
		//
		// Summary:
		//     Enable the export to HTML format for our chart.
		public Steema.TeeChart.Export.HTMLFormat HTML
		{
			get
			{
				if (((object)_htmlFormat) == null)
				{
					_htmlFormat = new Steema.TeeChart.Export.HTMLFormat(_chart.Chart);
				}
				return _htmlFormat;
			}
		}
		//
		// Summary:
		//     Enable the export to Excel XML format for our chart data.
		public Steema.TeeChart.Export.ExcelFormat Excel
		{
			get
			{
				if (((object)_excelFormat) == null)
				{
					// The Excel exporter is likewise created once, and later reads return the
					// cached instance.
					_excelFormat = new Steema.TeeChart.Export.ExcelFormat(_chart.Chart);
				}
				return _excelFormat;
			}
		}
		//
		// Summary:
		//     Enable the export to OpenDocument format for our chart data.
		public Steema.TeeChart.Export.OpenDocumentFormat OpenDocument
		{
			get
			{
				if (((object)_odsFormat) == null)
				{
					// The OpenDocument exporter follows the same rule, so the first read fixes
					// which Chart it exports.
					_odsFormat = new Steema.TeeChart.Export.OpenDocumentFormat(_chart.Chart);
				}
				return _odsFormat;
			}
		}
	}
}
