/*
 * Routes chart-engine callbacks to the handlers attached to the WPF control, and writes any values
 * a handler changes back through ref parameters. Mouse hits on the title, background, axes and
 * legend first set the chart's CancelMouse flag. The handler then receives a new WPF mouse event
 * built from the primary device and the current tick count. Each drawing stage calls DisposeObj on
 * the chart's Graphics3D before its handler receives it. SetChart must run before the other
 * callbacks, because most of them read the chart field.
 */
using System;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Styles;
using Steema.TeeChart;
using Steema.TeeChart.WPF.Drawing;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using Steema.TeeChart.WPF.Export;

namespace Steema.TeeChart.WPF
{
	/// <summary>
	/// Native WPF TChart (Native = no windows form interoperability)
	/// </summary>
	public partial class TChart: Control, IChart, IControl
	{
        /// <summary>
        /// When b is true, the handler is added only if no handler already in the list has the same
        /// method. The comparison ignores the target instance, so the same method on a second
        /// object is not added. When b is false, removal is tried only if a handler list exists.
        /// </summary>
        void IChart.AssignGetAxisLabel(bool b, GetAxisLabelEventHandler handler)
        {
            if (b)
            {
                if (this.GetAxisLabel != null)
                    foreach (Delegate del in this.GetAxisLabel.GetInvocationList())
                        if (del.Method == handler.Method)
                            return;
                this.GetAxisLabel += handler;
            }
            else
                if (this.GetAxisLabel != null)
                    this.GetAxisLabel -= handler;
        }

        void IChart.AssignScrollMod(bool onOff,
			ScrollModHandler scrollMod)
		{
			if (onOff)
				this.ScrollMod += scrollMod;
			else
				this.ScrollMod -= scrollMod;
		}

		/// <summary>
		/// CancelMouse is set before the handler runs, so a handler that clears it lets the click
		/// fall through. IClicked then records the flag, and only a click that is not consumed goes
		/// on to the zoom and panning checks.
		/// </summary>
		void IChart.CheckTitle(
			Title title, Steema.TeeChart.Drawing.MouseEventArgs e, Steema.TeeChart.Drawing.Keys k)
		{
			if (this.clickTitle != null)
			{
				this.chart.CancelMouse = true;
				this.clickTitle(title, new System.Windows.Input.MouseEventArgs(Mouse.PrimaryDevice, Environment.TickCount));
				this.chart.IClicked = this.chart.CancelMouse;
			}

			if (!this.chart.IClicked)
				this.CheckZoomPanning(e, k);
		}

		void IChart.DoSetControlStyle()
		{

		}

		bool IChart.IsDesignMode
		{
			get
			{
                // Compares the running process name with one fixed name. Any other process,
                // including the application itself, reports false.
                string name = System.Diagnostics.Process.GetCurrentProcess().ProcessName;
                return name == "XDesProc";
            }
        }

		Steema.TeeChart.Drawing.Cursor IChart.GetCursor()
		{
			// Wraps the control's current WPF cursor by its string form.
			return new Steema.TeeChart.Drawing.Cursor((this.Cursor ?? System.Windows.Input.Cursors.Arrow).ToString());
		}

		object IChart.FindParentForm()
		{
			return null;
		}

		void IChart.SetChart(Chart value)
		{

			this.chart = value;
			this.FillDefaultIChartDefaultValues();
		}

		/// <summary>
		/// Gives a chart set from outside what InitializeChart gives the control's own one, where
		/// it lacks it: a WPF canvas, and this control as its host.
		/// </summary>
		private void FillDefaultIChartDefaultValues()
		{
			if (this.chart.Graphics3D == null)
				this.chart.Graphics3D = new Drawing.Graphics3DWPF(this.chart);
			if (this.chart.Parent == null)
				this.chart.Parent = this;
		}

		public void Invalidate()
		{
			this.InvalidateVisual();
		}

		public virtual void DoInvalidate()
		{
			this.Invalidate();
		}

		System.Drawing.Point IChart.PointToScreen(System.Drawing.Point p)
		{
			return UtilsWPF.GetPoint(this.PointToScreen(UtilsWPF.GetPoint(p)));
		}

		/// <summary>
		/// Records the given cursor as OriginalCursor on every tool that implements IOriginalCursor
		/// and on every non-null series, then applies it to the control.
		/// </summary>
		void IChart.SetCursor(Steema.TeeChart.Drawing.Cursor cursor)
		{
			for (int t = 0; t < this.Tools.Count; t++)
			{
				IOriginalCursor tc = this.Tools[t] as IOriginalCursor;
				if (tc != null)
					((IOriginalCursor)this.Tools[t]).OriginalCursor = cursor;
			}

			for (int t = 0; t < this.Series.Count; t++)
				if (this.Series[t] != null)
					((IOriginalCursor)this.Series[t]).OriginalCursor = cursor;

			this.Cursor = UtilsWPF.GetCursor(cursor.CursorType);
		}

		void IChart.RefreshControl()
		{
			this.Invalidate();
		}

		bool IChart.IsWebForm()
		{
			return false;
		}

		/// <summary>
		/// Disposes the Graphics3D objects first, then passes that same Graphics3D to the handler
		/// if one is attached.
		/// </summary>
		void IChart.DoAfterDraw()
		{
			this.Chart.Graphics3D.DisposeObj();
			if (this.afterDrawHandler != null)
				this.afterDrawHandler(this, this.chart.Graphics3D);
		}

		bool IChart.DoAllowScroll(
			Axis ax, double min, ref double max, ref double nextMax)
		{
			// Without a handler, scrolling is allowed and max and nextMax keep their values. With
			// one, e.Min is copied to max and e.Max to nextMax, and e.AllowScroll, which starts as
			// true, becomes the result.
			if (this.allowScrollHandler == null)
				return true;
			AllowScrollEventArgs e = new AllowScrollEventArgs(max, nextMax, true);
			this.allowScrollHandler(ax, e);
			max = e.Min;
			nextMax = e.Max;
			return e.AllowScroll;
		}

		void IChart.DoBeforeDraw()
		{
			this.Chart.Graphics3D.DisposeObj();
			if (this.beforeDrawHandler != null)
				this.beforeDrawHandler(this, this.chart.Graphics3D);
		}

		void IChart.DoBeforeDrawAxes()
		{
			this.Chart.Graphics3D.DisposeObj();
			if (this.beforeDrawAxesHandler != null)
				this.beforeDrawAxesHandler(this, this.chart.Graphics3D);
		}

		void IChart.DoBeforeDrawSeries()
		{
			this.Chart.Graphics3D.DisposeObj();
			if (this.beforeDrawSeriesHandler != null)
				this.beforeDrawSeriesHandler(this, this.chart.Graphics3D);
		}

		void IChart.CheckBackground(
			object sender, Steema.TeeChart.Drawing.MouseEventArgs e)
		{
			if (this.clickBackground != null)
			{
				this.chart.CancelMouse = true;
				this.clickBackground(sender, new System.Windows.Input.MouseEventArgs(Mouse.PrimaryDevice, Environment.TickCount));
				this.chart.IClicked = this.chart.CancelMouse;
			}
		}

		/// <summary>
		/// Sets CancelMouse before the handler runs, as the title check does, but leaves IClicked
		/// unchanged.
		/// </summary>
		void IChart.DoClickAxis(Axis ax, Steema.TeeChart.Drawing.MouseEventArgs e)
		{
			if (this.clickAxis != null)
			{
				this.chart.CancelMouse = true;
				this.clickAxis(ax, new System.Windows.Input.MouseEventArgs(Mouse.PrimaryDevice, Environment.TickCount));
			}
		}

		void IChart.DoClickLegend(object itemSeries, Steema.TeeChart.Drawing.MouseEventArgs e)
		{
			if (this.clickLegend != null)
			{
				this.chart.CancelMouse = true;
				this.clickLegend(itemSeries, 
					new System.Windows.Input.MouseEventArgs(Mouse.PrimaryDevice, Environment.TickCount));
			}
		}

		void IChart.DoClickSeries(
			object sender, Steema.TeeChart.Styles.Series s, int valueIndex,
			Steema.TeeChart.Drawing.MouseEventArgs e)
		{
			// Passes the engine's own event args through and leaves CancelMouse untouched.
			if (this.ClickSeries != null)
				this.ClickSeries(sender, s, valueIndex, e);
		}

		/// <summary>
		/// The rectangle is replaced and the axis elements recalculated only when a handler is
		/// attached; otherwise r is unchanged.
		/// </summary>
		void IChart.DoGetAxesChartRect(object sender, ref System.Drawing.Rectangle r)
		{
			if (this.GetAxesChartRect != null)
			{
				GetAxesChartRectEventArgs e = new GetAxesChartRectEventArgs(r);
				this.GetAxesChartRect(sender, e);
				r = e.AxesChartRect;
				this.Chart.ReCalcAxesElements(r);
			}
		}

		void IChart.DoGetAxisLabel(object sender,
			Steema.TeeChart.Styles.Series series, int valueIndex, ref string label)
		{
			GetAxisLabelEventArgs e = new
				GetAxisLabelEventArgs(series, valueIndex, label);
			// The handler list is copied to a local before the null test, so the call uses the
			// list that was tested. The args are built even without a handler, and label is always
			// reassigned from e.LabelText.
			GetAxisLabelEventHandler h = this.GetAxisLabel;
			if (h != null)
				h(sender, e);
			label = e.LabelText;
		}

		void IChart.DoGetLegendPos(
			object sender, int legendIndex, ref int x, ref int y, ref int textColor)
		{
			// With a handler attached, the values it returns overwrite the ref parameters; without
			// one they stay as passed. The handler's XColor becomes textColor.
			if (this.GetLegendPos != null)
			{
				GetLegendPosEventArgs e = new GetLegendPosEventArgs(legendIndex, x, y, textColor);
				this.GetLegendPos(sender, e);
				x = e.X;
				y = e.Y;
				textColor = e.XColor;
			}

		}

		void IChart.DoGetLegendRectangle(
			object sender, ref System.Drawing.Rectangle r)
		{
			if (this.GetLegendRect != null)
			{
				GetLegendRectEventArgs e = new GetLegendRectEventArgs(r);
				this.GetLegendRect(sender, e);
				r = e.Rectangle;
			}
		}

		void IChart.DoGetLegendSize(object sender, ref int size)
		{
			// Tests and invokes the GetLegendSize member itself rather than a separate backing
			// field.
			if (this.GetLegendSize != null)
			{
				GetLegendSizeEventArgs e = new GetLegendSizeEventArgs(size);
				this.GetLegendSize(sender, e);
				size = e.Size;
			}
		}

		void IChart.DoGetLegendText(object sender, LegendStyles legendStyle, int index, ref string text)
		{
			if (this.GetLegendText != null)
			{
				GetLegendTextEventArgs e = new GetLegendTextEventArgs(legendStyle, index, text);
				this.GetLegendText(sender, e);
				text = e.Text;
			}
		}

		void IChart.DoGetNextAxisLabel(
			object ss, int valueIndex, ref double d, ref bool b)
		{
			// Copies the handler's LabelValue into d and its Stop into b.
			if (this.GetNextAxisLabel != null)
			{
				GetNextAxisLabelEventArgs e = new
					GetNextAxisLabelEventArgs(valueIndex, d, b);
				this.GetNextAxisLabel(ss, e);
				d = e.LabelValue;
				b = e.Stop;
			}
		}

		/// <summary>
		/// Passes sender and args through unchanged.
		/// </summary>
		void IChart.DoScroll(object sender, EventArgs e)
		{
			if (this.scrollHandler != null)
				this.scrollHandler(sender, e);
		}
	}
}
