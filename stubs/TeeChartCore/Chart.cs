/*
 * Stand-in for the chart engine core's Chart and the host interfaces it talks through (IChart,
 * IControl, ILicense, ILicenseProvider, IChartToolTip, IOriginalCursor). The real engine cannot be
 * had; this Chart keeps the parts and settings it is given and draws nothing. Its licence check
 * asks the provider it was given and fails when that finds no valid licence.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using Steema.TeeChart.Animations;
using Steema.TeeChart.Drawing;
using Steema.TeeChart.Styles;
using Steema.TeeChart.Tools;
using SD = System.Drawing;

namespace Steema.TeeChart
{
    /// <summary>
    /// The chart model: titles, legend, panel, axes, series, tools and the zoom and scroll settings.
    /// </summary>
    public class Chart
    {
        private readonly ILicenseProvider licenseProvider;

        public Chart(IChart parent, ILicenseProvider provider)
        {
            Parent = parent;
            licenseProvider = provider;
            Axes = new Axes(this);
            Series = new SeriesCollection(this);
            Legend.Chart = Panel.Chart = Header.Chart = this;
            Zoom.Chart = Panning.Chart = this;
        }

        /// <summary>
        /// A chart built from a licence object has no provider to ask, so its check never passes.
        /// </summary>
        public Chart(IChart parent, ILicense license) : this(parent, (ILicenseProvider)null)
        {
        }

        public IChart Parent { get; set; }
        public IGraphics3D Graphics3D { get; set; }
        public Axes Axes { get; }
        public Header Header { get; set; } = new Header();
        public Header SubHeader { get; } = new Header();
        public Footer Footer { get; } = new Footer();
        public Footer SubFooter { get; } = new Footer();
        public Legend Legend { get; set; } = new Legend();
        public Panel Panel { get; set; } = new Panel();
        public Page Page { get; } = new Page();
        public Walls Walls { get; } = new Walls();
        public Zoom Zoom { get; set; } = new Zoom();
        public Scroll Panning { get; set; } = new Scroll();
        public Aspect Aspect { get; set; } = new Aspect();
        public SeriesCollection Series { get; }
        public ToolsCollection Tools { get; } = new ToolsCollection();
        public AnimationsCollection Animations { get; } = new AnimationsCollection();
        public ThemeType CurrentTheme { get; set; }
        public bool AutoRepaint { get; set; } = true;
        public bool CancelMouse { get; set; }
        public bool IClicked { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }

        /// <summary>
        /// The whole area last handed to DoPanelPaint.
        /// </summary>
        public SD.Rectangle ChartBounds { get; private set; }

        /// <summary>
        /// The plot area: the panel area until ReCalcAxesElements is given another one.
        /// </summary>
        public SD.Rectangle ChartRect { get; private set; }

        public Series this[int index] => Series[index];

        public bool ActiveSeriesCanZoomScroll()
        {
            return Series.Any(s => s.Visible);
        }

        public void Draw()
        {
            InternalDraw();
        }

        /// <summary>
        /// Draws nothing; the licence check runs before every draw.
        /// </summary>
        public void InternalDraw()
        {
            CheckLicense(Parent, licenseProvider);
        }

        public void OnBeforeDraw()
        {
            Parent?.DoBeforeDraw();
        }

        public void OnAfterDraw()
        {
            Parent?.DoAfterDraw();
        }

        /// <summary>
        /// Starts a draw over rect: keeps it as the chart's bounds and readies the canvas.
        /// </summary>
        public void DoPanelPaint(SD.Rectangle rect)
        {
            ChartBounds = rect;
            ChartRect = rect;
            Graphics3D?.InitWindow(Aspect, rect, 0);
        }

        public void ReCalcAxesElements(SD.Rectangle rect)
        {
            ChartRect = rect;
        }

        /// <summary>
        /// Asks the provider for a licence of Chart for this host and throws LicenseException when
        /// it finds none (a missing provider finds none either).
        /// </summary>
        public void CheckLicense(IChart parent, ILicenseProvider provider)
        {
            if (provider?.GetLicense(typeof(Chart), parent) == null)
                throw new LicenseException(typeof(Chart), this, "No valid licence was found for the chart.");
        }

        public void SetTheme(ThemeType theme)
        {
            CurrentTheme = theme;
        }

        public void BroadcastMouseEvent(MouseEventKinds kind, MouseEventArgs e, Keys keys, ref Cursor cursor)
        {
        }

        public void DoMouseDown(bool isDoubleClick, MouseEventArgs e, Keys keys)
        {
        }

        public void DoMouseMove(int x, int y, ref Cursor cursor)
        {
        }

        public void DoMouseUp(MouseEventArgs e, Keys keys)
        {
        }

        public void DoKeyDown(KeyEventArgs e)
        {
        }

        public void DoKeyUp(KeyEventArgs e)
        {
        }

        public AllAxisSavedScales SaveScales()
        {
            return new AllAxisSavedScales(Axes);
        }

        public void RestoreScales(AllAxisSavedScales scales)
        {
            scales.Restore();
        }

        /// <summary>
        /// The minimum and maximum of the four axes at the time it was made.
        /// </summary>
        public class AllAxisSavedScales
        {
            private readonly Dictionary<Axis, double[]> scales = new Dictionary<Axis, double[]>();

            internal AllAxisSavedScales(Axes axes)
            {
                foreach (Axis a in new[] { axes.Left, axes.Right, axes.Top, axes.Bottom })
                    scales[a] = new[] { a.Minimum, a.Maximum };
            }

            internal void Restore()
            {
                foreach (var s in scales)
                    s.Key.SetMinMax(s.Value[0], s.Value[1]);
            }
        }
    }

    /// <summary>
    /// What the engine asks of the control that hosts a chart.
    /// </summary>
    public interface IChart
    {
        bool IsDesignMode { get; }
        bool DoScrollMod(Axis sender, double value, ref double min, ref double max);
        void DoUndoneZoom(object sender, EventArgs e);
        void DoZoomed(object sender, EventArgs e);
        void DoScroll(object sender, EventArgs e);
        void CopyToClipboard(string dataFormat, object data);
        IImage Bitmap(Chart sender, int width, int height);
        IImage FillBitmap(SD.Rectangle bounds, int width, int height, int xStartIndex, int zStartIndex, Func<int, SD.Color> valueColor, Func<int, int, int> index);
        bool IsValidSource(object source);
        bool TryRefreshData(Series series);
        void FillSeries(Series series, IDataReader reader);
        bool AddToContainer(IComponent component, bool value);
        bool AddToContainer(IComponent component);
        bool RemoveFromContainer(IComponent component, bool value);
        bool RemoveFromContainer(IComponent component);
        IContainer GetContainer();
        IControl GetControl();
        void CheckLicense(Chart chart);
        void DrawBackColor(IGraphics3D g);
        void DoAdornerUpdate(ref bool added, AdornerType type);
        bool CheckClickSeries();
        bool CheckGetAxisLabelAssigned();
        bool CheckGetNextAxisLabelAssigned();
        void AssignGetAxisLabel(bool add, GetAxisLabelEventHandler handler);
        void AssignScrollMod(bool add, ScrollModHandler handler);
        void CheckTitle(Title title, MouseEventArgs e, Keys keys);
        void DoSetControlStyle();
        Cursor GetCursor();
        object FindParentForm();
        void SetChart(Chart chart);
        SD.Point PointToScreen(SD.Point p);
        void SetCursor(Cursor cursor);
        void RefreshControl();
        bool IsWebForm();
        void DoAfterDraw();
        void DoBeforeDraw();
        void DoBeforeDrawAxes();
        void DoBeforeDrawSeries();
        bool DoAllowScroll(Axis axis, double min, ref double max, ref double nextMax);
        void CheckBackground(object sender, MouseEventArgs e);
        void DoClickAxis(Axis axis, MouseEventArgs e);
        void DoClickLegend(object sender, MouseEventArgs e);
        void DoClickSeries(object sender, Series s, int valueIndex, MouseEventArgs e);
        void DoGetAxesChartRect(object sender, ref SD.Rectangle rect);
        void DoGetAxisLabel(object sender, Series series, int valueIndex, ref string label);
        void DoGetLegendPos(object sender, int index, ref int x, ref int y, ref int textColor);
        void DoGetLegendRectangle(object sender, ref SD.Rectangle rect);
        void DoGetLegendSize(object sender, ref int size);
        void DoGetLegendText(object sender, LegendStyles style, int index, ref string text);
        void DoGetNextAxisLabel(object sender, int valueIndex, ref double value, ref bool stop);
    }

    public interface IControl
    {
        int Width { get; set; }
        int Height { get; set; }
    }

    public interface ILicense
    {
        string Type { get; }
        string Name { get; }
        string Version { get; }
        string Licensee { get; }
    }

    public interface ILicenseProvider
    {
        ILicense GetLicense(Type type, object instance);
    }

    public interface IChartToolTip
    {
        SD.Color ForeColor { get; set; }
        SD.Color BackColor { get; set; }
        void Dispose();
    }

    public interface IOriginalCursor
    {
        Cursor OriginalCursor { set; }
    }
}
