/*
 * Exposes the chart's scroll, zoom, undo-zoom and drawing-stage events through custom add and
 * remove accessors that keep each event's handlers in a private delegate field. Every accessor
 * passes its field by reference to one of two generic helpers, which update it with a lock-free
 * compare-and-swap loop so that concurrent subscriptions and removals are not lost.
 */
#region Using directives

using System;
using System.Windows.Media;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Controls;

using Steema.TeeChart.WPF.Drawing;
using Steema.TeeChart.WPF.Export;

using CanvasDrawing = System.Windows.Media.DrawingContext;

#endregion

namespace Steema.TeeChart.WPF
{
    public partial class TChart : Control, IChart, IControl
    {

        // Events

        public event EventHandler Scroll
        {
            add { CombineEventHandler(ref scrollHandler, value); }
            remove { RemoveEventHandler(ref scrollHandler, value); }
        }

        // Zoom events
        public event EventHandler Zoomed
        {
            add { CombineEventHandler(ref zoomedHandler, value); }
            remove { RemoveEventHandler(ref zoomedHandler, value); }
        }

        public event EventHandler UndoneZoom
        {
            add { CombineEventHandler(ref undoneZoomHandler, value); }
            remove { RemoveEventHandler(ref undoneZoomHandler, value); }
        }

        // Drawing events
        public event PaintChartEventHandler AfterDraw // Called after the whole chart drawing ends
        {
            add { CombineEventHandler(ref afterDrawHandler, value); }
            remove { RemoveEventHandler(ref afterDrawHandler, value); }
        }

        public event PaintChartEventHandler BeforeDraw // Called just before chart drawing
        {
            add { CombineEventHandler(ref beforeDrawHandler, value); }
            remove { RemoveEventHandler(ref beforeDrawHandler, value); }
        }

        public event PaintChartEventHandler BeforeDrawSeries
        {
            add { CombineEventHandler(ref beforeDrawSeriesHandler, value); }
            remove { RemoveEventHandler(ref beforeDrawSeriesHandler, value); }
        }

        public event PaintChartEventHandler BeforeDrawAxes
        {
            add { CombineEventHandler(ref beforeDrawAxesHandler, value); }
            remove { RemoveEventHandler(ref beforeDrawAxesHandler, value); }
        }

        /// <summary>
        /// Builds the combined delegate from a snapshot and writes it only if the field still holds
        /// that snapshot; if another thread changed the field meanwhile, CompareExchange returns
        /// the newer value and the loop retries from it. Delegates are immutable, so a snapshot
        /// never changes under the loop.
        /// </summary>
        private static void CombineEventHandler<T>(ref T field, T value) where T : Delegate
        {
            T current = field;
            T previous;
            do
            {
                previous = current;
                T combined = (T)Delegate.Combine(previous, value);
                // CompareExchange returns what the field held before the call, and the loop
                // compares that by reference with previous: if they are the same object, the swap
                // happened.
                current = System.Threading.Interlocked.CompareExchange(ref field, combined, previous);
            }
            while ((object)current != (object)previous);
        }

        private static void RemoveEventHandler<T>(ref T field, T value) where T : Delegate
        {
            T current = field;
            T previous;
            do
            {
                previous = current;
                // Removing a handler that is not subscribed leaves the delegate unchanged, and
                // removing the last one yields null, which leaves the event empty.
                T remaining = (T)Delegate.Remove(previous, value);
                current = System.Threading.Interlocked.CompareExchange(ref field, remaining, previous);
            }
            while ((object)current != (object)previous);
        }
    }

}
