/*
 * Wraps the engine's scroll settings in a freezable markup object. Allow, InsideBounds and
 * MouseButton are dependency properties. Each static callback casts the sender to Scroll, and its
 * instance handler copies the new value into the held engine Scroll. Values equal to the defaults
 * (Both, false, Right) are never forwarded, because WPF raises change callbacks only when the
 * effective value changes, so the engine object keeps its own initial settings for them.
 */
using System;
using System.Windows.Media;

namespace TeeChart.Xaml.WPF
{
	/// <summary>
	/// Manages the scroll in chart.
	/// </summary>
	public class Scroll : System.Windows.Freezable
	{
		/// <summary>
		/// Each Scroll starts with its own engine object. The ChartScroll setter swaps that object
		/// without copying the current values across.
		/// </summary>
		Steema.TeeChart.Scroll scroll=new Steema.TeeChart.Scroll();

		internal Steema.TeeChart.Scroll ChartScroll
		{
			get
			{
				return scroll;
			}

			set
			{
				scroll=value;
			}
		}

		/// <summary>
		/// Identifies the Allow dependency property.
		/// </summary>
        public static readonly System.Windows.DependencyProperty AllowProperty
			= System.Windows.DependencyProperty.Register("Allow", typeof(Steema.TeeChart.ScrollModes), typeof(Scroll),
				new System.Windows.PropertyMetadata (Steema.TeeChart.ScrollModes.Both, OnAllowChanged));

		/// <summary>
		/// Gets or sets the mode for scroll.
		/// </summary>
		public Steema.TeeChart.ScrollModes Allow
		{
			get
			{
				return (Steema.TeeChart.ScrollModes)GetValue(AllowProperty);
			}

			set
			{
				SetValue(AllowProperty, value);
			}
		}

		static void OnAllowChanged (System.Windows.DependencyObject _, System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			((Scroll)_).OnAllowChanged (eventArgs);
		}

        void OnAllowChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			this.ChartScroll.Allow=(Steema.TeeChart.ScrollModes)eventArgs.NewValue;
		}

		/// <summary>
		/// Identifies the InsideBounds dependency property.
		/// </summary>
        public static readonly System.Windows.DependencyProperty InsideBoundsProperty
			= System.Windows.DependencyProperty.Register("InsideBounds", typeof(bool), typeof(Scroll),
				new System.Windows.PropertyMetadata(false, OnInsideBoundsChanged));

		/// <summary>
		/// Gets or sets the InsideBounds setting of the scroll.
		/// </summary>
		public bool InsideBounds
		{
			get
			{
				return (bool)GetValue(InsideBoundsProperty);
			}

			set
			{
				SetValue(InsideBoundsProperty, value);
			}
		}

		static void OnInsideBoundsChanged (System.Windows.DependencyObject _, System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			((Scroll)_).OnInsideBoundsChanged (eventArgs);
		}

		void OnInsideBoundsChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			// InsideBounds defaults to false, so only a change to true, or a later change back,
			// reaches the engine here.
			this.ChartScroll.InsideBounds=(bool)eventArgs.NewValue;
		}

		/// <summary>
		/// Identifies the MouseButton dependency property.
		/// </summary>
        public static readonly System.Windows.DependencyProperty MouseButtonProperty
			= System.Windows.DependencyProperty.Register("MouseButton", typeof(Steema.TeeChart.Drawing.MouseButtons), typeof(Scroll),
				new System.Windows.PropertyMetadata(Steema.TeeChart.Drawing.MouseButtons.Right, OnMouseButtonChanged));

		/// <summary>
		/// Gets or sets the MouseButton associated with the Chart.Scroll component.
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
			((Scroll)_).OnMouseButtonChanged (eventArgs);
		}

        void OnMouseButtonChanged (System.Windows.DependencyPropertyChangedEventArgs eventArgs)
		{
			// MouseButton defaults to Right here while Zoom defaults to Left, so by default the
			// two respond to different buttons unless markup changes either.
			this.ChartScroll.MouseButton=(Steema.TeeChart.Drawing.MouseButtons)eventArgs.NewValue;
		}

		/// <summary>
		/// When implemented in a derived class, returns a new instance of the derived class. Freezable subclasses must return an instance by using this method.
		/// </summary>
		/// <returns>When implemented in a derived class, a freezable object.</returns>
		protected override System.Windows.Freezable CreateInstanceCore()
		{
			// Clones made through Freezable get a new Scroll, with a new engine object from the
			// field initializer, rather than sharing this one.
			return new Scroll();
		}
	}
}
