/*
 * The rest of Graphics3DWPF: the easing its entity animations use.
 */
using System.Windows.Media.Animation;

namespace Steema.TeeChart.WPF.Drawing
{
    public partial class Graphics3DWPF
    {
        /// <summary>
        /// A Transform names no easing, so animations run at an even pace (no easing function).
        /// </summary>
        static IEasingFunction ToEasingFunction(Steema.TeeChart.Drawing.Transform transform)
        {
            return null;
        }
    }
}
