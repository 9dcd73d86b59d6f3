Partial Class Form_canbridge
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As DataGridViewCellStyle = New DataGridViewCellStyle()
        MenuStrip1 = New MenuStrip()
        LoggerToolStripMenuItem = New ToolStripMenuItem()
        CToolStripMenuItem = New ToolStripMenuItem()
        SaveConfigurationToolStripMenuItem = New ToolStripMenuItem()
        SaveConfigurationAsToolStripMenuItem = New ToolStripMenuItem()
        ExitToolStripMenuItem = New ToolStripMenuItem()
        LoggerToolStripMenuItem1 = New ToolStripMenuItem()
        ConnectToLoggerToolStripMenuItem = New ToolStripMenuItem()
        SendConfigurationToLoggerToolStripMenuItem = New ToolStripMenuItem()
        ReceiveConfigurationFromLoggerToolStripMenuItem = New ToolStripMenuItem()
        FirmwareToolStripMenuItem = New ToolStripMenuItem()
        DebugToolStripMenuItem = New ToolStripMenuItem()
        DownloadToolStripMenuItem = New ToolStripMenuItem()
        ScanForDatasetToolStripMenuItem = New ToolStripMenuItem()
        DownloadDatasetToolStripMenuItem = New ToolStripMenuItem()
        ClearLoggerMemoryToolStripMenuItem = New ToolStripMenuItem()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        GroupBox4 = New GroupBox()
        NumericUpDown1 = New NumericUpDown()
        Label23 = New Label()
        ComboBox4 = New ComboBox()
        Label22 = New Label()
        ComboBox3 = New ComboBox()
        Label20 = New Label()
        Label8 = New Label()
        DataGridView1 = New DataGridView()
        Switch_1 = New DataGridViewCheckBoxColumn()
        ID_1 = New DataGridViewTextBoxColumn()
        Label_1 = New DataGridViewTextBoxColumn()
        UM_1 = New DataGridViewTextBoxColumn()
        Sampling_Rate_1 = New DataGridViewComboBoxColumn()
        Label12 = New Label()
        GroupBox3 = New GroupBox()
        TextBox1 = New TextBox()
        Label7 = New Label()
        DataGridView2 = New DataGridView()
        Switch_2 = New DataGridViewCheckBoxColumn()
        ID_2 = New DataGridViewTextBoxColumn()
        Lable_2 = New DataGridViewTextBoxColumn()
        UM_2 = New DataGridViewTextBoxColumn()
        Sampling_Rate_2 = New DataGridViewComboBoxColumn()
        GroupBox2 = New GroupBox()
        ComboBox2 = New ComboBox()
        ComboBox1 = New ComboBox()
        Label6 = New Label()
        Label5 = New Label()
        DataGridView3 = New DataGridView()
        Switch_3 = New DataGridViewCheckBoxColumn()
        ID_3 = New DataGridViewTextBoxColumn()
        Channel_3 = New DataGridViewComboBoxColumn()
        UM_3 = New DataGridViewTextBoxColumn()
        Sampling_Rate_3 = New DataGridViewComboBoxColumn()
        Multiplier_3 = New DataGridViewTextBoxColumn()
        Offset_3 = New DataGridViewTextBoxColumn()
        Protocol_3 = New DataGridViewComboBoxColumn()
        CAN_ID_3 = New DataGridViewTextBoxColumn()
        Message_length_3 = New DataGridViewTextBoxColumn()
        Data_length_3 = New DataGridViewTextBoxColumn()
        Data_offset_3 = New DataGridViewTextBoxColumn()
        Data_type_3 = New DataGridViewComboBoxColumn()
        Data_format_3 = New DataGridViewComboBoxColumn()
        GroupBox1 = New GroupBox()
        Label3 = New Label()
        Label4 = New Label()
        Label2 = New Label()
        Label1 = New Label()
        Label9 = New Label()
        Label11 = New Label()
        DataGridView4 = New DataGridView()
        Switch_4 = New DataGridViewCheckBoxColumn()
        ID_4 = New DataGridViewTextBoxColumn()
        Label_4 = New DataGridViewTextBoxColumn()
        UM_4 = New DataGridViewTextBoxColumn()
        Sampling_Rate_4 = New DataGridViewComboBoxColumn()
        Multiplier_4 = New DataGridViewTextBoxColumn()
        Offset_4 = New DataGridViewTextBoxColumn()
        DataGridView5 = New DataGridView()
        Switch_5 = New DataGridViewCheckBoxColumn()
        ID_5 = New DataGridViewTextBoxColumn()
        Label_5 = New DataGridViewTextBoxColumn()
        UM_5 = New DataGridViewTextBoxColumn()
        Sampling_Rate_5 = New DataGridViewComboBoxColumn()
        Multiplier_5 = New DataGridViewTextBoxColumn()
        Offset_5 = New DataGridViewTextBoxColumn()
        Label10 = New Label()
        TabPage2 = New TabPage()
        Button5 = New Button()
        Button2 = New Button()
        Label28 = New Label()
        TextBox5 = New TextBox()
        Button1 = New Button()
        Label24 = New Label()
        Button4 = New Button()
        Label21 = New Label()
        Button3 = New Button()
        CheckBox1 = New CheckBox()
        Label19 = New Label()
        Label18 = New Label()
        Label17 = New Label()
        Label16 = New Label()
        TextBox4 = New TextBox()
        Label15 = New Label()
        TextBox3 = New TextBox()
        Label14 = New Label()
        TextBox2 = New TextBox()
        ListBox1 = New ListBox()
        Label13 = New Label()
        TabPage3 = New TabPage()
        GroupBox5 = New GroupBox()
        NumericUpDown4 = New NumericUpDown()
        Label27 = New Label()
        NumericUpDown3 = New NumericUpDown()
        Label26 = New Label()
        NumericUpDown2 = New NumericUpDown()
        Label25 = New Label()
        ToolStrip1 = New ToolStrip()
        ToolStripLabel1 = New ToolStripLabel()
        ToolStripProgressBar1 = New ToolStripProgressBar()
        MenuStrip1.SuspendLayout()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        GroupBox4.SuspendLayout()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView1, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox3.SuspendLayout()
        CType(DataGridView2, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox2.SuspendLayout()
        CType(DataGridView3, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        CType(DataGridView4, ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView5, ComponentModel.ISupportInitialize).BeginInit()
        TabPage2.SuspendLayout()
        TabPage3.SuspendLayout()
        GroupBox5.SuspendLayout()
        CType(NumericUpDown4, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown3, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).BeginInit()
        ToolStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.ImageScalingSize = New Size(32, 32)
        MenuStrip1.Items.AddRange(New ToolStripItem() {LoggerToolStripMenuItem, LoggerToolStripMenuItem1, DownloadToolStripMenuItem})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Padding = New Padding(13, 5, 0, 5)
        MenuStrip1.Size = New Size(2220, 52)
        MenuStrip1.TabIndex = 2
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' LoggerToolStripMenuItem
        ' 
        LoggerToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {CToolStripMenuItem, SaveConfigurationToolStripMenuItem, SaveConfigurationAsToolStripMenuItem, ExitToolStripMenuItem})
        LoggerToolStripMenuItem.Name = "LoggerToolStripMenuItem"
        LoggerToolStripMenuItem.Size = New Size(80, 42)
        LoggerToolStripMenuItem.Text = "File"
        ' 
        ' CToolStripMenuItem
        ' 
        CToolStripMenuItem.Name = "CToolStripMenuItem"
        CToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.O), Keys)
        CToolStripMenuItem.Size = New Size(514, 46)
        CToolStripMenuItem.Text = "Open configuration"
        ' 
        ' SaveConfigurationToolStripMenuItem
        ' 
        SaveConfigurationToolStripMenuItem.Name = "SaveConfigurationToolStripMenuItem"
        SaveConfigurationToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.A), Keys)
        SaveConfigurationToolStripMenuItem.Size = New Size(514, 46)
        SaveConfigurationToolStripMenuItem.Text = "Save configuration"
        ' 
        ' SaveConfigurationAsToolStripMenuItem
        ' 
        SaveConfigurationAsToolStripMenuItem.Name = "SaveConfigurationAsToolStripMenuItem"
        SaveConfigurationAsToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.E), Keys)
        SaveConfigurationAsToolStripMenuItem.Size = New Size(514, 46)
        SaveConfigurationAsToolStripMenuItem.Text = "Save configuration As"
        ' 
        ' ExitToolStripMenuItem
        ' 
        ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        ExitToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.Q), Keys)
        ExitToolStripMenuItem.Size = New Size(514, 46)
        ExitToolStripMenuItem.Text = "Exit"
        ' 
        ' LoggerToolStripMenuItem1
        ' 
        LoggerToolStripMenuItem1.DropDownItems.AddRange(New ToolStripItem() {ConnectToLoggerToolStripMenuItem, SendConfigurationToLoggerToolStripMenuItem, ReceiveConfigurationFromLoggerToolStripMenuItem, FirmwareToolStripMenuItem, DebugToolStripMenuItem})
        LoggerToolStripMenuItem1.Name = "LoggerToolStripMenuItem1"
        LoggerToolStripMenuItem1.Size = New Size(123, 42)
        LoggerToolStripMenuItem1.Text = "Logger"
        ' 
        ' ConnectToLoggerToolStripMenuItem
        ' 
        ConnectToLoggerToolStripMenuItem.Name = "ConnectToLoggerToolStripMenuItem"
        ConnectToLoggerToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.C), Keys)
        ConnectToLoggerToolStripMenuItem.Size = New Size(671, 46)
        ConnectToLoggerToolStripMenuItem.Text = "Connect to logger"
        ' 
        ' SendConfigurationToLoggerToolStripMenuItem
        ' 
        SendConfigurationToLoggerToolStripMenuItem.Name = "SendConfigurationToLoggerToolStripMenuItem"
        SendConfigurationToLoggerToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.S), Keys)
        SendConfigurationToLoggerToolStripMenuItem.Size = New Size(671, 46)
        SendConfigurationToLoggerToolStripMenuItem.Text = "Send configuration to logger"
        ' 
        ' ReceiveConfigurationFromLoggerToolStripMenuItem
        ' 
        ReceiveConfigurationFromLoggerToolStripMenuItem.Name = "ReceiveConfigurationFromLoggerToolStripMenuItem"
        ReceiveConfigurationFromLoggerToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.R), Keys)
        ReceiveConfigurationFromLoggerToolStripMenuItem.Size = New Size(671, 46)
        ReceiveConfigurationFromLoggerToolStripMenuItem.Text = "Receive configuration from logger"
        ' 
        ' FirmwareToolStripMenuItem
        ' 
        FirmwareToolStripMenuItem.Name = "FirmwareToolStripMenuItem"
        FirmwareToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.F), Keys)
        FirmwareToolStripMenuItem.Size = New Size(671, 46)
        FirmwareToolStripMenuItem.Text = "Firmware"
        ' 
        ' DebugToolStripMenuItem
        ' 
        DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        DebugToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.D), Keys)
        DebugToolStripMenuItem.Size = New Size(671, 46)
        DebugToolStripMenuItem.Text = "Debug"
        ' 
        ' DownloadToolStripMenuItem
        ' 
        DownloadToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ScanForDatasetToolStripMenuItem, DownloadDatasetToolStripMenuItem, ClearLoggerMemoryToolStripMenuItem})
        DownloadToolStripMenuItem.Name = "DownloadToolStripMenuItem"
        DownloadToolStripMenuItem.Size = New Size(162, 42)
        DownloadToolStripMenuItem.Text = "Download"
        ' 
        ' ScanForDatasetToolStripMenuItem
        ' 
        ScanForDatasetToolStripMenuItem.Name = "ScanForDatasetToolStripMenuItem"
        ScanForDatasetToolStripMenuItem.Size = New Size(415, 46)
        ScanForDatasetToolStripMenuItem.Text = "Scan for dataset"
        ' 
        ' DownloadDatasetToolStripMenuItem
        ' 
        DownloadDatasetToolStripMenuItem.Name = "DownloadDatasetToolStripMenuItem"
        DownloadDatasetToolStripMenuItem.Size = New Size(415, 46)
        DownloadDatasetToolStripMenuItem.Text = "Download dataset"
        ' 
        ' ClearLoggerMemoryToolStripMenuItem
        ' 
        ClearLoggerMemoryToolStripMenuItem.Name = "ClearLoggerMemoryToolStripMenuItem"
        ClearLoggerMemoryToolStripMenuItem.Size = New Size(415, 46)
        ClearLoggerMemoryToolStripMenuItem.Text = "Clear logger memory"
        ' 
        ' TabControl1
        ' 
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Controls.Add(TabPage3)
        TabControl1.Dock = DockStyle.Fill
        TabControl1.Location = New Point(0, 52)
        TabControl1.Margin = New Padding(5, 2, 5, 2)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(2220, 1352)
        TabControl1.TabIndex = 18
        ' 
        ' TabPage1
        ' 
        TabPage1.AutoScroll = True
        TabPage1.BackColor = SystemColors.Control
        TabPage1.Controls.Add(GroupBox4)
        TabPage1.Controls.Add(Label8)
        TabPage1.Controls.Add(DataGridView1)
        TabPage1.Controls.Add(Label12)
        TabPage1.Controls.Add(GroupBox3)
        TabPage1.Controls.Add(DataGridView2)
        TabPage1.Controls.Add(GroupBox2)
        TabPage1.Controls.Add(DataGridView3)
        TabPage1.Controls.Add(GroupBox1)
        TabPage1.Controls.Add(Label9)
        TabPage1.Controls.Add(Label11)
        TabPage1.Controls.Add(DataGridView4)
        TabPage1.Controls.Add(DataGridView5)
        TabPage1.Controls.Add(Label10)
        TabPage1.Location = New Point(8, 52)
        TabPage1.Margin = New Padding(5, 2, 5, 2)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(5, 2, 5, 2)
        TabPage1.Size = New Size(2204, 1292)
        TabPage1.TabIndex = 0
        TabPage1.Text = " LOGGER "
        ' 
        ' GroupBox4
        ' 
        GroupBox4.Controls.Add(NumericUpDown1)
        GroupBox4.Controls.Add(Label23)
        GroupBox4.Controls.Add(ComboBox4)
        GroupBox4.Controls.Add(Label22)
        GroupBox4.Controls.Add(ComboBox3)
        GroupBox4.Controls.Add(Label20)
        GroupBox4.Location = New Point(23, 357)
        GroupBox4.Margin = New Padding(5, 2, 5, 2)
        GroupBox4.Name = "GroupBox4"
        GroupBox4.Padding = New Padding(5, 2, 5, 2)
        GroupBox4.Size = New Size(2155, 190)
        GroupBox4.TabIndex = 18
        GroupBox4.TabStop = False
        GroupBox4.Text = "Auto start logging"
        ' 
        ' NumericUpDown1
        ' 
        NumericUpDown1.DecimalPlaces = 3
        NumericUpDown1.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown1.Location = New Point(1115, 83)
        NumericUpDown1.Margin = New Padding(5, 2, 5, 2)
        NumericUpDown1.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown1.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        NumericUpDown1.Name = "NumericUpDown1"
        NumericUpDown1.Size = New Size(277, 45)
        NumericUpDown1.TabIndex = 17
        ' 
        ' Label23
        ' 
        Label23.AutoSize = True
        Label23.Location = New Point(984, 86)
        Label23.Margin = New Padding(7, 0, 7, 0)
        Label23.Name = "Label23"
        Label23.Size = New Size(87, 38)
        Label23.TabIndex = 16
        Label23.Text = "THEN"
        ' 
        ' ComboBox4
        ' 
        ComboBox4.FormattingEnabled = True
        ComboBox4.Items.AddRange(New Object() {"=", ">", "<"})
        ComboBox4.Location = New Point(758, 83)
        ComboBox4.Margin = New Padding(7)
        ComboBox4.Name = "ComboBox4"
        ComboBox4.Size = New Size(177, 46)
        ComboBox4.TabIndex = 15
        ' 
        ' Label22
        ' 
        Label22.AutoSize = True
        Label22.Location = New Point(685, 86)
        Label22.Margin = New Padding(7, 0, 7, 0)
        Label22.Name = "Label22"
        Label22.Size = New Size(39, 38)
        Label22.TabIndex = 14
        Label22.Text = "IS"
        ' 
        ' ComboBox3
        ' 
        ComboBox3.FormattingEnabled = True
        ComboBox3.Items.AddRange(New Object() {"ALWAYS ON", "IMU1", "IMU2", "IMU3", "IMU4", "IMU5", "IMU6", "DIGITAL1", "DIGITAL2", "DIGITAL3", "DIGITAL4", "ANALOG1", "ANALOG2", "ANALOG3", "ANALOG4", "ANALOG5", "ANALOG7", "ANALOG8", "CAN1", "CAN2", "CAN3", "CAN4", "CAN5", "CAN6", "CAN7", "CAN8", "CAN9", "CAN10", "CAN11", "CAN12", "CAN13", "CAN14", "CAN15", "CAN16"})
        ComboBox3.Location = New Point(385, 83)
        ComboBox3.Margin = New Padding(7)
        ComboBox3.Name = "ComboBox3"
        ComboBox3.Size = New Size(259, 46)
        ComboBox3.TabIndex = 13
        ' 
        ' Label20
        ' 
        Label20.AutoSize = True
        Label20.Location = New Point(15, 86)
        Label20.Margin = New Padding(7, 0, 7, 0)
        Label20.Name = "Label20"
        Label20.Size = New Size(343, 38)
        Label20.TabIndex = 12
        Label20.Text = "START RECORDING WHEN"
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(28, 637)
        Label8.Margin = New Padding(7, 0, 7, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(67, 38)
        Label8.TabIndex = 8
        Label8.Text = "GPS"
        ' 
        ' DataGridView1
        ' 
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.AllowUserToResizeRows = False
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.BackgroundColor = SystemColors.Control
        DataGridView1.BorderStyle = BorderStyle.None
        DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView1.Columns.AddRange(New DataGridViewColumn() {Switch_1, ID_1, Label_1, UM_1, Sampling_Rate_1})
        DataGridView1.Location = New Point(23, 682)
        DataGridView1.Margin = New Padding(7)
        DataGridView1.Name = "DataGridView1"
        DataGridView1.RowHeadersWidth = 82
        DataGridView1.Size = New Size(2125, 360)
        DataGridView1.TabIndex = 4
        ' 
        ' Switch_1
        ' 
        Switch_1.HeaderText = "On/Off"
        Switch_1.MinimumWidth = 10
        Switch_1.Name = "Switch_1"
        ' 
        ' ID_1
        ' 
        ID_1.HeaderText = "ID"
        ID_1.MinimumWidth = 10
        ID_1.Name = "ID_1"
        ID_1.ReadOnly = True
        ' 
        ' Label_1
        ' 
        Label_1.HeaderText = "Label"
        Label_1.MinimumWidth = 10
        Label_1.Name = "Label_1"
        Label_1.ReadOnly = True
        ' 
        ' UM_1
        ' 
        UM_1.HeaderText = "UM"
        UM_1.MinimumWidth = 10
        UM_1.Name = "UM_1"
        UM_1.ReadOnly = True
        ' 
        ' Sampling_Rate_1
        ' 
        Sampling_Rate_1.HeaderText = "Sampling rate"
        Sampling_Rate_1.Items.AddRange(New Object() {"1", "5", "10"})
        Sampling_Rate_1.MinimumWidth = 10
        Sampling_Rate_1.Name = "Sampling_Rate_1"
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.Location = New Point(28, 2745)
        Label12.Margin = New Padding(7, 0, 7, 0)
        Label12.Name = "Label12"
        Label12.Size = New Size(220, 38)
        Label12.TabIndex = 15
        Label12.Text = "CAN CHANNELS"
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(TextBox1)
        GroupBox3.Controls.Add(Label7)
        GroupBox3.Location = New Point(1363, 71)
        GroupBox3.Margin = New Padding(7)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Padding = New Padding(7)
        GroupBox3.Size = New Size(817, 253)
        GroupBox3.TabIndex = 3
        GroupBox3.TabStop = False
        GroupBox3.Text = "Logger"
        ' 
        ' TextBox1
        ' 
        TextBox1.BorderStyle = BorderStyle.FixedSingle
        TextBox1.Location = New Point(370, 69)
        TextBox1.Margin = New Padding(7)
        TextBox1.Name = "TextBox1"
        TextBox1.Size = New Size(414, 45)
        TextBox1.TabIndex = 13
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(17, 80)
        Label7.Margin = New Padding(7, 0, 7, 0)
        Label7.Name = "Label7"
        Label7.Size = New Size(332, 38)
        Label7.TabIndex = 12
        Label7.Text = "LOGGER NAME (16 chars)"
        ' 
        ' DataGridView2
        ' 
        DataGridView2.AllowUserToAddRows = False
        DataGridView2.AllowUserToDeleteRows = False
        DataGridView2.AllowUserToResizeRows = False
        DataGridView2.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView2.BackgroundColor = SystemColors.Control
        DataGridView2.BorderStyle = BorderStyle.None
        DataGridView2.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView2.Columns.AddRange(New DataGridViewColumn() {Switch_2, ID_2, Lable_2, UM_2, Sampling_Rate_2})
        DataGridView2.Location = New Point(23, 1095)
        DataGridView2.Margin = New Padding(7)
        DataGridView2.Name = "DataGridView2"
        DataGridView2.RowHeadersWidth = 82
        DataGridView2.Size = New Size(2125, 507)
        DataGridView2.TabIndex = 5
        ' 
        ' Switch_2
        ' 
        Switch_2.HeaderText = "On/Off"
        Switch_2.MinimumWidth = 10
        Switch_2.Name = "Switch_2"
        ' 
        ' ID_2
        ' 
        ID_2.HeaderText = "ID"
        ID_2.MinimumWidth = 10
        ID_2.Name = "ID_2"
        ID_2.ReadOnly = True
        ' 
        ' Lable_2
        ' 
        Lable_2.HeaderText = "Label"
        Lable_2.MinimumWidth = 10
        Lable_2.Name = "Lable_2"
        Lable_2.ReadOnly = True
        ' 
        ' UM_2
        ' 
        UM_2.HeaderText = "UM"
        UM_2.MinimumWidth = 10
        UM_2.Name = "UM_2"
        UM_2.ReadOnly = True
        ' 
        ' Sampling_Rate_2
        ' 
        Sampling_Rate_2.HeaderText = "Sampling rate"
        Sampling_Rate_2.Items.AddRange(New Object() {"1", "5", "10", "50", "100", "200"})
        Sampling_Rate_2.MinimumWidth = 10
        Sampling_Rate_2.Name = "Sampling_Rate_2"
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(ComboBox2)
        GroupBox2.Controls.Add(ComboBox1)
        GroupBox2.Controls.Add(Label6)
        GroupBox2.Controls.Add(Label5)
        GroupBox2.Location = New Point(488, 71)
        GroupBox2.Margin = New Padding(7)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Padding = New Padding(7)
        GroupBox2.Size = New Size(840, 253)
        GroupBox2.TabIndex = 3
        GroupBox2.TabStop = False
        GroupBox2.Text = "CAN bus"
        ' 
        ' ComboBox2
        ' 
        ComboBox2.FormattingEnabled = True
        ComboBox2.Items.AddRange(New Object() {"11 bit", "29 bit (Extended)"})
        ComboBox2.Location = New Point(480, 152)
        ComboBox2.Margin = New Padding(7)
        ComboBox2.Name = "ComboBox2"
        ComboBox2.Size = New Size(259, 46)
        ComboBox2.TabIndex = 11
        ' 
        ' ComboBox1
        ' 
        ComboBox1.FormattingEnabled = True
        ComboBox1.Items.AddRange(New Object() {"1 Mbps", "500 Kbps", "250 Kbps"})
        ComboBox1.Location = New Point(480, 65)
        ComboBox1.Margin = New Padding(7)
        ComboBox1.Name = "ComboBox1"
        ComboBox1.Size = New Size(259, 46)
        ComboBox1.TabIndex = 10
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(17, 167)
        Label6.Margin = New Padding(7, 0, 7, 0)
        Label6.Name = "Label6"
        Label6.Size = New Size(282, 38)
        Label6.TabIndex = 9
        Label6.Text = "CAN BUS ID FORMAT"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(17, 80)
        Label5.Margin = New Padding(7, 0, 7, 0)
        Label5.Name = "Label5"
        Label5.Size = New Size(423, 38)
        Label5.TabIndex = 8
        Label5.Text = "CAN BUS TRANSMISSION SPEED"
        ' 
        ' DataGridView3
        ' 
        DataGridView3.AllowUserToAddRows = False
        DataGridView3.AllowUserToDeleteRows = False
        DataGridView3.AllowUserToResizeRows = False
        DataGridView3.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView3.BackgroundColor = SystemColors.Control
        DataGridView3.BorderStyle = BorderStyle.None
        DataGridView3.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView3.Columns.AddRange(New DataGridViewColumn() {Switch_3, ID_3, Channel_3, UM_3, Sampling_Rate_3, Multiplier_3, Offset_3, Protocol_3, CAN_ID_3, Message_length_3, Data_length_3, Data_offset_3, Data_type_3, Data_format_3})
        DataGridView3.Location = New Point(23, 2789)
        DataGridView3.Margin = New Padding(7)
        DataGridView3.Name = "DataGridView3"
        DataGridView3.RowHeadersWidth = 82
        DataGridView3.Size = New Size(3215, 1254)
        DataGridView3.TabIndex = 14
        ' 
        ' Switch_3
        ' 
        Switch_3.HeaderText = "On/Off"
        Switch_3.MinimumWidth = 10
        Switch_3.Name = "Switch_3"
        ' 
        ' ID_3
        ' 
        ID_3.HeaderText = "ID"
        ID_3.MinimumWidth = 10
        ID_3.Name = "ID_3"
        ID_3.ReadOnly = True
        ' 
        ' Channel_3
        ' 
        Channel_3.HeaderText = "Channel"
        Channel_3.Items.AddRange(New Object() {"GPS1", "GPS2", "GPS3", "GPS4", "IMU1", "IMU2", "IMU3", "IMU4", "IMU5", "IMU6", "DIGITAL1", "DIGITAL2", "DIGITAL3", "DIGITAL4", "ANALOG1", "ANALOG2", "ANALOG3", "ANALOG4", "ANALOG5", "ANALOG6", "ANALOG7", "ANALOG8"})
        Channel_3.MinimumWidth = 10
        Channel_3.Name = "Channel_3"
        ' 
        ' UM_3
        ' 
        UM_3.HeaderText = "UM"
        UM_3.MinimumWidth = 10
        UM_3.Name = "UM_3"
        ' 
        ' Sampling_Rate_3
        ' 
        Sampling_Rate_3.HeaderText = "Sampling rate"
        Sampling_Rate_3.Items.AddRange(New Object() {"1", "5", "10", "50", "100", "200", "400"})
        Sampling_Rate_3.MinimumWidth = 10
        Sampling_Rate_3.Name = "Sampling_Rate_3"
        ' 
        ' Multiplier_3
        ' 
        DataGridViewCellStyle1.Format = "N5"
        DataGridViewCellStyle1.NullValue = Nothing
        Multiplier_3.DefaultCellStyle = DataGridViewCellStyle1
        Multiplier_3.HeaderText = "Multiplier"
        Multiplier_3.MinimumWidth = 10
        Multiplier_3.Name = "Multiplier_3"
        ' 
        ' Offset_3
        ' 
        DataGridViewCellStyle2.Format = "N5"
        Offset_3.DefaultCellStyle = DataGridViewCellStyle2
        Offset_3.HeaderText = "Offset"
        Offset_3.MinimumWidth = 10
        Offset_3.Name = "Offset_3"
        ' 
        ' Protocol_3
        ' 
        Protocol_3.HeaderText = "Protocol"
        Protocol_3.Items.AddRange(New Object() {"CUSTOM", "OBD II - Speed", "OBD II - RPM", "OBD II - TPS", "OBD II - DriveByWire", "OBD II - Water temperature", "OBD II - Oil temperature", "OBD II - Battey voltage", "OBD II - AFR", "OBD II - O2 sensor voltage", "OBD II - Fuel quantity", "OBD II - Fuel pressure", "OBD II - Air temperature"})
        Protocol_3.MinimumWidth = 10
        Protocol_3.Name = "Protocol_3"
        ' 
        ' CAN_ID_3
        ' 
        CAN_ID_3.HeaderText = "CAN ID"
        CAN_ID_3.MinimumWidth = 10
        CAN_ID_3.Name = "CAN_ID_3"
        ' 
        ' Message_length_3
        ' 
        DataGridViewCellStyle3.Format = "N0"
        DataGridViewCellStyle3.NullValue = Nothing
        Message_length_3.DefaultCellStyle = DataGridViewCellStyle3
        Message_length_3.HeaderText = "Message length"
        Message_length_3.MinimumWidth = 10
        Message_length_3.Name = "Message_length_3"
        ' 
        ' Data_length_3
        ' 
        DataGridViewCellStyle4.Format = "N0"
        Data_length_3.DefaultCellStyle = DataGridViewCellStyle4
        Data_length_3.HeaderText = "Data_length"
        Data_length_3.MinimumWidth = 10
        Data_length_3.Name = "Data_length_3"
        ' 
        ' Data_offset_3
        ' 
        DataGridViewCellStyle5.Format = "N0"
        DataGridViewCellStyle5.NullValue = Nothing
        Data_offset_3.DefaultCellStyle = DataGridViewCellStyle5
        Data_offset_3.HeaderText = "Data offset"
        Data_offset_3.MinimumWidth = 10
        Data_offset_3.Name = "Data_offset_3"
        ' 
        ' Data_type_3
        ' 
        Data_type_3.HeaderText = "Data type"
        Data_type_3.Items.AddRange(New Object() {"unsigned byte", "unsigned word", "signed word", "unsigned long word", "signed long word", "float"})
        Data_type_3.MinimumWidth = 10
        Data_type_3.Name = "Data_type_3"
        ' 
        ' Data_format_3
        ' 
        Data_format_3.HeaderText = "Data format"
        Data_format_3.Items.AddRange(New Object() {"little endian", "big endian"})
        Data_format_3.MinimumWidth = 10
        Data_format_3.Name = "Data_format_3"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Location = New Point(23, 71)
        GroupBox1.Margin = New Padding(7)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Padding = New Padding(7)
        GroupBox1.Size = New Size(435, 253)
        GroupBox1.TabIndex = 2
        GroupBox1.TabStop = False
        GroupBox1.Text = "Status"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(111, 167)
        Label3.Margin = New Padding(7, 0, 7, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(35, 38)
        Label3.TabIndex = 7
        Label3.Text = "..."
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.ForeColor = Color.Red
        Label4.Location = New Point(146, 80)
        Label4.Margin = New Padding(7, 0, 7, 0)
        Label4.Name = "Label4"
        Label4.Size = New Size(218, 38)
        Label4.TabIndex = 6
        Label4.Text = "DISCONNECTED"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(17, 167)
        Label2.Margin = New Padding(7, 0, 7, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(85, 38)
        Label2.TabIndex = 5
        Label2.Text = "COM:"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(17, 80)
        Label1.Margin = New Padding(7, 0, 7, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(133, 38)
        Label1.TabIndex = 4
        Label1.Text = "LOGGER: "
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Location = New Point(28, 1051)
        Label9.Margin = New Padding(7, 0, 7, 0)
        Label9.Name = "Label9"
        Label9.Size = New Size(68, 38)
        Label9.TabIndex = 9
        Label9.Text = "IMU"
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Location = New Point(28, 2061)
        Label11.Margin = New Padding(7, 0, 7, 0)
        Label11.Name = "Label11"
        Label11.Size = New Size(273, 38)
        Label11.TabIndex = 13
        Label11.Text = "ANALOG CHANNELS"
        ' 
        ' DataGridView4
        ' 
        DataGridView4.AllowUserToAddRows = False
        DataGridView4.AllowUserToDeleteRows = False
        DataGridView4.AllowUserToResizeRows = False
        DataGridView4.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView4.BackgroundColor = SystemColors.Control
        DataGridView4.BorderStyle = BorderStyle.None
        DataGridView4.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView4.Columns.AddRange(New DataGridViewColumn() {Switch_4, ID_4, Label_4, UM_4, Sampling_Rate_4, Multiplier_4, Offset_4})
        DataGridView4.Location = New Point(23, 1659)
        DataGridView4.Margin = New Padding(7)
        DataGridView4.Name = "DataGridView4"
        DataGridView4.RowHeadersWidth = 82
        DataGridView4.Size = New Size(2125, 380)
        DataGridView4.TabIndex = 10
        ' 
        ' Switch_4
        ' 
        Switch_4.HeaderText = "On/Off"
        Switch_4.MinimumWidth = 10
        Switch_4.Name = "Switch_4"
        ' 
        ' ID_4
        ' 
        ID_4.HeaderText = "ID"
        ID_4.MinimumWidth = 10
        ID_4.Name = "ID_4"
        ID_4.ReadOnly = True
        ' 
        ' Label_4
        ' 
        Label_4.HeaderText = "Label"
        Label_4.MinimumWidth = 10
        Label_4.Name = "Label_4"
        ' 
        ' UM_4
        ' 
        UM_4.HeaderText = "UM"
        UM_4.MinimumWidth = 10
        UM_4.Name = "UM_4"
        ' 
        ' Sampling_Rate_4
        ' 
        Sampling_Rate_4.HeaderText = "Sampling rate"
        Sampling_Rate_4.Items.AddRange(New Object() {"1", "5", "10", "50", "100", "200", "400"})
        Sampling_Rate_4.MinimumWidth = 10
        Sampling_Rate_4.Name = "Sampling_Rate_4"
        ' 
        ' Multiplier_4
        ' 
        DataGridViewCellStyle6.Format = "N5"
        DataGridViewCellStyle6.NullValue = Nothing
        Multiplier_4.DefaultCellStyle = DataGridViewCellStyle6
        Multiplier_4.HeaderText = "Multiplier"
        Multiplier_4.MinimumWidth = 10
        Multiplier_4.Name = "Multiplier_4"
        ' 
        ' Offset_4
        ' 
        DataGridViewCellStyle7.Format = "N5"
        Offset_4.DefaultCellStyle = DataGridViewCellStyle7
        Offset_4.HeaderText = "Offset"
        Offset_4.MinimumWidth = 10
        Offset_4.Name = "Offset_4"
        ' 
        ' DataGridView5
        ' 
        DataGridView5.AllowUserToAddRows = False
        DataGridView5.AllowUserToDeleteRows = False
        DataGridView5.AllowUserToResizeRows = False
        DataGridView5.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView5.BackgroundColor = SystemColors.Control
        DataGridView5.BorderStyle = BorderStyle.None
        DataGridView5.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView5.Columns.AddRange(New DataGridViewColumn() {Switch_5, ID_5, Label_5, UM_5, Sampling_Rate_5, Multiplier_5, Offset_5})
        DataGridView5.Location = New Point(23, 2105)
        DataGridView5.Margin = New Padding(7)
        DataGridView5.Name = "DataGridView5"
        DataGridView5.RowHeadersWidth = 82
        DataGridView5.Size = New Size(2125, 619)
        DataGridView5.TabIndex = 12
        ' 
        ' Switch_5
        ' 
        Switch_5.HeaderText = "On/Off"
        Switch_5.MinimumWidth = 10
        Switch_5.Name = "Switch_5"
        ' 
        ' ID_5
        ' 
        ID_5.HeaderText = "ID"
        ID_5.MinimumWidth = 10
        ID_5.Name = "ID_5"
        ID_5.ReadOnly = True
        ' 
        ' Label_5
        ' 
        Label_5.HeaderText = "Label"
        Label_5.MinimumWidth = 10
        Label_5.Name = "Label_5"
        ' 
        ' UM_5
        ' 
        UM_5.HeaderText = "UM"
        UM_5.MinimumWidth = 10
        UM_5.Name = "UM_5"
        ' 
        ' Sampling_Rate_5
        ' 
        Sampling_Rate_5.HeaderText = "Sampling rate"
        Sampling_Rate_5.Items.AddRange(New Object() {"1", "5", "10", "50", "100", "200", "400"})
        Sampling_Rate_5.MinimumWidth = 10
        Sampling_Rate_5.Name = "Sampling_Rate_5"
        ' 
        ' Multiplier_5
        ' 
        DataGridViewCellStyle8.Format = "N5"
        DataGridViewCellStyle8.NullValue = Nothing
        Multiplier_5.DefaultCellStyle = DataGridViewCellStyle8
        Multiplier_5.HeaderText = "Multiplier"
        Multiplier_5.MinimumWidth = 10
        Multiplier_5.Name = "Multiplier_5"
        ' 
        ' Offset_5
        ' 
        DataGridViewCellStyle9.Format = "N5"
        Offset_5.DefaultCellStyle = DataGridViewCellStyle9
        Offset_5.HeaderText = "Offset"
        Offset_5.MinimumWidth = 10
        Offset_5.Name = "Offset_5"
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Location = New Point(28, 1618)
        Label10.Margin = New Padding(7, 0, 7, 0)
        Label10.Name = "Label10"
        Label10.Size = New Size(261, 38)
        Label10.TabIndex = 11
        Label10.Text = "DIGITAL CHANNELS"
        ' 
        ' TabPage2
        ' 
        TabPage2.BackColor = SystemColors.Control
        TabPage2.Controls.Add(Button5)
        TabPage2.Controls.Add(Button2)
        TabPage2.Controls.Add(Label28)
        TabPage2.Controls.Add(TextBox5)
        TabPage2.Controls.Add(Button1)
        TabPage2.Controls.Add(Label24)
        TabPage2.Controls.Add(Button4)
        TabPage2.Controls.Add(Label21)
        TabPage2.Controls.Add(Button3)
        TabPage2.Controls.Add(CheckBox1)
        TabPage2.Controls.Add(Label19)
        TabPage2.Controls.Add(Label18)
        TabPage2.Controls.Add(Label17)
        TabPage2.Controls.Add(Label16)
        TabPage2.Controls.Add(TextBox4)
        TabPage2.Controls.Add(Label15)
        TabPage2.Controls.Add(TextBox3)
        TabPage2.Controls.Add(Label14)
        TabPage2.Controls.Add(TextBox2)
        TabPage2.Controls.Add(ListBox1)
        TabPage2.Controls.Add(Label13)
        TabPage2.Location = New Point(8, 52)
        TabPage2.Margin = New Padding(5, 2, 5, 2)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(5, 2, 5, 2)
        TabPage2.Size = New Size(2204, 1292)
        TabPage2.TabIndex = 1
        TabPage2.Text = " DOWNLOAD "
        ' 
        ' Button5
        ' 
        Button5.Location = New Point(1250, 1077)
        Button5.Margin = New Padding(5, 2, 5, 2)
        Button5.Name = "Button5"
        Button5.Size = New Size(300, 71)
        Button5.TabIndex = 32
        Button5.Text = "RESET COMPLETE"
        Button5.UseVisualStyleBackColor = True
        ' 
        ' Button2
        ' 
        Button2.Location = New Point(940, 1077)
        Button2.Margin = New Padding(5, 2, 5, 2)
        Button2.Name = "Button2"
        Button2.Size = New Size(300, 71)
        Button2.TabIndex = 31
        Button2.Text = "RESET MEMORY"
        Button2.UseVisualStyleBackColor = True
        ' 
        ' Label28
        ' 
        Label28.AutoSize = True
        Label28.Location = New Point(1233, 80)
        Label28.Margin = New Padding(7, 0, 7, 0)
        Label28.Name = "Label28"
        Label28.Size = New Size(86, 38)
        Label28.TabIndex = 30
        Label28.Text = "INFO:"
        ' 
        ' TextBox5
        ' 
        TextBox5.Location = New Point(1228, 134)
        TextBox5.Multiline = True
        TextBox5.Name = "TextBox5"
        TextBox5.ScrollBars = ScrollBars.Both
        TextBox5.Size = New Size(508, 914)
        TextBox5.TabIndex = 29
        ' 
        ' Button1
        ' 
        Button1.Location = New Point(630, 1077)
        Button1.Margin = New Padding(5, 2, 5, 2)
        Button1.Name = "Button1"
        Button1.Size = New Size(300, 71)
        Button1.TabIndex = 28
        Button1.Text = "INFO DATASET"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Label24
        ' 
        Label24.AutoSize = True
        Label24.Location = New Point(1751, 1012)
        Label24.Margin = New Padding(7, 0, 7, 0)
        Label24.Name = "Label24"
        Label24.Size = New Size(337, 38)
        Label24.TabIndex = 27
        Label24.Text = "(Date format: YY/MM/DD)"
        ' 
        ' Button4
        ' 
        Button4.Location = New Point(10, 1077)
        Button4.Margin = New Padding(5, 2, 5, 2)
        Button4.Name = "Button4"
        Button4.Size = New Size(300, 71)
        Button4.TabIndex = 26
        Button4.Text = "SCAN DATASET"
        Button4.UseVisualStyleBackColor = True
        ' 
        ' Label21
        ' 
        Label21.AutoSize = True
        Label21.Location = New Point(1751, 136)
        Label21.Margin = New Padding(7, 0, 7, 0)
        Label21.Name = "Label21"
        Label21.Size = New Size(81, 38)
        Label21.TabIndex = 25
        Label21.Text = "DATE"
        ' 
        ' Button3
        ' 
        Button3.Location = New Point(320, 1077)
        Button3.Margin = New Padding(5, 2, 5, 2)
        Button3.Name = "Button3"
        Button3.Size = New Size(300, 71)
        Button3.TabIndex = 10
        Button3.Text = "DOWNLOAD"
        Button3.UseVisualStyleBackColor = True
        ' 
        ' CheckBox1
        ' 
        CheckBox1.AutoSize = True
        CheckBox1.Location = New Point(1751, 180)
        CheckBox1.Margin = New Padding(5, 2, 5, 2)
        CheckBox1.Name = "CheckBox1"
        CheckBox1.Size = New Size(215, 42)
        CheckBox1.TabIndex = 23
        CheckBox1.Text = "(YYYYMMDD)"
        CheckBox1.UseVisualStyleBackColor = True
        ' 
        ' Label19
        ' 
        Label19.AutoSize = True
        Label19.Location = New Point(1751, 230)
        Label19.Margin = New Padding(7, 0, 7, 0)
        Label19.Name = "Label19"
        Label19.Size = New Size(44, 38)
        Label19.TabIndex = 22
        Label19.Text = "+ "
        ' 
        ' Label18
        ' 
        Label18.AutoSize = True
        Label18.Location = New Point(1751, 400)
        Label18.Margin = New Padding(7, 0, 7, 0)
        Label18.Name = "Label18"
        Label18.Size = New Size(36, 38)
        Label18.TabIndex = 21
        Label18.Text = "+"
        ' 
        ' Label17
        ' 
        Label17.AutoSize = True
        Label17.Location = New Point(1751, 563)
        Label17.Margin = New Padding(7, 0, 7, 0)
        Label17.Name = "Label17"
        Label17.Size = New Size(36, 38)
        Label17.TabIndex = 20
        Label17.Text = "+"
        ' 
        ' Label16
        ' 
        Label16.AutoSize = True
        Label16.Location = New Point(1751, 610)
        Label16.Margin = New Padding(7, 0, 7, 0)
        Label16.Name = "Label16"
        Label16.Size = New Size(211, 38)
        Label16.TabIndex = 19
        Label16.Text = "SESSION NAME"
        ' 
        ' TextBox4
        ' 
        TextBox4.BorderStyle = BorderStyle.FixedSingle
        TextBox4.Location = New Point(1746, 654)
        TextBox4.Margin = New Padding(7)
        TextBox4.Name = "TextBox4"
        TextBox4.Size = New Size(412, 45)
        TextBox4.TabIndex = 18
        ' 
        ' Label15
        ' 
        Label15.AutoSize = True
        Label15.Location = New Point(1751, 451)
        Label15.Margin = New Padding(7, 0, 7, 0)
        Label15.Name = "Label15"
        Label15.Size = New Size(184, 38)
        Label15.TabIndex = 17
        Label15.Text = "EVENT NAME"
        ' 
        ' TextBox3
        ' 
        TextBox3.BorderStyle = BorderStyle.FixedSingle
        TextBox3.Location = New Point(1746, 494)
        TextBox3.Margin = New Padding(7)
        TextBox3.Name = "TextBox3"
        TextBox3.Size = New Size(412, 45)
        TextBox3.TabIndex = 16
        ' 
        ' Label14
        ' 
        Label14.AutoSize = True
        Label14.Location = New Point(1751, 281)
        Label14.Margin = New Padding(7, 0, 7, 0)
        Label14.Name = "Label14"
        Label14.Size = New Size(205, 38)
        Label14.TabIndex = 15
        Label14.Text = "LOGGER NAME"
        ' 
        ' TextBox2
        ' 
        TextBox2.BorderStyle = BorderStyle.FixedSingle
        TextBox2.Location = New Point(1746, 324)
        TextBox2.Margin = New Padding(7)
        TextBox2.Name = "TextBox2"
        TextBox2.Size = New Size(412, 45)
        TextBox2.TabIndex = 14
        ' 
        ' ListBox1
        ' 
        ListBox1.BorderStyle = BorderStyle.FixedSingle
        ListBox1.FormattingEnabled = True
        ListBox1.Location = New Point(10, 134)
        ListBox1.Margin = New Padding(5, 2, 5, 2)
        ListBox1.Name = "ListBox1"
        ListBox1.ScrollAlwaysVisible = True
        ListBox1.Size = New Size(1210, 914)
        ListBox1.TabIndex = 6
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.Location = New Point(15, 80)
        Label13.Margin = New Padding(7, 0, 7, 0)
        Label13.Name = "Label13"
        Label13.Size = New Size(133, 38)
        Label13.TabIndex = 5
        Label13.Text = "DATASET:"
        ' 
        ' TabPage3
        ' 
        TabPage3.AutoScroll = True
        TabPage3.BackColor = SystemColors.Control
        TabPage3.Controls.Add(GroupBox5)
        TabPage3.Location = New Point(8, 52)
        TabPage3.Margin = New Padding(7)
        TabPage3.Name = "TabPage3"
        TabPage3.Padding = New Padding(7)
        TabPage3.Size = New Size(2204, 1292)
        TabPage3.TabIndex = 2
        TabPage3.Text = "ADV SETTING"
        ' 
        ' GroupBox5
        ' 
        GroupBox5.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox5.Controls.Add(NumericUpDown4)
        GroupBox5.Controls.Add(Label27)
        GroupBox5.Controls.Add(NumericUpDown3)
        GroupBox5.Controls.Add(Label26)
        GroupBox5.Controls.Add(NumericUpDown2)
        GroupBox5.Controls.Add(Label25)
        GroupBox5.Location = New Point(20, 22)
        GroupBox5.Margin = New Padding(7)
        GroupBox5.Name = "GroupBox5"
        GroupBox5.Padding = New Padding(7)
        GroupBox5.Size = New Size(4163, 197)
        GroupBox5.TabIndex = 4
        GroupBox5.TabStop = False
        GroupBox5.Text = "CAN bus"
        ' 
        ' NumericUpDown4
        ' 
        NumericUpDown4.Hexadecimal = True
        NumericUpDown4.Location = New Point(1867, 71)
        NumericUpDown4.Margin = New Padding(7)
        NumericUpDown4.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        NumericUpDown4.Name = "NumericUpDown4"
        NumericUpDown4.Size = New Size(257, 45)
        NumericUpDown4.TabIndex = 18
        NumericUpDown4.Value = New Decimal(New Integer() {2031, 0, 0, 0})
        ' 
        ' Label27
        ' 
        Label27.AutoSize = True
        Label27.Location = New Point(1494, 80)
        Label27.Margin = New Padding(7, 0, 7, 0)
        Label27.Name = "Label27"
        Label27.Size = New Size(404, 38)
        Label27.TabIndex = 17
        Label27.Text = "ID ODBII MAX for answer (HEX)"
        ' 
        ' NumericUpDown3
        ' 
        NumericUpDown3.Hexadecimal = True
        NumericUpDown3.Location = New Point(1133, 71)
        NumericUpDown3.Margin = New Padding(7)
        NumericUpDown3.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        NumericUpDown3.Name = "NumericUpDown3"
        NumericUpDown3.Size = New Size(257, 45)
        NumericUpDown3.TabIndex = 16
        NumericUpDown3.Value = New Decimal(New Integer() {2024, 0, 0, 0})
        ' 
        ' Label26
        ' 
        Label26.AutoSize = True
        Label26.Location = New Point(761, 80)
        Label26.Margin = New Padding(7, 0, 7, 0)
        Label26.Name = "Label26"
        Label26.Size = New Size(397, 38)
        Label26.TabIndex = 15
        Label26.Text = "ID ODBII MIN for answer (HEX)"
        ' 
        ' NumericUpDown2
        ' 
        NumericUpDown2.Hexadecimal = True
        NumericUpDown2.Location = New Point(390, 71)
        NumericUpDown2.Margin = New Padding(7)
        NumericUpDown2.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        NumericUpDown2.Name = "NumericUpDown2"
        NumericUpDown2.Size = New Size(257, 45)
        NumericUpDown2.TabIndex = 14
        NumericUpDown2.Value = New Decimal(New Integer() {2015, 0, 0, 0})
        ' 
        ' Label25
        ' 
        Label25.AutoSize = True
        Label25.Location = New Point(17, 80)
        Label25.Margin = New Padding(7, 0, 7, 0)
        Label25.Name = "Label25"
        Label25.Size = New Size(342, 38)
        Label25.TabIndex = 12
        Label25.Text = "ID ODBII for request (HEX)"
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.Dock = DockStyle.Bottom
        ToolStrip1.ImageScalingSize = New Size(32, 32)
        ToolStrip1.Items.AddRange(New ToolStripItem() {ToolStripLabel1, ToolStripProgressBar1})
        ToolStrip1.Location = New Point(0, 1349)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(0, 0, 5, 0)
        ToolStrip1.Size = New Size(2220, 55)
        ToolStrip1.TabIndex = 19
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' ToolStripLabel1
        ' 
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New Size(41, 49)
        ToolStripLabel1.Text = "   "
        ' 
        ' ToolStripProgressBar1
        ' 
        ToolStripProgressBar1.AutoSize = False
        ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        ToolStripProgressBar1.Size = New Size(115, 49)
        ' 
        ' Form_canbridge
        ' 
        AutoScaleDimensions = New SizeF(15F, 38F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        ClientSize = New Size(2220, 1404)
        Controls.Add(ToolStrip1)
        Controls.Add(TabControl1)
        Controls.Add(MenuStrip1)
        Name = "Form_canbridge"
        Text = "CAN BRIDGE"
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage1.PerformLayout()
        GroupBox4.ResumeLayout(False)
        GroupBox4.PerformLayout()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView1, ComponentModel.ISupportInitialize).EndInit()
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        CType(DataGridView2, ComponentModel.ISupportInitialize).EndInit()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        CType(DataGridView3, ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(DataGridView4, ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView5, ComponentModel.ISupportInitialize).EndInit()
        TabPage2.ResumeLayout(False)
        TabPage2.PerformLayout()
        TabPage3.ResumeLayout(False)
        GroupBox5.ResumeLayout(False)
        GroupBox5.PerformLayout()
        CType(NumericUpDown4, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown3, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).EndInit()
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
