/*
 * Stand-in for the chart engine core's series types (namespace Steema.TeeChart.Styles). A series
 * keeps its points (x, y, label, colour) and its settings; loading from ADO.NET sources and lists
 * reads the DataMember column, or the first one. Nothing here draws.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using Steema.TeeChart.Drawing;
using SD = System.Drawing;

namespace Steema.TeeChart.Styles
{
    /// <summary>
    /// A list of values and the name of the data column it is filled from.
    /// </summary>
    public class ValueList : List<double>
    {
        public string DataMember { get; set; } = "";
    }

    public class SeriesMarks
    {
        public bool Clip { get; set; }
    }

    public abstract class Series : IOriginalCursor
    {
        private readonly ValueList xValues = new ValueList();
        private readonly List<string> labels = new List<string>();
        private readonly List<SD.Color> colors = new List<SD.Color>();

        /// <summary>
        /// The y values, which every point must have.
        /// </summary>
        public readonly ValueList mandatory = new ValueList();

        public Chart Chart { get; set; }
        public object DataSource { get; set; }
        public double DefaultNullValue { get; set; }
        public bool ColorEach { get; set; }
        public bool Visible { get; set; } = true;
        public string Title { get; set; } = "";
        public HorizontalAxis HorizAxis { get; set; } = HorizontalAxis.Bottom;
        public VerticalAxis VertAxis { get; set; } = VerticalAxis.Left;
        public Axis GetHorizAxis { get; set; }
        public Axis GetVertAxis { get; set; }
        public SeriesMarks Marks { get; } = new SeriesMarks();
        public IChartBrush Brush { get; set; }
        public Cursor OriginalCursor { get; set; }

        private void AddPoint(double x, double y, string label, SD.Color color)
        {
            xValues.Add(x);
            mandatory.Add(y);
            labels.Add(label);
            colors.Add(color);
        }

        /// <summary>
        /// Adds a point that has no value.
        /// </summary>
        public void Add() => AddPoint(mandatory.Count, DefaultNullValue, "", SD.Color.Empty);
        public void Add(double y) => AddPoint(mandatory.Count, y, "", SD.Color.Empty);
        public void Add(string label) => AddPoint(mandatory.Count, DefaultNullValue, label, SD.Color.Empty);
        public void Add(double y, string label, SD.Color color) => AddPoint(mandatory.Count, y, label, color);
        public void Add(double x, double y, string label, SD.Color color) => AddPoint(x, y, label, color);
        public void Add(DateTime x, double y, string label, SD.Color color) => AddPoint(x.ToOADate(), y, label, color);
        public void Add(DateTime x, DateTime y) => AddPoint(x.ToOADate(), y.ToOADate(), "", SD.Color.Empty);
        public void Add(DataTable table) => Add(table.DefaultView);

        public void Add(DataView view)
        {
            int column = mandatory.DataMember.Length == 0 ? 0 : view.Table.Columns.IndexOf(mandatory.DataMember);
            foreach (DataRowView row in view)
                AddValue(row[column]);
        }

        public void Add(IDataReader reader)
        {
            int column = mandatory.DataMember.Length == 0 ? 0 : reader.GetOrdinal(mandatory.DataMember);
            while (reader.Read())
                AddValue(reader.GetValue(column));
        }

        public void Add(IList list)
        {
            foreach (object item in list)
                AddValue(item);
        }

        private void AddValue(object value)
        {
            if (value == null || value is DBNull)
                Add();
            else
                Add(Convert.ToDouble(value));
        }

        public void Clear()
        {
            xValues.Clear();
            mandatory.Clear();
            labels.Clear();
            colors.Clear();
        }

        public void BeginUpdate()
        {
        }

        public void EndUpdate()
        {
        }

        /// <summary>
        /// Replaces the points with ten random ones.
        /// </summary>
        public void FillSampleValues() => FillSampleValues(10);

        public void FillSampleValues(int count)
        {
            var random = new Random();
            Clear();
            for (int i = 0; i < count; i++)
                Add(random.Next(100));
        }

        /// <summary>
        /// The point's label, or its value when it has none.
        /// </summary>
        internal string PointText(int index)
        {
            return labels[index].Length != 0 ? labels[index] : mandatory[index].ToString();
        }
    }

    public abstract class CustomBar : Series
    {
        public IChartPen Pen { get; set; }
    }

    public enum BarStyles { Rectangle }

    public enum BarRounding { Both }

    public class Bar : CustomBar
    {
        public BarStyles BarStyle { get; set; }
        public BarRounding BarRound { get; set; }

        /// <summary>
        /// Asks the chart's host to repaint.
        /// </summary>
        public void Invalidate()
        {
            Chart?.Parent?.RefreshControl();
        }
    }

    public abstract class BaseLine : Series
    {
        public IChartPen LinePen { get; set; }
    }

    public class Line : BaseLine
    {
    }

    public class Pie : Series
    {
        public IChartPen Pen { get; set; }
    }

    public class SeriesPointer
    {
        public Chart Chart { get; set; }
    }

    public class Points : BaseLine
    {
        public SeriesPointer Pointer { get; set; } = new SeriesPointer();
    }
}
