Partial Class Form_AI_Analist
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form_AI_Analist))
        Dim Margins1 As Steema.TeeChart.Margins = New Steema.TeeChart.Margins()
        MenuStrip1 = New MenuStrip()
        FileToolStripMenuItem = New ToolStripMenuItem()
        OpenDatasetToolStripMenuItem = New ToolStripMenuItem()
        CloseDatasetToolStripMenuItem = New ToolStripMenuItem()
        ExportPDFToolStripMenuItem = New ToolStripMenuItem()
        ExitToolStripMenuItem = New ToolStripMenuItem()
        PreferenceToolStripMenuItem = New ToolStripMenuItem()
        SettingsToolStripMenuItem = New ToolStripMenuItem()
        ChannelInfoToolStripMenuItem = New ToolStripMenuItem()
        AILinkToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        CheckModelsToolStripMenuItem = New ToolStripMenuItem()
        Panel1 = New Panel()
        Button1 = New Button()
        ButtonAskAI = New Button()
        TextBoxQuery = New TextBox()
        SplitContainer1 = New SplitContainer()
        FlowLayoutCharts = New FlowLayoutPanel()
        TChartAI = New Steema.TeeChart.TChart()
        WebBrowserDebug = New Microsoft.Web.WebView2.WinForms.WebView2()
        WebBrowserReport = New Microsoft.Web.WebView2.WinForms.WebView2()
        MenuStrip1.SuspendLayout()
        Panel1.SuspendLayout()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        CType(WebBrowserDebug, ComponentModel.ISupportInitialize).BeginInit()
        CType(WebBrowserReport, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.Font = New Font("Segoe UI", 10.875F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        MenuStrip1.ImageScalingSize = New Size(32, 32)
        MenuStrip1.Items.AddRange(New ToolStripItem() {FileToolStripMenuItem, PreferenceToolStripMenuItem})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Size = New Size(2186, 48)
        MenuStrip1.TabIndex = 1
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' FileToolStripMenuItem
        ' 
        FileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {OpenDatasetToolStripMenuItem, CloseDatasetToolStripMenuItem, ExportPDFToolStripMenuItem, ExitToolStripMenuItem})
        FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        FileToolStripMenuItem.Size = New Size(80, 44)
        FileToolStripMenuItem.Text = "File"
        ' 
        ' OpenDatasetToolStripMenuItem
        ' 
        OpenDatasetToolStripMenuItem.Image = CType(resources.GetObject("OpenDatasetToolStripMenuItem.Image"), Image)
        OpenDatasetToolStripMenuItem.Name = "OpenDatasetToolStripMenuItem"
        OpenDatasetToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.O), Keys)
        OpenDatasetToolStripMenuItem.Size = New Size(496, 48)
        OpenDatasetToolStripMenuItem.Text = "Open Dataset"
        ' 
        ' CloseDatasetToolStripMenuItem
        ' 
        CloseDatasetToolStripMenuItem.Image = CType(resources.GetObject("CloseDatasetToolStripMenuItem.Image"), Image)
        CloseDatasetToolStripMenuItem.Name = "CloseDatasetToolStripMenuItem"
        CloseDatasetToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.W), Keys)
        CloseDatasetToolStripMenuItem.Size = New Size(496, 48)
        CloseDatasetToolStripMenuItem.Text = "Close Dataset"
        ' 
        ' ExportPDFToolStripMenuItem
        ' 
        ExportPDFToolStripMenuItem.Image = CType(resources.GetObject("ExportPDFToolStripMenuItem.Image"), Image)
        ExportPDFToolStripMenuItem.Name = "ExportPDFToolStripMenuItem"
        ExportPDFToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.P), Keys)
        ExportPDFToolStripMenuItem.Size = New Size(496, 48)
        ExportPDFToolStripMenuItem.Text = "Export report (PDF)"
        ' 
        ' ExitToolStripMenuItem
        ' 
        ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), Image)
        ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        ExitToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.E), Keys)
        ExitToolStripMenuItem.Size = New Size(496, 48)
        ExitToolStripMenuItem.Text = "Exit"
        ' 
        ' PreferenceToolStripMenuItem
        ' 
        PreferenceToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {SettingsToolStripMenuItem, ChannelInfoToolStripMenuItem, AILinkToolStripMenuItem, ToolStripSeparator1, CheckModelsToolStripMenuItem})
        PreferenceToolStripMenuItem.Name = "PreferenceToolStripMenuItem"
        PreferenceToolStripMenuItem.Size = New Size(127, 44)
        PreferenceToolStripMenuItem.Text = "Setting"
        ' 
        ' SettingsToolStripMenuItem
        ' 
        SettingsToolStripMenuItem.Image = CType(resources.GetObject("SettingsToolStripMenuItem.Image"), Image)
        SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        SettingsToolStripMenuItem.Size = New Size(512, 48)
        SettingsToolStripMenuItem.Text = "AI API Key"
        ' 
        ' ChannelInfoToolStripMenuItem
        ' 
        ChannelInfoToolStripMenuItem.Image = CType(resources.GetObject("ChannelInfoToolStripMenuItem.Image"), Image)
        ChannelInfoToolStripMenuItem.Name = "ChannelInfoToolStripMenuItem"
        ChannelInfoToolStripMenuItem.Size = New Size(512, 48)
        ChannelInfoToolStripMenuItem.Text = "AI Channel Info and Context"
        ' 
        ' AILinkToolStripMenuItem
        ' 
        AILinkToolStripMenuItem.Image = CType(resources.GetObject("AILinkToolStripMenuItem.Image"), Image)
        AILinkToolStripMenuItem.Name = "AILinkToolStripMenuItem"
        AILinkToolStripMenuItem.Size = New Size(512, 48)
        AILinkToolStripMenuItem.Text = "AI Link"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(509, 6)
        ' 
        ' CheckModelsToolStripMenuItem
        ' 
        CheckModelsToolStripMenuItem.Name = "CheckModelsToolStripMenuItem"
        CheckModelsToolStripMenuItem.Size = New Size(512, 48)
        CheckModelsToolStripMenuItem.Text = "Check API Models"
        ' 
        ' Panel1
        ' 
        Panel1.BackColor = Color.White
        Panel1.BorderStyle = BorderStyle.FixedSingle
        Panel1.Controls.Add(Button1)
        Panel1.Controls.Add(ButtonAskAI)
        Panel1.Controls.Add(TextBoxQuery)
        Panel1.Dock = DockStyle.Top
        Panel1.Location = New Point(0, 48)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(2186, 178)
        Panel1.TabIndex = 2
        ' 
        ' Button1
        ' 
        Button1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), Image)
        Button1.BackgroundImageLayout = ImageLayout.Zoom
        Button1.Location = New Point(2041, 27)
        Button1.Name = "Button1"
        Button1.Size = New Size(120, 120)
        Button1.TabIndex = 2
        Button1.Tag = "Save report"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' ButtonAskAI
        ' 
        ButtonAskAI.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ButtonAskAI.BackgroundImage = CType(resources.GetObject("ButtonAskAI.BackgroundImage"), Image)
        ButtonAskAI.BackgroundImageLayout = ImageLayout.Zoom
        ButtonAskAI.Location = New Point(1900, 27)
        ButtonAskAI.Name = "ButtonAskAI"
        ButtonAskAI.Size = New Size(120, 120)
        ButtonAskAI.TabIndex = 1
        ButtonAskAI.Tag = "Ask AI..."
        ButtonAskAI.UseVisualStyleBackColor = True
        ' 
        ' TextBoxQuery
        ' 
        TextBoxQuery.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        TextBoxQuery.BorderStyle = BorderStyle.FixedSingle
        TextBoxQuery.Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        TextBoxQuery.Location = New Point(24, 27)
        TextBoxQuery.Multiline = True
        TextBoxQuery.Name = "TextBoxQuery"
        TextBoxQuery.Size = New Size(1849, 120)
        TextBoxQuery.TabIndex = 0
        ' 
        ' SplitContainer1
        ' 
        SplitContainer1.BorderStyle = BorderStyle.FixedSingle
        SplitContainer1.Dock = DockStyle.Fill
        SplitContainer1.Location = New Point(0, 226)
        SplitContainer1.Name = "SplitContainer1"
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(FlowLayoutCharts)
        SplitContainer1.Panel1.Controls.Add(TChartAI)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(WebBrowserDebug)
        SplitContainer1.Panel2.Controls.Add(WebBrowserReport)
        SplitContainer1.Size = New Size(2186, 986)
        SplitContainer1.SplitterDistance = 801
        SplitContainer1.TabIndex = 3
        ' 
        ' FlowLayoutCharts
        ' 
        FlowLayoutCharts.AutoScroll = True
        FlowLayoutCharts.BackColor = Color.White
        FlowLayoutCharts.BorderStyle = BorderStyle.FixedSingle
        FlowLayoutCharts.Dock = DockStyle.Fill
        FlowLayoutCharts.FlowDirection = FlowDirection.TopDown
        FlowLayoutCharts.Location = New Point(0, 0)
        FlowLayoutCharts.Name = "FlowLayoutCharts"
        FlowLayoutCharts.Size = New Size(799, 984)
        FlowLayoutCharts.TabIndex = 1
        FlowLayoutCharts.WrapContents = False
        ' 
        ' TChartAI
        ' 
        TChartAI.Axes.Bottom.Labels.Brush.Color = Color.White
        TChartAI.Axes.Bottom.Labels.Brush.Solid = True
        TChartAI.Axes.Bottom.Labels.Brush.Visible = True
        TChartAI.Axes.Bottom.Labels.Font.Bold = False
        TChartAI.Axes.Bottom.Labels.Font.Brush.Color = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        TChartAI.Axes.Bottom.Labels.Font.Brush.Solid = True
        TChartAI.Axes.Bottom.Labels.Font.Brush.Visible = True
        TChartAI.Axes.Bottom.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Bottom.Labels.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Bottom.Labels.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Bottom.Labels.Font.Size = 9
        TChartAI.Axes.Bottom.Labels.Font.SizeFloat = 9F
        TChartAI.Axes.Bottom.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Bottom.Labels.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Bottom.Labels.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Bottom.Labels.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Bottom.Labels.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Bottom.Labels.Shadow.Brush.Solid = True
        TChartAI.Axes.Bottom.Labels.Shadow.Brush.Visible = True
        TChartAI.Axes.Bottom.Title.Brush.Color = Color.Silver
        TChartAI.Axes.Bottom.Title.Brush.Solid = True
        TChartAI.Axes.Bottom.Title.Brush.Visible = True
        TChartAI.Axes.Bottom.Title.Font.Bold = False
        TChartAI.Axes.Bottom.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        TChartAI.Axes.Bottom.Title.Font.Brush.Solid = True
        TChartAI.Axes.Bottom.Title.Font.Brush.Visible = True
        TChartAI.Axes.Bottom.Title.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Bottom.Title.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Bottom.Title.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Bottom.Title.Font.Size = 11
        TChartAI.Axes.Bottom.Title.Font.SizeFloat = 11F
        TChartAI.Axes.Bottom.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Bottom.Title.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Bottom.Title.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Bottom.Title.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Bottom.Title.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Bottom.Title.Shadow.Brush.Solid = True
        TChartAI.Axes.Bottom.Title.Shadow.Brush.Visible = True
        TChartAI.Axes.Depth.Labels.Brush.Color = Color.White
        TChartAI.Axes.Depth.Labels.Brush.Solid = True
        TChartAI.Axes.Depth.Labels.Brush.Visible = True
        TChartAI.Axes.Depth.Labels.Font.Bold = False
        TChartAI.Axes.Depth.Labels.Font.Brush.Color = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        TChartAI.Axes.Depth.Labels.Font.Brush.Solid = True
        TChartAI.Axes.Depth.Labels.Font.Brush.Visible = True
        TChartAI.Axes.Depth.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Depth.Labels.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Depth.Labels.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Depth.Labels.Font.Size = 9
        TChartAI.Axes.Depth.Labels.Font.SizeFloat = 9F
        TChartAI.Axes.Depth.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Depth.Labels.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Depth.Labels.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Depth.Labels.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Depth.Labels.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Depth.Labels.Shadow.Brush.Solid = True
        TChartAI.Axes.Depth.Labels.Shadow.Brush.Visible = True
        TChartAI.Axes.Depth.Title.Brush.Color = Color.Silver
        TChartAI.Axes.Depth.Title.Brush.Solid = True
        TChartAI.Axes.Depth.Title.Brush.Visible = True
        TChartAI.Axes.Depth.Title.Font.Bold = False
        TChartAI.Axes.Depth.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        TChartAI.Axes.Depth.Title.Font.Brush.Solid = True
        TChartAI.Axes.Depth.Title.Font.Brush.Visible = True
        TChartAI.Axes.Depth.Title.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Depth.Title.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Depth.Title.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Depth.Title.Font.Size = 11
        TChartAI.Axes.Depth.Title.Font.SizeFloat = 11F
        TChartAI.Axes.Depth.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Depth.Title.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Depth.Title.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Depth.Title.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Depth.Title.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Depth.Title.Shadow.Brush.Solid = True
        TChartAI.Axes.Depth.Title.Shadow.Brush.Visible = True
        TChartAI.Axes.DepthTop.Labels.Brush.Color = Color.White
        TChartAI.Axes.DepthTop.Labels.Brush.Solid = True
        TChartAI.Axes.DepthTop.Labels.Brush.Visible = True
        TChartAI.Axes.DepthTop.Labels.Font.Bold = False
        TChartAI.Axes.DepthTop.Labels.Font.Brush.Color = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        TChartAI.Axes.DepthTop.Labels.Font.Brush.Solid = True
        TChartAI.Axes.DepthTop.Labels.Font.Brush.Visible = True
        TChartAI.Axes.DepthTop.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.DepthTop.Labels.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.DepthTop.Labels.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.DepthTop.Labels.Font.Size = 9
        TChartAI.Axes.DepthTop.Labels.Font.SizeFloat = 9F
        TChartAI.Axes.DepthTop.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.DepthTop.Labels.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.DepthTop.Labels.ImageBevel.Brush.Solid = True
        TChartAI.Axes.DepthTop.Labels.ImageBevel.Brush.Visible = True
        TChartAI.Axes.DepthTop.Labels.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.DepthTop.Labels.Shadow.Brush.Solid = True
        TChartAI.Axes.DepthTop.Labels.Shadow.Brush.Visible = True
        TChartAI.Axes.DepthTop.Title.Brush.Color = Color.Silver
        TChartAI.Axes.DepthTop.Title.Brush.Solid = True
        TChartAI.Axes.DepthTop.Title.Brush.Visible = True
        TChartAI.Axes.DepthTop.Title.Font.Bold = False
        TChartAI.Axes.DepthTop.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        TChartAI.Axes.DepthTop.Title.Font.Brush.Solid = True
        TChartAI.Axes.DepthTop.Title.Font.Brush.Visible = True
        TChartAI.Axes.DepthTop.Title.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.DepthTop.Title.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.DepthTop.Title.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.DepthTop.Title.Font.Size = 11
        TChartAI.Axes.DepthTop.Title.Font.SizeFloat = 11F
        TChartAI.Axes.DepthTop.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.DepthTop.Title.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.DepthTop.Title.ImageBevel.Brush.Solid = True
        TChartAI.Axes.DepthTop.Title.ImageBevel.Brush.Visible = True
        TChartAI.Axes.DepthTop.Title.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.DepthTop.Title.Shadow.Brush.Solid = True
        TChartAI.Axes.DepthTop.Title.Shadow.Brush.Visible = True
        TChartAI.Axes.Left.Labels.Brush.Color = Color.White
        TChartAI.Axes.Left.Labels.Brush.Solid = True
        TChartAI.Axes.Left.Labels.Brush.Visible = True
        TChartAI.Axes.Left.Labels.Font.Bold = False
        TChartAI.Axes.Left.Labels.Font.Brush.Color = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        TChartAI.Axes.Left.Labels.Font.Brush.Solid = True
        TChartAI.Axes.Left.Labels.Font.Brush.Visible = True
        TChartAI.Axes.Left.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Left.Labels.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Left.Labels.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Left.Labels.Font.Size = 9
        TChartAI.Axes.Left.Labels.Font.SizeFloat = 9F
        TChartAI.Axes.Left.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Left.Labels.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Left.Labels.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Left.Labels.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Left.Labels.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Left.Labels.Shadow.Brush.Solid = True
        TChartAI.Axes.Left.Labels.Shadow.Brush.Visible = True
        TChartAI.Axes.Left.Title.Brush.Color = Color.Silver
        TChartAI.Axes.Left.Title.Brush.Solid = True
        TChartAI.Axes.Left.Title.Brush.Visible = True
        TChartAI.Axes.Left.Title.Font.Bold = False
        TChartAI.Axes.Left.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        TChartAI.Axes.Left.Title.Font.Brush.Solid = True
        TChartAI.Axes.Left.Title.Font.Brush.Visible = True
        TChartAI.Axes.Left.Title.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Left.Title.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Left.Title.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Left.Title.Font.Size = 11
        TChartAI.Axes.Left.Title.Font.SizeFloat = 11F
        TChartAI.Axes.Left.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Left.Title.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Left.Title.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Left.Title.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Left.Title.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Left.Title.Shadow.Brush.Solid = True
        TChartAI.Axes.Left.Title.Shadow.Brush.Visible = True
        TChartAI.Axes.Right.Labels.Brush.Color = Color.White
        TChartAI.Axes.Right.Labels.Brush.Solid = True
        TChartAI.Axes.Right.Labels.Brush.Visible = True
        TChartAI.Axes.Right.Labels.Font.Bold = False
        TChartAI.Axes.Right.Labels.Font.Brush.Color = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        TChartAI.Axes.Right.Labels.Font.Brush.Solid = True
        TChartAI.Axes.Right.Labels.Font.Brush.Visible = True
        TChartAI.Axes.Right.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Right.Labels.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Right.Labels.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Right.Labels.Font.Size = 9
        TChartAI.Axes.Right.Labels.Font.SizeFloat = 9F
        TChartAI.Axes.Right.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Right.Labels.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Right.Labels.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Right.Labels.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Right.Labels.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Right.Labels.Shadow.Brush.Solid = True
        TChartAI.Axes.Right.Labels.Shadow.Brush.Visible = True
        TChartAI.Axes.Right.Title.Brush.Color = Color.Silver
        TChartAI.Axes.Right.Title.Brush.Solid = True
        TChartAI.Axes.Right.Title.Brush.Visible = True
        TChartAI.Axes.Right.Title.Font.Bold = False
        TChartAI.Axes.Right.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        TChartAI.Axes.Right.Title.Font.Brush.Solid = True
        TChartAI.Axes.Right.Title.Font.Brush.Visible = True
        TChartAI.Axes.Right.Title.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Right.Title.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Right.Title.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Right.Title.Font.Size = 11
        TChartAI.Axes.Right.Title.Font.SizeFloat = 11F
        TChartAI.Axes.Right.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Right.Title.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Right.Title.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Right.Title.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Right.Title.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Right.Title.Shadow.Brush.Solid = True
        TChartAI.Axes.Right.Title.Shadow.Brush.Visible = True
        TChartAI.Axes.Top.Labels.Brush.Color = Color.White
        TChartAI.Axes.Top.Labels.Brush.Solid = True
        TChartAI.Axes.Top.Labels.Brush.Visible = True
        TChartAI.Axes.Top.Labels.Font.Bold = False
        TChartAI.Axes.Top.Labels.Font.Brush.Color = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        TChartAI.Axes.Top.Labels.Font.Brush.Solid = True
        TChartAI.Axes.Top.Labels.Font.Brush.Visible = True
        TChartAI.Axes.Top.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Top.Labels.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Top.Labels.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Top.Labels.Font.Size = 9
        TChartAI.Axes.Top.Labels.Font.SizeFloat = 9F
        TChartAI.Axes.Top.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Top.Labels.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Top.Labels.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Top.Labels.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Top.Labels.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Top.Labels.Shadow.Brush.Solid = True
        TChartAI.Axes.Top.Labels.Shadow.Brush.Visible = True
        TChartAI.Axes.Top.Title.Brush.Color = Color.Silver
        TChartAI.Axes.Top.Title.Brush.Solid = True
        TChartAI.Axes.Top.Title.Brush.Visible = True
        TChartAI.Axes.Top.Title.Font.Bold = False
        TChartAI.Axes.Top.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        TChartAI.Axes.Top.Title.Font.Brush.Solid = True
        TChartAI.Axes.Top.Title.Font.Brush.Visible = True
        TChartAI.Axes.Top.Title.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Top.Title.Font.Shadow.Brush.Solid = True
        TChartAI.Axes.Top.Title.Font.Shadow.Brush.Visible = True
        TChartAI.Axes.Top.Title.Font.Size = 11
        TChartAI.Axes.Top.Title.Font.SizeFloat = 11F
        TChartAI.Axes.Top.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Axes.Top.Title.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Axes.Top.Title.ImageBevel.Brush.Solid = True
        TChartAI.Axes.Top.Title.ImageBevel.Brush.Visible = True
        TChartAI.Axes.Top.Title.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Axes.Top.Title.Shadow.Brush.Solid = True
        TChartAI.Axes.Top.Title.Shadow.Brush.Visible = True
        TChartAI.Footer.Brush.Color = Color.Silver
        TChartAI.Footer.Brush.Solid = True
        TChartAI.Footer.Brush.Visible = True
        TChartAI.Footer.Font.Bold = False
        TChartAI.Footer.Font.Brush.Color = Color.Red
        TChartAI.Footer.Font.Brush.Solid = True
        TChartAI.Footer.Font.Brush.Visible = True
        TChartAI.Footer.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Footer.Font.Shadow.Brush.Solid = True
        TChartAI.Footer.Font.Shadow.Brush.Visible = True
        TChartAI.Footer.Font.Size = 8
        TChartAI.Footer.Font.SizeFloat = 8F
        TChartAI.Footer.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Footer.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Footer.ImageBevel.Brush.Solid = True
        TChartAI.Footer.ImageBevel.Brush.Visible = True
        TChartAI.Footer.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Footer.Shadow.Brush.Solid = True
        TChartAI.Footer.Shadow.Brush.Visible = True
        TChartAI.Header.Brush.Color = Color.FromArgb(CByte(192), CByte(192), CByte(192))
        TChartAI.Header.Brush.Solid = True
        TChartAI.Header.Brush.Visible = True
        TChartAI.Header.Font.Bold = False
        TChartAI.Header.Font.Brush.Color = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        TChartAI.Header.Font.Brush.Solid = True
        TChartAI.Header.Font.Brush.Visible = True
        TChartAI.Header.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Header.Font.Shadow.Brush.Solid = True
        TChartAI.Header.Font.Shadow.Brush.Visible = True
        TChartAI.Header.Font.Size = 12
        TChartAI.Header.Font.SizeFloat = 12F
        TChartAI.Header.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Header.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Header.ImageBevel.Brush.Solid = True
        TChartAI.Header.ImageBevel.Brush.Visible = True
        TChartAI.Header.Shadow.Brush.Color = Color.FromArgb(CByte(169), CByte(169), CByte(169))
        TChartAI.Header.Shadow.Brush.Solid = True
        TChartAI.Header.Shadow.Brush.Visible = True
        TChartAI.Legend.Brush.Color = Color.White
        TChartAI.Legend.Brush.Solid = True
        TChartAI.Legend.Brush.Visible = True
        TChartAI.Legend.CheckBoxes = False
        TChartAI.Legend.ClipText = False
        TChartAI.Legend.Font.Bold = False
        TChartAI.Legend.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        TChartAI.Legend.Font.Brush.Solid = True
        TChartAI.Legend.Font.Brush.Visible = True
        TChartAI.Legend.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Legend.Font.Shadow.Brush.Solid = True
        TChartAI.Legend.Font.Shadow.Brush.Visible = True
        TChartAI.Legend.Font.Size = 9
        TChartAI.Legend.Font.SizeFloat = 9F
        TChartAI.Legend.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.Legend.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Legend.ImageBevel.Brush.Solid = True
        TChartAI.Legend.ImageBevel.Brush.Visible = True
        TChartAI.Legend.Shadow.Brush.Color = Color.FromArgb(CByte(0), CByte(0), CByte(0))
        TChartAI.Legend.Shadow.Brush.Solid = True
        TChartAI.Legend.Shadow.Brush.Visible = True
        TChartAI.Legend.Symbol.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Legend.Symbol.Shadow.Brush.Solid = True
        TChartAI.Legend.Symbol.Shadow.Brush.Visible = True
        TChartAI.Legend.Title.Brush.Color = Color.White
        TChartAI.Legend.Title.Brush.Solid = True
        TChartAI.Legend.Title.Brush.Visible = True
        TChartAI.Legend.Title.Font.Bold = True
        TChartAI.Legend.Title.Font.Brush.Color = Color.Black
        TChartAI.Legend.Title.Font.Brush.Solid = True
        TChartAI.Legend.Title.Font.Brush.Visible = True
        TChartAI.Legend.Title.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Legend.Title.Font.Shadow.Brush.Solid = True
        TChartAI.Legend.Title.Font.Shadow.Brush.Visible = True
        TChartAI.Legend.Title.Font.Size = 8
        TChartAI.Legend.Title.Font.SizeFloat = 8F
        TChartAI.Legend.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Bold
        TChartAI.Legend.Title.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Legend.Title.ImageBevel.Brush.Solid = True
        TChartAI.Legend.Title.ImageBevel.Brush.Visible = True
        TChartAI.Legend.Title.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Legend.Title.Shadow.Brush.Solid = True
        TChartAI.Legend.Title.Shadow.Brush.Visible = True
        TChartAI.Location = New Point(12, 6)
        TChartAI.Name = "TChartAI"
        TChartAI.Panel.Brush.Color = Color.FromArgb(CByte(255), CByte(255), CByte(255))
        TChartAI.Panel.Brush.Solid = True
        TChartAI.Panel.Brush.Visible = True
        TChartAI.Panel.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Panel.ImageBevel.Brush.Solid = True
        TChartAI.Panel.ImageBevel.Brush.Visible = True
        TChartAI.Panel.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Panel.Shadow.Brush.Solid = True
        TChartAI.Panel.Shadow.Brush.Visible = True
        Margins1.Bottom = 100
        Margins1.Left = 100
        Margins1.Right = 100
        Margins1.Top = 100
        TChartAI.Printer.Margins = Margins1
        TChartAI.Size = New Size(541, 424)
        TChartAI.SubFooter.Brush.Color = Color.Silver
        TChartAI.SubFooter.Brush.Solid = True
        TChartAI.SubFooter.Brush.Visible = True
        TChartAI.SubFooter.Font.Bold = False
        TChartAI.SubFooter.Font.Brush.Color = Color.Red
        TChartAI.SubFooter.Font.Brush.Solid = True
        TChartAI.SubFooter.Font.Brush.Visible = True
        TChartAI.SubFooter.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.SubFooter.Font.Shadow.Brush.Solid = True
        TChartAI.SubFooter.Font.Shadow.Brush.Visible = True
        TChartAI.SubFooter.Font.Size = 8
        TChartAI.SubFooter.Font.SizeFloat = 8F
        TChartAI.SubFooter.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.SubFooter.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.SubFooter.ImageBevel.Brush.Solid = True
        TChartAI.SubFooter.ImageBevel.Brush.Visible = True
        TChartAI.SubFooter.Shadow.Brush.Color = Color.DarkGray
        TChartAI.SubFooter.Shadow.Brush.Solid = True
        TChartAI.SubFooter.Shadow.Brush.Visible = True
        TChartAI.SubHeader.Brush.Color = Color.FromArgb(CByte(192), CByte(192), CByte(192))
        TChartAI.SubHeader.Brush.Solid = True
        TChartAI.SubHeader.Brush.Visible = True
        TChartAI.SubHeader.Font.Bold = False
        TChartAI.SubHeader.Font.Brush.Color = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        TChartAI.SubHeader.Font.Brush.Solid = True
        TChartAI.SubHeader.Font.Brush.Visible = True
        TChartAI.SubHeader.Font.Shadow.Brush.Color = Color.DarkGray
        TChartAI.SubHeader.Font.Shadow.Brush.Solid = True
        TChartAI.SubHeader.Font.Shadow.Brush.Visible = True
        TChartAI.SubHeader.Font.Size = 12
        TChartAI.SubHeader.Font.SizeFloat = 12F
        TChartAI.SubHeader.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        TChartAI.SubHeader.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.SubHeader.ImageBevel.Brush.Solid = True
        TChartAI.SubHeader.ImageBevel.Brush.Visible = True
        TChartAI.SubHeader.Shadow.Brush.Color = Color.FromArgb(CByte(169), CByte(169), CByte(169))
        TChartAI.SubHeader.Shadow.Brush.Solid = True
        TChartAI.SubHeader.Shadow.Brush.Visible = True
        TChartAI.TabIndex = 0
        TChartAI.Text = "TChart1"
        TChartAI.Walls.Back.Brush.Color = Color.Silver
        TChartAI.Walls.Back.Brush.Solid = True
        TChartAI.Walls.Back.Brush.Visible = False
        TChartAI.Walls.Back.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Walls.Back.ImageBevel.Brush.Solid = True
        TChartAI.Walls.Back.ImageBevel.Brush.Visible = True
        TChartAI.Walls.Back.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Walls.Back.Shadow.Brush.Solid = True
        TChartAI.Walls.Back.Shadow.Brush.Visible = True
        TChartAI.Walls.Bottom.Brush.Color = Color.White
        TChartAI.Walls.Bottom.Brush.Solid = True
        TChartAI.Walls.Bottom.Brush.Visible = True
        TChartAI.Walls.Bottom.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Walls.Bottom.ImageBevel.Brush.Solid = True
        TChartAI.Walls.Bottom.ImageBevel.Brush.Visible = True
        TChartAI.Walls.Bottom.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Walls.Bottom.Shadow.Brush.Solid = True
        TChartAI.Walls.Bottom.Shadow.Brush.Visible = True
        TChartAI.Walls.Left.Brush.Color = Color.LightYellow
        TChartAI.Walls.Left.Brush.Solid = True
        TChartAI.Walls.Left.Brush.Visible = True
        TChartAI.Walls.Left.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Walls.Left.ImageBevel.Brush.Solid = True
        TChartAI.Walls.Left.ImageBevel.Brush.Visible = True
        TChartAI.Walls.Left.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Walls.Left.Shadow.Brush.Solid = True
        TChartAI.Walls.Left.Shadow.Brush.Visible = True
        TChartAI.Walls.Right.Brush.Color = Color.LightYellow
        TChartAI.Walls.Right.Brush.Solid = True
        TChartAI.Walls.Right.Brush.Visible = True
        TChartAI.Walls.Right.ImageBevel.Brush.Color = Color.LightGray
        TChartAI.Walls.Right.ImageBevel.Brush.Solid = True
        TChartAI.Walls.Right.ImageBevel.Brush.Visible = True
        TChartAI.Walls.Right.Shadow.Brush.Color = Color.DarkGray
        TChartAI.Walls.Right.Shadow.Brush.Solid = True
        TChartAI.Walls.Right.Shadow.Brush.Visible = True
        TChartAI.Zoom.Brush.Color = Color.FromArgb(CByte(150), CByte(173), CByte(216), CByte(230))
        TChartAI.Zoom.Brush.Solid = True
        TChartAI.Zoom.Brush.Visible = True
        ' 
        ' WebBrowserDebug
        ' 
        WebBrowserDebug.AllowExternalDrop = True
        WebBrowserDebug.BackColor = Color.White
        WebBrowserDebug.CreationProperties = Nothing
        WebBrowserDebug.DefaultBackgroundColor = Color.White
        WebBrowserDebug.Dock = DockStyle.Bottom
        WebBrowserDebug.Location = New Point(0, 714)
        WebBrowserDebug.Name = "WebBrowserDebug"
        WebBrowserDebug.Size = New Size(1379, 270)
        WebBrowserDebug.TabIndex = 1
        WebBrowserDebug.ZoomFactor = 1R
        ' 
        ' WebBrowserReport
        ' 
        WebBrowserReport.AllowExternalDrop = True
        WebBrowserReport.BackColor = Color.White
        WebBrowserReport.CreationProperties = Nothing
        WebBrowserReport.DefaultBackgroundColor = Color.White
        WebBrowserReport.Dock = DockStyle.Top
        WebBrowserReport.Location = New Point(0, 0)
        WebBrowserReport.Name = "WebBrowserReport"
        WebBrowserReport.Size = New Size(1379, 766)
        WebBrowserReport.TabIndex = 0
        WebBrowserReport.ZoomFactor = 1R
        ' 
        ' Form_AI_Analist
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(2186, 1212)
        Controls.Add(SplitContainer1)
        Controls.Add(Panel1)
        Controls.Add(MenuStrip1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "Form_AI_Analist"
        Text = "AI ANALYST"
        WindowState = FormWindowState.Maximized
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        CType(SplitContainer1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        CType(WebBrowserDebug, ComponentModel.ISupportInitialize).EndInit()
        CType(WebBrowserReport, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
