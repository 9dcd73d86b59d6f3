/*
 * Implements the chart's host callbacks and its touch pan and zoom. Axis scroll requests go
 * through a cancellable event that may rewrite the new Min and Max. Zoom notifications are raised
 * again with this control as sender, and clipboard copies are stored as persistent data objects.
 * Offscreen bitmaps come from one reused helper control, which is bound to the calling chart and
 * licence-checked before each render. Touch deltas become axis range shifts, measured against the
 * rectangle saved by the previous manipulation event.
 */
#region "Using directives"

using System;
using System.ComponentModel;
using System.Windows.Input;
using System.Windows.Markup;
using System.Windows;
using System.Windows.Controls;
using System.Drawing;
using System.Linq;
using Steema.TeeChart.WPF.Drawing;
using Steema.TeeChart.WPF.Export;
using Steema.TeeChart.Drawing;
using System.Drawing.Printing;
using System.Windows.Input;

#endregion

namespace Steema.TeeChart.WPF
{
/// <summary>
///  Represents a graphical charting component that can draw all kinds of business or technical graphs.
/// </summary>
    public partial class TChart : Control, IChart, IControl
    {
		#region IChart Members

        bool IChart.DoScrollMod(Axis Sender, double Value, ref double Min, ref double Max)
        {
            // With no handler attached the scroll is allowed and Min and Max are left unchanged.
            if (scrollModHandler == null)
                return true;

            // AllowScroll starts as true, so handlers may replace either bound and veto the scroll
            // by clearing it.
            ScrollModEventArgs e = new ScrollModEventArgs(Min, Max, true);
            scrollModHandler(Sender, e);
            Min = e.Min;
            Max = e.Max;
            return e.AllowScroll;
        }

        void IChart.DoUndoneZoom(object sender, EventArgs e)
        {
            // The event is raised with this control as sender, not the sender passed in.
            if (undoneZoomHandler != null)
				undoneZoomHandler(this, e);
        }

        void IChart.DoZoomed(object sender, EventArgs e)
        {
            if (zoomedHandler != null)
				zoomedHandler(this, e);
        }

        void IChart.CopyToClipboard(string dataFormat, object data)
        {
            // Passing true keeps the data on the clipboard after the application exits.
            Clipboard.SetDataObject(new DataObject(dataFormat, data), true);
        }

        IImage IChart.Bitmap(Chart sender, int width, int height)
        {
			// The helper control is created on first use and reused afterwards, rebound each time
			// to whichever chart asks.
			if (_tc == null)
            {
                _tc = new TChart();
            }
            _tc.Chart = sender;

            // The licence check runs on every call, before rendering.
            sender.CheckLicense(_tc, new TeeFileLicenseProvider());

            var bmp = _tc.Bitmap(width, height);

            return new TImage(bmp);
        }

        #endregion IChart

        /// <summary>
        /// Hande the Manipulation manipulation function used for pan and zoom
        /// </summary>
        void WPFTChart_Manipulating(object sender, ManipulationDeltaEventArgs e)
        {
			// Get the start position of the panning
            var p1 = e.Manipulators.First().GetPosition(this);
            // With one contact, First and Last return the same point.
            var p2 = e.Manipulators.Last().GetPosition(this);

			// For zoom the rectangle spans both contacts with Left ≤ Right and Top ≤ Bottom. For
			// panning it collapses to the single point p1.
			var rect = (Panning.Allow == ScrollModes.None) ? UtilsWPF.FromLTRB(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y),
                Math.Max(p1.X, p2.X), Math.Max(p1.Y, p2.Y)) :
                UtilsWPF.FromLTRB(p1.X, p1.Y, p1.X, p1.Y);

			// Perform the pan
            // Get the change in positions
            var def_sen = (Panning.Allow == ScrollModes.None) ? 2.0 : 0.25;
            // The factor is range over pixel size times Sensitivity. When Sensitivity is NaN it
            // falls back to 2.0 for zoom or 0.25 for pan. For example, a range of 100 over 400
            // pixels while panning gives 100 / 400 * 0.25 = 0.0625.
            var sen_x = this.Axes.Left._iRange / this.Axes.Left.IAxisSize * (double.IsNaN(Sensitivity) ? def_sen : Sensitivity);
            var sen_y = this.Axes.Bottom._iRange / this.Axes.Bottom.IAxisSize * (double.IsNaN(Sensitivity) ? def_sen : Sensitivity);

            // Each delta maps one edge of the current and the saved rectangle to values through
            // its own axis and scales their difference. The Bottom axis grows to the right, the
            // Left axis upwards, so the horizontal deltas are taken saved minus current.
            double d_val_x = (this.Axes.Bottom.CalcPosPoint(Utils.Round(_origRect.Right)) - this.Axes.Bottom.CalcPosPoint(Utils.Round(rect.Right))) * sen_y;
            double d_val_x2 = (this.Axes.Bottom.CalcPosPoint(Utils.Round(_origRect.Left)) - this.Axes.Bottom.CalcPosPoint(Utils.Round(rect.Left))) * sen_y;

            double d_val_y = (this.Axes.Left.CalcPosPoint(Utils.Round(rect.Bottom)) - this.Axes.Left.CalcPosPoint(Utils.Round(_origRect.Bottom))) * sen_x;
            double d_val_y2 = (this.Axes.Left.CalcPosPoint(Utils.Round(rect.Top)) - this.Axes.Left.CalcPosPoint(Utils.Round(_origRect.Top))) * sen_x;

			// Set the new axis
            var allow_pan = (Panning.Allow == ScrollModes.None) ? false : true;
            // When panning, both edges of the point rectangle are equal, so paired deltas match
            // and the range shifts without resizing.
            if (allow_pan)
            {
                switch (Panning.Allow)
                {
                    case ScrollModes.Vertical: 
						this.Axes.Left.SetMinMax(this.Axes.Left.Minimum - d_val_y, this.Axes.Left.Maximum - d_val_y2); 
						break;
                    case ScrollModes.Horizontal: 
						this.Axes.Bottom.SetMinMax(this.Axes.Bottom.Minimum + d_val_x2, this.Axes.Bottom.Maximum + d_val_x); 
						break;
                    case ScrollModes.Both:
						this.Axes.Left.SetMinMax(this.Axes.Left.Minimum - d_val_y, this.Axes.Left.Maximum - d_val_y2);
						this.Axes.Bottom.SetMinMax(this.Axes.Bottom.Minimum + d_val_x2, this.Axes.Bottom.Maximum + d_val_x);
						break;
                }
			}
			// Perform zoom
            else
            {
				// A single contact changes no axis here but still updates the saved rectangle
				// below.
				if (e.Manipulators.Count() > 1)
				{
					switch (this.Zoom.Direction)
					{
						case ZoomDirections.Horizontal: 
							this.Axes.Bottom.SetMinMax(this.Axes.Bottom.Minimum + d_val_x2, this.Axes.Bottom.Maximum + d_val_x);
							break;
						case ZoomDirections.Vertical: 
							this.Axes.Left.SetMinMax(this.Axes.Left.Minimum - d_val_y, this.Axes.Left.Maximum - d_val_y2);
							break;
						case ZoomDirections.Both:
							this.Axes.Left.SetMinMax(this.Axes.Left.Minimum - d_val_y, this.Axes.Left.Maximum - d_val_y2);
							this.Axes.Bottom.SetMinMax(this.Axes.Bottom.Minimum + d_val_x2, this.Axes.Bottom.Maximum + d_val_x);
							break;
					}
				}
			}

			// Saving the rectangle makes the next event measure only the movement since this one.
			_origRect = rect;
        }

    }
}
