/*
 * Translates WPF stylus, touch, manipulation, mouse and keyboard events into calls on the charting
 * engine held in `chart`, and serves that engine through the IChart and IControl callbacks. Most
 * pointer handlers first clear chart.CancelMouse, forward the event, and pass it on to the base
 * class only if the engine left CancelMouse false. Stylus and touch handlers share _lastTap and
 * _scales: a second tap within 250 ms of the previous one restores the axis scales saved earlier.
 * Manipulation starting snapshots the scales and records _origRect, which completion resets to
 * Rect.Empty.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Steema.TeeChart.WPF.Data;

namespace Steema.TeeChart.WPF
{
    public partial class TChart : Control, IChart, IControl
    {
        protected override void OnStylusDown(StylusDownEventArgs e)
        {
            // Cleared before each forward so that only the engine can set it and stop the event
            // from reaching base.OnStylusDown.
            chart.CancelMouse = false;

            if (!base.IsManipulationEnabled)
            {
                // _lastTap is zero only before the first recorded tap, so the scales are
                // snapshotted once, on that tap.
                if (_lastTap == 0)
                {
                    _scales = Chart.SaveScales();
                }

                // Timestamps are in milliseconds: a tap at 1000 followed by one at 1200 gives 200
                // < 250, so this counts as a double tap.
                if (_lastTap > 0 && e.Timestamp - _lastTap < 250)
                {
                    Chart.RestoreScales(_scales);
                    // Without manipulation, the engine gets a press only on a double tap, flagged
                    // by the true argument; a single tap sends nothing.
                    chart.DoMouseDown(true, GetMouseEventArgs(e, this), ConvertModifierKeys(System.Windows.Input.Keyboard.Modifiers));
                }
            }
            else
            {
                chart.DoMouseDown(false, GetMouseEventArgs(e, this), ConvertModifierKeys(System.Windows.Input.Keyboard.Modifiers));
            }

            if (!base.IsManipulationEnabled)
            {
                // Recorded after the check above, so each tap is compared with the one before it.
                _lastTap = e.Timestamp;
            }

            if (!chart.CancelMouse)
            {
                base.OnStylusDown(e);
            }
        }

        private Steema.TeeChart.Drawing.MouseEventArgs GetMouseEventArgs(System.Windows.Input.StylusEventArgs args, System.Windows.IInputElement relativeTo)
        {
            var pos = args.GetPosition(relativeTo);
            // A stylus carries no buttons, so the press is sent with None, zero clicks and zero
            // delta, at rounded coordinates.
            return new Steema.TeeChart.Drawing.MouseEventArgs(Steema.TeeChart.Drawing.MouseButtons.None, 0, Utils.Round(pos.X), Utils.Round(pos.Y), 0);
        }

        protected override void OnStylusMove(StylusEventArgs e)
        {
            chart.CancelMouse = false;

            // The cursor is passed by ref both to the broadcast and to DoMouseMove, so either can
            // replace it before it is mapped back onto the control.
            Steema.TeeChart.Drawing.Cursor cursor = new Steema.TeeChart.Drawing.Cursor(base.Cursor.ToString());
            chart.BroadcastMouseEvent(MouseEventKinds.Move, GetMouseEventArgs(e, this), ConvertModifierKeys(System.Windows.Input.Keyboard.Modifiers), ref cursor);

            System.Windows.Point pos = e.GetPosition(this);
            chart.DoMouseMove(Utils.Round(pos.X), Utils.Round(pos.Y), ref cursor);

            base.Cursor = UtilsWPF.GetCursor(cursor.CursorType);
            // Unlike press and release, move always reaches the base class, whatever CancelMouse
            // holds.
            base.OnStylusMove(e);
        }

        protected override void OnStylusUp(StylusEventArgs e)
        {
            chart.CancelMouse = false;
            chart.DoMouseUp(GetMouseEventArgs(e, this), ConvertModifierKeys(System.Windows.Input.Keyboard.Modifiers));
            if (!chart.CancelMouse)
            {
                base.OnStylusUp(e);
            }
        }

        protected override void OnTouchDown(System.Windows.Input.TouchEventArgs e)
        {
            // Double-tap restore on touch only applies when panning is allowed, and it updates the
            // same _lastTap that the stylus handler uses.
            if (Panning.Allow != ScrollModes.None)
            {
                if (_lastTap > 0 && e.Timestamp - _lastTap < 250)
                {
                    Chart.RestoreScales(_scales);
                }
                _lastTap = e.Timestamp;
            }
        }

        protected override void OnManipulationStarting(System.Windows.Input.ManipulationStartingEventArgs e)
        {
            // Only scaling is requested. Single-finger manipulation is enabled only when panning
            // is allowed.
            e.Mode = ManipulationModes.Scale;
            e.IsSingleTouchEnabled = Panning.Allow != ScrollModes.None;
            // Makes manipulator positions relative to this control, matching the GetPosition(this)
            // calls below.
            e.ManipulationContainer = this;
            e.Handled = true;

            // Scales are snapshotted only when _origRect is empty or measures exactly 1 by 1.
            // Otherwise the snapshot already in _scales is kept.
            if (_origRect.IsEmpty || (_origRect.Width == 1d && _origRect.Height == 1d))
            {
                _scales = Chart.SaveScales();
            }

            System.Windows.Point first = e.Manipulators.First().GetPosition(this);
            System.Windows.Point last = e.Manipulators.Last().GetPosition(this);

            // Without panning, this is the box spanned by two fingers: touches at (10,40) and
            // (30,20) give left 10, top 20, right 30, bottom 40. With panning, it is a zero-size
            // rectangle at the first touch.
            _origRect = Panning.Allow == ScrollModes.None
                ? UtilsWPF.FromLTRB(Math.Min(first.X, last.X), Math.Min(first.Y, last.Y), Math.Max(first.X, last.X), Math.Max(first.Y, last.Y))
                : UtilsWPF.FromLTRB(first.X, first.Y, first.X, first.Y);
        }

        protected override void OnManipulationCompleted(System.Windows.Input.ManipulationCompletedEventArgs e)
        {
            e.Handled = true;
            _origRect = Rect.Empty;
        }

        [Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        Description("Use the Graphics3D property to access TeeChart Draw properties and methods.")]
        public Drawing.Graphics3DBase Graphics3D
        {
            // The getter casts the engine's graphics object to Graphics3DBase, and the setter
            // stores the value straight into the engine.
            get { return (Drawing.Graphics3DBase)chart.Graphics3D; }
            set { chart.Graphics3D = value; }
        }

        int IControl.Width
        {
            get
            {
                // The WPF layout width is a double, so it is rounded to an int for the engine. The
                // setter widens the int back to a double.
                return (Utils.Round(base.Width));
            }
            set
            {
                base.Width = value;
            }
        }

        int IControl.Height
        {
            get
            {
                return (Utils.Round(base.Height));
            }
            set
            {
                base.Height = value;
            }
        }

        protected override void OnManipulationDelta(System.Windows.Input.ManipulationDeltaEventArgs e)
        {
            // Inertial deltas, which arrive after the fingers lift, are ignored. Only live finger
            // movement is passed to WPFTChart_Manipulating.
            if (!e.IsInertial)
            {
                WPFTChart_Manipulating(this, e);
            }
        }

        protected override void OnMouseDown(MouseButtonEventArgs e)
        {
            chart.CancelMouse = false;
            // Takes focus so that later key events reach OnKeyDown and OnKeyUp.
            base.Focus();
            // The button is stored in mouseButton for use after this event.
            mouseButton = e.ChangedButton;
            chart.DoMouseDown(false, CreateMouseEventArgs(e, this), ConvertModifierKeys(System.Windows.Input.Keyboard.Modifiers));
            // Capturing the mouse keeps move and release events coming to the chart even when the
            // pointer leaves the control during a drag.
            System.Windows.Input.Mouse.Capture(this);
            base.OnMouseDown(e);
        }

        protected override void OnMouseLeave(System.Windows.Input.MouseEventArgs e)
        {
            ((ZoomScroll)chart.Panning).Active = false;
            base.OnMouseLeave(e);
        }

        private Steema.TeeChart.Drawing.MouseEventArgs GetMouseEventArgs(MouseWheelEventArgs args, System.Windows.IInputElement relativeTo)
        {
            // Only one button is reported, chosen in the order Left, Right, Middle, XButton1,
            // XButton2. With left and right both held, Left is sent.
            Steema.TeeChart.Drawing.MouseButtons buttons = Steema.TeeChart.Drawing.MouseButtons.None;

            if (args.LeftButton == MouseButtonState.Pressed)
            {
                buttons = Steema.TeeChart.Drawing.MouseButtons.Left;
            }
            else if (args.RightButton == MouseButtonState.Pressed)
            {
                buttons = Steema.TeeChart.Drawing.MouseButtons.Right;
            }
            else if (args.MiddleButton == MouseButtonState.Pressed)
            {
                buttons = Steema.TeeChart.Drawing.MouseButtons.Middle;
            }
            else if (args.XButton1 == MouseButtonState.Pressed)
            {
                buttons = Steema.TeeChart.Drawing.MouseButtons.XButton1;
            }
            else if (args.XButton2 == MouseButtonState.Pressed)
            {
                buttons = Steema.TeeChart.Drawing.MouseButtons.XButton2;
            }

            System.Windows.Point pos = args.GetPosition(relativeTo);
            // The wheel event is sent as one click, with the wheel delta passed through unchanged.
            return new Steema.TeeChart.Drawing.MouseEventArgs(buttons, 1, Utils.Round(pos.X), Utils.Round(pos.Y), args.Delta);
        }

        protected override void OnMouseWheel(MouseWheelEventArgs e)
        {
            chart.CancelMouse = false;

            Steema.TeeChart.Drawing.Cursor cursor = new Steema.TeeChart.Drawing.Cursor(base.Cursor.ToString());
            chart.BroadcastMouseEvent(MouseEventKinds.Wheel, GetMouseEventArgs(e, this), ConvertModifierKeys(System.Windows.Input.Keyboard.Modifiers), ref cursor);
            base.Cursor = UtilsWPF.GetCursor(cursor.CursorType);

            // Only the broadcast runs before this check, so the engine's listeners decide whether
            // the base wheel handling runs.
            if (!chart.CancelMouse)
            {
                base.OnMouseWheel(e);
            }
        }

        #region IChart implementation

        Steema.TeeChart.Drawing.IImage IChart.FillBitmap(System.Drawing.Rectangle bounds, int width, int height, int xStartIndex, int zStartIndex, Func<int, System.Drawing.Color> valueColor, Func<int, int, int> index)
        {
            // Applies nearest-neighbour scaling to the whole control, so that scaled bitmap pixels
            // stay as hard-edged blocks instead of blurring.
            System.Windows.Media.RenderOptions.SetBitmapScalingMode(this, System.Windows.Media.BitmapScalingMode.NearestNeighbor);
            var bmp = UtilsWPF.FillBitmap(bounds, width, height, xStartIndex, zStartIndex, valueColor, index);

            return new Steema.TeeChart.WPF.Drawing.TImage(bmp);
        }

        bool IChart.IsValidSource(object source)
        {
            // All three data callbacks delegate to DataSeriesSource.
            return DataSeriesSource.IsValidSource(source);
        }

        bool IChart.TryRefreshData(Steema.TeeChart.Styles.Series series)
        {
            return DataSeriesSource.TryRefreshData(series);
        }

        void IChart.FillSeries(Steema.TeeChart.Styles.Series series, System.Data.IDataReader reader)
        {
            DataSeriesSource.FillSeries(series, reader);
        }

        bool IChart.AddToContainer(System.ComponentModel.IComponent component, bool value)
        {
            // The container methods here always return false, and GetContainer always returns
            // null.
            return false;
        }

        bool IChart.AddToContainer(System.ComponentModel.IComponent component)
        {
            return false;
        }

        bool IChart.RemoveFromContainer(System.ComponentModel.IComponent component, bool value)
        {
            return false;
        }

        bool IChart.RemoveFromContainer(System.ComponentModel.IComponent component)
        {
            return false;
        }

        System.ComponentModel.IContainer IChart.GetContainer()
        {
            return null;
        }

        IControl IChart.GetControl()
        {
            return this;
        }

        void IChart.CheckLicense(Chart grb)
        {
            // The check is given this control and a new TeeFileLicenseProvider.
            grb.CheckLicense(this, new TeeFileLicenseProvider());
        }

        void IChart.DrawBackColor(Steema.TeeChart.Drawing.IGraphics3D g)
        {
        }

        void IChart.DoAdornerUpdate(ref bool added, AdornerType type)
        {
            // added is a by-ref flag owned by the caller. The first call attaches zoomAdorner to the adorner
            // layer for ZoomMagnify, then sets the flag so later calls skip the attach. For other
            // adorner types, the flag is set without attaching anything.
            if (!added)
            {
                if (type == AdornerType.ZoomMagnify)
                {
                    ModifyAdornerLayer(true, this.zoomAdorner);
                }
                added = true;
            }

            // Every ZoomMagnify call refreshes zoomAdorner, including the one that just attached it.
            if (type == AdornerType.ZoomMagnify)
            {
                this.zoomAdorner.DoUpdate();
            }
        }

        bool IChart.CheckClickSeries()
        {
            // These three checks report only whether ak, al and am are non-null.
            return ClickSeries != null;
        }

        bool IChart.CheckGetAxisLabelAssigned()
        {
            return GetAxisLabel != null;
        }

        bool IChart.CheckGetNextAxisLabelAssigned()
        {
            return GetNextAxisLabel != null;
        }

        #endregion

        protected override void OnKeyUp(System.Windows.Input.KeyEventArgs e)
        {
            // Focus is taken before forwarding, just as in OnMouseDown.
            base.Focus();
            chart.DoKeyUp(GetKeyEventArgs(e));
            base.OnKeyUp(e);
        }

        private Steema.TeeChart.Drawing.KeyEventArgs GetKeyEventArgs(System.Windows.Input.KeyEventArgs args)
        {
            // The WPF Key is cast to Keys by its number, and that number is looked up among the
            // defined Keys values. A number that no Keys value has yields default(Keys).
            return new Steema.TeeChart.Drawing.KeyEventArgs(System.Enum.GetValues(typeof(Steema.TeeChart.Drawing.Keys)).Cast<Steema.TeeChart.Drawing.Keys>().Where<Steema.TeeChart.Drawing.Keys>(c => c == ((Steema.TeeChart.Drawing.Keys)args.Key)).FirstOrDefault<Steema.TeeChart.Drawing.Keys>());
        }

        protected override void OnKeyDown(System.Windows.Input.KeyEventArgs e)
        {
            base.Focus();
            chart.DoKeyDown(GetKeyEventArgs(e));
            base.OnKeyDown(e);
        }
    }
}
