<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_graphs2
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form_graphs2))
        MenuStrip1 = New MenuStrip()
        FileToolStripMenuItem = New ToolStripMenuItem()
        OpenDataset1ToolStripMenuItem = New ToolStripMenuItem()
        OpenDataset2ToolStripMenuItem = New ToolStripMenuItem()
        CloseDataset1ToolStripMenuItem = New ToolStripMenuItem()
        CloseDataset2ToolStripMenuItem = New ToolStripMenuItem()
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
        Label1 = New Label()
        DataGridView1 = New DataGridView()
        Channel = New DataGridViewTextBoxColumn()
        Value = New DataGridViewTextBoxColumn()
        Unit = New DataGridViewTextBoxColumn()
        MenuStrip1.SuspendLayout()
        ToolStrip1.SuspendLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.ImageScalingSize = New Size(32, 32)
        MenuStrip1.Items.AddRange(New ToolStripItem() {FileToolStripMenuItem, GraphsToolStripMenuItem, ViewToolStripMenuItem})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Padding = New Padding(11, 3, 0, 3)
        MenuStrip1.Size = New Size(2143, 42)
        MenuStrip1.TabIndex = 2
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' FileToolStripMenuItem
        ' 
        FileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {OpenDataset1ToolStripMenuItem, OpenDataset2ToolStripMenuItem, CloseDataset1ToolStripMenuItem, CloseDataset2ToolStripMenuItem, SaveLayoutToolStripMenuItem, ExitToolStripMenuItem})
        FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        FileToolStripMenuItem.Size = New Size(71, 36)
        FileToolStripMenuItem.Text = "File"
        ' 
        ' OpenDataset1ToolStripMenuItem
        ' 
        OpenDataset1ToolStripMenuItem.Name = "OpenDataset1ToolStripMenuItem"
        OpenDataset1ToolStripMenuItem.Size = New Size(359, 44)
        OpenDataset1ToolStripMenuItem.Text = "Open dataset (1)"
        ' 
        ' OpenDataset2ToolStripMenuItem
        ' 
        OpenDataset2ToolStripMenuItem.Name = "OpenDataset2ToolStripMenuItem"
        OpenDataset2ToolStripMenuItem.Size = New Size(359, 44)
        OpenDataset2ToolStripMenuItem.Text = "Open dataset (2)"
        ' 
        ' CloseDataset1ToolStripMenuItem
        ' 
        CloseDataset1ToolStripMenuItem.Name = "CloseDataset1ToolStripMenuItem"
        CloseDataset1ToolStripMenuItem.Size = New Size(359, 44)
        CloseDataset1ToolStripMenuItem.Text = "Close dataset (1)"
        ' 
        ' CloseDataset2ToolStripMenuItem
        ' 
        CloseDataset2ToolStripMenuItem.Name = "CloseDataset2ToolStripMenuItem"
        CloseDataset2ToolStripMenuItem.Size = New Size(359, 44)
        CloseDataset2ToolStripMenuItem.Text = "Close dataset (2)"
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
        GraphsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ShowGraphEditorToolStripMenuItem, XYGraphToolStripMenuItem, IstogramToolStripMenuItem, MaxminTableToolStripMenuItem, GaugeChartToolStripMenuItem, ToolStripMenuItem1})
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
        ViewToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ZoomToolStripMenuItem, ZoomToolStripMenuItem1, ZoomUndoToolStripMenuItem, ToolStripSeparator4, MoveLeftToolStripMenuItem, MoveLeftToolStripMenuItem1, MoveRightToolStripMenuItem, MoveRightFastToolStripMenuItem, ToolStripSeparator5, ConnectDatasetToolStripMenuItem, DisconnectDatasetToolStripMenuItem})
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
        ToolStrip1.Items.AddRange(New ToolStripItem() {ToolStripButton15, ToolStripButton13, ToolStripLabel1, ToolStripTextBox1, ToolStripButton16, ToolStripButton14, ToolStripLabel2, ToolStripTextBox2, ToolStripButton9, ToolStripButton8, ToolStripSeparator1, ToolStripLabel3, ToolStripButton1, ToolStripButton2, ToolStripButton3, ToolStripSeparator2, ToolStripLabel4, ToolStripButton4, ToolStripButton5, ToolStripButton6, ToolStripButton7, ToolStripSeparator3, ToolStripLabel5, ToolStripButton10, ToolStripButton11, ToolStripButton12, ToolStripButton17})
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
        ToolStripLabel1.Text = "Dataset (1)"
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
        ToolStripLabel2.Text = "Dataset (2)"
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
        ' FormsPlot1
        ' 
        FormsPlot1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        FormsPlot1.DisplayScale = 2F
        FormsPlot1.Font = New Font("Segoe UI", 12F)
        FormsPlot1.Location = New Point(0, 116)
        FormsPlot1.Name = "FormsPlot1"
        FormsPlot1.Size = New Size(1649, 1034)
        FormsPlot1.TabIndex = 7
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(2044, 1122)
        Label1.Margin = New Padding(5, 0, 5, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(83, 32)
        Label1.TabIndex = 9
        Label1.Text = "Label1"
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
        ' Form_graphs2
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(2143, 1169)
        Controls.Add(DataGridView1)
        Controls.Add(Label1)
        Controls.Add(FormsPlot1)
        Controls.Add(ToolStrip1)
        Controls.Add(MenuStrip1)
        DoubleBuffered = True
        Name = "Form_graphs2"
        Text = "Form_graphs2"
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
    Friend WithEvents OpenDataset1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenDataset2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseDataset1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseDataset2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveLayoutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GraphsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowGraphEditorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents XYGraphToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IstogramToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MaxminTableToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GaugeChartToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ZoomUndoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents MoveLeftToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoveLeftToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents MoveRightToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoveRightFastToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ConnectDatasetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DisconnectDatasetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripButton15 As ToolStripButton
    Friend WithEvents ToolStripButton13 As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents ToolStripButton16 As ToolStripButton
    Friend WithEvents ToolStripButton14 As ToolStripButton
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripTextBox2 As ToolStripTextBox
    Friend WithEvents ToolStripButton9 As ToolStripButton
    Friend WithEvents ToolStripButton8 As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents ToolStripButton4 As ToolStripButton
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripButton7 As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents ToolStripButton10 As ToolStripButton
    Friend WithEvents ToolStripButton11 As ToolStripButton
    Friend WithEvents ToolStripButton12 As ToolStripButton
    Friend WithEvents ToolStripButton17 As ToolStripButton
    Friend WithEvents FormsPlot1 As ScottPlot.WinForms.FormsPlot
    Friend WithEvents Label1 As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Channel As DataGridViewTextBoxColumn
    Friend WithEvents Value As DataGridViewTextBoxColumn
    Friend WithEvents Unit As DataGridViewTextBoxColumn
End Class
