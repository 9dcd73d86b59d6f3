/*
 * Exposes the engine's zoom settings as a markup element derived from Shape, so the zoom
 * rectangle's outline and fill can be given with the usual Stroke and Fill attributes. MouseButton
 * and Direction are dependency properties whose change callbacks copy the value into the held
 * engine Zoom. Fill and Stroke are caught in OnPropertyChanged and converted into engine brush and
 * pen objects, tied to the zoom's chart.
 */
using System.Windows.Media;
using System.Windows.Shapes;

namespace TeeChart.Xaml.WPF
{
	/// <summary>
	/// Manages the chart's zoom.
	/// </summary>
	public class Zoom : Shape
	{
		/// <summary>
		/// Identifies the MouseButton dependency property.
		/// </summary>
		public static readonly System.Windows.DependencyProperty MouseButtonProperty
			= System.Windows.DependencyProperty.Register("MouseButton", typeof(Steema.TeeChart.Drawing.MouseButtons), typeof(Zoom),
				new System.Windows.PropertyMetadata(Steema.TeeChart.Drawing.MouseButtons.Left, OnMouseButtonChanged));

		/// <summary>
		/// The engine object that all changes are written to; replacing it through ChartZoom does
		/// not replay earlier values.
		/// </summary>
		Steema.TeeChart.Zoom zoom=new Steema.TeeChart.Zoom();

		internal Steema.TeeChart.Zoom ChartZoom
		{
			get
			{
				return zoom;
			}

			set
			{
				zoom=value;
			}
		}

		/// <summary>
		/// Returns a rectangle geometry with no rectangle set, so the element carries settings and
		/// draws no figure of its own.
		/// </summary>
		protected override System.Windows.Media.Geometry DefiningGeometry { get { return new RectangleGeometry(); } }

		/// <summary>
		/// Gets or sets the MouseButton associated with the Chart.Zoom component.
		/// </summary>
		public Steema.TeeChart.Drawing.MouseButtons MouseButton
		{
			get
			{
				return (Steema.TeeChart.Drawing.MouseButtons)GetValue(MouseButtonProperty);
			}

			set
			{
				SetValue(MouseButtonProperty, value);
			}
		}

		static void OnMouseButtonChanged (System.Windows.DependencyObject _, System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			((Zoom)_).OnMouseButtonChanged (eventArgs);
		}

		void OnMouseButtonChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			this.ChartZoom.MouseButton=(Steema.TeeChart.Drawing.MouseButtons)eventArgs.NewValue;
		}

		/// <summary>
		/// Identifies the Direction dependency property.
		/// </summary>
		public static readonly System.Windows.DependencyProperty DirectionProperty
			= System.Windows.DependencyProperty.Register("Direction", typeof(Steema.TeeChart.ZoomDirections), typeof(Zoom),
				new System.Windows.PropertyMetadata(Steema.TeeChart.ZoomDirections.Both, OnDirectionChanged));

		/// <summary>
		/// Gets or sets the Direction associated with the Chart.Zoom component.
		/// </summary>
		public Steema.TeeChart.ZoomDirections Direction
		{
			get
			{
				return (Steema.TeeChart.ZoomDirections)GetValue(DirectionProperty);
			}

			set
			{
				SetValue(DirectionProperty, value);
			}
		}

		/// <summary>
		/// Direction changes are routed to the public OnZoomChanged, which writes only the
		/// direction.
		/// </summary>
		static void OnDirectionChanged (System.Windows.DependencyObject _, System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			((Zoom)_).OnZoomChanged (eventArgs);
		}

		public void OnZoomChanged (System.Windows.DependencyPropertyChangedEventArgs e)
		{
			this.ChartZoom.Direction=(Steema.TeeChart.ZoomDirections)e.NewValue;
		}

		protected override void OnPropertyChanged(System.Windows.DependencyPropertyChangedEventArgs e)
		{
			// The base call runs first, so normal Shape handling still happens. Only Fill and
			// Stroke are forwarded, so later changes to StrokeThickness or dash settings don't
			// reach the engine until Stroke is set again.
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
			// The pen takes StrokeThickness, caps, join, miter limit and dash settings as they
			// stand when Stroke changes. For example, if Stroke is applied before StrokeThickness,
			// the pen uses the thickness in effect at that moment.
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

		void OnStrokeChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			// A cleared or non-brush Stroke becomes a null brush through the as cast, and that
			// null is still passed into the pen.
			this.ChartZoom.Pen = (Steema.TeeChart.Drawing.IChartPen)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform (this.CreatePen (eventArgs.NewValue as System.Windows.Media.Brush), this.ChartZoom.Chart);
		}

		void OnFillChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			this.ChartZoom.Brush=(Steema.TeeChart.Drawing.IChartBrush)Steema.TeeChart.WPF.Drawing.TransFormBruchTeePen.Transform (eventArgs.NewValue as System.Windows.Media.Brush, this.ChartZoom.Chart);
		}

	}
}
