/*
 * Wraps a chart points series so its marker, fill and outline can be set from markup. CreateSeries
 * supplies the underlying points series, and later property changes are pushed into it. A new
 * Pointer value replaces the series' pointer and is attached to the series' chart, while the
 * shape's Fill and Stroke values are converted into the series' brush and line pen.
 */
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;

using Steema.TeeChart;

namespace TeeChart.Xaml.WPF.Series
{
    /// <summary>
    /// Xaml Points series.
    /// </summary>
    public class Points : Series
    {
        /// <summary>
        /// An empty rectangle gives this shape no outline of its own.
        /// </summary>
        protected override Geometry DefiningGeometry
        {
            get
            {
                return new RectangleGeometry();
            }
        }

        /// <summary>
        /// Supplies the underlying points series that the casts in this class rely on.
        /// </summary>
        protected override Steema.TeeChart.Styles.Series CreateSeries()
        {
            return new Steema.TeeChart.Styles.Points();
        }

        /// <summary>
        /// Defaults to null; each assigned value is copied into the underlying series by
        /// DependencyPropertyChanged.
        /// </summary>
        public static readonly DependencyProperty PointerProperty =
            DependencyProperty.Register(
            "Pointer",
            typeof(SeriesPointer),
            typeof(Points),
			new PropertyMetadata(
                null,
                OnDependencyPropertyChanged));

        public SeriesPointer Pointer
        {
            get
            {
                return (SeriesPointer)GetValue(PointerProperty);
            }
            set
            {
                SetValue(PointerProperty, value);
            }
        }

        static void OnDependencyPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e) => ((Points)d).DependencyPropertyChanged(e);

        /// <summary>
        /// Hands the pointer's wrapped chart object to the series, then binds it to the series'
        /// chart.
        /// </summary>
        void DependencyPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            ((Steema.TeeChart.Styles.Points)Chart).Pointer = ((SeriesPointer)e.NewValue).chart;
            ((Steema.TeeChart.Styles.Points)Chart).Pointer.Chart = Chart.Chart;
        }

        /// <summary>
        /// The base handler runs first. Only the Fill and Stroke changes reach the series; the pen
        /// is rebuilt only when the Stroke brush changes, using the stroke settings current at that
        /// moment.
        /// </summary>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);

            if (e.Property == Shape.FillProperty)
                Fill(e.NewValue as Brush);
            else
                if (e.Property == Shape.StrokeProperty)
                LinePenChanged(e);
        }

        /// <summary>
        /// Copies every stroke setting of the shape so the series line matches its outline; the
        /// dash array and offset together form one DashStyle.
        /// </summary>
        Pen CreatePen(Brush brush)
        {
            return new Pen(brush, StrokeThickness)
            {
                DashCap = StrokeDashCap,
                EndLineCap = StrokeEndLineCap,
                LineJoin = StrokeLineJoin,
                MiterLimit = StrokeMiterLimit,
                StartLineCap = StrokeStartLineCap,
                DashStyle = new DashStyle(StrokeDashArray, StrokeDashOffset)
            };
        }

        private void LinePenChanged(DependencyPropertyChangedEventArgs e)
        {
            ((Steema.TeeChart.Styles.Points)Chart).LinePen = (Steema.TeeChart.Drawing.IChartPen)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform(CreatePen(e.NewValue as Brush), Chart.Chart);
        }

        /// <summary>
        /// The brush is converted against the series' chart before it is assigned.
        /// </summary>
        private void Fill(Brush value)
        {
            Chart.Brush = (Steema.TeeChart.Drawing.IChartBrush)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform(value, Chart.Chart);
        }
    }
}
