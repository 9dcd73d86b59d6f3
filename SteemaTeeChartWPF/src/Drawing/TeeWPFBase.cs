/*
 * Base of the WPF layer's chart settings objects (gradients, pens, brushes, fonts): the chart they
 * belong to, and setters that ask the chart's host to repaint when a value really changes.
 */
using System.Collections.Generic;
using System.Windows.Media;

namespace Steema.TeeChart.WPF.Drawing
{
    public abstract class TeeWPFBase
    {
        protected TeeWPFBase(Chart c)
        {
            Chart = c;
        }

        public Chart Chart { get; set; }

        protected void Invalidate()
        {
            Chart?.Parent?.RefreshControl();
        }

        protected void SetProperty<T>(ref T field, T value)
        {
            if (!EqualityComparer<T>.Default.Equals(field, value))
            {
                field = value;
                Invalidate();
            }
        }

        protected void SetWPFColorProperty(ref Color field, Color value) => SetProperty(ref field, value);

        public virtual object Clone() => MemberwiseClone();
    }
}
