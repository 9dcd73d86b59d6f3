/*
 * Declares a pie series in markup, backed by the engine Pie that CreateSeries returns. Fill
 * changes become the series brush and Stroke changes become the pie's Pen, each converted against
 * the series' chart, with the same routing as the bar and line elements.
 */
using System.Security.Cryptography;
using System.Windows.Media;
using System.Windows.Shapes;

namespace TeeChart.Xaml.WPF.Series
{
	/// <summary>
	/// Represents a chart series of Pie style. 
	/// </summary>
	public class Pie : Series
	{
		/// <summary>
		/// Gets the geometry of the shape.
		/// </summary>
		protected override Geometry DefiningGeometry { get { return new RectangleGeometry(); } }

		/// <summary>
		/// Creates the underlying chart series of Pie style.
		/// </summary>
		/// <returns>A new Pie series.</returns>
		protected override Steema.TeeChart.Styles.Series CreateSeries()
		{
			return new Steema.TeeChart.Styles.Pie ();
		}

		/// <summary>
		/// Invoked whenever the effective value of any dependency property on this System.Windows.FrameworkElement has been updated. The specific dependency property that changed is reported in the arguments parameter. Overrides DependencyObject.OnPropertyChanged(System.Windows.DependencyPropertyChangedEventArgs).
		/// </summary>
		/// <param name="e">The event data that describes the property that changed, as well as old and new values.</param>
		protected override void OnPropertyChanged(System.Windows.DependencyPropertyChangedEventArgs e)
		{
			// Only Fill and Stroke are forwarded after the base handling, so stroke thickness or
			// dash edits alone don't reach the engine pen.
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
			// Builds the pen from the Stroke brush plus the element's current stroke settings; a
			// null brush from a cleared Stroke is passed on as is.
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
		/// The cast assumes Chart is the engine Pie from CreateSeries; any other series type
		/// throws InvalidCastException here.
		/// </summary>
		void OnStrokeChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			((Steema.TeeChart.Styles.Pie)Chart).Pen=(Steema.TeeChart.Drawing.IChartPen)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform (CreatePen (eventArgs.NewValue as System.Windows.Media.Brush), Chart.Chart);
		}

		void OnFillChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			Chart.Brush=(Steema.TeeChart.Drawing.IChartBrush)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform (eventArgs.NewValue as System.Windows.Media.Brush, Chart.Chart);
		}
	}
}
