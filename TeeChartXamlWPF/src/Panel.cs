/*
 * Exposes the chart's back panel as a markup element whose Visible, Fill and Stroke values are
 * passed on to an engine panel created with the wrapper. It follows the legend's pattern: Fill
 * becomes the panel brush, and Stroke, combined with the current stroke settings, becomes the
 * panel pen. Unlike the legend, no transparency flag is touched.
 */
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;
using Steema.TeeChart.WPF;
using Steema.TeeChart.WPF.Drawing;

namespace TeeChart.Xaml.WPF
{
    public class Panel : Shape
    {

        public static readonly DependencyProperty VisibleProperty = DependencyProperty.Register("Visible", typeof(bool), typeof(Panel), new PropertyMetadata(true, VisibleChanged));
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
            ((Panel)sender).Visible_Change(e);
        }
        private void Visible_Change(DependencyPropertyChangedEventArgs e)
        {
            // Only changes reach the engine, so leaving Visible at its true default keeps the
            // engine panel's own setting.
            this.TeePanel.Visible = (bool)e.NewValue;
        }

        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);

            if (e.Property == (DependencyProperty)Shape.FillProperty)
            {
                TeePanel.Brush = TransFormBruchTeePen.Transform(e.NewValue as Brush, TeePanel.Chart);
            }
            else if (e.Property == (DependencyProperty)Shape.StrokeProperty)
            {
                // Stroke thickness, caps and dashes are read at this moment, so they must be set
                // before Stroke to reach the engine pen.
                TeePanel.Pen = TransFormBruchTeePen.Transform(TransformPen(e), TeePanel.Chart);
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
        /// <summary>
        /// Created by the initializer when the wrapper is constructed, before any markup values
        /// arrive, so every handler above finds a panel to write to.
        /// </summary>
        internal Steema.TeeChart.Panel TeePanel { get; set; } = new Steema.TeeChart.Panel();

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
