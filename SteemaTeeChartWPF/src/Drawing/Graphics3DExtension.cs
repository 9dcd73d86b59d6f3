/*
 * Exposes one static guideline flag as Aspect extension methods, false until set; the aspect
 * argument is ignored, so setting it through any aspect changes it for all.
 */
namespace Steema.TeeChart.WPF.Drawing
{
    public static class Graphics3DExtension
    {
        private static bool useGuidelines;
        public static bool GetUseGuidelines(this global::Steema.TeeChart.Drawing.Aspect aspect)
        {
            return useGuidelines;
        }

        public static void SetUseGuidelines(this global::Steema.TeeChart.Drawing.Aspect aspect, bool useGuidelines)
        {
            Graphics3DExtension.useGuidelines = useGuidelines;
        }
    }
}
