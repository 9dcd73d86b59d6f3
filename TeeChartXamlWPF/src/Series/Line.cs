/*
 * Declares a line series in markup, backed by the engine Line that CreateSeries returns. Fill
 * changes become the series brush, and Stroke changes become the line's own pen, set through the
 * BaseLine view of the series. Both are converted against the series' chart.
 */
using System.Security.Cryptography;
using System.Windows.Media;
using System.Windows.Shapes;

namespace TeeChart.Xaml.WPF.Series
{
	/// <summary>
	/// Represents a chart series of Line style. 
	/// </summary>
	public class Line : Series
	{
		/// <summary>
		/// Gets the geometry of the shape.
		/// </summary>
		protected override Geometry DefiningGeometry { get { return new RectangleGeometry(); } }

		/// <summary>
		/// Creates the underlying chart series of Line style.
		/// </summary>
		/// <returns>A new Line series.</returns>
		protected override Steema.TeeChart.Styles.Series CreateSeries()
		{
			return new Steema.TeeChart.Styles.Line ();
		}

		/// <summary>
		/// Invoked whenever the effective value of any dependency property on this System.Windows.FrameworkElement has been updated. The specific dependency property that changed is reported in the arguments parameter. Overrides DependencyObject.OnPropertyChanged(System.Windows.DependencyPropertyChangedEventArgs).
		/// </summary>
		/// <param name="e">The event data that describes the property that changed, as well as old and new values.</param>
		protected override void OnPropertyChanged(System.Windows.DependencyPropertyChangedEventArgs e)
		{
			// Base handling runs first, and only Fill and Stroke are forwarded, so changing
			// StrokeThickness or dash settings alone leaves the engine pen as it was.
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
			// Thickness, caps, join, miter limit and dashes are captured when Stroke changes;
			// setting them afterwards does not affect the engine pen until Stroke changes again.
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
		/// Stroke maps to LinePen on the BaseLine view. The cast assumes Chart is the engine
		/// Line from CreateSeries and throws InvalidCastException otherwise.
		/// </summary>
		void OnStrokeChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			((Steema.TeeChart.Styles.BaseLine)((Steema.TeeChart.Styles.Line)Chart)).LinePen=(Steema.TeeChart.Drawing.IChartPen)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform (CreatePen (eventArgs.NewValue as System.Windows.Media.Brush), Chart.Chart);
		}

		void OnFillChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			Chart.Brush=(Steema.TeeChart.Drawing.IChartBrush)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform (eventArgs.NewValue as System.Windows.Media.Brush, Chart.Chart);
		}
	}
}
