/*
 * Produces a series from a stored source of type DataTable, DataSet, DataView or data adapter.
 * RefreshData clears the series and passes the table or adapter it finds to a summarising step.
 * All of this runs inside one BeginUpdate/EndUpdate pair, and the method finishes synchronously.
 */
using System.ComponentModel;
using System.Data;
using System.Threading.Tasks;

namespace Steema.TeeChart.WPF.Data
{
    /// <summary>
    /// This class fills a Series with specified summary fields from dataset.
    /// </summary>
    [Description("Fills a Series with specified summary fields from dataset.")]
    public class SummarySource : DataSeriesSource
    {
        /// <summary>
        /// The source is held as an untyped object, and its runtime type is only checked when
        /// RefreshData runs.
        /// </summary>
        private object dataSource;

        public SummarySource()
        {
        }

        public SummarySource(object source) : this()
        {
            dataSource = source;
        }

        /// <summary>
        /// Stores the Datasource associated with this SingleRecordSource
        /// </summary>
        [Description("Stores the Datasource associated with this SingleRecordSource")]
        public object DataSource
        {
            get { return dataSource; }
            set { dataSource = value; }
        }

        private void SummarizeTable(System.Data.DataTable table)
        {
        }

        private void SummarizeAdapter(System.Data.IDataAdapter adapter)
        {
        }

        public override Task RefreshData()
        {
            Series.BeginUpdate();
            try
            {
                // The series is cleared before the type checks, so a null or unrecognised source
                // leaves it empty.
                Series.Clear();
                if (DataSource is DataTable) // DataTable paramter
                {
                    SummarizeTable((DataTable)DataSource);
                }
                else if (DataSource is DataSet) // DataSet parameter
                {
                    DataSet dataSet = (DataSet)DataSource;
                    // As with the loaders, only the first table of a DataSet is used, and an empty
                    // DataSet leaves the series cleared.
                    if (dataSet.Tables.Count > 0)
                    {
                        SummarizeTable(dataSet.Tables[0]);
                    }
                }
                else if (DataSource is DataView) // DataView parameter
                {
                    // A view is summarised through its underlying table, so the view's row filter
                    // and sort order play no part here.
                    SummarizeTable(((DataView)DataSource).Table);
                }
                else if (DataSource is System.Data.IDbDataAdapter) // IDbDataAdapter parameter:
                {
                    IDbDataAdapter iDbDataAdapter = (IDbDataAdapter)DataSource;
                    if (iDbDataAdapter.SelectCommand != null)
                    {
                        SummarizeAdapter(iDbDataAdapter);
                    }
                }
                else if (DataSource is System.Data.Common.DataAdapter) // Common.DataAdapter parameter:
                {
                    SummarizeAdapter((System.Data.Common.DataAdapter)DataSource);
                }
            }
            finally
            {
                // The finally block guarantees that EndUpdate matches BeginUpdate even when
                // summarising throws.
                Series.EndUpdate();
            }
            // Every step above is synchronous, so an already completed task is returned.
            return Task.CompletedTask;
        }
    }
}
