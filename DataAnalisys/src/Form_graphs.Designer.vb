Partial Class Form_graphs
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form_graphs))
        MenuStrip1 = New MenuStrip()
        FileToolStripMenuItem = New ToolStripMenuItem()
        OpenDataset1ToolStripMenuItem = New ToolStripMenuItem()
        OpenDatasetBToolStripMenuItem = New ToolStripMenuItem()
        CloseDatasetBToolStripMenuItem = New ToolStripMenuItem()
        SaveLayoutToolStripMenuItem = New ToolStripMenuItem()
        ExitToolStripMenuItem = New ToolStripMenuItem()
        GraphsToolStripMenuItem = New ToolStripMenuItem()
        ShowGraphEditorToolStripMenuItem = New ToolStripMenuItem()
        XYGraphToolStripMenuItem = New ToolStripMenuItem()
        IstogramToolStripMenuItem = New ToolStripMenuItem()
        MaxminTableToolStripMenuItem = New ToolStripMenuItem()
        GaugeChartToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem1 = New ToolStripMenuItem()
        ViewToolStripMenuItem = New ToolStripMenuItem()
        ZoomToolStripMenuItem = New ToolStripMenuItem()
        ZoomToolStripMenuItem1 = New ToolStripMenuItem()
        ZoomUndoToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator4 = New ToolStripSeparator()
        MoveLeftToolStripMenuItem = New ToolStripMenuItem()
        MoveLeftToolStripMenuItem1 = New ToolStripMenuItem()
        MoveRightToolStripMenuItem = New ToolStripMenuItem()
        MoveRightFastToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator5 = New ToolStripSeparator()
        ConnectDatasetToolStripMenuItem = New ToolStripMenuItem()
        DisconnectDatasetToolStripMenuItem = New ToolStripMenuItem()
        ToolStrip1 = New ToolStrip()
        ToolStripButton15 = New ToolStripButton()
        ToolStripButton13 = New ToolStripButton()
        ToolStripLabel1 = New ToolStripLabel()
        ToolStripTextBox1 = New ToolStripTextBox()
        ToolStripButton16 = New ToolStripButton()
        ToolStripButton14 = New ToolStripButton()
        ToolStripLabel2 = New ToolStripLabel()
        ToolStripTextBox2 = New ToolStripTextBox()
        ToolStripButton9 = New ToolStripButton()
        ToolStripButton8 = New ToolStripButton()
        ToolStripSeparator1 = New ToolStripSeparator()
        ToolStripLabel3 = New ToolStripLabel()
        ToolStripButton1 = New ToolStripButton()
        ToolStripButton2 = New ToolStripButton()
        ToolStripButton3 = New ToolStripButton()
        ToolStripSeparator2 = New ToolStripSeparator()
        ToolStripLabel4 = New ToolStripLabel()
        ToolStripButton4 = New ToolStripButton()
        ToolStripButton5 = New ToolStripButton()
        ToolStripButton6 = New ToolStripButton()
        ToolStripButton7 = New ToolStripButton()
        ToolStripSeparator3 = New ToolStripSeparator()
        ToolStripLabel5 = New ToolStripLabel()
        ToolStripButton10 = New ToolStripButton()
        ToolStripButton11 = New ToolStripButton()
        ToolStripButton12 = New ToolStripButton()
        ToolStripButton17 = New ToolStripButton()
        FormsPlot1 = New ScottPlot.WinForms.FormsPlot()
        DataGridView1 = New DataGridView()
        Channel = New DataGridViewTextBoxColumn()
        Value = New DataGridViewTextBoxColumn()
        Unit = New DataGridViewTextBoxColumn()
        ZoomMaxToolStripMenuItem = New ToolStripMenuItem()
        SearchLapsToolStripMenuItem = New ToolStripMenuItem()
        SettingToolStripMenuItem = New ToolStripMenuItem()
        GToolStripMenuItem = New ToolStripMenuItem()
        VirtualChannelsToolStripMenuItem = New ToolStripMenuItem()
        RunVirtualChannelsToolStripMenuItem = New ToolStripMenuItem()
        ToolsToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator6 = New ToolStripSeparator()
        ToolStripLabel6 = New ToolStripLabel()
        ToolStripComboBox1 = New ToolStripComboBox()
        ToolStripButton18 = New ToolStripButton()
        ToolStripButton19 = New ToolStripButton()
        ToolStripButton20 = New ToolStripButton()
        ToolStripButton21 = New ToolStripButton()
        ToolStripButton22 = New ToolStripButton()
        ToolStripButton23 = New ToolStripButton()
        ToolStripButton24 = New ToolStripButton()
        ToolStripSeparator7 = New ToolStripSeparator()
        ToolStripSeparator8 = New ToolStripSeparator()
        ToolStripSeparator9 = New ToolStripSeparator()
        ToolStripSeparator10 = New ToolStripSeparator()
        ToolStripSeparator11 = New ToolStripSeparator()
        ToolStripSeparator12 = New ToolStripSeparator()
        ToolStripSeparator13 = New ToolStripSeparator()
        StatusStrip1 = New StatusStrip()
        lblStato = New ToolStripStatusLabel()
        pbProgresso = New ToolStripProgressBar()
        MenuStrip1.SuspendLayout()
        StatusStrip1.SuspendLayout()
        ToolStrip1.SuspendLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.ImageScalingSize = New Size(32, 32)
        MenuStrip1.Items.AddRange(New ToolStripItem() {FileToolStripMenuItem, GraphsToolStripMenuItem, ViewToolStripMenuItem, SettingToolStripMenuItem, ToolsToolStripMenuItem})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Padding = New Padding(11, 3, 0, 3)
        MenuStrip1.Size = New Size(2143, 42)
        MenuStrip1.TabIndex = 2
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' FileToolStripMenuItem
        ' 
        FileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {OpenDataset1ToolStripMenuItem, OpenDatasetBToolStripMenuItem, CloseDatasetBToolStripMenuItem, SaveLayoutToolStripMenuItem, ExitToolStripMenuItem})
        FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        FileToolStripMenuItem.Size = New Size(71, 36)
        FileToolStripMenuItem.Text = "File"
        ' 
        ' OpenDataset1ToolStripMenuItem
        ' 
        OpenDataset1ToolStripMenuItem.Name = "OpenDataset1ToolStripMenuItem"
        OpenDataset1ToolStripMenuItem.Size = New Size(359, 44)
        OpenDataset1ToolStripMenuItem.Text = "Open dataset (A)"
        ' 
        ' OpenDatasetBToolStripMenuItem
        ' 
        OpenDatasetBToolStripMenuItem.Name = "OpenDatasetBToolStripMenuItem"
        OpenDatasetBToolStripMenuItem.Size = New Size(359, 44)
        OpenDatasetBToolStripMenuItem.Text = "Open dataset (B)"
        ' 
        ' 
        ' CloseDatasetBToolStripMenuItem
        ' 
        CloseDatasetBToolStripMenuItem.Name = "CloseDatasetBToolStripMenuItem"
        CloseDatasetBToolStripMenuItem.Size = New Size(359, 44)
        CloseDatasetBToolStripMenuItem.Text = "Close dataset (B)"
        ' 
        ' SaveLayoutToolStripMenuItem
        ' 
        SaveLayoutToolStripMenuItem.Name = "SaveLayoutToolStripMenuItem"
        SaveLayoutToolStripMenuItem.Size = New Size(359, 44)
        SaveLayoutToolStripMenuItem.Text = "Save layout"
        ' 
        ' ExitToolStripMenuItem
        ' 
        ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        ExitToolStripMenuItem.Size = New Size(359, 44)
        ExitToolStripMenuItem.Text = "Exit"
        ' 
        ' GraphsToolStripMenuItem
        ' 
        GraphsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ShowGraphEditorToolStripMenuItem, XYGraphToolStripMenuItem, IstogramToolStripMenuItem, MaxminTableToolStripMenuItem, GaugeChartToolStripMenuItem, ToolStripMenuItem1, SearchLapsToolStripMenuItem})
        GraphsToolStripMenuItem.Name = "GraphsToolStripMenuItem"
        GraphsToolStripMenuItem.Size = New Size(108, 36)
        GraphsToolStripMenuItem.Text = "Graphs"
        ' 
        ' ShowGraphEditorToolStripMenuItem
        ' 
        ShowGraphEditorToolStripMenuItem.Name = "ShowGraphEditorToolStripMenuItem"
        ShowGraphEditorToolStripMenuItem.Size = New Size(325, 44)
        ShowGraphEditorToolStripMenuItem.Text = "Channels setting"
        ' 
        ' XYGraphToolStripMenuItem
        ' 
        XYGraphToolStripMenuItem.Name = "XYGraphToolStripMenuItem"
        XYGraphToolStripMenuItem.Size = New Size(325, 44)
        XYGraphToolStripMenuItem.Text = "XY - graph"
        ' 
        ' IstogramToolStripMenuItem
        ' 
        IstogramToolStripMenuItem.Name = "IstogramToolStripMenuItem"
        IstogramToolStripMenuItem.Size = New Size(325, 44)
        IstogramToolStripMenuItem.Text = "Istogram"
        ' 
        ' MaxminTableToolStripMenuItem
        ' 
        MaxminTableToolStripMenuItem.Name = "MaxminTableToolStripMenuItem"
        MaxminTableToolStripMenuItem.Size = New Size(325, 44)
        MaxminTableToolStripMenuItem.Text = "Max/min table"
        ' 
        ' GaugeChartToolStripMenuItem
        ' 
        GaugeChartToolStripMenuItem.Name = "GaugeChartToolStripMenuItem"
        GaugeChartToolStripMenuItem.Size = New Size(325, 44)
        GaugeChartToolStripMenuItem.Text = "Gauge chart"
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(325, 44)
        ' 
        ' ViewToolStripMenuItem
        ' 
        ViewToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ZoomToolStripMenuItem, ZoomToolStripMenuItem1, ZoomUndoToolStripMenuItem, ToolStripSeparator4, MoveLeftToolStripMenuItem, MoveLeftToolStripMenuItem1, MoveRightToolStripMenuItem, MoveRightFastToolStripMenuItem, ToolStripSeparator5, ConnectDatasetToolStripMenuItem, DisconnectDatasetToolStripMenuItem, ZoomMaxToolStripMenuItem})
        ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        ViewToolStripMenuItem.Size = New Size(85, 36)
        ViewToolStripMenuItem.Text = "View"
        ' 
        ' ZoomToolStripMenuItem
        ' 
        ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        ZoomToolStripMenuItem.Size = New Size(349, 44)
        ZoomToolStripMenuItem.Text = "Zoom +"
        ' 
        ' ZoomToolStripMenuItem1
        ' 
        ZoomToolStripMenuItem1.Name = "ZoomToolStripMenuItem1"
        ZoomToolStripMenuItem1.Size = New Size(349, 44)
        ZoomToolStripMenuItem1.Text = "Zoom -"
        ' 
        ' ZoomUndoToolStripMenuItem
        ' 
        ZoomUndoToolStripMenuItem.Name = "ZoomUndoToolStripMenuItem"
        ZoomUndoToolStripMenuItem.Size = New Size(349, 44)
        ZoomUndoToolStripMenuItem.Text = "Zoom undo"
        ' 
        ' ToolStripSeparator4
        ' 
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New Size(346, 6)
        ' 
        ' MoveLeftToolStripMenuItem
        ' 
        MoveLeftToolStripMenuItem.Name = "MoveLeftToolStripMenuItem"
        MoveLeftToolStripMenuItem.Size = New Size(349, 44)
        MoveLeftToolStripMenuItem.Text = "Move left fast"
        ' 
        ' MoveLeftToolStripMenuItem1
        ' 
        MoveLeftToolStripMenuItem1.Name = "MoveLeftToolStripMenuItem1"
        MoveLeftToolStripMenuItem1.Size = New Size(349, 44)
        MoveLeftToolStripMenuItem1.Text = "Move left"
        ' 
        ' MoveRightToolStripMenuItem
        ' 
        MoveRightToolStripMenuItem.Name = "MoveRightToolStripMenuItem"
        MoveRightToolStripMenuItem.Size = New Size(349, 44)
        MoveRightToolStripMenuItem.Text = "Move right"
        ' 
        ' MoveRightFastToolStripMenuItem
        ' 
        MoveRightFastToolStripMenuItem.Name = "MoveRightFastToolStripMenuItem"
        MoveRightFastToolStripMenuItem.Size = New Size(349, 44)
        MoveRightFastToolStripMenuItem.Text = "Move right fast"
        ' 
        ' ToolStripSeparator5
        ' 
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New Size(346, 6)
        ' 
        ' ConnectDatasetToolStripMenuItem
        ' 
        ConnectDatasetToolStripMenuItem.Name = "ConnectDatasetToolStripMenuItem"
        ConnectDatasetToolStripMenuItem.Size = New Size(349, 44)
        ConnectDatasetToolStripMenuItem.Text = "Connect dataset"
        ' 
        ' DisconnectDatasetToolStripMenuItem
        ' 
        DisconnectDatasetToolStripMenuItem.Name = "DisconnectDatasetToolStripMenuItem"
        DisconnectDatasetToolStripMenuItem.Size = New Size(349, 44)
        DisconnectDatasetToolStripMenuItem.Text = "Disconnect dataset"
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.ImageScalingSize = New Size(32, 32)
        ToolStrip1.Items.AddRange(New ToolStripItem() {ToolStripButton15, ToolStripButton13, ToolStripLabel1, ToolStripTextBox1, ToolStripButton16, ToolStripButton14, ToolStripLabel2, ToolStripTextBox2, ToolStripButton9, ToolStripButton8, ToolStripSeparator1, ToolStripLabel3, ToolStripButton1, ToolStripButton2, ToolStripButton3, ToolStripSeparator2, ToolStripLabel4, ToolStripButton4, ToolStripButton5, ToolStripButton6, ToolStripButton7, ToolStripSeparator3, ToolStripLabel5, ToolStripButton10, ToolStripButton11, ToolStripButton12, ToolStripButton17, ToolStripSeparator7, ToolStripButton22, ToolStripButton19, ToolStripButton20, ToolStripButton21, ToolStripSeparator8, ToolStripButton18, ToolStripSeparator9, ToolStripLabel6, ToolStripComboBox1, ToolStripSeparator10, ToolStripButton23, ToolStripSeparator11, ToolStripButton24, ToolStripSeparator12, ToolStripSeparator13})
        ToolStrip1.Location = New Point(0, 42)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(0, 0, 3, 0)
        ToolStrip1.Size = New Size(2143, 42)
        ToolStrip1.TabIndex = 6
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' ToolStripButton15
        ' 
        ToolStripButton15.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton15.Image = CType(resources.GetObject("ToolStripButton15.Image"), Image)
        ToolStripButton15.ImageTransparentColor = Color.Magenta
        ToolStripButton15.Name = "ToolStripButton15"
        ToolStripButton15.Size = New Size(46, 36)
        ToolStripButton15.Text = "ToolStripButton15"
        ' 
        ' ToolStripButton13
        ' 
        ToolStripButton13.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), Image)
        ToolStripButton13.ImageTransparentColor = Color.Magenta
        ToolStripButton13.Name = "ToolStripButton13"
        ToolStripButton13.Size = New Size(46, 36)
        ToolStripButton13.Text = "ToolStripButton13"
        ' 
        ' ToolStripLabel1
        ' 
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New Size(128, 36)
        ToolStripLabel1.Text = "Dataset (A)"
        ' 
        ' ToolStripTextBox1
        ' 
        ToolStripTextBox1.Name = "ToolStripTextBox1"
        ToolStripTextBox1.Size = New Size(201, 42)
        ToolStripTextBox1.Text = " "
        ' 
        ' ToolStripButton16
        ' 
        ToolStripButton16.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton16.Image = CType(resources.GetObject("ToolStripButton16.Image"), Image)
        ToolStripButton16.ImageTransparentColor = Color.Magenta
        ToolStripButton16.Name = "ToolStripButton16"
        ToolStripButton16.Size = New Size(46, 36)
        ToolStripButton16.Text = "ToolStripButton16"
        ' 
        ' ToolStripButton14
        ' 
        ToolStripButton14.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton14.Image = CType(resources.GetObject("ToolStripButton14.Image"), Image)
        ToolStripButton14.ImageTransparentColor = Color.Magenta
        ToolStripButton14.Name = "ToolStripButton14"
        ToolStripButton14.Size = New Size(46, 36)
        ToolStripButton14.Text = "ToolStripButton14"
        ' 
        ' ToolStripLabel2
        ' 
        ToolStripLabel2.Name = "ToolStripLabel2"
        ToolStripLabel2.Size = New Size(128, 36)
        ToolStripLabel2.Text = "Dataset (B)"
        ' 
        ' ToolStripTextBox2
        ' 
        ToolStripTextBox2.Name = "ToolStripTextBox2"
        ToolStripTextBox2.Size = New Size(201, 42)
        ' 
        ' ToolStripButton9
        ' 
        ToolStripButton9.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), Image)
        ToolStripButton9.ImageTransparentColor = Color.Magenta
        ToolStripButton9.Name = "ToolStripButton9"
        ToolStripButton9.Size = New Size(46, 36)
        ToolStripButton9.Text = "ToolStripButton9"
        ' 
        ' ToolStripButton8
        ' 
        ToolStripButton8.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), Image)
        ToolStripButton8.ImageTransparentColor = Color.Magenta
        ToolStripButton8.Name = "ToolStripButton8"
        ToolStripButton8.Size = New Size(46, 36)
        ToolStripButton8.Text = "ToolStripButton8"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Padding = New Padding(10, 0, 10, 0)
        ToolStripSeparator1.Size = New Size(6, 42)
        ' 
        ' ToolStripLabel3
        ' 
        ToolStripLabel3.Name = "ToolStripLabel3"
        ToolStripLabel3.Size = New Size(86, 36)
        ToolStripLabel3.Text = "ZOOM"
        ' 
        ' ToolStripButton1
        ' 
        ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), Image)
        ToolStripButton1.ImageTransparentColor = Color.Magenta
        ToolStripButton1.Name = "ToolStripButton1"
        ToolStripButton1.Size = New Size(46, 36)
        ToolStripButton1.Text = "Zoom+"
        ' 
        ' ToolStripButton2
        ' 
        ToolStripButton2.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), Image)
        ToolStripButton2.ImageTransparentColor = Color.Magenta
        ToolStripButton2.Name = "ToolStripButton2"
        ToolStripButton2.Size = New Size(46, 36)
        ToolStripButton2.Text = "Zoom-"
        ' 
        ' ToolStripButton3
        ' 
        ToolStripButton3.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), Image)
        ToolStripButton3.ImageTransparentColor = Color.Magenta
        ToolStripButton3.Name = "ToolStripButton3"
        ToolStripButton3.Size = New Size(46, 36)
        ToolStripButton3.Text = "Zoom Undo"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 42)
        ' 
        ' ToolStripLabel4
        ' 
        ToolStripLabel4.Name = "ToolStripLabel4"
        ToolStripLabel4.Size = New Size(96, 36)
        ToolStripLabel4.Text = "SCROLL"
        ' 
        ' ToolStripButton4
        ' 
        ToolStripButton4.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), Image)
        ToolStripButton4.ImageTransparentColor = Color.Magenta
        ToolStripButton4.Name = "ToolStripButton4"
        ToolStripButton4.Size = New Size(46, 36)
        ToolStripButton4.Text = " "
        ' 
        ' ToolStripButton5
        ' 
        ToolStripButton5.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), Image)
        ToolStripButton5.ImageTransparentColor = Color.Magenta
        ToolStripButton5.Name = "ToolStripButton5"
        ToolStripButton5.Size = New Size(46, 36)
        ToolStripButton5.Text = "ToolStripButton5"
        ' 
        ' ToolStripButton6
        ' 
        ToolStripButton6.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), Image)
        ToolStripButton6.ImageTransparentColor = Color.Magenta
        ToolStripButton6.Name = "ToolStripButton6"
        ToolStripButton6.Size = New Size(46, 36)
        ToolStripButton6.Text = "ToolStripButton6"
        ' 
        ' ToolStripButton7
        ' 
        ToolStripButton7.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), Image)
        ToolStripButton7.ImageTransparentColor = Color.Magenta
        ToolStripButton7.Name = "ToolStripButton7"
        ToolStripButton7.Size = New Size(46, 36)
        ToolStripButton7.Text = "ToolStripButton7"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(6, 42)
        ' 
        ' ToolStripLabel5
        ' 
        ToolStripLabel5.Name = "ToolStripLabel5"
        ToolStripLabel5.Size = New Size(102, 36)
        ToolStripLabel5.Text = "GRAPHS"
        ' 
        ' ToolStripButton10
        ' 
        ToolStripButton10.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), Image)
        ToolStripButton10.ImageTransparentColor = Color.Magenta
        ToolStripButton10.Name = "ToolStripButton10"
        ToolStripButton10.Size = New Size(46, 36)
        ToolStripButton10.Text = "ToolStripButton10"
        ' 
        ' ToolStripButton11
        ' 
        ToolStripButton11.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), Image)
        ToolStripButton11.ImageTransparentColor = Color.Magenta
        ToolStripButton11.Name = "ToolStripButton11"
        ToolStripButton11.Size = New Size(46, 36)
        ToolStripButton11.Text = "ToolStripButton11"
        ' 
        ' ToolStripButton12
        ' 
        ToolStripButton12.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), Image)
        ToolStripButton12.ImageTransparentColor = Color.Magenta
        ToolStripButton12.Name = "ToolStripButton12"
        ToolStripButton12.Size = New Size(46, 36)
        ToolStripButton12.Text = "ToolStripButton12"
        ' 
        ' ToolStripButton17
        ' 
        ToolStripButton17.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton17.Image = CType(resources.GetObject("ToolStripButton17.Image"), Image)
        ToolStripButton17.ImageTransparentColor = Color.Magenta
        ToolStripButton17.Name = "ToolStripButton17"
        ToolStripButton17.Size = New Size(46, 36)
        ToolStripButton17.Text = "ToolStripButton17"
        ' 
        ' ZoomMaxToolStripMenuItem
        ' 
        ZoomMaxToolStripMenuItem.Name = "ZoomMaxToolStripMenuItem"
        ZoomMaxToolStripMenuItem.Text = "Zoom max"
        ' 
        ' SearchLapsToolStripMenuItem
        ' 
        SearchLapsToolStripMenuItem.Name = "SearchLapsToolStripMenuItem"
        SearchLapsToolStripMenuItem.Text = "Search laps"
        ' 
        ' SettingToolStripMenuItem
        ' 
        SettingToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {GToolStripMenuItem, VirtualChannelsToolStripMenuItem, RunVirtualChannelsToolStripMenuItem})
        SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        SettingToolStripMenuItem.Text = "Setting"
        ' 
        ' GToolStripMenuItem
        ' 
        GToolStripMenuItem.Name = "GToolStripMenuItem"
        GToolStripMenuItem.Text = "GPS lap trigger"
        ' 
        ' VirtualChannelsToolStripMenuItem
        ' 
        VirtualChannelsToolStripMenuItem.Name = "VirtualChannelsToolStripMenuItem"
        VirtualChannelsToolStripMenuItem.Text = "Virtual channels"
        ' 
        ' RunVirtualChannelsToolStripMenuItem
        ' 
        RunVirtualChannelsToolStripMenuItem.Name = "RunVirtualChannelsToolStripMenuItem"
        RunVirtualChannelsToolStripMenuItem.Text = "Run virtual channels"
        ' 
        ' ToolsToolStripMenuItem
        ' 
        ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        ToolsToolStripMenuItem.Text = "Tools"
        ' 
        ' ToolStripButton18
        ' 
        ToolStripButton18.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton18.Image = CType(resources.GetObject("ToolStripButton18.Image"), Image)
        ToolStripButton18.ImageTransparentColor = Color.Magenta
        ToolStripButton18.Name = "ToolStripButton18"
        ToolStripButton18.Size = New Size(46, 36)
        ToolStripButton18.Text = "Zoom undo (last)"
        ' 
        ' ToolStripButton19
        ' 
        ToolStripButton19.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton19.Image = CType(resources.GetObject("ToolStripButton19.Image"), Image)
        ToolStripButton19.ImageTransparentColor = Color.Magenta
        ToolStripButton19.Name = "ToolStripButton19"
        ToolStripButton19.Size = New Size(46, 36)
        ToolStripButton19.Text = "Trajectory map"
        ' 
        ' ToolStripButton20
        ' 
        ToolStripButton20.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton20.Image = CType(resources.GetObject("ToolStripButton20.Image"), Image)
        ToolStripButton20.ImageTransparentColor = Color.Magenta
        ToolStripButton20.Name = "ToolStripButton20"
        ToolStripButton20.Size = New Size(46, 36)
        ToolStripButton20.Text = "Second plot"
        ' 
        ' ToolStripButton21
        ' 
        ToolStripButton21.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton21.Image = CType(resources.GetObject("ToolStripButton21.Image"), Image)
        ToolStripButton21.ImageTransparentColor = Color.Magenta
        ToolStripButton21.Name = "ToolStripButton21"
        ToolStripButton21.Size = New Size(46, 36)
        ToolStripButton21.Text = "Values"
        ' 
        ' ToolStripButton22
        ' 
        ToolStripButton22.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton22.Image = CType(resources.GetObject("ToolStripButton22.Image"), Image)
        ToolStripButton22.ImageTransparentColor = Color.Magenta
        ToolStripButton22.Name = "ToolStripButton22"
        ToolStripButton22.Size = New Size(46, 36)
        ToolStripButton22.Text = "Laps"
        ' 
        ' ToolStripButton23
        ' 
        ToolStripButton23.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton23.Image = CType(resources.GetObject("ToolStripButton23.Image"), Image)
        ToolStripButton23.ImageTransparentColor = Color.Magenta
        ToolStripButton23.Name = "ToolStripButton23"
        ToolStripButton23.Size = New Size(46, 36)
        ToolStripButton23.Text = "Channels setting"
        ' 
        ' ToolStripButton24
        ' 
        ToolStripButton24.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton24.Image = CType(resources.GetObject("ToolStripButton24.Image"), Image)
        ToolStripButton24.ImageTransparentColor = Color.Magenta
        ToolStripButton24.Name = "ToolStripButton24"
        ToolStripButton24.Size = New Size(46, 36)
        ToolStripButton24.Text = "Export CSV (A)"
        ' 
        ' ToolStripLabel6
        ' 
        ToolStripLabel6.Name = "ToolStripLabel6"
        ToolStripLabel6.Text = "Vertical scale"
        ' 
        ' ToolStripComboBox1
        ' 
        ToolStripComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        ToolStripComboBox1.Items.AddRange(New Object() {"Auto", "Locked"})
        ToolStripComboBox1.Name = "ToolStripComboBox1"
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.Items.AddRange(New ToolStripItem() {lblStato, pbProgresso})
        StatusStrip1.Name = "StatusStrip1"
        ' 
        ' lblStato
        ' 
        lblStato.Name = "lblStato"
        lblStato.Text = "GRAPHS Ready..."
        ' 
        ' pbProgresso
        ' 
        pbProgresso.Name = "pbProgresso"
        pbProgresso.Size = New Size(200, 24)
        ' 
        ' FormsPlot1
        ' 
        FormsPlot1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        FormsPlot1.Font = New Font("Segoe UI", 12F)
        FormsPlot1.Location = New Point(0, 116)
        FormsPlot1.Name = "FormsPlot1"
        FormsPlot1.Size = New Size(1649, 1034)
        FormsPlot1.TabIndex = 7
        ' 
        ' Label1
        ' 
        ' 
        ' DataGridView1
        ' 
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView1.Columns.AddRange(New DataGridViewColumn() {Channel, Value, Unit})
        DataGridView1.Location = New Point(1658, 135)
        DataGridView1.Margin = New Padding(5)
        DataGridView1.Name = "DataGridView1"
        DataGridView1.ReadOnly = True
        DataGridView1.RowHeadersWidth = 82
        DataGridView1.Size = New Size(466, 253)
        DataGridView1.TabIndex = 10
        ' 
        ' Channel
        ' 
        Channel.HeaderText = "Channel"
        Channel.MinimumWidth = 10
        Channel.Name = "Channel"
        Channel.ReadOnly = True
        ' 
        ' Value
        ' 
        Value.HeaderText = "Value"
        Value.MinimumWidth = 10
        Value.Name = "Value"
        Value.ReadOnly = True
        ' 
        ' Unit
        ' 
        Unit.HeaderText = "Unit"
        Unit.MinimumWidth = 10
        Unit.Name = "Unit"
        Unit.ReadOnly = True
        ' 
        ' Form_graphs
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(2143, 1169)
        Controls.Add(DataGridView1)
        Controls.Add(StatusStrip1)
        Controls.Add(FormsPlot1)
        Controls.Add(ToolStrip1)
        Controls.Add(MenuStrip1)
        DoubleBuffered = True
        Name = "Form_graphs"
        Text = "Graphs"
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GraphsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowGraphEditorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TChart1 As Steema.TeeChart.TChart
    Friend WithEvents MarksTip1 As Steema.TeeChart.Tools.MarksTip
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripButton4 As ToolStripButton
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripButton7 As ToolStripButton
    Friend WithEvents ToolStripTextBox2 As ToolStripTextBox
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ZoomToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ZoomUndoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents MoveLeftToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoveLeftToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents MoveRightToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoveRightFastToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ToolStripButton9 As ToolStripButton
    Friend WithEvents ToolStripButton8 As ToolStripButton
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents ToolStripButton10 As ToolStripButton
    Friend WithEvents ToolStripButton11 As ToolStripButton
    Friend WithEvents ToolStripButton12 As ToolStripButton
    Friend WithEvents ToolStripButton15 As ToolStripButton
    Friend WithEvents ToolStripButton13 As ToolStripButton
End Class
