/*
 * A WPF control that wraps a Chart object, exposes its settings and events, and turns mouse
 * presses into zoom or pan actions. Setting Source, or calling Clear directly, empties the visual
 * children and adorners and then installs a new Chart, which InitializeChart then sets up.
 * CheckZoomPanning checks the pressed button and modifier keys against the Zoom and Panning
 * settings and starts either interaction, or both. Bitmap draws the chart and any TeeAdorner
 * overlays into one DrawingVisual and renders it to a bitmap at 96 DPI. Click handlers are kept in
 * delegate fields that change only through compare-and-swap loops, so subscribing from several
 * threads loses no handler.
 */
using System;
using System.Runtime.InteropServices;
using System.Security;
using System.Threading;
using System.Windows;
using System.Windows.Automation.Peers;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Threading;
using System.ComponentModel;
using Steema.TeeChart.Import;

namespace Steema.TeeChart.WPF
{
    [Serializable]
    [Guid("DA648F29-0B1B-33FE-96F6-24346FBF88AF")]
    [DefaultProperty("Series")]
    [TemplatePart(Name = PartRootElement, Type = typeof(Grid))]
    public partial class TChart : Control, IChart, IControl
    {
        Steema.TeeChart.WPF.Export.Exports export;
        private Imports import;

        /// <summary>
        /// Holds the chart that all forwarding members here read from, such as AutoRepaint and
        /// CheckZoomPanning. Among the shown members it is assigned only in Clear, so it is
        /// replaced as a whole when Source changes.
        /// </summary>
        private Chart chart;

        private ZoomAdorner zoomAdorner;

        /// <summary>
        /// Backing delegates for the Click events below; the event accessors change them only
        /// through Interlocked.CompareExchange.
        /// </summary>
        private MouseEventHandler clickAxis;
        private MouseEventHandler clickBackground;
        private MouseEventHandler clickTitle;
        private MouseEventHandler clickLegend;
        private EventHandler scrollHandler;
        private EventHandler zoomedHandler;
        private EventHandler undoneZoomHandler;
        private PaintChartEventHandler beforeDrawHandler;
        private PaintChartEventHandler afterDrawHandler;
        private PaintChartEventHandler beforeDrawAxesHandler;
        private PaintChartEventHandler beforeDrawSeriesHandler;
        private SeriesEventHandler clickSeriesHandler;
        private GetAxisLabelEventHandler getAxisLabelHandler;
        private GetNextAxisLabelEventHandler getNextAxisLabelHandler;
        private GetLegendRectEventHandler getLegendRectHandler;
        private GetLegendPosEventHandler getLegendPosHandler;
        private GetLegendTextEventHandler getLegendTextHandler;
        private GetAxesChartRectEventHandler getAxesChartRectHandler;
        private GetLegendSizeEventHandler GetLegendSize;
        private ScrollModHandler scrollModHandler;
        private AllowScrollEventHandler allowScrollHandler;

#region IChart members
        private void Prepare()
        {
        }

        /// <summary>
        /// Intended to be internal use only. Please not use.
        /// </summary>
        [SecuritySafeCritical]
        public virtual void CheckZoomPanning(Steema.TeeChart.Drawing.MouseEventArgs e, Steema.TeeChart.Drawing.Keys Shift)
        {
            int Yzoom = 0;
            System.Drawing.Rectangle ca = new System.Drawing.Rectangle();

            // Nothing starts unless the active series allow zoom or scroll. Inside that check the
            // zoom test and the pan test are separate, so a press that matches both settings
            // starts both.
            bool seriesZoomScroll = chart.ActiveSeriesCanZoomScroll();

            if (seriesZoomScroll)
            {
                System.Drawing.Point p = new System.Drawing.Point(e.X,e.Y);

                // A KeyShift of 0 means no modifier is needed. Any other value must equal the
                // pressed modifiers exactly.
                if (((ZoomScroll)Zoom).KeyShift == 0 || ((ZoomScroll)Zoom).KeyShift == Shift)
                    if (Utils.GetMouseButton(e) == Zoom.MouseButton &&
                        Zoom.Direction != ZoomDirections.DirectionNone)
                    {
                        int Xzoom = e.X;
                        Yzoom = e.Y;

                        // A vertical-only zoom fixes the start x at the left edge of ChartRect,
                        // and after Activate the end x is set to the right edge. The rectangle
                        // therefore always spans the full plot width. Example: ChartRect from 40
                        // to 500, press at (200,120), so Activate(40,120) runs and then x1 = 500.
                        if (Zoom.Direction == ZoomDirections.DirectionVertical)
                        {
                            ca = chart.ChartRect;
                            Xzoom = ca.Left;
                        }
                        // The horizontal counterpart: the start y is fixed at ChartRect.Top, and
                        // y1 is later set to Bottom, so only the x extent follows the mouse.
                        if (Zoom.Direction == ZoomDirections.DirectionHorizontal)
                        {
                            ca = chart.ChartRect;
                            Yzoom = ca.Top;
                        }

                        // The edge overrides below are written after Activate, so they are the
                        // last end-point values stored for this press.
                        Zoom.Activate(Xzoom, Yzoom);

                        if (Zoom.Direction == ZoomDirections.DirectionVertical)
                        {
                            ca = chart.ChartRect;
                            Zoom.x1 = ca.Right;
                        }
                        if (Zoom.Direction == ZoomDirections.DirectionHorizontal)
                        {
                            ca = chart.ChartRect;
                            Zoom.y1 = ca.Bottom;
                        }

                        chart.IClicked = true;
                    }

                // Panning needs a mode other than None, the configured button, and the same
                // modifier rule as zoom.
                if ((Panning.Allow != ScrollModes.None) &&
                    (Utils.GetMouseButton(e) == Panning.MouseButton) &&
                    (Panning.KeyShift == 0 || Panning.KeyShift == Shift))
                {
                    // p is the raw press position, so panning starts where the mouse is, even when
                    // the zoom coordinates were pinned to ChartRect edges.
                    Panning.Activate(p.X, p.Y);
                    chart.IClicked = true;
                }
            }
        }

        private ZoomAdorner ZoomAdorner
        {
            get { return zoomAdorner; }
            set { zoomAdorner = value; }
        }

        [Description("Enables/Disables Repainting of Chart.")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DefaultValue(true)]
        public bool AutoRepaint
        {
            get { return chart.AutoRepaint; }
            set { chart.AutoRepaint = value; }
        }
#endregion

        /// <summary>
        /// The default is null. Each change calls Clear with the new value, so assigning a chart
        /// rebuilds the control around it, and assigning null installs a freshly created Chart.
        /// </summary>
        public static readonly DependencyProperty SourceProperty =
            DependencyProperty.Register("Source", typeof(Chart), typeof(TChart), new UIPropertyMetadata(null, OnSourceChanged));

        static void OnSourceChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            (d as TChart).Clear(e.NewValue as Chart);
        }

        ///<summary>
        ///Returns the chart as a Bitmap of defined size.
        ///</summary>
        public BitmapSource Bitmap(Double width, Double height)
        {
            // Uses PixelFormats.Default for the pixel format.
            return Bitmap(width, height, PixelFormats.Default);
        }

        ///<summary>
        ///Returns the chart as a BitmapSource.
        ///</summary>
        public BitmapSource Bitmap()
        {
            // Reads the control's Width and Height properties, falling back to ActualWidth and
            // ActualHeight when a property is not set explicitly.
            return Bitmap(double.IsNaN(Width) ? ActualWidth : Width, double.IsNaN(Height) ? ActualHeight : Height);
        }

        ///<summary>
        ///Returns the chart as a Bitmap of defined size and PixelFormat.
        ///</summary>
        public BitmapSource Bitmap(Double width, Double height, PixelFormat pixelformat)
        {
            DrawingContext drawingContext;

            DrawingVisual drawingVisual = new DrawingVisual();

            // Writes the requested size into the control's own Width and Height. The control keeps
            // this size after the export, which can change its layout.
            Width = width;
            Height = height;

            drawingContext = drawingVisual.RenderOpen();

            // The chart is drawn first, so overlays drawn later into the same context appear on
            // top of it.
            Draw(drawingContext, new Rect(0, 0, Width, Height));

            // Overlays come from the adorner layer. If the control has no adorner layer above it,
            // this is null and the bitmap holds only the chart.
            AdornerLayer AdornerLayer = AdornerLayer.GetAdornerLayer(this);

            if (AdornerLayer != null)
            {
                Adorner[] firstAdornerOffset = AdornerLayer.GetAdorners(this);

                if (firstAdornerOffset != null)
                {
                    for (int i = 0; i < firstAdornerOffset.Length; i++)
                    {
                        // Only TeeAdorner instances are drawn. Other adorners on the control are
                        // left out of the image.
                        TeeAdorner theme = firstAdornerOffset[i] as TeeAdorner;

                        if (theme != null)
                            theme.Draw(drawingContext);
                    }
                }
            }

            // Closing the context commits the drawing to the visual. It must happen before Render,
            // or the visual has no content to render.
            drawingContext.Close();

            // The pixel size is the requested size rounded by Utils.Round. At 96 DPI one
            // device-independent unit equals one pixel.
            RenderTargetBitmap Result = new RenderTargetBitmap(Utils.Round(width), Utils.Round(height), 96.0, 96.0, pixelformat);
            Result.Render(drawingVisual);
            return Result;
        }

        public Chart Source
        {
            get
            {
                return GetValue(SourceProperty) as Chart;
            }
            set
            {
                SetValue(SourceProperty, value);
            }
        }

        /// <summary>
        /// Remove all 
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Clear(Chart newChart = null)
        {
            // The old visual children and adorners are removed before the new chart is created, so
            // none of the previous chart's visuals remain.
            Children.Clear();

            ClearAdornerLayer();

            // With no chart supplied, a new default Chart is created for this control.
            // InitializeChart must follow in either case to set up the chart that is now
            // installed.
            chart = newChart ?? new Chart(this, new TeeFileLicenseProvider());
            InitializeChart();
        }

        public event MouseEventHandler ClickAxis
        {
            add 
            {
                // Lock-free subscribe: read the current delegate, build the combined one, and
                // store it only if the field still holds what was read. If another thread changed
                // the field in between, the loop retries. The other three events use the same
                // pattern.
                MouseEventHandler handler;
                MouseEventHandler newvalue;
                do
                {
                    handler = this.clickAxis;
                    newvalue = (MouseEventHandler)Delegate.Combine(handler, value);
                }
                while (Interlocked.CompareExchange(ref this.clickAxis, newvalue, handler) != handler);
            }
            remove 
            { 
                // Delegate.Remove returns the list unchanged when the handler is absent, and null
                // when the last handler is removed, so unsubscribing more times than subscribing
                // is harmless.
                MouseEventHandler handler;
                MouseEventHandler newvalue;
                do
                {
                    handler = this.clickAxis;
                    newvalue = (MouseEventHandler)Delegate.Remove(handler, value);
                }
                while (Interlocked.CompareExchange(ref this.clickAxis, newvalue, handler) != handler);
            }
        }

        public event MouseEventHandler ClickBackground
        {
            add 
            {
                MouseEventHandler handler;
                MouseEventHandler newvalue;
                do
                {
                    handler = this.clickBackground;
                    newvalue = (MouseEventHandler)Delegate.Combine(handler, value);
                }
                while (Interlocked.CompareExchange(ref this.clickBackground, newvalue, handler) != handler);
            }
            remove 
            {
                MouseEventHandler handler;
                MouseEventHandler newvalue;
                do
                {
                    handler = this.clickBackground;
                    newvalue = (MouseEventHandler)Delegate.Remove(handler, value);
                }
                while (Interlocked.CompareExchange(ref this.clickBackground, newvalue, handler) != handler);
            }
        }

        public event MouseEventHandler ClickTitle
        {
            add 
            {
                MouseEventHandler handler;
                MouseEventHandler newvalue;
                do
                {
                    handler = this.clickTitle;
                    newvalue = (MouseEventHandler)Delegate.Combine(handler, value);
                }
                while (Interlocked.CompareExchange(ref this.clickTitle, newvalue, handler) != handler);
            }
            remove 
            {
                MouseEventHandler handler;
                MouseEventHandler newvalue;
                do
                {
                    handler = this.clickTitle;
                    newvalue = (MouseEventHandler)Delegate.Remove(handler, value);
                }
                while (Interlocked.CompareExchange(ref this.clickTitle, newvalue, handler) != handler);
            }
        }

        public event MouseEventHandler ClickLegend
        {
            add 
            {
                MouseEventHandler handler;
                MouseEventHandler newvalue;
                do
                {
                    handler = this.clickLegend;
                    newvalue = (MouseEventHandler)Delegate.Combine(handler, value);
                }
                while (Interlocked.CompareExchange(ref this.clickLegend, newvalue, handler) != handler);
            }
            remove 
            { 
                MouseEventHandler handler;
                MouseEventHandler newvalue;
                do
                {
                    handler = this.clickLegend;
                    newvalue = (MouseEventHandler)Delegate.Remove(handler, value);
                }
                while (Interlocked.CompareExchange(ref this.clickLegend, newvalue, handler) != handler);
            }
        }


        /// <summary>
        /// This must match the TemplatePart attribute on the class. A control template is expected
        /// to supply a Grid with this name.
        /// </summary>
        const string PartRootElement = "RootElement";

        Canvas canvas;
        private AdornerLayer _adornerLayer;

        private int _lastTap;

        private Chart.AllAxisSavedScales _scales;

        private MouseButton mouseButton;

        private TChart _tc;
    }
}
