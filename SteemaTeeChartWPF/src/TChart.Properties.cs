/*
 * Wraps a chart engine in a WPF control: the constructor first registers the WPF drawing types and
 * text defaults, then builds the Chart and ties it to this control. Most public properties forward
 * straight to the wrapped chart. Mouse moves and releases are turned into the chart's own event
 * arguments and passed on together with the current modifier key. The Export and Import helpers
 * are created lazily on first access.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using Steema.TeeChart;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Styles;
using Steema.TeeChart.Animations;
using Steema.TeeChart.Import;
using Steema.TeeChart.Tools;


namespace Steema.TeeChart.WPF
{
	/// <summary>
	/// TeeChart for WPF. Allows viewing, printing and exporting charts defined ".tee" streamed files.
	/// </summary>
	public partial class TChart : Control, IChart, IControl
	{
		private bool AlwaysFalse()
		{
			return false;
		}

		/// <summary>
		/// Order matters here: the static drawing types and defaults are set before the Chart is
		/// constructed, and InitializeChart needs the chart field to be assigned.
		/// </summary>
		public TChart()
		{
			Prepare();

			// These registrations write static members of TeeBase, Texts and Utils, so every chart
			// created later in the process sees the same values.
			InitializeConfig();

			#region Add Chart
			chart = new Chart(this, new TeeFileLicenseProvider());
			#endregion

			// Sets up graphics, export, import, the highlight canvas and the zoom adorner on the
			// newly created chart.
			InitializeChart();

			// The clock is started only when frame-per-second calculation is switched on in Utils.
			if (Utils.CalcFramesPerSecond)
				Utils.Clock.Start();
		}

		private void InitializeConfig()
		{
			#region Initialize Config
			Steema.TeeChart.Drawing.TeeBase.ChartGradientType = typeof(Drawing.Gradient);
			Steema.TeeChart.Drawing.TeeBase.ChartPenType = typeof(Drawing.ChartPen);
			Steema.TeeChart.Drawing.TeeBase.ChartToolTipType = typeof(ChartToolTip);
			Steema.TeeChart.Drawing.TeeBase.ChartFontType = typeof(Drawing.ChartFont);
			Steema.TeeChart.Drawing.TeeBase.ChartBrushType = typeof(Drawing.ChartBrush);
			Steema.TeeChart.Drawing.TeeBase.ChartImageType = typeof(Drawing.TImage);

			Steema.TeeChart.Drawing.TeeBase.GridPenType = typeof(Drawing.GridPen);
			Steema.TeeChart.Drawing.TeeBase.AxisLinePenType = typeof(Drawing.AxisLinePen);
			Steema.TeeChart.Drawing.TeeBase.TicksPenType = typeof(Drawing.TicksPen);

			// The default font name and size are filled in only when they are null or empty, so a
			// value set before the first control is created is kept.
			if (Texts.DefaultFontName == null || Texts.DefaultFontName == "")
				Texts.DefaultFontName = "Arial Unicode MS";

			if (Texts.DefaultFontSize == null || Texts.DefaultFontSize == "")
				Texts.DefaultFontSize = "9";

			Utils.Name = "WPF";
			#endregion
		}

		/// <summary>
		/// Relies on chart being non-null, so it must run after the constructor assigns it.
		/// </summary>
		private void InitializeChart()
		{
			chart.Graphics3D = new Drawing.Graphics3DWPF(chart);
			// Parent has to be assigned before the DoSetControlStyle call below, because that call
			// is made through chart.Parent.
			chart.Parent = this;

			#region Export
			// Export here is this class's property, so this first access also creates the Exports
			// instance for this control.
			Export.SetNewReference(this);
			#endregion

			// Import is the property too: its first access builds Imports from Chart, and then the
			// same chart is passed to it explicitly.
			Import.SetChart(chart);

			chart.Parent.DoSetControlStyle();

			#region Highlight
			canvas = new Canvas();
			#endregion

			// Lets the control take keyboard focus. The WPF Control default would otherwise leave
			// this unset.
			Focusable = true;

			#region Zoom
			// The Zoom property returns chart.Zoom, so the adorner starts with the chart's current
			// zoom object.
			zoomAdorner = new ZoomAdorner(this, Zoom);
			#endregion
		}

		#region Chart
		/// <summary>
		/// Defines the Chart component to display on a TChart.
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		Description("Defines the Chart component to display on a TChart.")]
		public Chart Chart
		{
			get
			{
				return chart;
			}
			// Goes through the IChart.SetChart implementation rather than assigning the field
			// directly.
			set
			{
				((IChart)this).SetChart(value);
			}
		}
		#endregion

		#region Panel
		/// <summary>
		/// Background visible attributes.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Background visible attributes.")]
		public Panel Panel
		{
			get
			{
				return chart.Panel;
			}
			set
			{
				chart.Panel = value;
			}
		}
		#endregion

		#region Page
		/// <summary>
		/// Accesses multiple page characteristics of the Chart.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Accesses multiple page characteristics of the Chart.")]
		public Page Page
		{
			get
			{
				return chart.Page;
			}
		}
		#endregion

		#region Legend
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Legend Legend
		{
			get
			{
				return chart.Legend;
			}
			set
			{
				chart.Legend = value;
			}
		}
		#endregion

		#region Header
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Localizable(true), Category("Titles"),
		Description("Defines Text shown at top of the Chart.")]
		public Header Header
		{
			get
			{
				return chart.Header;
			}
			set
			{
				chart.Header = value;
			}
		}
		#endregion

		#region SubHeader
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Localizable(true), Category("Titles"),
		Description("Defines Text shown directly below Header.")]
		public Header SubHeader
		{
			get
			{
				return chart.SubHeader;
			}
		}

		#endregion

		#region Footer
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Localizable(true), Category("Titles"),
		Description("Defines Text shown at the bottom of the Chart.")]
		public Footer Footer
		{
			get
			{
				return chart.Footer;
			}
		}
		#endregion

		#region CurrentTheme
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DefaultValue(typeof(ThemeType), "None"),
		Description("Name of current active Chart Theme.")]
		public ThemeType CurrentTheme
		{

			get
			{
				return Chart.CurrentTheme;
			}

			set
			{
				// SetTheme runs only when the value differs from the current theme, so setting the
				// same theme again does not reapply it. CurrentTheme is still assigned in both
				// cases.
				if (value != Chart.CurrentTheme)
					Chart.SetTheme(value);

				Chart.CurrentTheme = value;
			}
		}
		#endregion

		#region Zoom
		/// <summary>
		/// Accesses the Zoom characteristics of the Chart.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Accesses the Zoom characteristics of the Chart.")]
		public Zoom Zoom
		{
			get
			{
				return chart.Zoom;
			}
			set
			{
				// The new Zoom is also handed to the zoom adorner, so the chart and the adorner keep
				// referring to the same zoom object.
				chart.Zoom = value;
				zoomAdorner.Zoom = value;
			}
		}
		#endregion

		#region Panning
		/// <summary>
		/// Accesses Panning characteristics.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Accesses Panning characteristics.")]
		public Scroll Panning
		{
			get
			{
				return chart.Panning;
			}
			set
			{
				chart.Panning = value;
			}
		}
		#endregion

		#region SubFooter
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Localizable(true), Category("Titles"),
		Description("Defines Text shown directly above Footer.")]
		public Footer SubFooter
		{
			get
			{
				return chart.SubFooter;
			}
		}
		#endregion

		#region Aspect
		/// <summary>
		/// 3D view parameters.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("3D view parameters.")]
		public Steema.TeeChart.Drawing.Aspect Aspect
		{
			get
			{
				return chart.Aspect;
			}
			set
			{
				chart.Aspect = value;
			}
		}
		#endregion

		#region Series
		/// <summary>
		/// Collection of Series contained in this Chart.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Collection of Series contained in this Chart.")]
		public SeriesCollection Series
		{
			get
			{
				return chart.Series;
			}
		}
		#endregion

		#region Tools
		/// <summary>
		/// Collection of Tool components contained in this Chart.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Collection of Tool components contained in this Chart.")]
		public ToolsCollection Tools
		{
			get
			{
				return chart.Tools;
			}
		}
		#endregion

		#region Animations
		/// <summary>
		/// Collection of Animation components contained in this Chart.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Collection of Animation components contained in this Chart.")]
		public AnimationsCollection Animations
		{
			get
			{
				return chart.Animations;
			}
		}
		#endregion

		#region Walls
		/// <summary>
		/// Accesses wall characteristics of the Chart.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Accesses wall characteristics of the Chart.")]
		public Walls Walls
		{
			get
			{
				return chart.Walls;
			}
		}
		#endregion

		#region Axes
		/// <summary>
		/// Collection of predefined and custom axis objects.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Collection of predefined and custom axis objects.")]
		public Axes Axes
		{
			get
			{
				return chart.Axes;
			}
		}
		#endregion


		#region Export
		/// <summary>
		/// Accesses Chart export properties and methods.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Accesses Chart export properties and methods.")]
		public Steema.TeeChart.WPF.Export.Exports Export
		{
			get
			{
				// Created on first read and reused after that. Note that InitializeChart already
				// triggers this during construction.
				if (export == null)
					export = new Steema.TeeChart.WPF.Export.Exports(this);

				return export;
			}
		}
		#endregion

		#region Import
		/// <summary>
		/// Accesses Chart import properties and methods.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Accesses Chart import properties and methods.")]
		public Imports Import
		{
			get
			{
				// Built around the Chart property, so it is bound to whichever chart exists at the
				// moment of first access.
				if (import == null)
					import = new Imports(Chart);

				return import;
			}
		}
		#endregion

		/// <summary>
		/// Retrieves a single series from the collection.
		/// </summary>
		/// <param name="index">Index value.</param>
		/// <returns>The Series associated with Index parameter.</returns>
		public Steema.TeeChart.Styles.Series this[int index]
		{
			// Forwards directly to chart.Series, so index range checks are whatever that
			// collection does.
			get
			{
				return chart.Series[index];
			}
			set
			{
				chart.Series[index] = value;
			}
		}

		#region Overrided MouseMove
		/// <summary>
		/// Reports only one button, by priority Left, Right, Middle, XButton1, XButton2. For
		/// example, holding Left and Right together gives Left. If nothing is pressed the result is
		/// None. The click count is fixed at 1, and the delta is 0.
		/// </summary>
		private Steema.TeeChart.Drawing.MouseEventArgs CreateMouseEventArgs(System.Windows.Input.MouseEventArgs args, IInputElement relativeTo)
		{
			MouseButtons button = MouseButtons.None;


			if (args.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
				button = MouseButtons.Left;
			else if (args.RightButton == System.Windows.Input.MouseButtonState.Pressed)
				button = MouseButtons.Right;


			else if (args.MiddleButton == System.Windows.Input.MouseButtonState.Pressed)
				button = MouseButtons.Middle;

			else if (args.XButton1 == System.Windows.Input.MouseButtonState.Pressed)
			{
				if (button == MouseButtons.None)
					button = MouseButtons.XButton1;
			}
			else if (args.XButton2 == System.Windows.Input.MouseButtonState.Pressed)
			{
				if (button == MouseButtons.None)
					button = MouseButtons.XButton2;
			}


			System.Windows.Point point = args.GetPosition(relativeTo);

			// Coordinates are rounded to whole pixels relative to relativeTo. For example, (10.6,
			// 3.2) becomes (11, 3), assuming Utils.Round rounds to nearest.
			return new Steema.TeeChart.Drawing.MouseEventArgs(button, 1, Utils.Round(point.X), Utils.Round(point.Y), 0);
		}

		[System.Security.SecuritySafeCritical]
		protected override void OnMouseMove(System.Windows.Input.MouseEventArgs e)
		{
			// Cleared before each move so that a cancel left over from an earlier event does not
			// carry into this one.
			chart.CancelMouse = false;

			System.Windows.Input.Cursor cursor = Cursor;
			// A null control cursor maps to the default drawing cursor. Otherwise the WPF cursor
			// is rebuilt from its ToString text.
			Steema.TeeChart.Drawing.Cursor drawingCursor = cursor == null ? Steema.TeeChart.Drawing.Cursors.Default : new Steema.TeeChart.Drawing.Cursor(Cursor.ToString());

			// drawingCursor is passed by ref both here and in DoMouseMove, so listeners and the
			// chart can each change the cursor. The later call sees the earlier one's change.
			chart.BroadcastMouseEvent(MouseEventKinds.Move, CreateMouseEventArgs(e, this), ConvertModifierKeys(System.Windows.Input.Keyboard.Modifiers), ref drawingCursor);

			System.Windows.Point point = e.GetPosition(this);

			// The position is read again relative to this control, using the same rounding as the
			// event arguments.
			chart.DoMouseMove(Utils.Round(point.X), Utils.Round(point.Y), ref drawingCursor);

			// Whatever cursor type the chart settled on becomes the control's WPF cursor.
			Cursor = UtilsWPF.GetCursor(drawingCursor.CursorType);


			base.OnMouseMove(e);
		}
		#endregion

		#region Keyboard
		/// <summary>
		/// Matches exact values only. ModifierKeys is a flags enum, so a combination such as
		/// Control plus Shift matches no case and returns None.
		/// </summary>
		private Steema.TeeChart.Drawing.Keys ConvertModifierKeys(System.Windows.Input.ModifierKeys modifiers)
		{
			Steema.TeeChart.Drawing.Keys result = Keys.None;

			switch (modifiers)
			{
				case System.Windows.Input.ModifierKeys.Alt:
					result = Keys.Alt;
					break;

				case System.Windows.Input.ModifierKeys.Control:
					result = Keys.ControlKey;
					break;

				case System.Windows.Input.ModifierKeys.Shift:
					result = Keys.ShiftKey;
					break;

				case System.Windows.Input.ModifierKeys.None:
					result = Keys.None;
					break;

				// The Windows key is always reported as the left Windows key.
				case System.Windows.Input.ModifierKeys.Windows:
					result = Keys.LWin;
					break;

				default:
					break;
			}

			return result;
		}
		#endregion

		#region Mouse

		/// <summary>
		/// Unlike the move overload, this uses ChangedButton, meaning the button that caused this
		/// event, and the real ClickCount. For example, a double click passes 2.
		/// </summary>
		private Steema.TeeChart.Drawing.MouseEventArgs CreateMouseEventArgs(System.Windows.Input.MouseButtonEventArgs args, IInputElement relativeTo)
		{
			System.Windows.Input.MouseButton mouseButton = args.ChangedButton;
			MouseButtons button = MouseButtons.None;

			switch (mouseButton)
			{
				case System.Windows.Input.MouseButton.Left:
					button = MouseButtons.Left;
					break;

				case System.Windows.Input.MouseButton.Right:
					button = MouseButtons.Right;
					break;

				case System.Windows.Input.MouseButton.Middle:
					button = MouseButtons.Middle;
					break;

				case System.Windows.Input.MouseButton.XButton1:
					button = MouseButtons.XButton1;
					break;

				case System.Windows.Input.MouseButton.XButton2:
					button = MouseButtons.XButton2;
					break;

				default:
					break;
			}

			System.Windows.Point point = args.GetPosition(relativeTo);

			// Delta is always 0. The coordinates are rounded relative to relativeTo, in the same
			// way as the move overload.
			return new Steema.TeeChart.Drawing.MouseEventArgs(button, args.ClickCount, Utils.Round(point.X), Utils.Round(point.Y), 0);
		}

		#region OnMouseUp
		protected override void OnMouseUp(System.Windows.Input.MouseButtonEventArgs e)
		{
			// Cleared so that DoMouseUp can signal a fresh cancel, which is checked below.
			chart.CancelMouse = false;

			chart.DoMouseUp(CreateMouseEventArgs(e, this), ConvertModifierKeys(System.Windows.Input.Keyboard.Modifiers));

			// Releases any mouse capture held by any element, whether or not this control took it.
			System.Windows.Input.Mouse.Capture(null);



			// The base handler runs only if the chart did not set CancelMouse while handling
			// DoMouseUp.
			if (!chart.CancelMouse)
				base.OnMouseUp(e);
		}
		#endregion
		#endregion

	}
}
