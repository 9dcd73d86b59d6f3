/*
 * Loads a chart series from ADO.NET sources and related inputs. TryRefreshData looks at the
 * series' DataSource, picks a loader by runtime type, and wraps each load in
 * BeginUpdate/Clear/EndUpdate. Adapters are first filled into a new DataSet, and only its first
 * table is used. FillSeries reads a single numeric column from an open reader. SelectSourceTable
 * finds the table behind the source and selects it in a combo box.
 */
using Steema.TeeChart.Styles;
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Windows.Controls;

namespace Steema.TeeChart.WPF.Data
{
    [ToolboxItem(false)]
    abstract public class DataSeriesSource : Steema.TeeChart.Data.SeriesSource
    {
        /// <summary>
        /// Checks an object to be of a valid type in order to set a DatasSource of a Series.
        /// </summary>
        /// <param name="c">The object.</param>
        /// <returns>True if this is a valid DataSource, False otherwise.</returns>
        public static bool IsValidSource(object c)
        {
            // DataAdapter here matches every subclass, including DbDataAdapter-based adapters.
            return c is DataSet || c is System.Data.Common.DataAdapter
                || c is DataTable || c is DataView;
        }

        /// <summary>
        /// Checks an object to a be a TeeChart DataSet.
        /// </summary>
        /// <param name="o">The object</param>
        /// <returns>True if object "o" is a TeeChart DataSet, false otherwise.</returns>
        public static bool IsTeeDataSet(object o)
        {
            // The "as" cast yields null for anything but a DataSet, so non-DataSets return false;
            // the name check is exact and case-sensitive.
            return ((o as DataSet) != null && ((o as DataSet).DataSetName == "TeeChartData"));
        }

        /// <summary>
        /// Appends one point per remaining reader row, taken from the DataMember column. A closed
        /// reader adds nothing, and the series is not cleared first.
        /// </summary>
        internal static void FillSeries(Steema.TeeChart.Styles.Series series, System.Data.IDataReader reader)
        {
            if (!reader.IsClosed)
            {
                int index = 0;
                // An empty DataMember falls back to column 0, the reader's first column.
                if (series.mandatory.DataMember.Length != 0)
                {
                    index = reader.GetOrdinal(series.mandatory.DataMember);
                }
                while (reader.Read())
                {
                    // A database null becomes a point added with no value rather than being
                    // skipped, so row count and point count stay equal.
                    if (reader.IsDBNull(index))
                    {
                        series.Add();
                    }
                    else
                    {
                        double value = Convert.ToDouble(reader.GetValue(index));
                        // Infinity and NaN are handled like nulls, so a non-finite value such as
                        // 1.0/0 becomes a no-value point.
                        if (double.IsInfinity(value) || double.IsNaN(value))
                        {
                            series.Add();
                        }
                        else
                        {
                            series.Add(value);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Collects the candidate tables behind the series' source, then selects the first one that
        /// also appears in the combo box. If none matches, the current selection is left as it is.
        /// </summary>
        internal static void SelectSourceTable(Steema.TeeChart.Styles.Series series, ComboBox comboBox)
        {
            ArrayList arrayList = new ArrayList();
            DataTable table = null;

            if (series.DataSource is DataView)
            {
                DataView dataView = (DataView)(series.DataSource);
                if (dataView.Table != null)
                {
                    table = dataView.Table;
                }
                arrayList.Add(table);
            }
            else if (series.DataSource is DataTable)
            {
                table = (DataTable)(series.DataSource);
                arrayList.Add(table);
            }
            else if (series.DataSource is DataSet)
            {
                DataSet dataSet = (DataSet)(series.DataSource);
                foreach (DataTable item in dataSet.Tables)
                {
                    arrayList.Add(item);
                }
            }
            else if (series.DataSource is IDbDataAdapter)
            {
                IDbDataAdapter dataAdapter = (IDbDataAdapter)(series.DataSource);
                DataSet setData = new DataSet();
                // Fill runs the adapter's select command on every call, to find out which tables
                // it yields.
                dataAdapter.Fill(setData);
                foreach (DataTable item in setData.Tables)
                {
                    arrayList.Add(item);
                }
            }

            foreach (DataTable dataTable in arrayList)
            {
                foreach (object current in comboBox.Items)
                {
                    // This is reference equality between the table and the combo item, not a
                    // comparison of table names.
                    if (dataTable == current)
                    {
                        comboBox.SelectedItem = current;
                        return;
                    }
                }
            }
        }

        internal static void kbc(Steema.TeeChart.Styles.Series series, ComboBox comboBox)
        {
        }

        /// <summary>
        /// Clearing inside the BeginUpdate/EndUpdate pair means the removal and the reload show up
        /// as a single update.
        /// </summary>
        private static void LoadTable(Steema.TeeChart.Styles.Series series, System.Data.DataTable table)
        {
            series.BeginUpdate();
            series.Clear();
            series.Add(table);
            series.EndUpdate();
        }

        private static void LoadAdapter(Steema.TeeChart.Styles.Series series, System.Data.IDataAdapter adapter)
        {
            // Only the first filled table is loaded. If Fill yields no tables, the series keeps
            // its existing points.
            DataSet dataSet = new DataSet();
            adapter.Fill(dataSet);
            if (dataSet.Tables.Count > 0)
            {
                LoadTable(series, dataSet.Tables[0]);
            }
        }

        /// <summary>
        /// Reloads the series from its DataSource and returns true when the source type is
        /// recognised, even if nothing was loaded; it returns false otherwise.
        /// </summary>
        internal static bool TryRefreshData(Steema.TeeChart.Styles.Series series)
        {
            object source = series.DataSource;

            if (source is DataTable)
            {
                LoadTable(series, (DataTable)source);
                return true;
            }
            if (source is DataSet)
            {
                DataSet dataSet = (DataSet)source;
                if (dataSet.Tables.Count > 0)
                {
                    LoadTable(series, dataSet.Tables[0]);
                }
                // A DataSet with no tables still returns true, and the series is left uncleared.
                return true;
            }
            // This check must stay ahead of the IList branch, because DataView implements IList
            // and would otherwise be handled as a plain list.
            if (source is DataView)
            {
                series.BeginUpdate();
                series.Clear();
                series.Add((DataView)source);
                series.EndUpdate();
                return true;
            }
            if (source is IDataReader)
            {
                series.BeginUpdate();
                series.Clear();
                series.Add((IDataReader)source);
                series.EndUpdate();
                return true;
            }
            if (source is IList)
            {
                series.BeginUpdate();
                series.Clear();
                series.Add((IList)source);
                series.EndUpdate();
                return true;
            }
            if (source is IDbDataAdapter)
            {
                IDbDataAdapter dataAdapter = (IDbDataAdapter)source;
                // Without a SelectCommand there is nothing to fill, so the series is untouched,
                // yet the source still counts as handled.
                if (dataAdapter.SelectCommand != null)
                {
                    LoadAdapter(series, dataAdapter);
                }
                return true;
            }
            // Only DataAdapter subclasses that do not implement IDbDataAdapter get this far, and
            // they are filled without a SelectCommand check.
            if (source is System.Data.Common.DataAdapter)
            {
                LoadAdapter(series, (System.Data.Common.DataAdapter)source);
                return true;
            }
            // Any other type, including null, is reported as not handled.
            return false;
        }

        /// <summary>
        /// Creates a new instance of this class.
        /// </summary>
        protected DataSeriesSource()
        {
        }
    }
}
