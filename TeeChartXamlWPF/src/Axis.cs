/*
 * Lets chart axes be declared in XAML as Shape elements whose property changes are passed on to an
 * engine axis object. Each concrete wrapper picks which engine axis to build by overriding
 * CreateAxis. The abstract base constructor calls CreateAxis once and keeps the result in TeeAxis.
 * Each dependency property has a static change callback that casts the sender and calls an
 * instance method, which writes the new value to the matching TeeAxis property. Fill and Stroke
 * are handled apart in OnPropertyChanged: each brush is combined with the current stroke settings
 * into a WPF pen, which TransFormBruchTeePen turns into the axis line pen or the grid pen.
 */
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;
using Steema.TeeChart.WPF.Drawing;
using System.Windows.Controls;

namespace TeeChart.Xaml.WPF
{
    // Summary:
    //     A wrapper control class for the Steema.TeeChart.Axis left axis type.
    public class LeftAxis : Axis
    {
        // Summary:
        //     Creates the underlying left axis with default settings.
        protected override Steema.TeeChart.Axis CreateAxis()
        {
            // Uses the engine axis's parameterless constructor, unlike the other three wrappers,
            // which all pass two booleans and a null third argument.
            return new Steema.TeeChart.Axis();
        }
    }

    // Summary:
    //     A wrapper control class for the Steema.TeeChart.Axis right vertical axis
    //     type.
    public class RightAxis : Axis
    {
        // Summary:
        //     Creates the underlying right axis with default settings.
        protected override Steema.TeeChart.Axis CreateAxis()
        {
            // The three wrappers that pass arguments differ only in the two booleans: right passes
            // (false, true), top (true, true) and bottom (true, false).
            return new Steema.TeeChart.Axis(false, true, null);
        }
    }

    // Summary:
    //     A wrapper control class for the Steema.TeeChart.Axis top axis type.
    public class TopAxis : Axis
    {
        // Summary:
        //     Creates the underlying top axis with default settings.
        protected override Steema.TeeChart.Axis CreateAxis()
        {
            // Shares the true first argument with BottomAxis and the true second argument with
            // RightAxis.
            return new Steema.TeeChart.Axis(true, true, null);
        }
    }

    // Summary:
    //     A wrapper control class for the Steema.TeeChart.Axis bottom axis
    //     type.
    public class BottomAxis : Axis
    {
        // Summary:
        //     Creates the underlying bottom axis with default settings.
        protected override Steema.TeeChart.Axis CreateAxis()
        {
            // Shares the true first argument with TopAxis and differs from it only in the second
            // argument.
            return new Steema.TeeChart.Axis(true, false, null);
        }
    }

    // Summary:
    //     A wrapper control class for the Steema.TeeChart.Axis class.
    public abstract class Axis : Shape
    {
        // Summary:
        //     Gets or sets a dependency property value that indicates whether the current
        //     axis is showed.
        //
        // Returns:
        //     A new instance of the System.Windows.DependencyProperty class that describes
        //     the Visible dependency property.
        public static readonly DependencyProperty VisibleProperty = DependencyProperty.Register("Visible", typeof(bool), typeof(Axis), new PropertyMetadata(true, VisibleChanged));
        //
        // Gets or sets a dependency property value that indicates whether the current
        //     axis calculates automatically his maximum value.
        //
        // Returns:
        //     A new instance of the System.Windows.DependencyProperty class that describes
        //     the AutomaticMaximum dependency property.
        public static readonly DependencyProperty AutomaticMaximumProperty = DependencyProperty.Register("AutomaticMaximum", typeof(bool), typeof(Axis), new PropertyMetadata(true, AutomaticMaximumChanged));
        //
        // Gets or sets a dependency property value that indicates whether the current
        //     axis calculates automatically his minimum value.
        //
        // Returns:
        //     A new instance of the System.Windows.DependencyProperty class that describes
        //     the AutomaticMinimum dependency property.
        public static readonly DependencyProperty AutomaticMinimumProperty = DependencyProperty.Register("AutomaticMinimum", typeof(bool), typeof(Axis), new PropertyMetadata(true, AutomaticMinimumChanged));
        //
        // Gets or sets a dependency property value that indicates whether the current
        //     axis calculates automatically his maximum and minimum values.
        //
        // Returns:
        //     A new instance of the System.Windows.DependencyProperty class that describes
        //     the Automatic dependency property.
        public static readonly DependencyProperty AutomaticProperty = DependencyProperty.Register("Automatic", typeof(bool), typeof(Axis), new PropertyMetadata(true, AutomaticChanged));
        //
        // Gets or sets a dependency property value that indicates the maximum of the
        //     the axis
        //
        // Returns:
        //     A new instance of the System.Windows.DependencyProperty class that describes
        //     the Maximum dependency property.
        public static readonly DependencyProperty MaximumProperty = DependencyProperty.Register("Maximum", typeof(double), typeof(Axis), new PropertyMetadata(0.0, MaximumChanged));
        //
        // Gets or sets a dependency property value that indicates the minimum of the
        //     the axis
        //
        // Returns:
        //     A new instance of the System.Windows.DependencyProperty class that describes
        //     the Minimum dependency property.
        public static readonly DependencyProperty MinimumProperty = DependencyProperty.Register("Minimum", typeof(double), typeof(Axis), new PropertyMetadata(0.0, MinimumChanged));
        //
        // Gets or sets a dependency property value that indicates the label increments
        //     of the current axis.
        //
        // Returns:
        //     A new instance of the System.Windows.DependencyProperty class that describes
        //     the Increment dependency property.
        public static readonly DependencyProperty IncrementProperty = DependencyProperty.Register("Increment", typeof(double), typeof(Axis), new PropertyMetadata(0.0, IncrementChanged));
        //
        // Gets or sets a dependency property value that indicates whether the current
        //     axis will be a logarithmic axis.
        //
        // Returns:
        //     A new instance of the System.Windows.DependencyProperty class that describes
        //     the Logarithmic dependency property.
        public static readonly DependencyProperty LogarithmicProperty = DependencyProperty.Register("Logarithmic", typeof(bool), typeof(Axis), new PropertyMetadata(false, LogarithmicChanged));
        //
        // Gets or sets a dependency property value that indicates whether the size
        //     of the current axis labels is fixed.
        //
        // Returns:
        //     A new instance of the System.Windows.DependencyProperty class that describes
        //     the FixedLabelSize dependency property.
        public static readonly DependencyProperty FixedLabelSizeProperty = DependencyProperty.Register("FixedLabelSize", typeof(bool), typeof(Axis), new PropertyMetadata(false, FixedLabelSizeChanged));

        // Summary:
        //     Creates the underlying axis instance.
        protected abstract Steema.TeeChart.Axis CreateAxis();

        //
        // Summary:
        //     Initialize a new instance of the TeeChart.Xaml.WPF.Axis class with default
        //     settings.
        public Axis()
        {
            // CreateAxis is a virtual call made from the base constructor, so a derived override
            // runs before the derived constructor body and must not rely on anything that body
            // sets up. TeeAxis has to be assigned here, before any property callback can fire,
            // because every change handler below dereferences it without a check.
            TeeAxis = CreateAxis();
        }

        // Summary:
        //     Gets the underlying Steema.TeeChart.Axis instance.
        //
        // Returns:
        //     A Steema.TeeChart.Axis instance that represents the underlying axis instance.
        internal Steema.TeeChart.Axis TeeAxis { get; set; }

        /// <summary>
        /// Catches Fill and Stroke, which are inherited Shape properties with no callbacks
        /// registered here, and turns each into an engine pen. Fill feeds the axis line pen and
        /// Stroke feeds the grid pen, so on an axis the two properties set two different lines
        /// rather than a fill and an outline.
        /// </summary>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            // The base call runs first so the inherited Shape handling still applies to every
            // property, not only to the two handled below.
            base.OnPropertyChanged(e);

            // Comparing against the shared DependencyProperty identifiers picks the branch.
            // Changes to StrokeThickness, StrokeDashArray and the other stroke settings match
            // neither branch, so they reach the engine only when Fill or Stroke is set after them.
            if (e.Property == (DependencyProperty)Shape.FillProperty)
            {
                TeeAxis.AxisPen = TransFormBruchTeePen.TransformAxisLin(TransformPen(e), TeeAxis.Chart);
            }
            else if (e.Property == (DependencyProperty)Shape.StrokeProperty)
            {
                // Stroke's brush is styled the same way but goes through TransformGrid, so it
                // replaces the whole grid pen object rather than altering the existing one.
                TeeAxis.Grid = TransFormBruchTeePen.TransformGrid(TransformPen(e), TeeAxis.Chart);
            }
        }

        /// <summary>
        /// Builds a WPF pen from the changed brush plus the element's current stroke settings. It
        /// reads e.NewValue rather than the Fill or Stroke property, so the same method serves both
        /// branches.
        /// </summary>
        private Pen TransformPen(DependencyPropertyChangedEventArgs e)
        {
            // The as cast yields null instead of throwing when the property is cleared, and that
            // null brush is passed on into the pen.
            var brush = e.NewValue as Brush;
            // Each pen setting mirrors the Shape property with the same role, so a dashed line
            // declared in markup carries its dash array, offset and caps into the engine pen.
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

        //
        // Summary:
        //     Gets or sets a Boolean value that indicates whether the axis is shown in
        //     the chart (true) or not (false). (Default: true).
        //
        // Returns:
        //     A Boolean value indicating whether the axis is shown in the chart (true)
        //     or not (false).
        public bool Visible
        {
            // The CLR wrapper only reads and writes the dependency property. XAML and bindings can
            // set the value without going through it, which is why forwarding to the engine lives
            // in VisibleChanged and not in this setter.
            get
            {
                return (bool)GetValue(VisibleProperty);
            }
            set
            {
                SetValue(VisibleProperty, value);
            }
        }

        /// <summary>
        /// WPF calls this callback only when the effective value actually changes. The default of
        /// true is therefore never pushed to TeeAxis, and the engine axis keeps its own initial
        /// visibility until markup sets false.
        /// </summary>
        private static void VisibleChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Axis)sender).Visible_Change(e);
        }
        private void Visible_Change(DependencyPropertyChangedEventArgs e)
        {
            // The unboxing cast matches the bool type the property was registered with, and WPF
            // rejects values of any other type before the callback runs.
            this.TeeAxis.Visible = (bool)e.NewValue;
        }
        //
        // Summary:
        //     Gets or sets a Boolean value that indicates whether the axis calculates
        //     automatically its maximum value (true) or not (false). (Default: true)
        //
        // Returns:
        //     A Boolean value indicating whether the axis calculates automatically its
        //     maximum value (true) or not (false).
        public bool AutomaticMaximum
        {
            get
            {
                return (bool)GetValue(AutomaticMaximumProperty);
            }
            set
            {
                SetValue(AutomaticMaximumProperty, value);
            }
        }
        /// <summary>
        /// Automatic, AutomaticMaximum and AutomaticMinimum are three separate dependency
        /// properties with separate callbacks. None of them updates the others on the wrapper side,
        /// so reading AutomaticMaximum after setting Automatic returns the wrapper's own stored
        /// value, not the engine's.
        /// </summary>
        private static void AutomaticMaximumChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Axis)sender).AutomaticMaximum_Change(e);
        }
        private void AutomaticMaximum_Change(DependencyPropertyChangedEventArgs e)
        {
            // Writes only the engine's maximum flag; the wrapper's Automatic value is left as it
            // was.
            this.TeeAxis.AutomaticMaximum = (bool)e.NewValue;
        }

        //
        // Summary:
        //     Gets or sets a Boolean value that indicates whether the axis calculates
        //     automatically its minimum value (true) or not (false). (Default: true)
        //
        // Returns:
        //     A Boolean value indicating whether the axis calculates automatically its
        //     minimum value (true) or not (false).
        public bool AutomaticMinimum
        {
            get
            {
                return (bool)GetValue(AutomaticMinimumProperty);
            }
            set
            {
                SetValue(AutomaticMinimumProperty, value);
            }
        }
        private static void AutomaticMinimumChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Axis)sender).AutomaticMinimum_Change(e);
        }
        private void AutomaticMinimum_Change(DependencyPropertyChangedEventArgs e)
        {
            // Writes only the engine's minimum flag, mirroring AutomaticMaximum_Change.
            this.TeeAxis.AutomaticMinimum = (bool)e.NewValue;
        }
        //
        // Summary:
        //     Gets or sets a Boolean value that indicates whether the axis calculates
        //     automatically its maximum and minimum values (true) or not (false). (Default:
        //     true)
        //
        // Returns:
        //     A Boolean value indicating whether the axis calculates automatically its
        //     maximum and minimum values (true) or not (false).
        public bool Automatic
        {
            get
            {
                return (bool)GetValue(AutomaticProperty);
            }
            set
            {
                SetValue(AutomaticProperty, value);
            }
        }
        private static void AutomaticChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Axis)sender).Automatic_Change(e);
        }
        private void Automatic_Change(DependencyPropertyChangedEventArgs e)
        {
            // Writes only the engine's combined flag; the wrapper's AutomaticMaximum and
            // AutomaticMinimum values stay as they were.
            this.TeeAxis.Automatic = (bool)e.NewValue;
        }
        // Summary:
        //     Gets or sets a double value that indicates the maximum of the axis.
        //
        // Returns:
        //     A double value that indicates the maximum of the axis.
        public double Maximum
        {
            get
            {
                return (double)GetValue(MaximumProperty);
            }
            set
            {
                SetValue(MaximumProperty, value);
            }
        }
        /// <summary>
        /// The 0.0 default is never forwarded, because the callback fires only on change. A Maximum
        /// of 0 written in markup therefore leaves the engine's own maximum untouched.
        /// </summary>
        private static void MaximumChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Axis)sender).Maximum_Change(e);
        }
        private void Maximum_Change(DependencyPropertyChangedEventArgs e)
        {
            // Passes the value through as is. The wrapper neither compares it with Minimum nor
            // changes any Automatic flag, so turning off automatic scaling is left to those
            // properties.
            this.TeeAxis.Maximum = (double)e.NewValue;
        }
        //
        // Summary:
        //     Gets or sets a double value that indicates the minimum of the axis.
        //
        // Returns:
        //     A double value that indicates the minimum of the axis.
        public double Minimum
        {
            get
            {
                return (double)GetValue(MinimumProperty);
            }
            set
            {
                SetValue(MinimumProperty, value);
            }
        }
        private static void MinimumChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Axis)sender).Minimum_Change(e);
        }
        private void Minimum_Change(DependencyPropertyChangedEventArgs e)
        {
            // Same pass-through as Maximum, with no ordering check against Maximum and no change
            // to the Automatic flags; a markup Minimum of 0 is likewise not forwarded.
            this.TeeAxis.Minimum = (double)e.NewValue;
        }
        //
        // Summary:
        //     Gets or sets the amount between two consecutive values for the axis labels.
        //
        // Returns:
        //     A double value that represents the label increment for the axis.
        public double Increment
        {
            get
            {
                return (double)GetValue(IncrementProperty);
            }
            set
            {
                SetValue(IncrementProperty, value);
            }
        }
        private static void IncrementChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Axis)sender).Increment_Change(e);
        }
        private void Increment_Change(DependencyPropertyChangedEventArgs e)
        {
            // As with Maximum, the 0.0 default is not forwarded, and any other value, negative
            // ones included, reaches the engine unchanged.
            this.TeeAxis.Increment = (double)e.NewValue;
        }
        //
        // Summary:
        //     Gets or sets a value that indicates whether the current axis is logarithmic
        //     (true) or not (false). (Default: false)
        //
        // Returns:
        //     A Boolean value that indicates whether the current axis is logarithmic (true)
        //     or not (false).
        public bool Logarithmic
        {
            get
            {
                return (bool)GetValue(LogarithmicProperty);
            }
            set
            {
                SetValue(LogarithmicProperty, value);
            }
        }
        private static void LogarithmicChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Axis)sender).Logarithmic_Change(e);
        }
        private void Logarithmic_Change(DependencyPropertyChangedEventArgs e)
        {
            // False is both the registered default and the wrapper's starting value, so only a
            // switch to true, or a later switch back, reaches the engine.
            this.TeeAxis.Logarithmic = (bool)e.NewValue;
        }
        // Summary:
        //     Gets or sets a value that indicates whether the size of the axis labels
        //     is fixed (true) or not (false). (Default: false)
        //
        // Returns:
        //     A Boolean value that indicates whether the labels size of the current axis
        //     is fixed (true) or not (false).
        public bool FixedLabelSize
        {
            get
            {
                return (bool)GetValue(FixedLabelSizeProperty);
            }
            set
            {
                SetValue(FixedLabelSizeProperty, value);
            }
        }
        /// <summary>
        /// Returns a new RectangleGeometry with no rectangle on every call. The wrapper therefore
        /// draws nothing itself, and its Fill and Stroke act only as styling inputs for the engine.
        /// </summary>
        protected override System.Windows.Media.Geometry DefiningGeometry
        {
            get
            {
                var geomettry = new RectangleGeometry();

                return geomettry;
            }
        }
        private static void FixedLabelSizeChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            ((Axis)sender).FixedLabelSize_Change(e);
        }
        private void FixedLabelSize_Change(DependencyPropertyChangedEventArgs e)
        {
            // The false default is not forwarded, so only a change to true, or back after that,
            // updates the engine axis.
            this.TeeAxis.FixedLabelSize = (bool)e.NewValue;
        }
    }
}
