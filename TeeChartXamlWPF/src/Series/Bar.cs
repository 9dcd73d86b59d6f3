/*
 * Declares a bar series in markup and forwards its look to the engine Bar that CreateSeries
 * supplies. BarStyle and BarRound are dependency properties whose static callbacks cast
 * Chart to the engine Bar and set the matching value. BarRound also invalidates the series
 * so the new rounding redraws. As a Shape the element also takes Fill and Stroke, which
 * OnPropertyChanged converts into the series brush and the bar outline pen.
 */
using System.ComponentModel;
using System.Security.Cryptography;
using System.Windows.Media;
using System.Windows.Shapes;

namespace TeeChart.Xaml.WPF.Series
{
	/// <summary>
	/// Represents a chart series of Bar style. 
	/// </summary>
	public class Bar : Series
	{
		/// <summary>
		/// Identifies the BarStyle dependency property.
		/// </summary>
		public static readonly System.Windows.DependencyProperty BarStyleProperty
			= System.Windows.DependencyProperty.Register("BarStyle", typeof(Steema.TeeChart.Styles.BarStyles), typeof(Bar),
				new System.Windows.PropertyMetadata (Steema.TeeChart.Styles.BarStyles.Rectangle, OnBarStyleChanged));

		/// <summary>
		/// The cast assumes Chart is the engine Bar returned by CreateSeries; any other
		/// series type throws InvalidCastException. Unlike BarRound, this path does not invalidate
		/// the series.
		/// </summary>
		static void OnBarStyleChanged (System.Windows.DependencyObject _, System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			((Steema.TeeChart.Styles.Bar)((Bar)_).Chart).BarStyle=(Steema.TeeChart.Styles.BarStyles)eventArgs.NewValue;
		}

		/// <summary>
		/// Gets or sets the BarStyle for Chart serie.
		/// </summary>
		[Category("Appearance")]
		public Steema.TeeChart.Styles.BarStyles BarStyle
		{
			get
			{
				return (Steema.TeeChart.Styles.BarStyles)GetValue(BarStyleProperty);
			}

			set
			{
				SetValue(BarStyleProperty, value);
			}
		}

		/// <summary>
		/// Identifies the BarRound dependency property.
		/// </summary>
		public static readonly System.Windows.DependencyProperty BarRoundProperty
			= System.Windows.DependencyProperty.Register("BarRound", typeof(Steema.TeeChart.Styles.BarRounding), typeof(Bar),
				new System.Windows.PropertyMetadata(Steema.TeeChart.Styles.BarRounding.Both, OnBarRoundChanged));

		static void OnBarRoundChanged (System.Windows.DependencyObject _, System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			// Both casts reach the same Chart object, so the Invalidate on bar applies to
			// the series just updated and asks for a redraw with the new rounding.
			var bar=(Steema.TeeChart.Styles.Bar)((Bar)_).Chart;
			((Steema.TeeChart.Styles.Bar)((Bar)_).Chart).BarRound=(Steema.TeeChart.Styles.BarRounding)eventArgs.NewValue;

			bar.Invalidate();
		}

		/// <summary>
		/// Gets or sets the BarRound for Chart serie.
		/// </summary>
		[Category("Appearance")]
		public Steema.TeeChart.Styles.BarRounding BarRound
		{
			get
			{
				return (Steema.TeeChart.Styles.BarRounding)GetValue(BarRoundProperty);
			}

			set
			{
				SetValue(BarRoundProperty, value);
			}
		}

		/// <summary>
		/// Returns a rectangle geometry with no rectangle set, so the element draws no figure of
		/// its own.
		/// </summary>
		protected override Geometry DefiningGeometry { get { return new RectangleGeometry(); } }

		/// <summary>
		/// Invoked whenever the effective value of any dependency property on this System.Windows.FrameworkElement has been updated. The specific dependency property that changed is reported in the arguments parameter. Overrides DependencyObject.OnPropertyChanged(System.Windows.DependencyPropertyChangedEventArgs).
		/// </summary>
		/// <param name="e">The event data that describes the property that changed, as well as old and new values.</param>
		protected override void OnPropertyChanged(System.Windows.DependencyPropertyChangedEventArgs e)
		{
			// Base handling runs first, and only Fill and Stroke are forwarded afterwards. A later
			// StrokeThickness or dash change is therefore not sent until Stroke is set again.
			base.OnPropertyChanged(e);

			if (e.Property == Shape.FillProperty ) 
			{
				OnFillChanged (e);
			}

			else if (e.Property == Shape.StrokeProperty ) 
			{
				OnStrokeChanged (e);
			}
		}

		System.Windows.Media.Pen CreatePen (System.Windows.Media.Brush fill)
		{
			// Stroke properties are read at the moment Stroke changes. For example, with
			// StrokeThickness 2 at that time, the converted pen is built from a WPF pen 2 units
			// wide.
			return new System.Windows.Media.Pen (fill, StrokeThickness)
			{
				DashCap = this.StrokeDashCap,
				EndLineCap = this.StrokeEndLineCap,
				LineJoin = this.StrokeLineJoin,
				MiterLimit = this.StrokeMiterLimit,
				StartLineCap = this.StrokeStartLineCap,
				DashStyle = new System.Windows.Media.DashStyle (this.StrokeDashArray, this.StrokeDashOffset) 
			};
		}

		/// <summary>
		/// The outline pen is set through the CustomBar view of the series. A null or non-brush
		/// Stroke becomes a null brush through the as cast.
		/// </summary>
		void OnStrokeChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			((Steema.TeeChart.Styles.CustomBar)((Steema.TeeChart.Styles.Bar)Chart)).Pen=(Steema.TeeChart.Drawing.IChartPen)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform (CreatePen (eventArgs.NewValue as System.Windows.Media.Brush), Chart.Chart);
		}

		void OnFillChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			Chart.Brush=(Steema.TeeChart.Drawing.IChartBrush)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform (eventArgs.NewValue as System.Windows.Media.Brush, Chart.Chart);
		}

		/// <summary>
		/// Creates the underlying chart series of Bar style.
		/// </summary>
		/// <returns>A new Bar series.</returns>
		protected override Steema.TeeChart.Styles.Series CreateSeries()
		{
			return new Steema.TeeChart.Styles.Bar();
		}
	}
}
