/*
 * A WPF element that hosts an embedded TeeChart WPF chart as its only visual child and passes
 * measure and arrange straight through to it. Each dependency property for the header, legend,
 * panel, four axes, scroll and zoom hands the wrapped engine object to the inner chart, attaching
 * the chart first if the object has none. The Series list is mirrored into the inner chart's
 * series collection: replacing the list rebuilds everything, and an observable list's change
 * events drive AddRange, RemoveRange, Clear, Replace or an in-place move. A shared logicalChildren
 * list holds the inner chart in slot 0 followed by the series wrappers, and Clear depends on that
 * layout.
 */
using System;
using System.Windows;
using System.Windows.Media;
using Steema.TeeChart.Styles;
using System.Collections;
using System.Linq;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Markup;
using Steema.TeeChart;
using TeeChart.Xaml.WPF.Series;

namespace TeeChart.Xaml.WPF
{
    /// <summary>
    /// Main control for WPF and Xaml. Containing Axes and Series
    /// </summary>
    [LocalizabilityAttribute(LocalizationCategory.None, Readability = Readability.Unreadable)]
    [DefaultProperty("Series")]
    [ContentProperty("Series")]
    public class TChart : FrameworkElement
	{
        /// <summary>
        /// The embedded engine control, created with the element; it is registered as both logical
        /// and visual child in the constructor and is what measure, arrange and GetVisualChild use.
        /// </summary>
        Steema.TeeChart.WPF.TChart chart = new Steema.TeeChart.WPF.TChart();
        internal Steema.TeeChart.WPF.TChart _Chart 
        {
            get { return chart; }
            set { chart = value; }
        }

        /// <summary>
        /// Backs the LogicalChildren enumerator; slot 0 is always the inner chart and the series
        /// wrappers follow in the order they were added.
        /// </summary>
        private readonly List<object> logicalChildren;

        /// <summary>
        /// Create a new TChart control
        /// </summary>
        public TChart()
		{ 
            // The chart goes in first so Clear can drop every entry from index 1 onward and keep
            // it.
            logicalChildren = new List<object> { chart };
			AddLogicalChild(chart);
            AddVisualChild(chart);

            // The registered default is null, so this assignment fires OnSeriesChanged, which
            // subscribes to the new collection; series declared as markup content are then added
            // to it and reach the inner chart through OnCollectionChanged.
            Series = new ObservableCollection<Series.Series>();
        }

        /// <summary>
        /// Gets or sets the Series for a TChart.
        /// </summary>
        [Category("Data")]
        public IList Series
        {
            get { return (IList)GetValue(SeriesProperty); }
            set { SetValue(SeriesProperty, value); }
        }

        /// <summary>
        /// Represents the identifier for the Series dependency property.
        /// </summary>
        public static readonly DependencyProperty SeriesProperty =
            DependencyProperty.Register("Series", typeof(IList), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnSeriesChanged(e)));

        /// <summary>
        /// OnSeriesChanged is the event handler for SeriesProperty changes.
        /// </summary>
        private void OnSeriesChanged(DependencyPropertyChangedEventArgs e)
        {
            // An old list exists only when Series is being replaced; its series are cleared from
            // the inner chart and its change handler is detached so later edits to it no longer
            // reach this chart.
            if (e.OldValue is IList)
            {
                Clear();

                INotifyCollectionChanged oldObservable = e.OldValue as INotifyCollectionChanged;
                if (oldObservable != null)
                    oldObservable.CollectionChanged -= OnCollectionChanged;
            }

            IList newList = e.NewValue as IList;
            if (newList != null)
            {
                // Every item must be a Series wrapper or the Cast throws while enumerating. Index
                // 0 on an emptied chart appends in order: after the first add the count is 1, so
                // pos 0 is not less than 0 and no move happens; the same holds for each later
                // item.
                AddRange(newList.Cast<TeeChart.Xaml.WPF.Series.Series>(), 0);

                INotifyCollectionChanged observable = e.NewValue as INotifyCollectionChanged;
                if (observable != null)
                    observable.CollectionChanged += OnCollectionChanged;
            }
        }

        /// <summary>
        /// Gets or sets the Header for a TChart.
        /// </summary>
        public Title Header
        {
            get { return (Title)GetValue(HeaderProperty); }
            set { SetValue(HeaderProperty, value); }
        }

        /// <summary>
        /// Represents the identifier for the Header dependency property.
        /// </summary>
        public static readonly DependencyProperty HeaderProperty =
            DependencyProperty.Register("Header", typeof(Title), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnHeaderChanged(e)));

        /// <summary>
        /// OnHeaderChanged is the event handler for HeaderProperty changes.
        /// </summary>
        private void OnHeaderChanged(DependencyPropertyChangedEventArgs e)
        {
            // The new value must be non-null, since _Title is read without a check; the same holds
            // for the legend, panel, axis, scroll and zoom handlers below.
            Title title = ((Title)e.NewValue);
			// The engine object is attached to the inner chart only when it has no chart yet, so
			// an object already bound to a chart keeps that binding.
			if (title.ChartHeader.Chart == null)
				title.ChartHeader.Chart = _Chart.Chart;
            _Chart.Header = title.ChartHeader;
        }
        
        /// <summary>
        /// Gets or sets the Legend for a TChart.
        /// </summary>
        public Legend Legend
        {
            get { return (Legend)GetValue(LegendProperty); }
            set { SetValue(LegendProperty, value); }
        }

        /// <summary>
        /// Represents the identifier for the Legend dependency property.
        /// </summary>
        public static readonly DependencyProperty LegendProperty =
            DependencyProperty.Register("Legend", typeof(Legend), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnLegendChanged(e)));

        /// <summary>
        /// OnLegendChanged is the event handler for LegendProperty changes.
        /// </summary>
        private void OnLegendChanged(DependencyPropertyChangedEventArgs e)
        {
            Legend legend = ((Legend)e.NewValue);
			if (legend.TeeLegend.Chart == null)
				legend.TeeLegend.Chart = _Chart.Chart;
            // The old legend is not detached; the inner chart simply takes the new engine object.
            _Chart.Legend = legend.TeeLegend;
        }

        /// <summary>
        /// Gets or sets the Panel for a TChart.
        /// </summary>
        public Panel Panel
        {
            get { return (Panel)GetValue(PanelProperty); }
            set { SetValue(PanelProperty, value); }
        }

        public static readonly DependencyProperty PanelProperty =
            DependencyProperty.Register("Panel", typeof(Panel), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnPanelChanged(e)));

        /// <summary>
        /// OnPanelChanged is the event handler for PanelProperty changes.
        /// </summary>
        private void OnPanelChanged(DependencyPropertyChangedEventArgs e)
        {
            Panel panel = ((Panel)e.NewValue);
			if (panel.TeePanel.Chart == null)
				panel.TeePanel.Chart = _Chart.Chart;
            _Chart.Panel = panel.TeePanel;
        }

        /// <summary>
        /// Gets or sets the LeftAxis for a TChart.
        /// </summary>
        public LeftAxis LeftAxis
        {
            get { return (LeftAxis)GetValue(LeftAxisProperty); }
            set { SetValue(LeftAxisProperty, value); }
        }

        public static readonly DependencyProperty LeftAxisProperty =
            DependencyProperty.Register("LeftAxis", typeof(LeftAxis), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnLeftAxisChanged(e)));

        /// <summary>
        /// OnLeftAxisChanged is the event handler for DependencyProperty changes.
        /// </summary>
        private void OnLeftAxisChanged(DependencyPropertyChangedEventArgs e)
        {
            LeftAxis leftAxis = (LeftAxis)e.NewValue;
            if (leftAxis.TeeAxis.Chart == null)
                leftAxis.TeeAxis.Chart = _Chart.Chart;

            // Replacing the axis object leaves existing series pointing at the previous axis, so
            // the loop below repoints only the series assigned to the left axis; series on the
            // right axis keep theirs.
            _Chart.Axes.Left = leftAxis.TeeAxis;

            foreach (Steema.TeeChart.Styles.Series ser in _Chart.Series.Where(ser => ser.VertAxis == VerticalAxis.Left))
            {
                ser.GetVertAxis = _Chart.Axes.Left;
            }
        }

        /// <summary>
        /// Gets or sets the BottomAxis for a TChart.
        /// </summary>
        public BottomAxis BottomAxis
        {
            get { return (BottomAxis)GetValue(BottomAxisProperty); }
            set { SetValue(BottomAxisProperty, value); }
        }

        public static readonly DependencyProperty BottomAxisProperty =
            DependencyProperty.Register("BottomAxis", typeof(BottomAxis), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnBottomAxisChanged(e)));

        /// <summary>
        /// OnBottomAxisChanged is the event handler for DependencyProperty changes.
        /// </summary>
        private void OnBottomAxisChanged(DependencyPropertyChangedEventArgs e)
        {
            BottomAxis bottomAxis = (BottomAxis)e.NewValue;
            if (bottomAxis.TeeAxis.Chart == null)
                bottomAxis.TeeAxis.Chart = _Chart.Chart;

            // Same repointing as for the left axis, limited to series whose horizontal axis is
            // Bottom.
            _Chart.Axes.Bottom = bottomAxis.TeeAxis;

            foreach (Steema.TeeChart.Styles.Series ser in _Chart.Series.Where(ser => ser.HorizAxis == HorizontalAxis.Bottom))
            {
                ser.GetHorizAxis = _Chart.Axes.Bottom;
            }
        }

        /// <summary>
        /// Gets or sets the TopAxis for a TChart.
        /// </summary>
        public TopAxis TopAxis
        {
            get { return (TopAxis)GetValue(TopAxisProperty); }
            set { SetValue(TopAxisProperty, value); }
        }

        public static readonly DependencyProperty TopAxisProperty =
            DependencyProperty.Register("TopAxis", typeof(TopAxis), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnTopAxisChanged(e)));

        /// <summary>
        /// OnTopAxisChanged is the event handler for DependencyProperty changes.
        /// </summary>
        private void OnTopAxisChanged(DependencyPropertyChangedEventArgs e)
        {
            TopAxis topAxis = (TopAxis)e.NewValue;
            if (topAxis.TeeAxis.Chart == null)
                topAxis.TeeAxis.Chart = _Chart.Chart;

            // Same repointing, limited to series whose horizontal axis is Top.
            _Chart.Axes.Top = topAxis.TeeAxis;

            foreach (Steema.TeeChart.Styles.Series ser in _Chart.Series.Where(ser => ser.HorizAxis == HorizontalAxis.Top))
            {
                ser.GetHorizAxis = _Chart.Axes.Top;
            }
        }

        /// <summary>
        /// Gets or sets the RightAxis for a TChart.
        /// </summary>
        public RightAxis RightAxis
        {
            get { return (RightAxis)GetValue(RightAxisProperty); }
            set { SetValue(RightAxisProperty, value); }
        }

        public static readonly DependencyProperty RightAxisProperty =
            DependencyProperty.Register("RightAxis", typeof(RightAxis), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnRightAxisChanged(e)));

        /// <summary>
        /// OnRightAxisChanged is the event handler for DependencyProperty changes.
        /// </summary>
        private void OnRightAxisChanged(DependencyPropertyChangedEventArgs e)
        {
            RightAxis rightAxis = (RightAxis)e.NewValue;
            if (rightAxis.TeeAxis.Chart == null)
                rightAxis.TeeAxis.Chart = _Chart.Chart;

            // Same repointing, limited to series whose vertical axis is Right.
            _Chart.Axes.Right = rightAxis.TeeAxis;

            foreach (Steema.TeeChart.Styles.Series ser in _Chart.Series.Where(ser => ser.VertAxis == VerticalAxis.Right))
            {
                ser.GetVertAxis = _Chart.Axes.Right;
            }
        }

        /// <summary>
        /// Gets or sets the Scroll for a TChart.
        /// </summary>
        public Scroll Scroll
        {
            get { return (Scroll)GetValue(ScrollProperty); }
            set { SetValue(ScrollProperty, value); }
        }

        public static readonly DependencyProperty ScrollProperty =
            DependencyProperty.Register("Scroll", typeof(Scroll), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnScrollChanged(e)));

        /// <summary>
        /// OnScrollChanged is the event handler for ScrollProperty changes.
        /// </summary>
        private void OnScrollChanged(DependencyPropertyChangedEventArgs e)
        {
            Scroll scroll = ((Scroll)e.NewValue);
			if (scroll.ChartScroll.Chart == null)
				scroll.ChartScroll.Chart = _Chart.Chart;
            // The Scroll wrapper maps onto the inner chart's Panning setting.
            _Chart.Panning = scroll.ChartScroll;
        }

        /// <summary>
        /// Gets or sets the Zoom for a TChart.
        /// </summary>
        public Zoom Zoom
        {
            get { return (Zoom)GetValue(ZoomProperty); }
            set { SetValue(ZoomProperty, value); }
        }

        public static readonly DependencyProperty ZoomProperty =
            DependencyProperty.Register("Zoom", typeof(Zoom), typeof(TChart), new PropertyMetadata(null, (d, e) => ((TChart)d).OnZoomChanged(e)));

        /// <summary>
        /// OnZoomChanged is the event handler for ZoomProperty changes.
        /// </summary>
        private void OnZoomChanged(DependencyPropertyChangedEventArgs e)
        {
            Zoom zoom = ((Zoom)e.NewValue);
			if (zoom.ChartZoom.Chart == null)
				zoom.ChartZoom.Chart = _Chart.Chart;
            _Chart.Zoom = zoom.ChartZoom;
        }

        /// <summary>
        /// Mirrors each change of the observable Series list onto the inner chart, relying on the
        /// inner series order matching the list order so that list indexes can be used directly.
        /// </summary>
        private void OnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            switch (e.Action)
            {
                case NotifyCollectionChangedAction.Add:
                    // NewStartingIndex is -1 when the sender gives no position; AddRange treats
                    // any negative index as an append.
                    AddRange(e.NewItems.Cast<Series.Series>(), e.NewStartingIndex);
                    break;

                case NotifyCollectionChangedAction.Remove:
                    // Removal goes by item rather than by index, so the old starting index is not
                    // used.
                    RemoveRange(e.OldItems.Cast<Series.Series>());
                    break;

                case NotifyCollectionChangedAction.Reset:
                    // A reset carries no item lists, so the inner series are rebuilt from the
                    // current contents of Series.
                    Clear();
                    AddRange(Series.Cast<Series.Series>(), 0);
                    break;

                case NotifyCollectionChangedAction.Move:
                    // Only single-item moves are handled; the inner series at the old index is
                    // moved to the new index, keeping both orders aligned.
                    if (e.NewItems.Count > 1 || e.OldItems.Count > 1)
                        throw new ArgumentException("Relocating ranges is not supported.", "e");

                    _Chart.Series.MoveTo(_Chart.Series[e.OldStartingIndex], e.NewStartingIndex);
                    // The move changes only drawing order, so a redraw is requested explicitly.
                    _Chart.Invalidate();
                    break;

                case NotifyCollectionChangedAction.Replace:
                    if (e.NewItems.Count > 1 || e.OldItems.Count > 1)
                        throw new ArgumentException("Replacing ranges is not supported.", "e");

                    // The item at NewStartingIndex is swapped, and both lists must hold exactly
                    // one Series wrapper each.
                    Replace(e.NewStartingIndex, (TeeChart.Xaml.WPF.Series.Series)e.OldItems[0], (TeeChart.Xaml.WPF.Series.Series)e.NewItems[0]);
                    _Chart.Invalidate();
                    break;
            }
        }

        /// <summary>
        /// Inserts each wrapper's engine series at consecutive positions from index and registers
        /// the wrapper as a logical child. Example: with three inner series, index 1 and two new
        /// series A and B, A is added as the fourth, moved to 1, and pos becomes 2; B is added as
        /// the fifth and moved to 2, giving s0, A, B, s1, s2.
        /// </summary>
        private void AddRange(IEnumerable<TeeChart.Xaml.WPF.Series.Series> range, int index)
        {
            SeriesCollection col = _Chart.Series;
            int pos = index < 0 ? col.Count : index;

            foreach (TeeChart.Xaml.WPF.Series.Series series in range)
            {
                // Checks for doubles
                if (col.IndexOf(series.Chart) != -1)
                    throw new InvalidOperationException("You are trying to add the same item more than once.");

                col.Add(series.Chart);
                // SetLabelsOrder runs only after the series belongs to the collection and before
                // it is moved into place.
                series.SetLabelsOrder();

                // A series added at the end already sits at pos, so it is moved only when it
                // should go before existing series.
                if (pos < col.Count - 1)
                {
                    col.MoveTo(series.Chart, pos);
                }
                pos++;

                logicalChildren.Add(series);
                AddLogicalChild(series);
            }
        }

        private void RemoveRange(IEnumerable<TeeChart.Xaml.WPF.Series.Series> range)
        {
            foreach (TeeChart.Xaml.WPF.Series.Series series in range)
            {
                _Chart.Series.Remove(series.Chart);
                // The engine series is detached from the chart after leaving the collection, so it
                // no longer refers to this chart.
                series.Chart.Chart = null;
                logicalChildren.Remove(series);
                RemoveLogicalChild(series);
            }
        }

        /// <summary>
        /// Empties the inner series and drops every logical entry except the inner chart in slot 0.
        /// </summary>
        private void Clear()
        {
            _Chart.Series.Clear();
            for (int i = 1; i < logicalChildren.Count; i++)
                RemoveLogicalChild(logicalChildren[i]);
            logicalChildren.RemoveRange(1, logicalChildren.Count - 1);
        }

        /// <summary>
        /// Both checks run before anything changes, so a rejected replace leaves the chart and
        /// logicalChildren as they were. The new series is appended and then moved into the freed
        /// slot: with s0, s1, s2 and index 1, removing s1 gives s0, s2; adding N gives s0, s2, N;
        /// moving it to 1 gives s0, N, s2.
        /// </summary>
        private void Replace(int index, TeeChart.Xaml.WPF.Series.Series originalValue, TeeChart.Xaml.WPF.Series.Series newValue)
        {
            SeriesCollection col = _Chart.Series;

            // Null on either side is rejected, which also covers a replace that carries no single
            // item.
            if ((originalValue == null) || (newValue == null))
                throw new InvalidOperationException("Replacing ranges is not supported.");

            // Checks for doubles
            if (col.IndexOf(newValue.Chart) != -1)
                throw new InvalidOperationException("You are trying to add the same item more than once.");

            RemoveLogicalChild(originalValue);
            logicalChildren.Remove(originalValue);

            col.RemoveAt(index);
            col.Add(newValue.Chart);

            newValue.SetLabelsOrder();
            col.MoveTo(newValue.Chart, index);
            AddLogicalChild(newValue);
            // The wrapper is appended to logicalChildren rather than placed at the old slot, so
            // logical order can differ from series order after a replace.
            logicalChildren.Add(newValue);
        }

        /// <summary>
        /// Yields the inner chart first and then the series wrappers, as held in logicalChildren.
        /// </summary>
        protected override IEnumerator LogicalChildren
        {
            get { return logicalChildren.GetEnumerator(); }
        }

        protected override int VisualChildrenCount
        {
            // The inner chart is the single visual child, matching the AddVisualChild call in the
            // constructor.
            get { return 1; }
        }

        protected override Visual GetVisualChild(int index)
        {
            // The index is ignored, since there is only one visual child.
            return chart;
        }

        protected override Size MeasureOverride(Size availableSize)
        {
            // This element wants exactly the size the inner chart asks for within the available
            // space.
            chart.Measure(availableSize);
            return chart.DesiredSize;
        }

        protected override Size ArrangeOverride(Size finalSize)
        {
            // The inner chart fills the whole final area, starting at the origin.
            chart.Arrange(new Rect(finalSize));
            return finalSize;
        }
	}
}
