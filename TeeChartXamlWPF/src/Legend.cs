/*
 * Exposes the chart legend as a markup element whose Visible, Fill and Stroke values are passed on
 * to an engine legend created with the wrapper. Visible goes through a registered change callback.
 * Fill and Stroke are caught in OnPropertyChanged, where either one first clears the legend's
 * transparency and then replaces its brush or its pen. Stroke's brush is merged with the current
 * stroke thickness, caps, join and dashes into a WPF pen before conversion.
 */
using System.Windows;
using System.Windows.Media;
using Steema.TeeChart.WPF.Drawing;
using System.Windows.Shapes;

namespace TeeChart.Xaml.WPF
{
    // Summary:
    //     A wraper control class for the Steema.TeeChart Legend instance.
    public class Legend : Shape
    {
        // Summary:
        //     Initialize a new instance of the TeeChart.Xaml.WPF.Legend class with
        //     default settings.
        public Legend()
        {
        }

        //
        // Summary:
        //     Identifies the TeeChart.Xaml.WPF.Legend.Visible dependency property.
        //
        // Returns:
        //     The identifier for the TeeChart.Xaml.WPF.Legend.Visible dependency property.
        public static readonly DependencyProperty VisibleProperty = DependencyProperty.Register("Visible", typeof(bool), typeof(Legend), new PropertyMetadata(true, VisibleChanged));

        // Summary:
        //     Gets or sets a Boolean value that indicates whether the current Legend will
        //     be displayed
        //     on the Steema.TeeChart.Chart control (true) or not (false).
        //
        // Returns:
        //     A Boolean value that indicates whether the current Legend will be displayed
        //     on the Steema.TeeChart.Chart control (true) or not (false).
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
        private static void VisibleChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Legend)sender).Visible_Change(e);
        }
        private void Visible_Change(DependencyPropertyChangedEventArgs e)
        {
            // Runs only on a real change, so leaving Visible at its true default keeps the engine
            // legend's own setting.
            this.TeeLegend.Visible = (bool)e.NewValue;
        }
        /// <summary>
        /// Created by the property initializer when the wrapper is constructed, before any markup
        /// value is applied, so the change handlers always find a legend object to write to.
        /// </summary>
        internal Steema.TeeChart.Legend TeeLegend { get; set; } = new Steema.TeeChart.Legend();
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);

            if (e.Property == (DependencyProperty)Shape.FillProperty)
            {
                // Transparency is cleared on every Fill or Stroke change, so setting only an
                // outline in markup also switches the legend's transparency off.
                TeeLegend.Transparent = false;
                TeeLegend.Brush = TransFormBruchTeePen.Transform(e.NewValue as Brush, TeeLegend.Chart);
            }
            else if(e.Property == (DependencyProperty)Shape.StrokeProperty)
            {
                TeeLegend.Transparent = false;
                // Unlike the axis, Stroke here becomes the legend's plain outline pen through the
                // general ChartPen conversion. The stroke thickness and dash settings are read at
                // this moment, so they must be set before Stroke to be included.
                TeeLegend.Pen = TransFormBruchTeePen.Transform(TransformPen(e), TeeLegend.Chart);
            }
        }

        private Pen TransformPen(DependencyPropertyChangedEventArgs e)
        {
            var brush = e.NewValue as Brush;
            var Stroke = new System.Windows.Media.Pen(brush, StrokeThickness)
            {
                DashCap = StrokeDashCap,
                EndLineCap = StrokeEndLineCap,
                LineJoin = StrokeLineJoin,
                MiterLimit = StrokeMiterLimit,
                StartLineCap = StrokeStartLineCap,
                DashStyle = new DashStyle(StrokeDashArray, StrokeDashOffset)
            };
            return Stroke;
        }
        protected override System.Windows.Media.Geometry DefiningGeometry
        {
            get
            {
                var geomettry = new RectangleGeometry();

                return geomettry;
            }
        }
    }
}
