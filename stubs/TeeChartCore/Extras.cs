/*
 * Stand-in for the smaller chart engine core namespaces that SteemaTeeChartWPF and TeeChartXamlWPF
 * call: tools (Steema.TeeChart.Tools), animations (.Animations), import (.Import), export (.Export)
 * and data sources (.Data). Each keeps what it is given; the exporters write nothing of their own.
 */
using System.Collections;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace Steema.TeeChart.Tools
{
    public abstract class Tool
    {
    }

    public abstract class ToolSeries : Tool
    {
        public Styles.Series Series { get; set; }
    }

    /// <summary>
    /// Shows a point's label, or its value, as a tip.
    /// </summary>
    public class MarksTip : ToolSeries
    {
        public string MarksTipText(Styles.Series series, int index)
        {
            return series.PointText(index);
        }
    }

    public class ToolsCollection : IEnumerable<Tool>
    {
        private readonly List<Tool> list = new List<Tool>();

        public int Count => list.Count;
        public Tool this[int index] => list[index];
        public IEnumerator<Tool> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }
}

namespace Steema.TeeChart.Animations
{
    public abstract class Animation
    {
    }

    public class StartUpSlideIn : Animation
    {
    }

    public class AnimationsCollection : IEnumerable<Animation>
    {
        private readonly List<Animation> list = new List<Animation>();

        public IEnumerator<Animation> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }
}

namespace Steema.TeeChart.Import
{
    public class Imports
    {
        public Imports(Chart chart)
        {
            Chart = chart;
        }

        public Chart Chart { get; private set; }

        public void SetChart(Chart chart)
        {
            Chart = chart;
        }
    }
}

namespace Steema.TeeChart.Export
{
    public abstract class ExportFormat
    {
        public string FileExtension { get; set; }

        /// <summary>
        /// The file-dialog filter for files with FileExtension.
        /// </summary>
        public virtual string FilterFiles()
        {
            return "*" + FileExtension + "|*" + FileExtension;
        }
    }

    /// <summary>
    /// An export of one chart's data, theme or template.
    /// </summary>
    public abstract class ChartExport : ExportFormat
    {
        public Chart _chart;

        protected ChartExport(Chart chart, string extension)
        {
            _chart = chart;
            FileExtension = extension;
        }
    }

    public class TemplateExport : ChartExport { public TemplateExport(Chart c) : base(c, ".tee") { } }
    public class ThemeExport : ChartExport { public ThemeExport(Chart c) : base(c, ".xml") { } }
    public class JavascriptFormat : ChartExport { public JavascriptFormat(Chart c) : base(c, ".htm") { } }
    public class XMLFormat : ChartExport { public XMLFormat(Chart c) : base(c, ".xml") { } }
    public class JSONFormat : ChartExport { public JSONFormat(Chart c) : base(c, ".json") { } }
    public class TextFormat : ChartExport { public TextFormat(Chart c) : base(c, ".txt") { } }
    public class HTMLFormat : ChartExport { public HTMLFormat(Chart c) : base(c, ".htm") { } }
    public class ExcelFormat : ChartExport { public ExcelFormat(Chart c) : base(c, ".xls") { } }
    public class OpenDocumentFormat : ChartExport { public OpenDocumentFormat(Chart c) : base(c, ".ods") { } }
}

namespace Steema.TeeChart.Data
{
    /// <summary>
    /// Fills a series from a data source.
    /// </summary>
    public abstract class SeriesSource
    {
        public Styles.Series Series { get; set; }

        /// <summary>
        /// Asks the chart's host to reload the series from its DataSource.
        /// </summary>
        public virtual Task RefreshData()
        {
            Series.Chart?.Parent?.TryRefreshData(Series);
            return Task.CompletedTask;
        }
    }
}
