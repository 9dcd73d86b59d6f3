/*
 * Hosts a chart in a WPF control. When WPF renders, OnRender passes the drawing context to Draw,
 * which points the chart's WPF canvas at that context and runs the chart's paint sequence over the
 * control's render rectangle. MeasureOverride supplies a default size when the layout offers
 * unbounded space. OnApplyTemplate places the child canvas in the template's root grid so that
 * Children can host elements. The adorner methods add, deduplicate or remove overlays on the
 * control's adorner layer, and they look that layer up lazily on the first add.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;

namespace Steema.TeeChart.WPF
{
    using System.Windows.Controls;
    public partial class TChart : Control, IChart, IControl
    {
        #region TChart

        public double Sensitivity { get; set; } = double.NaN;

        /// <summary>
        /// The chart model is created from this control and the given license after Prepare and
        /// InitializeConfig have run and before InitializeChart runs.
        /// </summary>
        internal TChart(ILicense grb)
        {
            Prepare();
            InitializeConfig();

            this.chart = new TeeChart.Chart(this, grb);

            InitializeChart();
        }

        static TChart()
        {
            TeeFileLicenseProvider.LicenseFileEnvVariable = "LICENSE_KEY_PLACEHOLDER";
            // Overriding the default style key makes WPF apply the TChart style, whose template is
            // expected to supply the RootElement grid used in OnApplyTemplate.
            System.Windows.FrameworkElement.DefaultStyleKeyProperty.OverrideMetadata(typeof(TChart), new System.Windows.FrameworkPropertyMetadata(typeof(TChart)));
        }
        #endregion

        public void Draw()
        {
            // Copies the control's WPF size into the chart, rounded by Utils.Round, so that the
            // chart draws at the control's current size; a size left unset is taken from the layout.
            this.Chart.Width = Steema.TeeChart.Utils.Round(double.IsNaN(Width) ? ActualWidth : Width);
            this.Chart.Height = Steema.TeeChart.Utils.Round(double.IsNaN(Height) ? ActualHeight : Height);

            this.Chart.Draw();
        }

        public void Draw(System.Windows.Media.DrawingContext g)
        {
            Draw(g, new System.Windows.Rect(RenderSize));
        }

        /// <summary>
        /// AutoRepaint is turned off for the duration of the draw, and the finally block restores
        /// its prior value and calls ShowImage even if a step throws.
        /// </summary>
        public void Draw(System.Windows.Media.DrawingContext g, System.Windows.Rect rect)
        {
            bool autoRepaint = chart.AutoRepaint;

            chart.AutoRepaint = false;

            // Only a WPF canvas receives the DrawingContext; with any other canvas type the
            // context is not handed over.
            if (chart.Graphics3D.CanvasType == Steema.TeeChart.Drawing.CanvasType.WPF)
                ((Drawing.Graphics3DWPF)chart.Graphics3D).G = g;

            try
            {
                // The steps run in a fixed order: panel paint, the before-draw step, an optional
                // frame counter update, the main drawing, then the after-draw step.
                chart.DoPanelPaint(UtilsWPF.GetRect(rect));

                chart.OnBeforeDraw();

                if (Utils.CalcFramesPerSecond)
                  Utils.Update();

                chart.InternalDraw();

                chart.OnAfterDraw();
            }
            finally
            {
                chart.Graphics3D.ShowImage();
                chart.AutoRepaint = autoRepaint;
            }
        }

        #region Event

        internal event GetLegendSizeEventHandler GetLegendSizeEvent
        {
            // Delegate.Combine and Remove manage the backing delegates, so adding the same handler
            // twice registers it twice, and each remove drops its last occurrence.
            add { GetLegendSize = (GetLegendSizeEventHandler)System.Delegate.Combine(GetLegendSize, value); }

            remove { GetLegendSize = (GetLegendSizeEventHandler)System.Delegate.Remove(GetLegendSize, value); }
        }

        public event ScrollModHandler ScrollMod
        {
            add { scrollModHandler = (ScrollModHandler)System.Delegate.Combine(scrollModHandler, value); }

            remove { scrollModHandler = (ScrollModHandler)System.Delegate.Remove(scrollModHandler, value); }
        }

        public event AllowScrollEventHandler AllowScroll
        {
            add { allowScrollHandler = (AllowScrollEventHandler)System.Delegate.Combine(allowScrollHandler, value); }

            remove { allowScrollHandler = (AllowScrollEventHandler)System.Delegate.Remove(allowScrollHandler, value); }
        }
        #endregion

        #region WPF extend UIElement
        private Grid RootElement { get; set; }

        private System.Windows.Controls.Canvas ChildCanvas { get => canvas; set => canvas = value; }

        protected override Size MeasureOverride(Size constraint)
        {
            Size result = default(Size);

            if (((IChart)this).IsDesignMode)
            {
                // A finite constraint is returned unchanged. An infinite one, as inside a
                // StackPanel, falls back to 600 by 400 in design mode and 6 by 4 at run time, so
                // (Infinity, 300) measures as (6, 300) at run time.
                result.Width = Double.IsInfinity(constraint.Width) ? 600.0 : constraint.Width;
                result.Height = Double.IsInfinity(constraint.Height) ? 400.0 : constraint.Height;
            }
            else
            {
                result.Width = Double.IsInfinity(constraint.Width) ? 6.0 : constraint.Width;
                result.Height = Double.IsInfinity(constraint.Height) ? 4.0 : constraint.Height;
            }

            return result;
        }

        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();

            if (RootElement != null)
            {
                // The old grid is cleared first because the child canvas can have only one parent,
                // and adding it to a new grid while still attached would throw.
                RootElement.Children.Clear();
            }

            RootElement = GetTemplateChild("RootElement") as Grid;

            if (RootElement != null)
            {
                // If the template has no Grid named RootElement, the child canvas is not shown.
                RootElement.Children.Add(ChildCanvas);
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Windows.Controls.UIElementCollection Children => ChildCanvas.Children;

        protected override void OnRender(System.Windows.Media.DrawingContext drawingContext)
        {
            // Each WPF render pass redraws the whole chart at RenderSize.
            Draw(drawingContext);
        }

        #endregion

        #region AdornerLayer

        /// <summary>
        /// The ClearAdornerLayer method info.
        /// </summary>
        public void ClearAdornerLayer()
        {
            // Clear adorners.
            if (_adornerLayer != null)
            {
                // Nothing is cleared until ModifyAdornerLayer has found the layer on an add, and
                // GetAdorners returns null when this element has no adorners.
                System.Windows.Documents.Adorner[] adorners = _adornerLayer.GetAdorners(this);
                if (adorners != null)
                {
                    System.Windows.Documents.Adorner[] current = adorners;

                    for (int i = 0; i < current.Length; i++)
                    {
                        System.Windows.Documents.Adorner adorner = current[i];
                        // GetAdorners returns an array, so removing adorners from the layer does
                        // not disturb this loop.
                        _adornerLayer.Remove(adorner);
                    }
                }
            }
        }

        /// <summary>
        /// The ModifyAdornerLayer method info.
        /// </summary>
        /// <param name="add">
        /// The add parameter.
        /// </param>
        /// <param name="adorner">
        /// The adorner parameter.
        /// </param>
        public void ModifyAdornerLayer(bool add, System.Windows.Documents.Adorner adorner)
        {
            if (add)
            {
                if (_adornerLayer == null)
                {
                    // Before the control sits under an AdornerDecorator the lookup returns null,
                    // so the add is skipped without error and a later call tries again.
                    _adornerLayer = System.Windows.Documents.AdornerLayer.GetAdornerLayer(this);
                }

                if (_adornerLayer != null)
                {
                    bool result = false;
                    System.Windows.Documents.Adorner[] adorners = _adornerLayer.GetAdorners(this);

                    if (adorners != null)
                    {
                        System.Windows.Documents.Adorner[] current = adorners;

                        for (int i = 0; i < current.Length; i++)
                        {
                            System.Windows.Documents.Adorner adornerLayerAdorner = current[i];

                            if (adornerLayerAdorner.Equals(adorner))
                            {
                                result = true;
                                break;
                            }
                        }
                    }

                    // An adorner already attached is not added again, so repeated adds of the same
                    // adorner leave a single copy.
                    if (!result)
                    {
                        _adornerLayer.Add(adorner);
                    }
                }
            }
            else if (_adornerLayer != null)
            {
                // A removal only takes effect after an earlier add has found the layer.
                _adornerLayer.Remove(adorner);
            }
        }
        #endregion

        /// <summary>
        /// Starts as the unit rectangle from (0,0) to (1,1).
        /// </summary>
        private System.Windows.Rect _origRect = UtilsWPF.FromLTRB(0d, 0d, 1d, 1d);
    }
}
