using Steema.TeeChart;
using System.Windows.Controls;
using System.Windows.Media;
using d = System.Drawing;

namespace Steema.TeeChart.WPF
{
	/// <summary>
	/// ToolTip that displays text over the Chart.
	/// </summary>
	public sealed class ChartToolTip : IChartToolTip
	{
		readonly ToolTip t;

        Control parent;
		Chart chart;		
        string text;
		
		#region Public Members

		/// <summary>
		/// Creates a new instance of this tool.
		/// </summary>
		public ChartToolTip() : this(null)
		{
		}
		
		/// <summary>
		/// Creates a new instance of this tool.
		/// </summary>
		/// <param name="c">The Chart that contains this tool.</param>
		public ChartToolTip(Chart c)
		{
			this.Chart=c;			
			
			t=new ToolTip();
			t.Foreground=new SolidColorBrush(Colors.Black);
			t.Background=new SolidColorBrush(Color.FromArgb(255, 255, 255, 224));
			
			ToolTipService.SetInitialShowDelay(t,500);
		}
		
		/// <summary>
		/// The Chart control that contains this tool.
		/// </summary>
		public Chart Chart
		{
			get { return chart; }
			set { chart=value; }
		}
		
		/// <summary>
		/// The ToolTip display duration or time to auto-hide the ToolTip, in milliseconds.
		/// </summary>
		public int AutoPopDelay
		{
			get { return ToolTipService.GetShowDuration(t); }
			set { ToolTipService.SetShowDuration(t, value); }
		}
		
		/// <summary>
		/// The ToolTip initial display delay, in milliseconds.
		/// </summary>
		public int InitialDelay
		{
			get { return ToolTipService.GetInitialShowDelay(t); }
			set 
			{ 
				ToolTipService.SetInitialShowDelay(t, value); 
			}
		}
		
		/// <summary>
		/// The text foreground color of the ToolTip.
		/// </summary>
		public Color ForeColor
		{
			get { return ((SolidColorBrush)t.Foreground).Color; }
			set { ((SolidColorBrush)t.Foreground).Color = value; }
		}
		
		/// <summary>
		/// The background color of the ToolTip.
		/// </summary>
		public Color BackColor
		{
			get { return ((SolidColorBrush)t.Background).Color; }
			set { ((SolidColorBrush)t.Background).Color = value; }
		}
		
		/// <summary>
		/// The text of the ToolTip.
		/// </summary>
		public string Text
		{
			get{ return text; }
			set { text=value; }
		}
		
		/// <summary>
		/// Hides the ToolTip.
		/// </summary>
		public void Hide()
		{
			t.IsOpen=false;
            ToolTipService.SetToolTip(Parent, null);            
		}
		
		/// <summary>
		/// Shows the ToolTip.
		/// </summary>
		public void Show()
		{            
            t.Content = Text;
            ToolTipService.SetToolTip(Parent, t);
			t.IsOpen = true;
		}

		void IChartToolTip.Dispose()
		{
		}

        Control Parent
        {
            get
            {
                if (parent == null)
                    parent = Chart.Parent.GetControl() as Control;

                return parent;
            }
        }
        #endregion

        #region Interface Implementations
        d.Color IChartToolTip.ForeColor
		{
            get => UtilsWPF.GetColor(ForeColor);
            set => ForeColor = UtilsWPF.GetColor(value);
        }
		
		d.Color IChartToolTip.BackColor
		{
            get => UtilsWPF.GetColor(BackColor);
            set => BackColor = UtilsWPF.GetColor(value);
		}
		#endregion
	}
}
