/*
 * Part of a WPF chart control that offers public events through which handlers can react to
 * clicks on series marks, edit axis tick label text, and adjust the legend's rectangle, position
 * and text and the axes' chart rectangle before drawing.
 */
namespace Steema.TeeChart.WPF
{
/**
   * @brief The root class of WPF TeeChart, to be included on your Window.
   */
public partial class TChart : System.Windows.Controls.Control, IChart, IControl
{

		/**
		   * @brief Fires when you click (mouse down) a mark in any Series.
		   */
		public event SeriesEventHandler ClickSeries;

		/**
		   * @brief Fires when a tick axis label needs editing
		   */
		public event GetAxisLabelEventHandler GetAxisLabel;

		/**
		   * @brief Fires when the next tick label text should be edited.
		   */
		public event GetNextAxisLabelEventHandler GetNextAxisLabel;

		/**
		   * @brief Enables programmatically setting the legend's rectangle.
		   */

		public event GetLegendRectEventHandler GetLegendRect;

		/**
		   * @brief This event is fired when the Legend's position must be asked.
		   */

		public event GetLegendPosEventHandler GetLegendPos;

		/**
		   * @brief Fires when the Legend's text (or other properties) needs changing
		   */
		public event GetLegendTextEventHandler GetLegendText;

		/**
		   * @brief Fires before legend, axes and series will be drawn
		   */
		public event GetAxesChartRectEventHandler GetAxesChartRect;
}
}
