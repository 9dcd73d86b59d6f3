/*
 * The pointer of a Points series as markup sets it: it holds the engine pointer that Points hands
 * to its series.
 */
namespace TeeChart.Xaml.WPF.Series
{
    public class SeriesPointer
    {
        internal Steema.TeeChart.Styles.SeriesPointer chart = new Steema.TeeChart.Styles.SeriesPointer();
    }
}
