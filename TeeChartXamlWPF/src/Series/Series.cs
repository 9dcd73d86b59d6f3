/*
 * Wraps a TeeChart series in a WPF Shape so it can be declared in XAML, and fills it from one of
 * three sources that exclude each other: a bound ItemsSource, inline Items, or generated sample
 * values. The private ItemsSourceType state records which source has claimed the series and throws
 * when a second source tries to take over. Every source passes each element through AddData, which
 * turns numbers, strings, or objects read by reflection through XPath, YPath, LabelPath and
 * ColorPath into points on Chart. Collection change events append points or rebuild them all.
 * Refresh subscribes to PropertyChanged on each element, so any member edit rebuilds the whole
 * series, and the other dependency properties forward their new values to Chart through static
 * change callbacks.
 */
namespace TeeChart.Xaml.WPF.Series
{
    using Steema.TeeChart.Styles;
    using System.Windows.Shapes;
    using System.Windows;
    using System.Windows.Markup;
    using System.Collections;
    using System;
    using Steema.TeeChart;
    using System.ComponentModel;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Collections.Specialized;
    using System.Linq;
    using System.Drawing;
    using System.Reflection;
    using Drawing = System.Drawing;
    using System.Windows.Data;

    /// <summary>
    /// Elements written inside the series tag in XAML are added to Items.
    /// </summary>
    [ContentProperty("Items")]
    [DefaultProperty("Items")]
    public abstract class Series : Shape
    {
        #region Fields

        public static readonly DependencyProperty ItemsSourceProperty;
        public static readonly DependencyProperty XPathProperty;
        public static readonly DependencyProperty YPathProperty;
        public static readonly DependencyProperty LabelPathProperty;
        public static readonly DependencyProperty ColorPathProperty;
        public static readonly DependencyProperty SampleValuesProperty;

        Steema.TeeChart.Styles.Series series;
        public static readonly DependencyProperty ColorEachProperty;

        #endregion
        #region Public Methods and Operators


        #region Abstract methods

        /// <summary>
        /// Called once from the base constructor, before any derived constructor body runs, so
        /// implementations cannot rely on fields set in a derived constructor. The result must be
        /// non-null, because Marks is read from it straight away.
        /// </summary>
        protected abstract Steema.TeeChart.Styles.Series CreateSeries();

        #endregion

        #endregion

        #region Properties

        #region Public Properties

        /// <summary>  
        /// Gets or sets the collection used to add data.  
        /// </summary>  
        [Category("Content")]
        [Bindable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Collections.IEnumerable ItemsSource
        {
            get
            {
                return (System.Collections.IEnumerable)GetValue(ItemsSourceProperty);
            }
            set
            {
                SetValue(ItemsSourceProperty, value);
            }
        }

        /// <summary>
        /// Static callback registered in the static constructor. It fetches the binding expression
        /// so that a bound ItemsSource whose value is still null still claims the series.
        /// </summary>
        static void OnItemsSourceChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var bindingExpresionBase = BindingOperations.GetBindingExpressionBase(d, ItemsSourceProperty);
            ((Series)d).OnItemsSourceChanged(e, bindingExpresionBase);
        }

        void OnItemsSourceChanged(DependencyPropertyChangedEventArgs e, BindingExpressionBase bindingExpression)
        {
            // A binding counts even while it yields null. Moving to ItemsSource from Items or
            // sample values throws in the ItemsSourceType setter. Replacing one collection with
            // another leaves the state at ItemsSource, so it does not throw.
            if (e.NewValue != null || bindingExpression != null)
                this.ItemsSourceType = ItemsSourceType.ItemsSource;
            else
                this.ItemsSourceType = ItemsSourceType.Unknown;

            // The old collection's points are cleared and its handlers detached before the new one
            // is read, so switching collections never mixes points or leaves the chart reacting to
            // the old collection.
            if (e.OldValue != null)
            {
                RemoveAll();

                var oldValue = e.OldValue as System.Collections.Specialized.INotifyCollectionChanged;
                if (oldValue != null)
                    oldValue.CollectionChanged -= ItemsSourceCollectionChanged;

                Refresh();
            }

            if (e.NewValue != null)
            {
                // The new value must be enumerable. Each element goes through AddData in order
                // before the change handler is attached.
                foreach (var item in (IEnumerable)e.NewValue)
                    AddData(item);

                var newValueINotifyCollectionChanged = e.NewValue as System.Collections.Specialized.INotifyCollectionChanged;
                if (newValueINotifyCollectionChanged != null)
                    newValueINotifyCollectionChanged.CollectionChanged += ItemsSourceCollectionChanged;

                // Subscribes to PropertyChanged on the new elements so that later edits to them
                // rebuild the series.
                Refresh();
            }
        }

        /// <summary>  
        /// Gets an observable collection of data items.  
        /// </summary>  
        public ObservableCollection<object> Items
        {
            get
            {
                // Created lazily on first read, which is also when the collection change handler
                // is attached.
                if (items == null)
                    Items__ensureItems();

                return items;
            }
        }

        [Category("Content")]
        [Bindable(true)]
        public string XPath
        {
            get
            {
                return (string)GetValue(XPathProperty);
            }
            set
            {
                SetValue(XPathProperty, value);
            }
        }

        [Category("Content")]
        [Bindable(true)]
        public string YPath
        {
            get
            {
                return (string)GetValue(YPathProperty);
            }
            set
            {
                SetValue(YPathProperty, value);
            }
        }

        [Category("Content")]
        [Bindable(true)]
        public string LabelPath
        {
            get
            {
                return (string)GetValue(LabelPathProperty);
            }
            set
            {
                SetValue(LabelPathProperty, value);
                // LabelPath registers no change callback, so this runs only through the CLR
                // setter. Refresh re-subscribes element handlers and does not re-add existing
                // points.
                Refresh();
            }
        }

        [Category("Content")]
        [Bindable(true)]
        public string ColorPath
        {
            get
            {
                return (string)GetValue(ColorPathProperty);
            }
            set
            {
                SetValue(ColorPathProperty, value);
                Refresh();
            }
        }

        [Category("Content")]
        [Bindable(true)]
        [System.ComponentModel.TypeConverter(typeof(SampleValuesConverter))]
        public int SampleValues
        {
            get
            {
                return (int)GetValue(SampleValuesProperty);
            }
            set
            {
                SetValue(SampleValuesProperty, value);
            }
        }

        /// <summary>  
        /// Gets or sets a bool to set the color for each bars.  
        /// </summary>  
        public bool ColorEach
        {
            get
            {
                return (bool)GetValue(ColorEachProperty);
            }
            set
            {
                SetValue(ColorEachProperty, value);
            }
        }

        static void OnColorEachChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((Series)d).OnColorEachChanged(e);
        }

        void OnColorEachChanged(DependencyPropertyChangedEventArgs e)
        {
            if (this.Chart != null)
                this.Chart.ColorEach = (bool)e.NewValue;
        }

        #endregion

        /// <summary>
        /// The TeeChart series returned by CreateSeries. Every data and appearance change in this
        /// class is written to it.
        /// </summary>
        internal Steema.TeeChart.Styles.Series Chart
        {
            get
            {
                return this.series;
            }

            private set
            {
                this.series = value;
            }
        }

        #region Private Properties

        ObservableCollection<object> items;
        ItemsSourceType itemsSourceType;
        /// <summary>
        /// Elements subscribed by the last Refresh, kept so the next Refresh can detach exactly
        /// those handlers before subscribing again.
        /// </summary>
        List<INotifyPropertyChanged> observedItems;
        public static readonly DependencyProperty VisibleProperty;
        public static readonly DependencyProperty TitleProperty;

        /// <summary>
        /// Lets only one source own the series. From Unknown, any state may be set. From
        /// ItemsSourceNULL, only Items (which first clears the samples) or Unknown is allowed. From
        /// Items or ItemsSource, only Unknown is allowed. Any other change throws
        /// InvalidOperationException.
        /// </summary>
        ItemsSourceType ItemsSourceType
        {
            get
            {
                return this.itemsSourceType;
            }

            set
            {
                if (this.itemsSourceType != value)
                {
                    switch (value)
                    {
                        case ItemsSourceType.Items:
                            if (this.itemsSourceType == ItemsSourceType.ItemsSourceNULL)
                                this.RemoveAll();
                            else if (this.itemsSourceType != ItemsSourceType.Unknown)
                                throw new System.InvalidOperationException("Cannot set the ItemsSourceType.Items because it have been already determined");
                            break;

                        case ItemsSourceType.ItemsSource:
                            if (this.itemsSourceType != ItemsSourceType.Unknown)
                            {
                                throw new System.InvalidOperationException("Cannot set the ItemsSourceType.ItemsSource because it have been already determined");
                            }

                            break;

                        case ItemsSourceType.ItemsSourceNULL:
                            if (this.itemsSourceType != ItemsSourceType.Unknown)
                                throw new System.InvalidOperationException("The value ItemsSourceType.Unknown cannot be used");
                            break;
                    }

                    // Setting the current value again skips all checks and changes nothing.
                    this.itemsSourceType = value;
                }
            }
        }
        public static readonly DependencyProperty HorizAxisProperty;
        public static readonly DependencyProperty VertAxisProperty;
        #endregion
        #region Constructors and Destructors

        protected Series()
        {
            // Running this in the constructor means Chart exists before any dependency property
            // callback can reach it.
            this.CreateSeries__Processor();
        }

        #endregion

        #endregion

        #region Methods

        /// <summary>
        /// Empty in the base; an internal virtual hook that derived series can override.
        /// </summary>
        internal virtual void AreasChanged()
        {

        }

        void CreateSeries__Processor()
        {
            this.Chart = CreateSeries();

            // Series marks clip, default to true for WPF, so all series are clipped.
             this.Chart.Marks.Clip = true;
        }

        void Items__ensureItems()
        {
            this.items = new ObservableCollection<object>();
            this.items.CollectionChanged += this.ItemsPropertyCollectionChanged;
        }

        void ItemsPropertyCollectionChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e)
        {
            // The state is chosen before any point is added. A non-empty Items claims the series,
            // throwing if ItemsSource or samples already own it, and emptying Items returns the
            // state to Unknown so another source may take over.
            if (this.items.Count > 0)
                this.ItemsSourceType = ItemsSourceType.Items;
            else
                this.ItemsSourceType = ItemsSourceType.Unknown;

            switch (e.Action)
            {
                case NotifyCollectionChangedAction.Add:
                    {
                        // ObservableCollection raises one Add event per inserted element, so
                        // NewItems holds a single item here. An insertion before the end rebuilds.
                        var newItem = e.NewItems[0];
                        if (e.NewStartingIndex + e.NewItems.Count != this.items.Count)
                            goto default;
                        AddData(newItem);
                    }
                    break;
                default:
                    {
                        // Remove, Replace, Move and Reset rebuild every point from Items, so the
                        // chart order follows the collection order.
                        RemoveAll();

                        foreach (var item in this.items)
                            AddData(item);
                    }
                    break;
            }

            // Re-subscribes so that new elements are observed and removed ones are released.
            Refresh();
        }

        void ItemsSourceCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            switch (e.Action)
            {
                case System.Collections.Specialized.NotifyCollectionChangedAction.Add:
                    {
                        // Each element added at the end goes through AddData. An insertion before
                        // the end and every other action clear the chart and re-add all of ItemsSource.
                        if (e.NewStartingIndex + e.NewItems.Count != ItemsSource.Cast<object>().Count())
                            goto default;
                        foreach (var item in e.NewItems)
                            AddData(item);
                    }
                    break;

                default:
                    {
                        RemoveAll();

                        foreach (var item in ItemsSource)
                            AddData(item);
                    }
                    break;
            }

            Refresh();
        }

        void Refresh()
        {
            IEnumerable data;
            // With samples or no source there is nothing to observe, so only the existing
            // subscriptions are released.
            switch (this.ItemsSourceType)
            {
                case ItemsSourceType.ItemsSource:
                    data = this.ItemsSource;
                    break;

                case ItemsSourceType.Items:
                    data = this.Items;
                    break;

                default:
                    data = null;
                    break;
            }

            // Detaching every earlier handler first means an element that stays in the collection
            // is never subscribed twice.
            if (this.observedItems == null)
                this.observedItems = new List<INotifyPropertyChanged>();
            else
            {
                foreach (var item in this.observedItems)
                    item.PropertyChanged -= OnItemPropertyChanged;

                this.observedItems.Clear();
            }

            // Only elements implementing INotifyPropertyChanged are observed; numbers and strings
            // are skipped.
            if (data == null)
                return;

            foreach (var item in data.OfType<INotifyPropertyChanged>())
            {
                item.PropertyChanged += OnItemPropertyChanged;
                this.observedItems.Add(item);
            }
        }

        /// <summary>
        /// Any property change on any observed element clears the chart and re-adds every element.
        /// The changed property name is not inspected, so the work grows with the collection size.
        /// </summary>
        void OnItemPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            IEnumerable items;

            switch (this.ItemsSourceType)
            {
                case ItemsSourceType.ItemsSource:
                    items = this.ItemsSource;
                    break;

                case ItemsSourceType.Items:
                    items = this.Items;
                    break;

                default:
                    return;
            }

            if (items == null)
                return;

            this.Chart.Clear();

            foreach (object item in items)
                AddData(item);
        }

        /// <summary>  
        /// Adds an item into the charts Series data items.  
        /// </summary>  
        /// <param name="item">The data item to add.</param>  
        protected virtual void AddData(object item)
        {
            double y;

            if (Number(item, out y))
                Chart.Add(y);
            else
            {
                string label = item as string;

                if (label != null)
                    Chart.Add(label);

                else
                {
                    var xValue = GetValue(item, this.XPath);
                    var yValue = GetValue(item, this.YPath);

                    var pointColor = Color(GetValue(item, this.ColorPath));
                    // The label member must hold a string or null, because the value is cast
                    // directly.
                    string pointLabel = (string)GetValue(item, this.LabelPath);
                    if (Number(yValue, out y))
                    {
                        double doubleX;

                        if (Number(xValue, out doubleX))
                            Chart.Add(doubleX, y, pointLabel, pointColor);
                        else
                        {
                            // A DateTime x keeps the point on a date position. Any other
                            // non-numeric or missing x falls back to adding y with its label and
                            // colour.
                            if (xValue is System.DateTime)
                            {
                                var dateX = (System.DateTime)xValue;

                                Chart.Add(dateX, y, pointLabel, pointColor);
                            }
                            else
                                Chart.Add(y, pointLabel, pointColor);
                        }
                    }
                    else if (yValue is System.DateTime && xValue is System.DateTime)
                    {
                        // When both members are DateTime values, the pair is added without label
                        // or colour.
                        Chart.Add((System.DateTime)xValue, (System.DateTime)yValue);
                    }
                    else
                        Chart.Add(Chart.DefaultNullValue, pointLabel, pointColor);
                }
            }
        }

        /// <summary>
        /// Called once the series sits in a chart's collection: adds the points again in the order
        /// of their source (Items or ItemsSource), so their labels follow that order.
        /// </summary>
        internal void SetLabelsOrder()
        {
            OnItemPropertyChanged(this, null);
        }

        /// <summary>  
        /// Remove all the items from the chart.  
        /// </summary>  
        void RemoveAll()
        {
            this.Chart.Clear();
        }

        /// <summary>  
        /// Override the tostring method.  
        /// </summary>  
        /// <returns>The name of the series.</returns> 
        public override string ToString()
        {
            return this.Chart.ToString();
        }

        /// <summary>  
        /// Gets the value from a given object for a specified property or field name.  
        /// </summary>  
        /// <param name="item">The object to be used for the enquiry.</param>   
        /// <param name="path">The property or field name to search for.</param>   
        /// <returns>Returns the values as an object or null, if no such entity was existing.</returns> 
        protected object GetValue(object item, string path)
        {
            // Paths that Utils.IsNullOrEmpty rejects give null without touching item, which is how
            // the empty XPath and LabelPath defaults read.
            if (Steema.TeeChart.Utils.IsNullOrEmpty(path))
                return null;

            // item must be non-null, because GetType is called on it. These lookups find only
            // public members. A property wins over a field of the same name, and an unknown name
            // gives null, which AddData treats as an absent value.
            var type = item.GetType();

            var prop = type.GetProperty(path);
            FieldInfo field = type.GetField(path);

            if (prop != null)
                return prop.GetValue(item, null);

            else if (field != null)
                return field.GetValue(item);

            return null;
        }

        protected static Drawing.Color Color(object value)
        {
            // Only a WPF System.Windows.Media.Color is converted, channel by channel. For example,
            // A 255, R 0, G 128, B 0 becomes a drawing colour with the same ARGB values. Any other
            // value, including null, gives Utils.EmptyColor.
            if (value is System.Windows.Media.Color)
            {
                var c = (System.Windows.Media.Color)value;
                return Steema.TeeChart.Utils.FromArgb(c.A, c.R, c.G, c.B);
            }

            return Steema.TeeChart.Utils.EmptyColor;
        }

        /// <summary>  
        /// Check if an object is a numeric value.  
        /// </summary>  
        /// <param name="value">The value as an object.</param>   
        /// <param name="d">The numeric value of the object.</param>   
        /// <returns>Returns true if the object is a numeric value.</returns> 
        protected static bool Number(object value, out double d)
        {
            if (value != null)
            {
                if (value is string)
                {
                    var valueStr = value as string;
                    return double.TryParse(valueStr, out d);
                }
                else
                {
                    if (value is sbyte || value is byte || value is short || value is ushort || value is int || value is uint || value is long || value is ulong || value is float || value is double || value is decimal)
                    {
                        d = System.Convert.ToDouble(value);
                        return true;
                    }
                }
            }

            d = 0;
            return false;
        }

        #endregion
        /// <summary>  
        /// Gets or sets a bool to define visible or not the series.  
        /// </summary>  
        public bool Visible
        {
            get
            {
                return (bool)GetValue(VisibleProperty);
            }
            set
            {
                SetValue(VisibleProperty, value);
            }
        }

        static void OnVisibleChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((Series)d).OnVisibleChanged(e);
        }

        void OnVisibleChanged(DependencyPropertyChangedEventArgs e)
        {
            // Chart is assigned in the constructor, so it is present whenever this callback runs.
            this.Chart.Visible = (bool)e.NewValue;
        }

        /// <summary>  
        /// Gets or sets a string to define name for the series.  
        /// </summary>  
        public string Title
        {
            get
            {
                return (string)GetValue(TitleProperty);
            }
            set
            {
                SetValue(TitleProperty, value);
            }
        }

        static void OnTitleChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((Series)d).OnTitleChanged(e);
        }

        void OnTitleChanged(DependencyPropertyChangedEventArgs e)
        {
            this.Chart.Title = (string)e.NewValue;
        }

        /// <summary>  
        /// Gets or sets the horizontal axis for the series.  
        /// </summary>  
        public HorizontalAxis HorizAxis
        {
            get
            {
                return (HorizontalAxis)GetValue(HorizAxisProperty);
            }
            set
            {
                SetValue(HorizAxisProperty, value);
            }
        }

        static void OnHorizAxisChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((Series)d).OnHorizAxisChanged(e);
        }

        void OnHorizAxisChanged(DependencyPropertyChangedEventArgs e)
        {
            this.Chart.HorizAxis = (HorizontalAxis)e.NewValue;
        }

        /// <summary>  
        /// Gets or sets the vertical axis for the series.  
        /// </summary>  
        public VerticalAxis VertAxis
        {
            get
            {
                return (VerticalAxis)GetValue(VertAxisProperty);
            }
            set
            {
                SetValue(VertAxisProperty, value);
            }
        }

        static void OnVertAxisChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((Series)d).OnVertAxisChanged(e);
        }

        void OnVertAxisChanged(DependencyPropertyChangedEventArgs e)
        {
            this.Chart.VertAxis = (VerticalAxis)e.NewValue;
        }

        static void OnSampleValuesChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((Series)d).OnSampleValuesChanged(e);
        }

        void OnSampleValuesChanged(DependencyPropertyChangedEventArgs e)
        {
            var sampleValues = this.SampleValues;

            // Zero while samples are shown withdraws them and returns the state to Unknown,
            // freeing the series for Items or ItemsSource.
            if (sampleValues == 0 && this.ItemsSourceType == ItemsSourceType.ItemsSourceNULL)
            {
                RemoveAll();
                this.ItemsSourceType = ItemsSourceType.Unknown;
                return;
            }

            // Any other value claims the series for samples, and the setter throws if Items or
            // ItemsSource already owns it. For example, 10 clears the chart and generates 10
            // points, while -1 lets FillSampleValues choose its own count. Zero while the state is
            // Unknown also reaches here and calls FillSampleValues(0).
            this.ItemsSourceType = ItemsSourceType.ItemsSourceNULL;
            RemoveAll();

            if (SampleValues < 0)
                Chart.FillSampleValues();
            else
                Chart.FillSampleValues(SampleValues);
        }

        static Series()
        {
            // The path properties get no change callback, so changing a path never re-reads
            // existing points. ItemsSource, SampleValues and the appearance properties do get
            // callbacks.
            ItemsSourceProperty = DependencyProperty.Register("ItemsSource", typeof(object),
                typeof(Series), new PropertyMetadata(null, OnItemsSourceChanged));

            XPathProperty = DependencyProperty.Register("XPath", typeof(string), typeof(Series)
                , new PropertyMetadata("", null));

            YPathProperty = DependencyProperty.Register("YPath", typeof(string), typeof(Series)
                , new PropertyMetadata("Value", null));

            LabelPathProperty = DependencyProperty.Register("LabelPath", typeof(string), typeof(Series)
                , new PropertyMetadata("", null));

            SampleValuesProperty = DependencyProperty.Register("SampleValues", typeof(int), typeof(Series),
                new PropertyMetadata(0, OnSampleValuesChanged));

            ColorPathProperty = DependencyProperty.Register("ColorPath", typeof(string), typeof(Series)
                  , new PropertyMetadata("Color", null));

            // Callbacks fire only when a value changes, so these defaults are never pushed to
            // Chart. It keeps its own initial state until a different value is set.
            ColorEachProperty = DependencyProperty.Register("ColorEach", typeof(bool), typeof(Series)
                   , new PropertyMetadata(true, OnColorEachChanged));

            VisibleProperty = DependencyProperty.Register("Visible", typeof(bool), typeof(Series)
                                 , new PropertyMetadata(true, OnVisibleChanged));

            TitleProperty = DependencyProperty.Register("Title", typeof(string), typeof(Series)
                 , new PropertyMetadata("", OnTitleChanged));

            HorizAxisProperty = DependencyProperty.Register("HorizAxis", typeof(HorizontalAxis), typeof(Series)
                , new PropertyMetadata(HorizontalAxis.Bottom, OnHorizAxisChanged));

            VertAxisProperty = DependencyProperty.Register("VertAxis", typeof(VerticalAxis), typeof(Series)
                , new PropertyMetadata(VerticalAxis.Left, OnVertAxisChanged));
        }



    }

    /// <summary>
    /// Records which source owns the series. Unknown means none, Items means inline content,
    /// ItemsSource means a collection or binding, and ItemsSourceNULL means generated sample
    /// values.
    /// </summary>
    enum ItemsSourceType
    {
        Unknown = 0,
        Items = 1,
        ItemsSource = 2,
        ItemsSourceNULL = 3
    }
}
