Partial Class Form_logger
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form_logger))
        Dim DataGridViewCellStyle37 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As DataGridViewCellStyle = New DataGridViewCellStyle()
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
        SelectSDCardToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        ClearLoggerMemoryToolStripMenuItem = New ToolStripMenuItem()
        GroupBox1 = New GroupBox()
        Label3 = New Label()
        Label4 = New Label()
        Label2 = New Label()
        Label1 = New Label()
        Button2 = New Button()
        Button5 = New Button()
        GroupBox2 = New GroupBox()
        NumericUpDown4 = New NumericUpDown()
        ComboBox19 = New ComboBox()
        Label27 = New Label()
        Label68 = New Label()
        NumericUpDown3 = New NumericUpDown()
        ComboBox2 = New ComboBox()
        Label26 = New Label()
        ComboBox1 = New ComboBox()
        NumericUpDown2 = New NumericUpDown()
        Label6 = New Label()
        Label25 = New Label()
        Label5 = New Label()
        GroupBox3 = New GroupBox()
        Button6 = New Button()
        Label18 = New Label()
        Label17 = New Label()
        TextBox1 = New TextBox()
        Label7 = New Label()
        DataGridView1 = New DataGridView()
        Switch_1 = New DataGridViewCheckBoxColumn()
        ID_1 = New DataGridViewTextBoxColumn()
        Label_1 = New DataGridViewTextBoxColumn()
        UM_1 = New DataGridViewTextBoxColumn()
        Sampling_Rate_1 = New DataGridViewComboBoxColumn()
        DataGridView2 = New DataGridView()
        Switch_2 = New DataGridViewCheckBoxColumn()
        ID_2 = New DataGridViewTextBoxColumn()
        Lable_2 = New DataGridViewTextBoxColumn()
        UM_2 = New DataGridViewTextBoxColumn()
        Sampling_Rate_2 = New DataGridViewComboBoxColumn()
        Label8 = New Label()
        Label9 = New Label()
        Label10 = New Label()
        DataGridView4 = New DataGridView()
        Switch_4 = New DataGridViewCheckBoxColumn()
        ID_4 = New DataGridViewTextBoxColumn()
        Label_4 = New DataGridViewTextBoxColumn()
        UM_4 = New DataGridViewTextBoxColumn()
        Sampling_Rate_4 = New DataGridViewComboBoxColumn()
        Multiplier_4 = New DataGridViewTextBoxColumn()
        Offset_4 = New DataGridViewTextBoxColumn()
        Label11 = New Label()
        DataGridView5 = New DataGridView()
        Switch_5 = New DataGridViewCheckBoxColumn()
        ID_5 = New DataGridViewTextBoxColumn()
        Label_5 = New DataGridViewTextBoxColumn()
        UM_5 = New DataGridViewTextBoxColumn()
        Sampling_Rate_5 = New DataGridViewComboBoxColumn()
        Multiplier_5 = New DataGridViewTextBoxColumn()
        Offset_5 = New DataGridViewTextBoxColumn()
        Label12 = New Label()
        DataGridView3 = New DataGridView()
        Switch_3 = New DataGridViewCheckBoxColumn()
        ID_3 = New DataGridViewTextBoxColumn()
        Label_3 = New DataGridViewTextBoxColumn()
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
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        GroupBox4 = New GroupBox()
        NumericUpDown1 = New NumericUpDown()
        Label23 = New Label()
        ComboBox4 = New ComboBox()
        Label22 = New Label()
        ComboBox3 = New ComboBox()
        Label20 = New Label()
        TabPage3 = New TabPage()
        GroupBox6 = New GroupBox()
        Button14 = New Button()
        RadioButton5 = New RadioButton()
        RadioButton4 = New RadioButton()
        RadioButton3 = New RadioButton()
        RadioButton2 = New RadioButton()
        RadioButton1 = New RadioButton()
        TabControl2 = New TabControl()
        TabPage7 = New TabPage()
        CheckBox12 = New CheckBox()
        Label31 = New Label()
        TextBox14 = New TextBox()
        CheckBox10 = New CheckBox()
        CheckBox9 = New CheckBox()
        CheckBox8 = New CheckBox()
        Label47 = New Label()
        ComboBox8 = New ComboBox()
        Label46 = New Label()
        ComboBox7 = New ComboBox()
        CheckBox7 = New CheckBox()
        NumericUpDown7 = New NumericUpDown()
        Label44 = New Label()
        Label43 = New Label()
        TextBox13 = New TextBox()
        Label45 = New Label()
        TextBox12 = New TextBox()
        TabPage9 = New TabPage()
        CheckBox13 = New CheckBox()
        Label79 = New Label()
        TextBox19 = New TextBox()
        Label80 = New Label()
        ComboBox21 = New ComboBox()
        Label81 = New Label()
        ComboBox22 = New ComboBox()
        CheckBox11 = New CheckBox()
        Label78 = New Label()
        TextBox18 = New TextBox()
        Label77 = New Label()
        TextBox17 = New TextBox()
        Label76 = New Label()
        TextBox16 = New TextBox()
        Label75 = New Label()
        TextBox15 = New TextBox()
        TabPage10 = New TabPage()
        GroupBox9 = New GroupBox()
        NumericUpDown21 = New NumericUpDown()
        Label72 = New Label()
        NumericUpDown10 = New NumericUpDown()
        Label52 = New Label()
        NumericUpDown11 = New NumericUpDown()
        Label53 = New Label()
        ComboBox11 = New ComboBox()
        Label54 = New Label()
        ComboBox12 = New ComboBox()
        Label55 = New Label()
        GroupBox10 = New GroupBox()
        NumericUpDown20 = New NumericUpDown()
        Label71 = New Label()
        NumericUpDown12 = New NumericUpDown()
        Label56 = New Label()
        NumericUpDown13 = New NumericUpDown()
        Label57 = New Label()
        ComboBox13 = New ComboBox()
        Label58 = New Label()
        ComboBox14 = New ComboBox()
        Label59 = New Label()
        GroupBox11 = New GroupBox()
        NumericUpDown19 = New NumericUpDown()
        NumericUpDown14 = New NumericUpDown()
        Label70 = New Label()
        Label60 = New Label()
        NumericUpDown15 = New NumericUpDown()
        Label61 = New Label()
        ComboBox15 = New ComboBox()
        Label62 = New Label()
        ComboBox16 = New ComboBox()
        Label63 = New Label()
        GroupBox12 = New GroupBox()
        NumericUpDown18 = New NumericUpDown()
        Label69 = New Label()
        NumericUpDown16 = New NumericUpDown()
        Label64 = New Label()
        NumericUpDown17 = New NumericUpDown()
        Label65 = New Label()
        ComboBox17 = New ComboBox()
        Label66 = New Label()
        ComboBox18 = New ComboBox()
        Label67 = New Label()
        TabPage6 = New TabPage()
        NumericUpDown8 = New NumericUpDown()
        Label41 = New Label()
        NumericUpDown6 = New NumericUpDown()
        Label40 = New Label()
        NumericUpDown5 = New NumericUpDown()
        Label39 = New Label()
        TabPage11 = New TabPage()
        NumericUpDown9 = New NumericUpDown()
        Label42 = New Label()
        TabPage2 = New TabPage()
        ProgressBar1 = New ProgressBar()
        CheckBox3 = New CheckBox()
        TextBox6 = New TextBox()
        CheckBox2 = New CheckBox()
        Label28 = New Label()
        TextBox5 = New TextBox()
        Button4 = New Button()
        Label21 = New Label()
        Button3 = New Button()
        CheckBox1 = New CheckBox()
        Label16 = New Label()
        TextBox4 = New TextBox()
        Label15 = New Label()
        TextBox3 = New TextBox()
        Label14 = New Label()
        TextBox2 = New TextBox()
        ListBox1 = New ListBox()
        Label13 = New Label()
        TabPage5 = New TabPage()
        ProgressBar2 = New ProgressBar()
        Label32 = New Label()
        Label33 = New Label()
        Label34 = New Label()
        CheckBox4 = New CheckBox()
        TextBox8 = New TextBox()
        CheckBox5 = New CheckBox()
        Label35 = New Label()
        CheckBox6 = New CheckBox()
        Label36 = New Label()
        TextBox9 = New TextBox()
        Label37 = New Label()
        TextBox10 = New TextBox()
        Label38 = New Label()
        TextBox11 = New TextBox()
        Label19 = New Label()
        TextBox7 = New TextBox()
        Button9 = New Button()
        Button10 = New Button()
        ListBox2 = New ListBox()
        Label24 = New Label()
        txtPercorsoSD = New TextBox()
        btnSelezionaSD = New Button()
        TabPage4 = New TabPage()
        Label29 = New Label()
        DataGridView6 = New DataGridView()
        ID_7 = New DataGridViewTextBoxColumn()
        Name_7 = New DataGridViewTextBoxColumn()
        Value_7 = New DataGridViewTextBoxColumn()
        UM_7 = New DataGridViewTextBoxColumn()
        Button8 = New Button()
        Button7 = New Button()
        TabPage8 = New TabPage()
        ComboBox20 = New ComboBox()
        Label30 = New Label()
        DataGridView7 = New DataGridView()
        CB_flag = New DataGridViewCheckBoxColumn()
        CB_name = New DataGridViewTextBoxColumn()
        CB_ID = New DataGridViewTextBoxColumn()
        Button12 = New Button()
        Button13 = New Button()
        Button11 = New Button()
        Button1 = New Button()
        Timer1 = New Timer(components)
        MenuStrip1.SuspendLayout()
        GroupBox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        CType(NumericUpDown4, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown3, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox3.SuspendLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView2, ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView4, ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView5, ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView3, ComponentModel.ISupportInitialize).BeginInit()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        GroupBox4.SuspendLayout()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).BeginInit()
        TabPage3.SuspendLayout()
        GroupBox6.SuspendLayout()
        TabControl2.SuspendLayout()
        TabPage7.SuspendLayout()
        CType(NumericUpDown7, ComponentModel.ISupportInitialize).BeginInit()
        TabPage9.SuspendLayout()
        TabPage10.SuspendLayout()
        GroupBox9.SuspendLayout()
        CType(NumericUpDown21, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown10, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown11, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox10.SuspendLayout()
        CType(NumericUpDown20, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown12, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown13, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox11.SuspendLayout()
        CType(NumericUpDown19, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown14, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown15, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox12.SuspendLayout()
        CType(NumericUpDown18, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown16, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown17, ComponentModel.ISupportInitialize).BeginInit()
        TabPage6.SuspendLayout()
        CType(NumericUpDown8, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown6, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown5, ComponentModel.ISupportInitialize).BeginInit()
        TabPage11.SuspendLayout()
        CType(NumericUpDown9, ComponentModel.ISupportInitialize).BeginInit()
        TabPage2.SuspendLayout()
        TabPage5.SuspendLayout()
        TabPage4.SuspendLayout()
        CType(DataGridView6, ComponentModel.ISupportInitialize).BeginInit()
        TabPage8.SuspendLayout()
        CType(DataGridView7, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.Font = New Font("Segoe UI", 10.125F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        MenuStrip1.ImageScalingSize = New Size(32, 32)
        MenuStrip1.Items.AddRange(New ToolStripItem() {LoggerToolStripMenuItem, LoggerToolStripMenuItem1, DownloadToolStripMenuItem})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Padding = New Padding(11, 3, 0, 3)
        MenuStrip1.Size = New Size(2010, 47)
        MenuStrip1.TabIndex = 1
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' LoggerToolStripMenuItem
        ' 
        LoggerToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {CToolStripMenuItem, SaveConfigurationToolStripMenuItem, SaveConfigurationAsToolStripMenuItem, ExitToolStripMenuItem})
        LoggerToolStripMenuItem.Name = "LoggerToolStripMenuItem"
        LoggerToolStripMenuItem.Size = New Size(78, 41)
        LoggerToolStripMenuItem.Text = "File"
        ' 
        ' CToolStripMenuItem
        ' 
        CToolStripMenuItem.Image = CType(resources.GetObject("CToolStripMenuItem.Image"), Image)
        CToolStripMenuItem.Name = "CToolStripMenuItem"
        CToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.O), Keys)
        CToolStripMenuItem.Size = New Size(500, 46)
        CToolStripMenuItem.Text = "Open configuration"
        CToolStripMenuItem.Visible = False
        ' 
        ' SaveConfigurationToolStripMenuItem
        ' 
        SaveConfigurationToolStripMenuItem.Image = CType(resources.GetObject("SaveConfigurationToolStripMenuItem.Image"), Image)
        SaveConfigurationToolStripMenuItem.Name = "SaveConfigurationToolStripMenuItem"
        SaveConfigurationToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.A), Keys)
        SaveConfigurationToolStripMenuItem.Size = New Size(500, 46)
        SaveConfigurationToolStripMenuItem.Text = "Save configuration"
        ' 
        ' SaveConfigurationAsToolStripMenuItem
        ' 
        SaveConfigurationAsToolStripMenuItem.Image = CType(resources.GetObject("SaveConfigurationAsToolStripMenuItem.Image"), Image)
        SaveConfigurationAsToolStripMenuItem.Name = "SaveConfigurationAsToolStripMenuItem"
        SaveConfigurationAsToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.E), Keys)
        SaveConfigurationAsToolStripMenuItem.Size = New Size(500, 46)
        SaveConfigurationAsToolStripMenuItem.Text = "Save configuration As"
        SaveConfigurationAsToolStripMenuItem.Visible = False
        ' 
        ' ExitToolStripMenuItem
        ' 
        ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), Image)
        ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        ExitToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.Q), Keys)
        ExitToolStripMenuItem.Size = New Size(500, 46)
        ExitToolStripMenuItem.Text = "Exit"
        ' 
        ' LoggerToolStripMenuItem1
        ' 
        LoggerToolStripMenuItem1.DropDownItems.AddRange(New ToolStripItem() {ConnectToLoggerToolStripMenuItem, SendConfigurationToLoggerToolStripMenuItem, ReceiveConfigurationFromLoggerToolStripMenuItem, FirmwareToolStripMenuItem, DebugToolStripMenuItem})
        LoggerToolStripMenuItem1.Name = "LoggerToolStripMenuItem1"
        LoggerToolStripMenuItem1.Size = New Size(121, 41)
        LoggerToolStripMenuItem1.Text = "Logger"
        ' 
        ' ConnectToLoggerToolStripMenuItem
        ' 
        ConnectToLoggerToolStripMenuItem.Image = CType(resources.GetObject("ConnectToLoggerToolStripMenuItem.Image"), Image)
        ConnectToLoggerToolStripMenuItem.Name = "ConnectToLoggerToolStripMenuItem"
        ConnectToLoggerToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.C), Keys)
        ConnectToLoggerToolStripMenuItem.Size = New Size(649, 46)
        ConnectToLoggerToolStripMenuItem.Text = "Connect to logger"
        ' 
        ' SendConfigurationToLoggerToolStripMenuItem
        ' 
        SendConfigurationToLoggerToolStripMenuItem.Image = CType(resources.GetObject("SendConfigurationToLoggerToolStripMenuItem.Image"), Image)
        SendConfigurationToLoggerToolStripMenuItem.Name = "SendConfigurationToLoggerToolStripMenuItem"
        SendConfigurationToLoggerToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.S), Keys)
        SendConfigurationToLoggerToolStripMenuItem.Size = New Size(649, 46)
        SendConfigurationToLoggerToolStripMenuItem.Text = "Send configuration to logger"
        ' 
        ' ReceiveConfigurationFromLoggerToolStripMenuItem
        ' 
        ReceiveConfigurationFromLoggerToolStripMenuItem.Image = CType(resources.GetObject("ReceiveConfigurationFromLoggerToolStripMenuItem.Image"), Image)
        ReceiveConfigurationFromLoggerToolStripMenuItem.Name = "ReceiveConfigurationFromLoggerToolStripMenuItem"
        ReceiveConfigurationFromLoggerToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.R), Keys)
        ReceiveConfigurationFromLoggerToolStripMenuItem.Size = New Size(649, 46)
        ReceiveConfigurationFromLoggerToolStripMenuItem.Text = "Receive configuration from logger"
        ' 
        ' FirmwareToolStripMenuItem
        ' 
        FirmwareToolStripMenuItem.Image = My.Resources.Resources.rect7
        FirmwareToolStripMenuItem.ImageTransparentColor = Color.White
        FirmwareToolStripMenuItem.Name = "FirmwareToolStripMenuItem"
        FirmwareToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.F), Keys)
        FirmwareToolStripMenuItem.Size = New Size(649, 46)
        FirmwareToolStripMenuItem.Text = "Firmware"
        ' 
        ' DebugToolStripMenuItem
        ' 
        DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        DebugToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.D), Keys)
        DebugToolStripMenuItem.Size = New Size(649, 46)
        DebugToolStripMenuItem.Text = "Debug"
        DebugToolStripMenuItem.Visible = False
        ' 
        ' DownloadToolStripMenuItem
        ' 
        DownloadToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ScanForDatasetToolStripMenuItem, DownloadDatasetToolStripMenuItem, SelectSDCardToolStripMenuItem, ToolStripSeparator1, ClearLoggerMemoryToolStripMenuItem})
        DownloadToolStripMenuItem.Name = "DownloadToolStripMenuItem"
        DownloadToolStripMenuItem.Size = New Size(160, 41)
        DownloadToolStripMenuItem.Text = "Download"
        ' 
        ' ScanForDatasetToolStripMenuItem
        ' 
        ScanForDatasetToolStripMenuItem.Image = CType(resources.GetObject("ScanForDatasetToolStripMenuItem.Image"), Image)
        ScanForDatasetToolStripMenuItem.Name = "ScanForDatasetToolStripMenuItem"
        ScanForDatasetToolStripMenuItem.Size = New Size(404, 46)
        ScanForDatasetToolStripMenuItem.Text = "Scan for dataset"
        ' 
        ' DownloadDatasetToolStripMenuItem
        ' 
        DownloadDatasetToolStripMenuItem.Image = CType(resources.GetObject("DownloadDatasetToolStripMenuItem.Image"), Image)
        DownloadDatasetToolStripMenuItem.Name = "DownloadDatasetToolStripMenuItem"
        DownloadDatasetToolStripMenuItem.Size = New Size(404, 46)
        DownloadDatasetToolStripMenuItem.Text = "Download dataset"
        ' 
        ' SelectSDCardToolStripMenuItem
        ' 
        SelectSDCardToolStripMenuItem.Image = CType(resources.GetObject("SelectSDCardToolStripMenuItem.Image"), Image)
        SelectSDCardToolStripMenuItem.Name = "SelectSDCardToolStripMenuItem"
        SelectSDCardToolStripMenuItem.Size = New Size(404, 46)
        SelectSDCardToolStripMenuItem.Text = "Select SD card"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(401, 6)
        ' 
        ' ClearLoggerMemoryToolStripMenuItem
        ' 
        ClearLoggerMemoryToolStripMenuItem.Image = CType(resources.GetObject("ClearLoggerMemoryToolStripMenuItem.Image"), Image)
        ClearLoggerMemoryToolStripMenuItem.Name = "ClearLoggerMemoryToolStripMenuItem"
        ClearLoggerMemoryToolStripMenuItem.Size = New Size(404, 46)
        ClearLoggerMemoryToolStripMenuItem.Text = "Clear logger memory"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Location = New Point(27, 84)
        GroupBox1.Margin = New Padding(6, 7, 6, 7)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Padding = New Padding(6, 7, 6, 7)
        GroupBox1.Size = New Size(694, 119)
        GroupBox1.TabIndex = 2
        GroupBox1.TabStop = False
        GroupBox1.Text = "STATUS"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label3.Location = New Point(533, 52)
        Label3.Margin = New Padding(6, 0, 6, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(35, 32)
        Label3.TabIndex = 7
        Label3.Text = "..."
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label4.ForeColor = Color.Red
        Label4.Location = New Point(124, 52)
        Label4.Margin = New Padding(6, 0, 6, 0)
        Label4.Name = "Label4"
        Label4.Size = New Size(197, 32)
        Label4.TabIndex = 6
        Label4.Text = "DISCONNECTED"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(451, 52)
        Label2.Margin = New Padding(6, 0, 6, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(73, 32)
        Label2.TabIndex = 5
        Label2.Text = "COM:"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(11, 52)
        Label1.Margin = New Padding(6, 0, 6, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(112, 32)
        Label1.TabIndex = 4
        Label1.Text = "LOGGER: "
        ' 
        ' Button2
        ' 
        Button2.Location = New Point(1655, 99)
        Button2.Margin = New Padding(3, 2, 3, 2)
        Button2.Name = "Button2"
        Button2.Size = New Size(321, 104)
        Button2.TabIndex = 31
        Button2.Text = "RESET MEMORY"
        Button2.UseVisualStyleBackColor = True
        ' 
        ' Button5
        ' 
        Button5.Location = New Point(1303, 99)
        Button5.Margin = New Padding(3, 2, 3, 2)
        Button5.Name = "Button5"
        Button5.Size = New Size(322, 104)
        Button5.TabIndex = 32
        Button5.Text = "RESET COMPLETE"
        Button5.UseVisualStyleBackColor = True
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(NumericUpDown4)
        GroupBox2.Controls.Add(ComboBox19)
        GroupBox2.Controls.Add(Label27)
        GroupBox2.Controls.Add(Label68)
        GroupBox2.Controls.Add(NumericUpDown3)
        GroupBox2.Controls.Add(ComboBox2)
        GroupBox2.Controls.Add(Label26)
        GroupBox2.Controls.Add(ComboBox1)
        GroupBox2.Controls.Add(NumericUpDown2)
        GroupBox2.Controls.Add(Label6)
        GroupBox2.Controls.Add(Label25)
        GroupBox2.Controls.Add(Label5)
        GroupBox2.Location = New Point(20, 39)
        GroupBox2.Margin = New Padding(6, 7, 6, 7)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Padding = New Padding(6, 7, 6, 7)
        GroupBox2.Size = New Size(1245, 223)
        GroupBox2.TabIndex = 3
        GroupBox2.TabStop = False
        GroupBox2.Text = "CAN BUS"
        ' 
        ' NumericUpDown4
        ' 
        NumericUpDown4.Hexadecimal = True
        NumericUpDown4.Location = New Point(1035, 153)
        NumericUpDown4.Margin = New Padding(6, 7, 6, 7)
        NumericUpDown4.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        NumericUpDown4.Name = "NumericUpDown4"
        NumericUpDown4.Size = New Size(176, 39)
        NumericUpDown4.TabIndex = 18
        NumericUpDown4.Value = New Decimal(New Integer() {2031, 0, 0, 0})
        ' 
        ' ComboBox19
        ' 
        ComboBox19.FormattingEnabled = True
        ComboBox19.Items.AddRange(New Object() {"Little endian", "Big endian"})
        ComboBox19.Location = New Point(434, 148)
        ComboBox19.Margin = New Padding(6, 7, 6, 7)
        ComboBox19.Name = "ComboBox19"
        ComboBox19.Size = New Size(196, 40)
        ComboBox19.TabIndex = 13
        ' 
        ' Label27
        ' 
        Label27.AutoSize = True
        Label27.Location = New Point(669, 156)
        Label27.Margin = New Padding(6, 0, 6, 0)
        Label27.Name = "Label27"
        Label27.Size = New Size(345, 32)
        Label27.TabIndex = 17
        Label27.Text = "ID ODBII MAX for answer (HEX)"
        ' 
        ' Label68
        ' 
        Label68.AutoSize = True
        Label68.Location = New Point(29, 156)
        Label68.Margin = New Padding(6, 0, 6, 0)
        Label68.Name = "Label68"
        Label68.Size = New Size(205, 32)
        Label68.TabIndex = 12
        Label68.Text = "CAN BUS ENDIAN"
        ' 
        ' NumericUpDown3
        ' 
        NumericUpDown3.Hexadecimal = True
        NumericUpDown3.Location = New Point(1035, 100)
        NumericUpDown3.Margin = New Padding(6, 7, 6, 7)
        NumericUpDown3.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        NumericUpDown3.Name = "NumericUpDown3"
        NumericUpDown3.Size = New Size(176, 39)
        NumericUpDown3.TabIndex = 16
        NumericUpDown3.Value = New Decimal(New Integer() {2024, 0, 0, 0})
        ' 
        ' ComboBox2
        ' 
        ComboBox2.FormattingEnabled = True
        ComboBox2.Items.AddRange(New Object() {"11 bit", "29 bit (Extended)"})
        ComboBox2.Location = New Point(434, 94)
        ComboBox2.Margin = New Padding(6, 7, 6, 7)
        ComboBox2.Name = "ComboBox2"
        ComboBox2.Size = New Size(196, 40)
        ComboBox2.TabIndex = 11
        ' 
        ' Label26
        ' 
        Label26.AutoSize = True
        Label26.Location = New Point(669, 102)
        Label26.Margin = New Padding(6, 0, 6, 0)
        Label26.Name = "Label26"
        Label26.Size = New Size(340, 32)
        Label26.TabIndex = 15
        Label26.Text = "ID ODBII MIN for answer (HEX)"
        ' 
        ' ComboBox1
        ' 
        ComboBox1.FormattingEnabled = True
        ComboBox1.Items.AddRange(New Object() {"1 Mbps", "500 Kbps", "250 Kbps"})
        ComboBox1.Location = New Point(434, 43)
        ComboBox1.Margin = New Padding(6, 7, 6, 7)
        ComboBox1.Name = "ComboBox1"
        ComboBox1.Size = New Size(196, 40)
        ComboBox1.TabIndex = 10
        ' 
        ' NumericUpDown2
        ' 
        NumericUpDown2.Hexadecimal = True
        NumericUpDown2.Location = New Point(1035, 44)
        NumericUpDown2.Margin = New Padding(6, 7, 6, 7)
        NumericUpDown2.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        NumericUpDown2.Name = "NumericUpDown2"
        NumericUpDown2.Size = New Size(176, 39)
        NumericUpDown2.TabIndex = 14
        NumericUpDown2.Value = New Decimal(New Integer() {2015, 0, 0, 0})
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(29, 102)
        Label6.Margin = New Padding(6, 0, 6, 0)
        Label6.Name = "Label6"
        Label6.Size = New Size(241, 32)
        Label6.TabIndex = 9
        Label6.Text = "CAN BUS ID FORMAT"
        ' 
        ' Label25
        ' 
        Label25.AutoSize = True
        Label25.Location = New Point(669, 46)
        Label25.Margin = New Padding(6, 0, 6, 0)
        Label25.Name = "Label25"
        Label25.Size = New Size(293, 32)
        Label25.TabIndex = 12
        Label25.Text = "ID ODBII for request (HEX)"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(29, 51)
        Label5.Margin = New Padding(6, 0, 6, 0)
        Label5.Name = "Label5"
        Label5.Size = New Size(362, 32)
        Label5.TabIndex = 8
        Label5.Text = "CAN BUS TRANSMISSION SPEED"
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(Button6)
        GroupBox3.Controls.Add(Label18)
        GroupBox3.Controls.Add(Label17)
        GroupBox3.Controls.Add(TextBox1)
        GroupBox3.Controls.Add(Label7)
        GroupBox3.Location = New Point(1289, 39)
        GroupBox3.Margin = New Padding(6, 7, 6, 7)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Padding = New Padding(6, 7, 6, 7)
        GroupBox3.Size = New Size(574, 223)
        GroupBox3.TabIndex = 3
        GroupBox3.TabStop = False
        GroupBox3.Text = "LOGGER IDENTIFICATION"
        ' 
        ' Button6
        ' 
        Button6.Location = New Point(322, 141)
        Button6.Name = "Button6"
        Button6.Size = New Size(93, 47)
        Button6.TabIndex = 16
        Button6.Text = "Refresh"
        Button6.UseVisualStyleBackColor = True
        ' 
        ' Label18
        ' 
        Label18.AutoSize = True
        Label18.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label18.Location = New Point(322, 102)
        Label18.Margin = New Padding(6, 0, 6, 0)
        Label18.Name = "Label18"
        Label18.Size = New Size(35, 32)
        Label18.TabIndex = 15
        Label18.Text = "..."
        ' 
        ' Label17
        ' 
        Label17.AutoSize = True
        Label17.Location = New Point(12, 102)
        Label17.Margin = New Padding(6, 0, 6, 0)
        Label17.Name = "Label17"
        Label17.Size = New Size(130, 32)
        Label17.TabIndex = 14
        Label17.Text = "UNIT TYPE:"
        ' 
        ' TextBox1
        ' 
        TextBox1.BorderStyle = BorderStyle.FixedSingle
        TextBox1.Location = New Point(322, 44)
        TextBox1.Margin = New Padding(6, 7, 6, 7)
        TextBox1.Name = "TextBox1"
        TextBox1.Size = New Size(234, 39)
        TextBox1.TabIndex = 13
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(11, 51)
        Label7.Margin = New Padding(6, 0, 6, 0)
        Label7.Name = "Label7"
        Label7.Size = New Size(283, 32)
        Label7.TabIndex = 12
        Label7.Text = "LOGGER NAME (16 chars)"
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
        DataGridView1.Location = New Point(20, 574)
        DataGridView1.Margin = New Padding(6, 7, 6, 7)
        DataGridView1.Name = "DataGridView1"
        DataGridView1.RowHeadersWidth = 82
        DataGridView1.Size = New Size(1843, 303)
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
        ID_1.MinimumWidth = 70
        ID_1.Name = "ID_1"
        ID_1.ReadOnly = True
        ' 
        ' Label_1
        ' 
        Label_1.HeaderText = "Label"
        Label_1.MinimumWidth = 60
        Label_1.Name = "Label_1"
        Label_1.ReadOnly = True
        ' 
        ' UM_1
        ' 
        UM_1.HeaderText = "UM"
        UM_1.MinimumWidth = 50
        UM_1.Name = "UM_1"
        UM_1.ReadOnly = True
        ' 
        ' Sampling_Rate_1
        ' 
        Sampling_Rate_1.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Sampling_Rate_1.HeaderText = "Sampling rate"
        Sampling_Rate_1.Items.AddRange(New Object() {"0.001", "0.005", "0.01", "0.1", "1", "5", "10", "50"})
        Sampling_Rate_1.MinimumWidth = 100
        Sampling_Rate_1.Name = "Sampling_Rate_1"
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
        DataGridView2.Location = New Point(20, 921)
        DataGridView2.Margin = New Padding(6, 7, 6, 7)
        DataGridView2.Name = "DataGridView2"
        DataGridView2.RowHeadersWidth = 82
        DataGridView2.Size = New Size(1843, 428)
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
        Sampling_Rate_2.Items.AddRange(New Object() {"0.001", "0.005", "0.01", "0.1", "1", "5", "10", "50", "100", "200"})
        Sampling_Rate_2.MinimumWidth = 10
        Sampling_Rate_2.Name = "Sampling_Rate_2"
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Font = New Font("Segoe UI", 7.875F)
        Label8.Location = New Point(20, 536)
        Label8.Margin = New Padding(6, 0, 6, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(162, 30)
        Label8.TabIndex = 8
        Label8.Text = "GPS CHANNELS"
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Font = New Font("Segoe UI", 7.875F)
        Label9.Location = New Point(20, 883)
        Label9.Margin = New Padding(6, 0, 6, 0)
        Label9.Name = "Label9"
        Label9.Size = New Size(164, 30)
        Label9.TabIndex = 9
        Label9.Text = "IMU CHANNELS"
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Font = New Font("Segoe UI", 7.875F)
        Label10.Location = New Point(20, 1361)
        Label10.Margin = New Padding(6, 0, 6, 0)
        Label10.Name = "Label10"
        Label10.Size = New Size(200, 30)
        Label10.TabIndex = 11
        Label10.Text = "DIGITAL CHANNELS"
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
        DataGridView4.Location = New Point(20, 1396)
        DataGridView4.Margin = New Padding(6, 7, 6, 7)
        DataGridView4.Name = "DataGridView4"
        DataGridView4.RowHeadersWidth = 82
        DataGridView4.Size = New Size(1843, 320)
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
        Sampling_Rate_4.Items.AddRange(New Object() {"0.001", "0.005", "0.01", "0.1", "1", "5", "10", "50", "100", "200", "400"})
        Sampling_Rate_4.MinimumWidth = 10
        Sampling_Rate_4.Name = "Sampling_Rate_4"
        ' 
        ' Multiplier_4
        ' 
        DataGridViewCellStyle37.Format = "N5"
        DataGridViewCellStyle37.NullValue = Nothing
        Multiplier_4.DefaultCellStyle = DataGridViewCellStyle37
        Multiplier_4.HeaderText = "Multiplier"
        Multiplier_4.MinimumWidth = 10
        Multiplier_4.Name = "Multiplier_4"
        ' 
        ' Offset_4
        ' 
        DataGridViewCellStyle38.Format = "N5"
        Offset_4.DefaultCellStyle = DataGridViewCellStyle38
        Offset_4.HeaderText = "Offset"
        Offset_4.MinimumWidth = 10
        Offset_4.Name = "Offset_4"
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Font = New Font("Segoe UI", 7.875F)
        Label11.Location = New Point(20, 1735)
        Label11.Margin = New Padding(6, 0, 6, 0)
        Label11.Name = "Label11"
        Label11.Size = New Size(208, 30)
        Label11.TabIndex = 13
        Label11.Text = "ANALOG CHANNELS"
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
        DataGridView5.Location = New Point(20, 1773)
        DataGridView5.Margin = New Padding(6, 7, 6, 7)
        DataGridView5.Name = "DataGridView5"
        DataGridView5.RowHeadersWidth = 82
        DataGridView5.Size = New Size(1843, 520)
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
        Sampling_Rate_5.Items.AddRange(New Object() {"0.001", "0.005", "0.01", "0.1", "1", "5", "10", "50", "100", "200", "400"})
        Sampling_Rate_5.MinimumWidth = 10
        Sampling_Rate_5.Name = "Sampling_Rate_5"
        ' 
        ' Multiplier_5
        ' 
        DataGridViewCellStyle33.Format = "N5"
        DataGridViewCellStyle33.NullValue = Nothing
        Multiplier_5.DefaultCellStyle = DataGridViewCellStyle33
        Multiplier_5.HeaderText = "Multiplier"
        Multiplier_5.MinimumWidth = 10
        Multiplier_5.Name = "Multiplier_5"
        ' 
        ' Offset_5
        ' 
        DataGridViewCellStyle34.Format = "N5"
        Offset_5.DefaultCellStyle = DataGridViewCellStyle34
        Offset_5.HeaderText = "Offset"
        Offset_5.MinimumWidth = 10
        Offset_5.Name = "Offset_5"
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.Location = New Point(20, 2311)
        Label12.Margin = New Padding(6, 0, 6, 0)
        Label12.Name = "Label12"
        Label12.Size = New Size(188, 32)
        Label12.TabIndex = 15
        Label12.Text = "CAN CHANNELS"
        ' 
        ' DataGridView3
        ' 
        DataGridView3.AllowUserToAddRows = False
        DataGridView3.AllowUserToDeleteRows = False
        DataGridView3.AllowUserToResizeRows = False
        DataGridView3.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DataGridView3.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView3.BackgroundColor = SystemColors.Control
        DataGridView3.BorderStyle = BorderStyle.None
        DataGridView3.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView3.Columns.AddRange(New DataGridViewColumn() {Switch_3, ID_3, Label_3, UM_3, Sampling_Rate_3, Multiplier_3, Offset_3, Protocol_3, CAN_ID_3, Message_length_3, Data_length_3, Data_offset_3, Data_type_3, Data_format_3})
        DataGridView3.Location = New Point(20, 2349)
        DataGridView3.Margin = New Padding(6, 7, 6, 7)
        DataGridView3.Name = "DataGridView3"
        DataGridView3.RowHeadersWidth = 82
        DataGridView3.Size = New Size(1605, 300)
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
        ' Label_3
        ' 
        Label_3.HeaderText = "Label"
        Label_3.MinimumWidth = 10
        Label_3.Name = "Label_3"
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
        Sampling_Rate_3.Items.AddRange(New Object() {"0.001", "0.005", "0.01", "0.1", "1", "5", "10", "50", "100", "200", "400"})
        Sampling_Rate_3.MinimumWidth = 10
        Sampling_Rate_3.Name = "Sampling_Rate_3"
        ' 
        ' Multiplier_3
        ' 
        DataGridViewCellStyle35.Format = "N5"
        DataGridViewCellStyle35.NullValue = Nothing
        Multiplier_3.DefaultCellStyle = DataGridViewCellStyle35
        Multiplier_3.HeaderText = "Multiplier"
        Multiplier_3.MinimumWidth = 10
        Multiplier_3.Name = "Multiplier_3"
        ' 
        ' Offset_3
        ' 
        DataGridViewCellStyle36.Format = "N5"
        Offset_3.DefaultCellStyle = DataGridViewCellStyle36
        Offset_3.HeaderText = "Offset"
        Offset_3.MinimumWidth = 10
        Offset_3.Name = "Offset_3"
        ' 
        ' Protocol_3
        ' 
        Protocol_3.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Protocol_3.HeaderText = "Protocol"
        Protocol_3.Items.AddRange(New Object() {"CUSTOM", "OBD II - Speed", "OBD II - RPM", "OBD II - TPS", "OBD II - IAT", "OBD II - Water temperature", "OBD II - Oil temperature", "OBD II - Battery voltage", "OBD II - AFR", "OBD II - O2 sensor voltage", "OBD II - Fuel quantity", "OBD II - Fuel pressure", "OBD II - Rail fuel pressure", "J1939 - RPM", "J1939 - Engine load", "J1939 - Engine torque", "J1939 - Instantaneous Fuel Consumption", "J1939 - Total Engine Hours", "J1939 - Total Fuel Consumed", "J1939 - Fuel Level", "J1939 - Coolant Temperature", "J1939 - Engine Oil Pressure", "J1939 - Battery Voltage", "J1939 - Turbo Pressure", "J1939 - Intake Manifold Temperature", "J1939 - PTO (Power Take-Off) RPM", "J1939 - Vehicle Speed", "J1939 - Throttle Pedal Position", "J1939 - Current Transmission Gear"})
        Protocol_3.MinimumWidth = 10
        Protocol_3.Name = "Protocol_3"
        Protocol_3.Width = 108
        ' 
        ' CAN_ID_3
        ' 
        CAN_ID_3.HeaderText = "CAN ID (Dec)"
        CAN_ID_3.MinimumWidth = 10
        CAN_ID_3.Name = "CAN_ID_3"
        ' 
        ' Message_length_3
        ' 
        DataGridViewCellStyle29.Format = "N0"
        DataGridViewCellStyle29.NullValue = Nothing
        Message_length_3.DefaultCellStyle = DataGridViewCellStyle29
        Message_length_3.HeaderText = "Message length"
        Message_length_3.MinimumWidth = 10
        Message_length_3.Name = "Message_length_3"
        Message_length_3.Visible = False
        ' 
        ' Data_length_3
        ' 
        DataGridViewCellStyle30.Format = "N0"
        Data_length_3.DefaultCellStyle = DataGridViewCellStyle30
        Data_length_3.HeaderText = "Data_length"
        Data_length_3.MinimumWidth = 10
        Data_length_3.Name = "Data_length_3"
        Data_length_3.Visible = False
        ' 
        ' Data_offset_3
        ' 
        DataGridViewCellStyle31.Format = "N0"
        DataGridViewCellStyle31.NullValue = Nothing
        Data_offset_3.DefaultCellStyle = DataGridViewCellStyle31
        Data_offset_3.HeaderText = "Data offset"
        Data_offset_3.MinimumWidth = 10
        Data_offset_3.Name = "Data_offset_3"
        ' 
        ' Data_type_3
        ' 
        Data_type_3.HeaderText = "Data type"
        Data_type_3.Items.AddRange(New Object() {"unsigned byte", "signed byte", "unsigned word", "signed word", "unsigned long word", "signed long word"})
        Data_type_3.MinimumWidth = 10
        Data_type_3.Name = "Data_type_3"
        ' 
        ' Data_format_3
        ' 
        Data_format_3.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Data_format_3.HeaderText = "Data format"
        Data_format_3.Items.AddRange(New Object() {"little endian", "big endian"})
        Data_format_3.MinimumWidth = 10
        Data_format_3.Name = "Data_format_3"
        Data_format_3.Visible = False
        Data_format_3.Width = 200
        ' 
        ' TabControl1
        ' 
        TabControl1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage3)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Controls.Add(TabPage5)
        TabControl1.Controls.Add(TabPage4)
        TabControl1.Controls.Add(TabPage8)
        TabControl1.Location = New Point(27, 256)
        TabControl1.Margin = New Padding(3, 2, 3, 2)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(1950, 980)
        TabControl1.TabIndex = 17
        ' 
        ' TabPage1
        ' 
        TabPage1.AutoScroll = True
        TabPage1.BackColor = Color.White
        TabPage1.Controls.Add(GroupBox4)
        TabPage1.Controls.Add(Label8)
        TabPage1.Controls.Add(DataGridView1)
        TabPage1.Controls.Add(Label12)
        TabPage1.Controls.Add(GroupBox3)
        TabPage1.Controls.Add(DataGridView2)
        TabPage1.Controls.Add(GroupBox2)
        TabPage1.Controls.Add(DataGridView3)
        TabPage1.Controls.Add(Label9)
        TabPage1.Controls.Add(Label11)
        TabPage1.Controls.Add(DataGridView4)
        TabPage1.Controls.Add(DataGridView5)
        TabPage1.Controls.Add(Label10)
        TabPage1.Location = New Point(8, 46)
        TabPage1.Margin = New Padding(3, 2, 3, 2)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(3, 2, 3, 2)
        TabPage1.Size = New Size(1934, 926)
        TabPage1.TabIndex = 0
        TabPage1.Text = "   SETTING   "
        ' 
        ' GroupBox4
        ' 
        GroupBox4.Controls.Add(NumericUpDown1)
        GroupBox4.Controls.Add(Label23)
        GroupBox4.Controls.Add(ComboBox4)
        GroupBox4.Controls.Add(Label22)
        GroupBox4.Controls.Add(ComboBox3)
        GroupBox4.Controls.Add(Label20)
        GroupBox4.Location = New Point(20, 301)
        GroupBox4.Margin = New Padding(3, 2, 3, 2)
        GroupBox4.Name = "GroupBox4"
        GroupBox4.Padding = New Padding(3, 2, 3, 2)
        GroupBox4.Size = New Size(1843, 160)
        GroupBox4.TabIndex = 18
        GroupBox4.TabStop = False
        GroupBox4.Text = "AUTO-START PARAMETERS"
        ' 
        ' NumericUpDown1
        ' 
        NumericUpDown1.DecimalPlaces = 3
        NumericUpDown1.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown1.Location = New Point(988, 71)
        NumericUpDown1.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown1.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown1.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown1.Name = "NumericUpDown1"
        NumericUpDown1.Size = New Size(180, 39)
        NumericUpDown1.TabIndex = 17
        ' 
        ' Label23
        ' 
        Label23.AutoSize = True
        Label23.Location = New Point(847, 72)
        Label23.Margin = New Padding(6, 0, 6, 0)
        Label23.Name = "Label23"
        Label23.Size = New Size(113, 32)
        Label23.TabIndex = 16
        Label23.Text = "THEN/TO"
        ' 
        ' ComboBox4
        ' 
        ComboBox4.FormattingEnabled = True
        ComboBox4.Items.AddRange(New Object() {"=", ">", "<"})
        ComboBox4.Location = New Point(656, 71)
        ComboBox4.Margin = New Padding(6, 7, 6, 7)
        ComboBox4.Name = "ComboBox4"
        ComboBox4.Size = New Size(154, 40)
        ComboBox4.TabIndex = 15
        ' 
        ' Label22
        ' 
        Label22.AutoSize = True
        Label22.Location = New Point(592, 72)
        Label22.Margin = New Padding(6, 0, 6, 0)
        Label22.Name = "Label22"
        Label22.Size = New Size(33, 32)
        Label22.TabIndex = 14
        Label22.Text = "IS"
        ' 
        ' ComboBox3
        ' 
        ComboBox3.FormattingEnabled = True
        ComboBox3.Items.AddRange(New Object() {"ALWAYS ON", "IMU1", "IMU2", "IMU3", "IMU4", "IMU5", "IMU6", "DIGITAL1", "DIGITAL2", "DIGITAL3", "DIGITAL4", "ANALOG1", "ANALOG2", "ANALOG3", "ANALOG4", "ANALOG5", "ANALOG7", "ANALOG8", "CAN1", "CAN2", "CAN3", "CAN4", "CAN5", "CAN6", "CAN7", "CAN8", "CAN9", "CAN10", "CAN11", "CAN12", "CAN13", "CAN14", "CAN15", "CAN16"})
        ComboBox3.Location = New Point(335, 71)
        ComboBox3.Margin = New Padding(6, 7, 6, 7)
        ComboBox3.Name = "ComboBox3"
        ComboBox3.Size = New Size(225, 40)
        ComboBox3.TabIndex = 13
        ' 
        ' Label20
        ' 
        Label20.AutoSize = True
        Label20.Location = New Point(11, 72)
        Label20.Margin = New Padding(6, 0, 6, 0)
        Label20.Name = "Label20"
        Label20.Size = New Size(291, 32)
        Label20.TabIndex = 12
        Label20.Text = "START RECORDING WHEN"
        ' 
        ' TabPage3
        ' 
        TabPage3.AutoScroll = True
        TabPage3.BackColor = Color.White
        TabPage3.Controls.Add(GroupBox6)
        TabPage3.Controls.Add(TabControl2)
        TabPage3.Location = New Point(8, 46)
        TabPage3.Margin = New Padding(6, 7, 6, 7)
        TabPage3.Name = "TabPage3"
        TabPage3.Padding = New Padding(6, 7, 6, 7)
        TabPage3.Size = New Size(1934, 926)
        TabPage3.TabIndex = 2
        TabPage3.Text = "  ADV SETTING  "
        ' 
        ' GroupBox6
        ' 
        GroupBox6.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox6.AutoSize = True
        GroupBox6.Controls.Add(Button14)
        GroupBox6.Controls.Add(RadioButton5)
        GroupBox6.Controls.Add(RadioButton4)
        GroupBox6.Controls.Add(RadioButton3)
        GroupBox6.Controls.Add(RadioButton2)
        GroupBox6.Controls.Add(RadioButton1)
        GroupBox6.Location = New Point(32, 41)
        GroupBox6.Name = "GroupBox6"
        GroupBox6.Size = New Size(1869, 151)
        GroupBox6.TabIndex = 5
        GroupBox6.TabStop = False
        GroupBox6.Text = "Modules"
        ' 
        ' Button14
        ' 
        Button14.BackgroundImage = My.Resources.Resources._3917571
        Button14.BackgroundImageLayout = ImageLayout.Zoom
        Button14.Location = New Point(1770, 57)
        Button14.Margin = New Padding(3, 2, 3, 2)
        Button14.Name = "Button14"
        Button14.Size = New Size(55, 55)
        Button14.TabIndex = 37
        Button14.UseVisualStyleBackColor = True
        ' 
        ' RadioButton5
        ' 
        RadioButton5.AutoSize = True
        RadioButton5.Location = New Point(493, 67)
        RadioButton5.Name = "RadioButton5"
        RadioButton5.Size = New Size(168, 36)
        RadioButton5.TabIndex = 5
        RadioButton5.Text = "LTE module"
        RadioButton5.UseVisualStyleBackColor = True
        ' 
        ' RadioButton4
        ' 
        RadioButton4.AutoSize = True
        RadioButton4.Location = New Point(949, 67)
        RadioButton4.Name = "RadioButton4"
        RadioButton4.Size = New Size(176, 36)
        RadioButton4.TabIndex = 4
        RadioButton4.Text = "GPS module"
        RadioButton4.UseVisualStyleBackColor = True
        RadioButton4.Visible = False
        ' 
        ' RadioButton3
        ' 
        RadioButton3.AutoSize = True
        RadioButton3.Checked = True
        RadioButton3.Location = New Point(27, 67)
        RadioButton3.Name = "RadioButton3"
        RadioButton3.Size = New Size(166, 36)
        RadioButton3.TabIndex = 2
        RadioButton3.TabStop = True
        RadioButton3.Text = "No module"
        RadioButton3.UseVisualStyleBackColor = True
        ' 
        ' RadioButton2
        ' 
        RadioButton2.AutoSize = True
        RadioButton2.Location = New Point(257, 67)
        RadioButton2.Name = "RadioButton2"
        RadioButton2.Size = New Size(180, 36)
        RadioButton2.TabIndex = 1
        RadioButton2.Text = "WIFI module"
        RadioButton2.UseVisualStyleBackColor = True
        ' 
        ' RadioButton1
        ' 
        RadioButton1.AutoSize = True
        RadioButton1.Location = New Point(717, 67)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Size = New Size(190, 36)
        RadioButton1.TabIndex = 0
        RadioButton1.Text = "Relay module"
        RadioButton1.UseVisualStyleBackColor = True
        RadioButton1.Visible = False
        ' 
        ' TabControl2
        ' 
        TabControl2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TabControl2.Controls.Add(TabPage7)
        TabControl2.Controls.Add(TabPage9)
        TabControl2.Controls.Add(TabPage10)
        TabControl2.Controls.Add(TabPage6)
        TabControl2.Controls.Add(TabPage11)
        TabControl2.Location = New Point(32, 233)
        TabControl2.Name = "TabControl2"
        TabControl2.SelectedIndex = 0
        TabControl2.Size = New Size(1869, 666)
        TabControl2.TabIndex = 3
        ' 
        ' TabPage7
        ' 
        TabPage7.AutoScroll = True
        TabPage7.BackColor = Color.White
        TabPage7.Controls.Add(CheckBox12)
        TabPage7.Controls.Add(Label31)
        TabPage7.Controls.Add(TextBox14)
        TabPage7.Controls.Add(CheckBox10)
        TabPage7.Controls.Add(CheckBox9)
        TabPage7.Controls.Add(CheckBox8)
        TabPage7.Controls.Add(Label47)
        TabPage7.Controls.Add(ComboBox8)
        TabPage7.Controls.Add(Label46)
        TabPage7.Controls.Add(ComboBox7)
        TabPage7.Controls.Add(CheckBox7)
        TabPage7.Controls.Add(NumericUpDown7)
        TabPage7.Controls.Add(Label44)
        TabPage7.Controls.Add(Label43)
        TabPage7.Controls.Add(TextBox13)
        TabPage7.Controls.Add(Label45)
        TabPage7.Controls.Add(TextBox12)
        TabPage7.Location = New Point(8, 46)
        TabPage7.Name = "TabPage7"
        TabPage7.Padding = New Padding(3)
        TabPage7.Size = New Size(1853, 612)
        TabPage7.TabIndex = 1
        TabPage7.Text = "  WIFI  "
        ' 
        ' CheckBox12
        ' 
        CheckBox12.AutoSize = True
        CheckBox12.Location = New Point(1032, 220)
        CheckBox12.Name = "CheckBox12"
        CheckBox12.Size = New Size(440, 36)
        CheckBox12.TabIndex = 31
        CheckBox12.Text = "TRANSMIT MAX VALUE OF INTERVAL"
        CheckBox12.UseVisualStyleBackColor = True
        ' 
        ' Label31
        ' 
        Label31.AutoSize = True
        Label31.Location = New Point(24, 460)
        Label31.Margin = New Padding(6, 0, 6, 0)
        Label31.Name = "Label31"
        Label31.Size = New Size(176, 32)
        Label31.TabIndex = 29
        Label31.Text = "CLOUD TOKEN:"
        ' 
        ' TextBox14
        ' 
        TextBox14.BorderStyle = BorderStyle.FixedSingle
        TextBox14.Location = New Point(318, 458)
        TextBox14.Margin = New Padding(6, 7, 6, 7)
        TextBox14.Name = "TextBox14"
        TextBox14.Size = New Size(426, 39)
        TextBox14.TabIndex = 30
        ' 
        ' CheckBox10
        ' 
        CheckBox10.AutoSize = True
        CheckBox10.Checked = True
        CheckBox10.CheckState = CheckState.Checked
        CheckBox10.Location = New Point(1032, 140)
        CheckBox10.Name = "CheckBox10"
        CheckBox10.Size = New Size(359, 36)
        CheckBox10.TabIndex = 28
        CheckBox10.Text = "STAND ALONE CLOUD MODE"
        CheckBox10.UseVisualStyleBackColor = True
        ' 
        ' CheckBox9
        ' 
        CheckBox9.AutoSize = True
        CheckBox9.Checked = True
        CheckBox9.CheckState = CheckState.Checked
        CheckBox9.Location = New Point(1032, 60)
        CheckBox9.Name = "CheckBox9"
        CheckBox9.Size = New Size(258, 36)
        CheckBox9.TabIndex = 27
        CheckBox9.Text = "DO NOT SAVE DATA"
        CheckBox9.UseVisualStyleBackColor = True
        ' 
        ' CheckBox8
        ' 
        CheckBox8.AutoSize = True
        CheckBox8.Location = New Point(1032, 380)
        CheckBox8.Name = "CheckBox8"
        CheckBox8.Size = New Size(283, 36)
        CheckBox8.TabIndex = 26
        CheckBox8.Text = "WEB CONFIGURATION"
        CheckBox8.UseVisualStyleBackColor = True
        ' 
        ' Label47
        ' 
        Label47.AutoSize = True
        Label47.Location = New Point(24, 300)
        Label47.Margin = New Padding(6, 0, 6, 0)
        Label47.Name = "Label47"
        Label47.Size = New Size(262, 32)
        Label47.TabIndex = 24
        Label47.Text = "TRASMISION INTERVAL"
        ' 
        ' ComboBox8
        ' 
        ComboBox8.FormattingEnabled = True
        ComboBox8.Items.AddRange(New Object() {"Off", "10 Sec", "60 Sec", "10 Min", "60 Min"})
        ComboBox8.Location = New Point(318, 298)
        ComboBox8.Margin = New Padding(6, 7, 6, 7)
        ComboBox8.Name = "ComboBox8"
        ComboBox8.Size = New Size(426, 40)
        ComboBox8.TabIndex = 23
        ' 
        ' Label46
        ' 
        Label46.AutoSize = True
        Label46.Location = New Point(24, 140)
        Label46.Margin = New Padding(6, 0, 6, 0)
        Label46.Name = "Label46"
        Label46.Size = New Size(173, 32)
        Label46.TabIndex = 22
        Label46.Text = "ALARM MODE:"
        ' 
        ' ComboBox7
        ' 
        ComboBox7.FormattingEnabled = True
        ComboBox7.Items.AddRange(New Object() {"WAITING NEXT INTERVAL", "IMMEDIATELY"})
        ComboBox7.Location = New Point(318, 138)
        ComboBox7.Margin = New Padding(6, 7, 6, 7)
        ComboBox7.Name = "ComboBox7"
        ComboBox7.Size = New Size(426, 40)
        ComboBox7.TabIndex = 21
        ' 
        ' CheckBox7
        ' 
        CheckBox7.AutoSize = True
        CheckBox7.Checked = True
        CheckBox7.CheckState = CheckState.Checked
        CheckBox7.Location = New Point(1032, 300)
        CheckBox7.Name = "CheckBox7"
        CheckBox7.Size = New Size(181, 36)
        CheckBox7.TabIndex = 20
        CheckBox7.Text = "WIFI ENABLE"
        CheckBox7.UseVisualStyleBackColor = True
        ' 
        ' NumericUpDown7
        ' 
        NumericUpDown7.Location = New Point(500, 373)
        NumericUpDown7.Margin = New Padding(6, 7, 6, 7)
        NumericUpDown7.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        NumericUpDown7.Name = "NumericUpDown7"
        NumericUpDown7.Size = New Size(244, 39)
        NumericUpDown7.TabIndex = 19
        NumericUpDown7.Value = New Decimal(New Integer() {9000, 0, 0, 0})
        ' 
        ' Label44
        ' 
        Label44.AutoSize = True
        Label44.Location = New Point(24, 380)
        Label44.Margin = New Padding(6, 0, 6, 0)
        Label44.Name = "Label44"
        Label44.Size = New Size(136, 32)
        Label44.TabIndex = 16
        Label44.Text = "WIFI  PORT:"
        ' 
        ' Label43
        ' 
        Label43.AutoSize = True
        Label43.Location = New Point(24, 220)
        Label43.Margin = New Padding(6, 0, 6, 0)
        Label43.Name = "Label43"
        Label43.Size = New Size(202, 32)
        Label43.TabIndex = 14
        Label43.Text = "WIFI  PASSWORD:"
        ' 
        ' TextBox13
        ' 
        TextBox13.BorderStyle = BorderStyle.FixedSingle
        TextBox13.Location = New Point(318, 215)
        TextBox13.Margin = New Padding(6, 7, 6, 7)
        TextBox13.Name = "TextBox13"
        TextBox13.Size = New Size(426, 39)
        TextBox13.TabIndex = 15
        ' 
        ' Label45
        ' 
        Label45.AutoSize = True
        Label45.Location = New Point(24, 60)
        Label45.Margin = New Padding(6, 0, 6, 0)
        Label45.Name = "Label45"
        Label45.Size = New Size(128, 32)
        Label45.TabIndex = 12
        Label45.Text = "WIFI  SSID:"
        ' 
        ' TextBox12
        ' 
        TextBox12.BorderStyle = BorderStyle.FixedSingle
        TextBox12.Location = New Point(318, 58)
        TextBox12.Margin = New Padding(6, 7, 6, 7)
        TextBox12.Name = "TextBox12"
        TextBox12.Size = New Size(426, 39)
        TextBox12.TabIndex = 13
        ' 
        ' TabPage9
        ' 
        TabPage9.AutoScroll = True
        TabPage9.BackColor = Color.White
        TabPage9.Controls.Add(CheckBox13)
        TabPage9.Controls.Add(Label79)
        TabPage9.Controls.Add(TextBox19)
        TabPage9.Controls.Add(Label80)
        TabPage9.Controls.Add(ComboBox21)
        TabPage9.Controls.Add(Label81)
        TabPage9.Controls.Add(ComboBox22)
        TabPage9.Controls.Add(CheckBox11)
        TabPage9.Controls.Add(Label78)
        TabPage9.Controls.Add(TextBox18)
        TabPage9.Controls.Add(Label77)
        TabPage9.Controls.Add(TextBox17)
        TabPage9.Controls.Add(Label76)
        TabPage9.Controls.Add(TextBox16)
        TabPage9.Controls.Add(Label75)
        TabPage9.Controls.Add(TextBox15)
        TabPage9.Location = New Point(8, 46)
        TabPage9.Name = "TabPage9"
        TabPage9.Padding = New Padding(3)
        TabPage9.Size = New Size(1853, 612)
        TabPage9.TabIndex = 2
        TabPage9.Text = "   LTE   "
        ' 
        ' CheckBox13
        ' 
        CheckBox13.AutoSize = True
        CheckBox13.Location = New Point(994, 112)
        CheckBox13.Name = "CheckBox13"
        CheckBox13.Size = New Size(440, 36)
        CheckBox13.TabIndex = 38
        CheckBox13.Text = "TRANSMIT MAX VALUE OF INTERVAL"
        CheckBox13.UseVisualStyleBackColor = True
        ' 
        ' Label79
        ' 
        Label79.AutoSize = True
        Label79.Location = New Point(30, 441)
        Label79.Margin = New Padding(6, 0, 6, 0)
        Label79.Name = "Label79"
        Label79.Size = New Size(176, 32)
        Label79.TabIndex = 36
        Label79.Text = "CLOUD TOKEN:"
        ' 
        ' TextBox19
        ' 
        TextBox19.BorderStyle = BorderStyle.FixedSingle
        TextBox19.Location = New Point(327, 442)
        TextBox19.Margin = New Padding(6, 7, 6, 7)
        TextBox19.Name = "TextBox19"
        TextBox19.Size = New Size(369, 39)
        TextBox19.TabIndex = 37
        ' 
        ' Label80
        ' 
        Label80.AutoSize = True
        Label80.Location = New Point(30, 361)
        Label80.Margin = New Padding(6, 0, 6, 0)
        Label80.Name = "Label80"
        Label80.Size = New Size(262, 32)
        Label80.TabIndex = 35
        Label80.Text = "TRASMISION INTERVAL"
        ' 
        ' ComboBox21
        ' 
        ComboBox21.FormattingEnabled = True
        ComboBox21.Items.AddRange(New Object() {"Off", "1 Min", "10 Min", "60 Min", "120 Min"})
        ComboBox21.Location = New Point(327, 358)
        ComboBox21.Margin = New Padding(6, 7, 6, 7)
        ComboBox21.Name = "ComboBox21"
        ComboBox21.Size = New Size(369, 40)
        ComboBox21.TabIndex = 34
        ' 
        ' Label81
        ' 
        Label81.AutoSize = True
        Label81.Location = New Point(30, 526)
        Label81.Margin = New Padding(6, 0, 6, 0)
        Label81.Name = "Label81"
        Label81.Size = New Size(173, 32)
        Label81.TabIndex = 33
        Label81.Text = "ALARM MODE:"
        ' 
        ' ComboBox22
        ' 
        ComboBox22.FormattingEnabled = True
        ComboBox22.Items.AddRange(New Object() {"WAITING NEXT INTERVAL", "IMMEDIATELY"})
        ComboBox22.Location = New Point(327, 524)
        ComboBox22.Margin = New Padding(6, 7, 6, 7)
        ComboBox22.Name = "ComboBox22"
        ComboBox22.Size = New Size(369, 40)
        ComboBox22.TabIndex = 32
        ' 
        ' CheckBox11
        ' 
        CheckBox11.AutoSize = True
        CheckBox11.Checked = True
        CheckBox11.CheckState = CheckState.Checked
        CheckBox11.Location = New Point(994, 39)
        CheckBox11.Name = "CheckBox11"
        CheckBox11.Size = New Size(169, 36)
        CheckBox11.TabIndex = 31
        CheckBox11.Text = "LTE ENABLE"
        CheckBox11.UseVisualStyleBackColor = True
        ' 
        ' Label78
        ' 
        Label78.AutoSize = True
        Label78.Location = New Point(30, 284)
        Label78.Margin = New Padding(6, 0, 6, 0)
        Label78.Name = "Label78"
        Label78.Size = New Size(104, 32)
        Label78.TabIndex = 20
        Label78.Text = "PIN SIM:"
        ' 
        ' TextBox18
        ' 
        TextBox18.BorderStyle = BorderStyle.FixedSingle
        TextBox18.Location = New Point(485, 277)
        TextBox18.Margin = New Padding(6, 7, 6, 7)
        TextBox18.Name = "TextBox18"
        TextBox18.Size = New Size(211, 39)
        TextBox18.TabIndex = 21
        ' 
        ' Label77
        ' 
        Label77.AutoSize = True
        Label77.Location = New Point(30, 198)
        Label77.Margin = New Padding(6, 0, 6, 0)
        Label77.Name = "Label77"
        Label77.Size = New Size(195, 32)
        Label77.TabIndex = 18
        Label77.Text = "PASSWORD APN:"
        ' 
        ' TextBox17
        ' 
        TextBox17.BorderStyle = BorderStyle.FixedSingle
        TextBox17.Location = New Point(327, 196)
        TextBox17.Margin = New Padding(6, 7, 6, 7)
        TextBox17.Name = "TextBox17"
        TextBox17.Size = New Size(369, 39)
        TextBox17.TabIndex = 19
        ' 
        ' Label76
        ' 
        Label76.AutoSize = True
        Label76.Location = New Point(30, 116)
        Label76.Margin = New Padding(6, 0, 6, 0)
        Label76.Name = "Label76"
        Label76.Size = New Size(194, 32)
        Label76.TabIndex = 16
        Label76.Text = "USERNAME APN:"
        ' 
        ' TextBox16
        ' 
        TextBox16.BorderStyle = BorderStyle.FixedSingle
        TextBox16.Location = New Point(327, 114)
        TextBox16.Margin = New Padding(6, 7, 6, 7)
        TextBox16.Name = "TextBox16"
        TextBox16.Size = New Size(369, 39)
        TextBox16.TabIndex = 17
        ' 
        ' Label75
        ' 
        Label75.AutoSize = True
        Label75.Location = New Point(30, 38)
        Label75.Margin = New Padding(6, 0, 6, 0)
        Label75.Name = "Label75"
        Label75.Size = New Size(65, 32)
        Label75.TabIndex = 14
        Label75.Text = "APN:"
        ' 
        ' TextBox15
        ' 
        TextBox15.BorderStyle = BorderStyle.FixedSingle
        TextBox15.Location = New Point(327, 36)
        TextBox15.Margin = New Padding(6, 7, 6, 7)
        TextBox15.Name = "TextBox15"
        TextBox15.Size = New Size(369, 39)
        TextBox15.TabIndex = 15
        ' 
        ' TabPage10
        ' 
        TabPage10.AutoScroll = True
        TabPage10.BackColor = Color.White
        TabPage10.Controls.Add(GroupBox9)
        TabPage10.Controls.Add(GroupBox10)
        TabPage10.Controls.Add(GroupBox11)
        TabPage10.Controls.Add(GroupBox12)
        TabPage10.Location = New Point(8, 46)
        TabPage10.Name = "TabPage10"
        TabPage10.Padding = New Padding(3, 3, 3, 20)
        TabPage10.Size = New Size(1853, 612)
        TabPage10.TabIndex = 3
        TabPage10.Text = "   ALARM   "
        ' 
        ' GroupBox9
        ' 
        GroupBox9.Controls.Add(NumericUpDown21)
        GroupBox9.Controls.Add(Label72)
        GroupBox9.Controls.Add(NumericUpDown10)
        GroupBox9.Controls.Add(Label52)
        GroupBox9.Controls.Add(NumericUpDown11)
        GroupBox9.Controls.Add(Label53)
        GroupBox9.Controls.Add(ComboBox11)
        GroupBox9.Controls.Add(Label54)
        GroupBox9.Controls.Add(ComboBox12)
        GroupBox9.Controls.Add(Label55)
        GroupBox9.Location = New Point(36, 43)
        GroupBox9.Margin = New Padding(3, 2, 3, 2)
        GroupBox9.Name = "GroupBox9"
        GroupBox9.Padding = New Padding(3, 2, 3, 2)
        GroupBox9.Size = New Size(1700, 160)
        GroupBox9.TabIndex = 25
        GroupBox9.TabStop = False
        GroupBox9.Text = "Alarm 1"
        ' 
        ' NumericUpDown21
        ' 
        NumericUpDown21.DecimalPlaces = 3
        NumericUpDown21.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown21.Location = New Point(1515, 69)
        NumericUpDown21.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown21.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown21.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown21.Name = "NumericUpDown21"
        NumericUpDown21.Size = New Size(140, 39)
        NumericUpDown21.TabIndex = 23
        ' 
        ' Label72
        ' 
        Label72.AutoSize = True
        Label72.Location = New Point(1366, 71)
        Label72.Margin = New Padding(6, 0, 6, 0)
        Label72.Name = "Label72"
        Label72.Size = New Size(140, 32)
        Label72.TabIndex = 22
        Label72.Text = "HYSTERESIS"
        ' 
        ' NumericUpDown10
        ' 
        NumericUpDown10.DecimalPlaces = 3
        NumericUpDown10.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown10.Location = New Point(1227, 69)
        NumericUpDown10.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown10.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown10.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown10.Name = "NumericUpDown10"
        NumericUpDown10.Size = New Size(130, 39)
        NumericUpDown10.TabIndex = 19
        ' 
        ' Label52
        ' 
        Label52.AutoSize = True
        Label52.Location = New Point(1116, 70)
        Label52.Margin = New Padding(6, 0, 6, 0)
        Label52.Name = "Label52"
        Label52.Size = New Size(102, 32)
        Label52.TabIndex = 18
        Label52.Text = "VALUE 2"
        ' 
        ' NumericUpDown11
        ' 
        NumericUpDown11.DecimalPlaces = 3
        NumericUpDown11.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown11.Location = New Point(977, 69)
        NumericUpDown11.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown11.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown11.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown11.Name = "NumericUpDown11"
        NumericUpDown11.Size = New Size(130, 39)
        NumericUpDown11.TabIndex = 17
        ' 
        ' Label53
        ' 
        Label53.AutoSize = True
        Label53.Location = New Point(866, 70)
        Label53.Margin = New Padding(6, 0, 6, 0)
        Label53.Name = "Label53"
        Label53.Size = New Size(102, 32)
        Label53.TabIndex = 16
        Label53.Text = "VALUE 1"
        ' 
        ' ComboBox11
        ' 
        ComboBox11.FormattingEnabled = True
        ComboBox11.Items.AddRange(New Object() {"CHx > VALUE 1", "CHx < VALUE 1", "CHx > VALUE 1 and CHx < VALUE 2", "CHx < VALUE 1 or CHx > VALUE 2"})
        ComboBox11.Location = New Point(534, 67)
        ComboBox11.Margin = New Padding(6, 7, 6, 7)
        ComboBox11.Name = "ComboBox11"
        ComboBox11.Size = New Size(320, 40)
        ComboBox11.TabIndex = 15
        ' 
        ' Label54
        ' 
        Label54.AutoSize = True
        Label54.Location = New Point(380, 70)
        Label54.Margin = New Padding(6, 0, 6, 0)
        Label54.Name = "Label54"
        Label54.Size = New Size(142, 32)
        Label54.TabIndex = 14
        Label54.Text = "CONDITION"
        ' 
        ' ComboBox12
        ' 
        ComboBox12.FormattingEnabled = True
        ComboBox12.Items.AddRange(New Object() {"OFF", "GPS1", "GPS2", "GPS3", "GPS4", "IMU1", "IMU2", "IMU3", "IMU4", "IMU5", "IMU6", "DIGITAL1", "DIGITAL2", "DIGITAL3", "DIGITAL4", "ANALOG1", "ANALOG2", "ANALOG3", "ANALOG4", "ANALOG5", "ANALOG7", "ANALOG8", "CAN1", "CAN2", "CAN3", "CAN4", "CAN5", "CAN6", "CAN7", "CAN8", "CAN9", "CAN10", "CAN11", "CAN12", "CAN13", "CAN14", "CAN15", "CAN16"})
        ComboBox12.Location = New Point(143, 67)
        ComboBox12.Margin = New Padding(6, 7, 6, 7)
        ComboBox12.Name = "ComboBox12"
        ComboBox12.Size = New Size(225, 40)
        ComboBox12.TabIndex = 13
        ' 
        ' Label55
        ' 
        Label55.AutoSize = True
        Label55.Location = New Point(11, 70)
        Label55.Margin = New Padding(6, 0, 6, 0)
        Label55.Name = "Label55"
        Label55.Size = New Size(120, 32)
        Label55.TabIndex = 12
        Label55.Text = "CHANNEL"
        ' 
        ' GroupBox10
        ' 
        GroupBox10.Controls.Add(NumericUpDown20)
        GroupBox10.Controls.Add(Label71)
        GroupBox10.Controls.Add(NumericUpDown12)
        GroupBox10.Controls.Add(Label56)
        GroupBox10.Controls.Add(NumericUpDown13)
        GroupBox10.Controls.Add(Label57)
        GroupBox10.Controls.Add(ComboBox13)
        GroupBox10.Controls.Add(Label58)
        GroupBox10.Controls.Add(ComboBox14)
        GroupBox10.Controls.Add(Label59)
        GroupBox10.Location = New Point(36, 244)
        GroupBox10.Margin = New Padding(3, 2, 3, 2)
        GroupBox10.Name = "GroupBox10"
        GroupBox10.Padding = New Padding(3, 2, 3, 2)
        GroupBox10.Size = New Size(1700, 160)
        GroupBox10.TabIndex = 20
        GroupBox10.TabStop = False
        GroupBox10.Text = "Alarm 2"
        ' 
        ' NumericUpDown20
        ' 
        NumericUpDown20.DecimalPlaces = 3
        NumericUpDown20.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown20.Location = New Point(1515, 67)
        NumericUpDown20.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown20.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown20.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown20.Name = "NumericUpDown20"
        NumericUpDown20.Size = New Size(140, 39)
        NumericUpDown20.TabIndex = 23
        ' 
        ' Label71
        ' 
        Label71.AutoSize = True
        Label71.Location = New Point(1366, 69)
        Label71.Margin = New Padding(6, 0, 6, 0)
        Label71.Name = "Label71"
        Label71.Size = New Size(140, 32)
        Label71.TabIndex = 22
        Label71.Text = "HYSTERESIS"
        ' 
        ' NumericUpDown12
        ' 
        NumericUpDown12.DecimalPlaces = 3
        NumericUpDown12.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown12.Location = New Point(1227, 67)
        NumericUpDown12.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown12.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown12.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown12.Name = "NumericUpDown12"
        NumericUpDown12.Size = New Size(130, 39)
        NumericUpDown12.TabIndex = 19
        ' 
        ' Label56
        ' 
        Label56.AutoSize = True
        Label56.Location = New Point(1116, 68)
        Label56.Margin = New Padding(6, 0, 6, 0)
        Label56.Name = "Label56"
        Label56.Size = New Size(102, 32)
        Label56.TabIndex = 18
        Label56.Text = "VALUE 2"
        ' 
        ' NumericUpDown13
        ' 
        NumericUpDown13.DecimalPlaces = 3
        NumericUpDown13.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown13.Location = New Point(977, 67)
        NumericUpDown13.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown13.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown13.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown13.Name = "NumericUpDown13"
        NumericUpDown13.Size = New Size(130, 39)
        NumericUpDown13.TabIndex = 17
        ' 
        ' Label57
        ' 
        Label57.AutoSize = True
        Label57.Location = New Point(866, 68)
        Label57.Margin = New Padding(6, 0, 6, 0)
        Label57.Name = "Label57"
        Label57.Size = New Size(102, 32)
        Label57.TabIndex = 16
        Label57.Text = "VALUE 1"
        ' 
        ' ComboBox13
        ' 
        ComboBox13.FormattingEnabled = True
        ComboBox13.Items.AddRange(New Object() {"CHx > VALUE 1", "CHx < VALUE 1", "CHx > VALUE 1 and CHx < VALUE 2", "CHx < VALUE 1 or CHx > VALUE 2"})
        ComboBox13.Location = New Point(534, 65)
        ComboBox13.Margin = New Padding(6, 7, 6, 7)
        ComboBox13.Name = "ComboBox13"
        ComboBox13.Size = New Size(320, 40)
        ComboBox13.TabIndex = 15
        ' 
        ' Label58
        ' 
        Label58.AutoSize = True
        Label58.Location = New Point(380, 70)
        Label58.Margin = New Padding(6, 0, 6, 0)
        Label58.Name = "Label58"
        Label58.Size = New Size(142, 32)
        Label58.TabIndex = 14
        Label58.Text = "CONDITION"
        ' 
        ' ComboBox14
        ' 
        ComboBox14.FormattingEnabled = True
        ComboBox14.Items.AddRange(New Object() {"OFF", "GPS1", "GPS2", "GPS3", "GPS4", "IMU1", "IMU2", "IMU3", "IMU4", "IMU5", "IMU6", "DIGITAL1", "DIGITAL2", "DIGITAL3", "DIGITAL4", "ANALOG1", "ANALOG2", "ANALOG3", "ANALOG4", "ANALOG5", "ANALOG7", "ANALOG8", "CAN1", "CAN2", "CAN3", "CAN4", "CAN5", "CAN6", "CAN7", "CAN8", "CAN9", "CAN10", "CAN11", "CAN12", "CAN13", "CAN14", "CAN15", "CAN16"})
        ComboBox14.Location = New Point(143, 66)
        ComboBox14.Margin = New Padding(6, 7, 6, 7)
        ComboBox14.Name = "ComboBox14"
        ComboBox14.Size = New Size(225, 40)
        ComboBox14.TabIndex = 13
        ' 
        ' Label59
        ' 
        Label59.AutoSize = True
        Label59.Location = New Point(11, 68)
        Label59.Margin = New Padding(6, 0, 6, 0)
        Label59.Name = "Label59"
        Label59.Size = New Size(120, 32)
        Label59.TabIndex = 12
        Label59.Text = "CHANNEL"
        ' 
        ' GroupBox11
        ' 
        GroupBox11.Controls.Add(NumericUpDown19)
        GroupBox11.Controls.Add(NumericUpDown14)
        GroupBox11.Controls.Add(Label70)
        GroupBox11.Controls.Add(Label60)
        GroupBox11.Controls.Add(NumericUpDown15)
        GroupBox11.Controls.Add(Label61)
        GroupBox11.Controls.Add(ComboBox15)
        GroupBox11.Controls.Add(Label62)
        GroupBox11.Controls.Add(ComboBox16)
        GroupBox11.Controls.Add(Label63)
        GroupBox11.Location = New Point(36, 447)
        GroupBox11.Margin = New Padding(3, 2, 3, 2)
        GroupBox11.Name = "GroupBox11"
        GroupBox11.Padding = New Padding(3, 2, 3, 2)
        GroupBox11.Size = New Size(1700, 160)
        GroupBox11.TabIndex = 21
        GroupBox11.TabStop = False
        GroupBox11.Text = "Alarm 3"
        ' 
        ' NumericUpDown19
        ' 
        NumericUpDown19.DecimalPlaces = 3
        NumericUpDown19.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown19.Location = New Point(1515, 69)
        NumericUpDown19.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown19.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown19.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown19.Name = "NumericUpDown19"
        NumericUpDown19.Size = New Size(140, 39)
        NumericUpDown19.TabIndex = 23
        ' 
        ' NumericUpDown14
        ' 
        NumericUpDown14.DecimalPlaces = 3
        NumericUpDown14.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown14.Location = New Point(1227, 66)
        NumericUpDown14.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown14.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown14.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown14.Name = "NumericUpDown14"
        NumericUpDown14.Size = New Size(130, 39)
        NumericUpDown14.TabIndex = 19
        ' 
        ' Label70
        ' 
        Label70.AutoSize = True
        Label70.Location = New Point(1366, 71)
        Label70.Margin = New Padding(6, 0, 6, 0)
        Label70.Name = "Label70"
        Label70.Size = New Size(140, 32)
        Label70.TabIndex = 22
        Label70.Text = "HYSTERESIS"
        ' 
        ' Label60
        ' 
        Label60.AutoSize = True
        Label60.Location = New Point(1116, 68)
        Label60.Margin = New Padding(6, 0, 6, 0)
        Label60.Name = "Label60"
        Label60.Size = New Size(102, 32)
        Label60.TabIndex = 18
        Label60.Text = "VALUE 2"
        ' 
        ' NumericUpDown15
        ' 
        NumericUpDown15.DecimalPlaces = 3
        NumericUpDown15.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown15.Location = New Point(977, 66)
        NumericUpDown15.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown15.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown15.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown15.Name = "NumericUpDown15"
        NumericUpDown15.Size = New Size(130, 39)
        NumericUpDown15.TabIndex = 17
        ' 
        ' Label61
        ' 
        Label61.AutoSize = True
        Label61.Location = New Point(866, 68)
        Label61.Margin = New Padding(6, 0, 6, 0)
        Label61.Name = "Label61"
        Label61.Size = New Size(102, 32)
        Label61.TabIndex = 16
        Label61.Text = "VALUE 1"
        ' 
        ' ComboBox15
        ' 
        ComboBox15.FormattingEnabled = True
        ComboBox15.Items.AddRange(New Object() {"CHx > VALUE 1", "CHx < VALUE 1", "CHx > VALUE 1 and CHx < VALUE 2", "CHx < VALUE 1 or CHx > VALUE 2"})
        ComboBox15.Location = New Point(534, 66)
        ComboBox15.Margin = New Padding(6, 7, 6, 7)
        ComboBox15.Name = "ComboBox15"
        ComboBox15.Size = New Size(320, 40)
        ComboBox15.TabIndex = 15
        ' 
        ' Label62
        ' 
        Label62.AutoSize = True
        Label62.Location = New Point(380, 69)
        Label62.Margin = New Padding(6, 0, 6, 0)
        Label62.Name = "Label62"
        Label62.Size = New Size(142, 32)
        Label62.TabIndex = 14
        Label62.Text = "CONDITION"
        ' 
        ' ComboBox16
        ' 
        ComboBox16.FormattingEnabled = True
        ComboBox16.Items.AddRange(New Object() {"OFF", "GPS1", "GPS2", "GPS3", "GPS4", "IMU1", "IMU2", "IMU3", "IMU4", "IMU5", "IMU6", "DIGITAL1", "DIGITAL2", "DIGITAL3", "DIGITAL4", "ANALOG1", "ANALOG2", "ANALOG3", "ANALOG4", "ANALOG5", "ANALOG7", "ANALOG8", "CAN1", "CAN2", "CAN3", "CAN4", "CAN5", "CAN6", "CAN7", "CAN8", "CAN9", "CAN10", "CAN11", "CAN12", "CAN13", "CAN14", "CAN15", "CAN16"})
        ComboBox16.Location = New Point(143, 66)
        ComboBox16.Margin = New Padding(6, 7, 6, 7)
        ComboBox16.Name = "ComboBox16"
        ComboBox16.Size = New Size(225, 40)
        ComboBox16.TabIndex = 13
        ' 
        ' Label63
        ' 
        Label63.AutoSize = True
        Label63.Location = New Point(11, 69)
        Label63.Margin = New Padding(6, 0, 6, 0)
        Label63.Name = "Label63"
        Label63.Size = New Size(120, 32)
        Label63.TabIndex = 12
        Label63.Text = "CHANNEL"
        ' 
        ' GroupBox12
        ' 
        GroupBox12.Controls.Add(NumericUpDown18)
        GroupBox12.Controls.Add(Label69)
        GroupBox12.Controls.Add(NumericUpDown16)
        GroupBox12.Controls.Add(Label64)
        GroupBox12.Controls.Add(NumericUpDown17)
        GroupBox12.Controls.Add(Label65)
        GroupBox12.Controls.Add(ComboBox17)
        GroupBox12.Controls.Add(Label66)
        GroupBox12.Controls.Add(ComboBox18)
        GroupBox12.Controls.Add(Label67)
        GroupBox12.Location = New Point(36, 635)
        GroupBox12.Margin = New Padding(3, 2, 3, 2)
        GroupBox12.Name = "GroupBox12"
        GroupBox12.Padding = New Padding(3, 2, 3, 2)
        GroupBox12.Size = New Size(1700, 160)
        GroupBox12.TabIndex = 22
        GroupBox12.TabStop = False
        GroupBox12.Text = "Alarm 4"
        ' 
        ' NumericUpDown18
        ' 
        NumericUpDown18.DecimalPlaces = 3
        NumericUpDown18.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown18.Location = New Point(1515, 66)
        NumericUpDown18.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown18.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown18.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown18.Name = "NumericUpDown18"
        NumericUpDown18.Size = New Size(140, 39)
        NumericUpDown18.TabIndex = 21
        ' 
        ' Label69
        ' 
        Label69.AutoSize = True
        Label69.Location = New Point(1366, 68)
        Label69.Margin = New Padding(6, 0, 6, 0)
        Label69.Name = "Label69"
        Label69.Size = New Size(140, 32)
        Label69.TabIndex = 20
        Label69.Text = "HYSTERESIS"
        ' 
        ' NumericUpDown16
        ' 
        NumericUpDown16.DecimalPlaces = 3
        NumericUpDown16.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown16.Location = New Point(1227, 66)
        NumericUpDown16.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown16.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown16.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown16.Name = "NumericUpDown16"
        NumericUpDown16.Size = New Size(130, 39)
        NumericUpDown16.TabIndex = 19
        ' 
        ' Label64
        ' 
        Label64.AutoSize = True
        Label64.Location = New Point(1116, 68)
        Label64.Margin = New Padding(6, 0, 6, 0)
        Label64.Name = "Label64"
        Label64.Size = New Size(102, 32)
        Label64.TabIndex = 18
        Label64.Text = "VALUE 2"
        ' 
        ' NumericUpDown17
        ' 
        NumericUpDown17.DecimalPlaces = 3
        NumericUpDown17.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        NumericUpDown17.Location = New Point(977, 66)
        NumericUpDown17.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown17.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDown17.Minimum = New Decimal(New Integer() {1000000, 0, 0, Integer.MinValue})
        NumericUpDown17.Name = "NumericUpDown17"
        NumericUpDown17.Size = New Size(130, 39)
        NumericUpDown17.TabIndex = 17
        ' 
        ' Label65
        ' 
        Label65.AutoSize = True
        Label65.Location = New Point(866, 68)
        Label65.Margin = New Padding(6, 0, 6, 0)
        Label65.Name = "Label65"
        Label65.Size = New Size(102, 32)
        Label65.TabIndex = 16
        Label65.Text = "VALUE 1"
        ' 
        ' ComboBox17
        ' 
        ComboBox17.FormattingEnabled = True
        ComboBox17.Items.AddRange(New Object() {"CHx > VALUE 1", "CHx < VALUE 1", "CHx > VALUE 1 and CHx < VALUE 2", "CHx < VALUE 1 or CHx > VALUE 2"})
        ComboBox17.Location = New Point(534, 65)
        ComboBox17.Margin = New Padding(6, 7, 6, 7)
        ComboBox17.Name = "ComboBox17"
        ComboBox17.Size = New Size(320, 40)
        ComboBox17.TabIndex = 15
        ' 
        ' Label66
        ' 
        Label66.AutoSize = True
        Label66.Location = New Point(380, 68)
        Label66.Margin = New Padding(6, 0, 6, 0)
        Label66.Name = "Label66"
        Label66.Size = New Size(142, 32)
        Label66.TabIndex = 14
        Label66.Text = "CONDITION"
        ' 
        ' ComboBox18
        ' 
        ComboBox18.FormattingEnabled = True
        ComboBox18.Items.AddRange(New Object() {"OFF", "GPS1", "GPS2", "GPS3", "GPS4", "IMU1", "IMU2", "IMU3", "IMU4", "IMU5", "IMU6", "DIGITAL1", "DIGITAL2", "DIGITAL3", "DIGITAL4", "ANALOG1", "ANALOG2", "ANALOG3", "ANALOG4", "ANALOG5", "ANALOG7", "ANALOG8", "CAN1", "CAN2", "CAN3", "CAN4", "CAN5", "CAN6", "CAN7", "CAN8", "CAN9", "CAN10", "CAN11", "CAN12", "CAN13", "CAN14", "CAN15", "CAN16"})
        ComboBox18.Location = New Point(143, 65)
        ComboBox18.Margin = New Padding(6, 7, 6, 7)
        ComboBox18.Name = "ComboBox18"
        ComboBox18.Size = New Size(225, 40)
        ComboBox18.TabIndex = 13
        ' 
        ' Label67
        ' 
        Label67.AutoSize = True
        Label67.Location = New Point(11, 68)
        Label67.Margin = New Padding(6, 0, 6, 0)
        Label67.Name = "Label67"
        Label67.Size = New Size(120, 32)
        Label67.TabIndex = 12
        Label67.Text = "CHANNEL"
        ' 
        ' TabPage6
        ' 
        TabPage6.BackColor = Color.White
        TabPage6.Controls.Add(NumericUpDown8)
        TabPage6.Controls.Add(Label41)
        TabPage6.Controls.Add(NumericUpDown6)
        TabPage6.Controls.Add(Label40)
        TabPage6.Controls.Add(NumericUpDown5)
        TabPage6.Controls.Add(Label39)
        TabPage6.Location = New Point(8, 46)
        TabPage6.Name = "TabPage6"
        TabPage6.Padding = New Padding(3)
        TabPage6.Size = New Size(1853, 612)
        TabPage6.TabIndex = 4
        TabPage6.Text = "   GPS   "
        ' 
        ' NumericUpDown8
        ' 
        NumericUpDown8.Location = New Point(475, 201)
        NumericUpDown8.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown8.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        NumericUpDown8.Name = "NumericUpDown8"
        NumericUpDown8.Size = New Size(210, 39)
        NumericUpDown8.TabIndex = 23
        NumericUpDown8.Value = New Decimal(New Integer() {30, 0, 0, 0})
        ' 
        ' Label41
        ' 
        Label41.AutoSize = True
        Label41.Location = New Point(32, 203)
        Label41.Margin = New Padding(6, 0, 6, 0)
        Label41.Name = "Label41"
        Label41.Size = New Size(268, 32)
        Label41.TabIndex = 22
        Label41.Text = "DETECTION RADIUS (m)"
        ' 
        ' NumericUpDown6
        ' 
        NumericUpDown6.DecimalPlaces = 7
        NumericUpDown6.Increment = New Decimal(New Integer() {1, 0, 0, 393216})
        NumericUpDown6.Location = New Point(475, 121)
        NumericUpDown6.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown6.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        NumericUpDown6.Minimum = New Decimal(New Integer() {180, 0, 0, Integer.MinValue})
        NumericUpDown6.Name = "NumericUpDown6"
        NumericUpDown6.Size = New Size(210, 39)
        NumericUpDown6.TabIndex = 21
        ' 
        ' Label40
        ' 
        Label40.AutoSize = True
        Label40.Location = New Point(32, 123)
        Label40.Margin = New Padding(6, 0, 6, 0)
        Label40.Name = "Label40"
        Label40.Size = New Size(268, 32)
        Label40.TabIndex = 20
        Label40.Text = "LONGITUDE TRIGGER (°)"
        ' 
        ' NumericUpDown5
        ' 
        NumericUpDown5.DecimalPlaces = 7
        NumericUpDown5.Increment = New Decimal(New Integer() {1, 0, 0, 393216})
        NumericUpDown5.Location = New Point(475, 42)
        NumericUpDown5.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown5.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        NumericUpDown5.Minimum = New Decimal(New Integer() {180, 0, 0, Integer.MinValue})
        NumericUpDown5.Name = "NumericUpDown5"
        NumericUpDown5.Size = New Size(210, 39)
        NumericUpDown5.TabIndex = 19
        ' 
        ' Label39
        ' 
        Label39.AutoSize = True
        Label39.Location = New Point(32, 44)
        Label39.Margin = New Padding(6, 0, 6, 0)
        Label39.Name = "Label39"
        Label39.Size = New Size(244, 32)
        Label39.TabIndex = 18
        Label39.Text = "LATITUDE TRIGGER (°)"
        ' 
        ' TabPage11
        ' 
        TabPage11.BackColor = Color.White
        TabPage11.Controls.Add(NumericUpDown9)
        TabPage11.Controls.Add(Label42)
        TabPage11.Location = New Point(8, 46)
        TabPage11.Name = "TabPage11"
        TabPage11.Padding = New Padding(3)
        TabPage11.Size = New Size(1853, 612)
        TabPage11.TabIndex = 5
        TabPage11.Text = "   USB   "
        ' 
        ' NumericUpDown9
        ' 
        NumericUpDown9.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        NumericUpDown9.Location = New Point(471, 53)
        NumericUpDown9.Margin = New Padding(3, 2, 3, 2)
        NumericUpDown9.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        NumericUpDown9.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        NumericUpDown9.Name = "NumericUpDown9"
        NumericUpDown9.Size = New Size(210, 39)
        NumericUpDown9.TabIndex = 25
        NumericUpDown9.Value = New Decimal(New Integer() {5, 0, 0, 0})
        ' 
        ' Label42
        ' 
        Label42.AutoSize = True
        Label42.Location = New Point(28, 55)
        Label42.Margin = New Padding(6, 0, 6, 0)
        Label42.Name = "Label42"
        Label42.Size = New Size(217, 32)
        Label42.TabIndex = 24
        Label42.Text = "USB Latency (uSec)"
        ' 
        ' TabPage2
        ' 
        TabPage2.BackColor = Color.White
        TabPage2.Controls.Add(ProgressBar1)
        TabPage2.Controls.Add(CheckBox3)
        TabPage2.Controls.Add(TextBox6)
        TabPage2.Controls.Add(CheckBox2)
        TabPage2.Controls.Add(Label28)
        TabPage2.Controls.Add(TextBox5)
        TabPage2.Controls.Add(Button4)
        TabPage2.Controls.Add(Label21)
        TabPage2.Controls.Add(Button3)
        TabPage2.Controls.Add(CheckBox1)
        TabPage2.Controls.Add(Label16)
        TabPage2.Controls.Add(TextBox4)
        TabPage2.Controls.Add(Label15)
        TabPage2.Controls.Add(TextBox3)
        TabPage2.Controls.Add(Label14)
        TabPage2.Controls.Add(TextBox2)
        TabPage2.Controls.Add(ListBox1)
        TabPage2.Controls.Add(Label13)
        TabPage2.Location = New Point(8, 46)
        TabPage2.Margin = New Padding(3, 2, 3, 2)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(3, 2, 3, 2)
        TabPage2.Size = New Size(1934, 926)
        TabPage2.TabIndex = 1
        TabPage2.Text = "  DOWNLOAD  "
        ' 
        ' ProgressBar1
        ' 
        ProgressBar1.Location = New Point(20, 909)
        ProgressBar1.Name = "ProgressBar1"
        ProgressBar1.Size = New Size(1890, 5)
        ProgressBar1.TabIndex = 39
        ProgressBar1.Visible = False
        ' 
        ' CheckBox3
        ' 
        CheckBox3.AutoSize = True
        CheckBox3.Location = New Point(313, 859)
        CheckBox3.Margin = New Padding(3, 2, 3, 2)
        CheckBox3.Name = "CheckBox3"
        CheckBox3.Size = New Size(345, 36)
        CheckBox3.TabIndex = 35
        CheckBox3.Text = "Save also as .csv (AEM Data)"
        CheckBox3.UseVisualStyleBackColor = True
        ' 
        ' TextBox6
        ' 
        TextBox6.BorderStyle = BorderStyle.FixedSingle
        TextBox6.Location = New Point(1623, 222)
        TextBox6.Margin = New Padding(6, 7, 6, 7)
        TextBox6.Name = "TextBox6"
        TextBox6.Size = New Size(280, 39)
        TextBox6.TabIndex = 34
        ' 
        ' CheckBox2
        ' 
        CheckBox2.AutoSize = True
        CheckBox2.Location = New Point(313, 802)
        CheckBox2.Margin = New Padding(3, 2, 3, 2)
        CheckBox2.Name = "CheckBox2"
        CheckBox2.Size = New Size(311, 36)
        CheckBox2.TabIndex = 33
        CheckBox2.Text = "Save also as .csv (MoTec)"
        CheckBox2.UseVisualStyleBackColor = True
        ' 
        ' Label28
        ' 
        Label28.AutoSize = True
        Label28.Font = New Font("Segoe UI", 7.875F)
        Label28.Location = New Point(570, 23)
        Label28.Margin = New Padding(6, 0, 6, 0)
        Label28.Name = "Label28"
        Label28.Size = New Size(66, 30)
        Label28.TabIndex = 30
        Label28.Text = "INFO:"
        ' 
        ' TextBox5
        ' 
        TextBox5.Location = New Point(578, 70)
        TextBox5.Multiline = True
        TextBox5.Name = "TextBox5"
        TextBox5.ScrollBars = ScrollBars.Both
        TextBox5.Size = New Size(1016, 674)
        TextBox5.TabIndex = 29
        ' 
        ' Button4
        ' 
        Button4.BackgroundImage = My.Resources.Resources.rect4
        Button4.BackgroundImageLayout = ImageLayout.Zoom
        Button4.Location = New Point(20, 784)
        Button4.Margin = New Padding(3, 2, 3, 2)
        Button4.Name = "Button4"
        Button4.Size = New Size(120, 120)
        Button4.TabIndex = 26
        Button4.UseVisualStyleBackColor = True
        ' 
        ' Label21
        ' 
        Label21.AutoSize = True
        Label21.Font = New Font("Segoe UI", 7.875F)
        Label21.Location = New Point(1623, 185)
        Label21.Margin = New Padding(6, 0, 6, 0)
        Label21.Name = "Label21"
        Label21.Size = New Size(61, 30)
        Label21.TabIndex = 25
        Label21.Text = "DATE"
        ' 
        ' Button3
        ' 
        Button3.BackgroundImage = My.Resources.Resources.rect5
        Button3.BackgroundImageLayout = ImageLayout.Zoom
        Button3.Location = New Point(165, 784)
        Button3.Margin = New Padding(3, 2, 3, 2)
        Button3.Name = "Button3"
        Button3.Size = New Size(120, 120)
        Button3.TabIndex = 10
        Button3.UseVisualStyleBackColor = True
        ' 
        ' CheckBox1
        ' 
        CheckBox1.AutoSize = True
        CheckBox1.Checked = True
        CheckBox1.CheckState = CheckState.Checked
        CheckBox1.Location = New Point(1623, 513)
        CheckBox1.Margin = New Padding(3, 2, 3, 2)
        CheckBox1.Name = "CheckBox1"
        CheckBox1.Size = New Size(185, 36)
        CheckBox1.TabIndex = 23
        CheckBox1.Text = "Auto naming"
        CheckBox1.UseVisualStyleBackColor = True
        ' 
        ' Label16
        ' 
        Label16.AutoSize = True
        Label16.Font = New Font("Segoe UI", 7.875F)
        Label16.Location = New Point(1623, 406)
        Label16.Margin = New Padding(6, 0, 6, 0)
        Label16.Name = "Label16"
        Label16.Size = New Size(161, 30)
        Label16.TabIndex = 19
        Label16.Text = "SESSION NAME"
        ' 
        ' TextBox4
        ' 
        TextBox4.BorderStyle = BorderStyle.FixedSingle
        TextBox4.Location = New Point(1623, 443)
        TextBox4.Margin = New Padding(6, 7, 6, 7)
        TextBox4.Name = "TextBox4"
        TextBox4.Size = New Size(280, 39)
        TextBox4.TabIndex = 18
        ' 
        ' Label15
        ' 
        Label15.AutoSize = True
        Label15.Font = New Font("Segoe UI", 7.875F)
        Label15.Location = New Point(1621, 293)
        Label15.Margin = New Padding(6, 0, 6, 0)
        Label15.Name = "Label15"
        Label15.Size = New Size(141, 30)
        Label15.TabIndex = 17
        Label15.Text = "EVENT NAME"
        ' 
        ' TextBox3
        ' 
        TextBox3.BorderStyle = BorderStyle.FixedSingle
        TextBox3.Location = New Point(1623, 330)
        TextBox3.Margin = New Padding(6, 7, 6, 7)
        TextBox3.Name = "TextBox3"
        TextBox3.Size = New Size(280, 39)
        TextBox3.TabIndex = 16
        ' 
        ' Label14
        ' 
        Label14.AutoSize = True
        Label14.Font = New Font("Segoe UI", 7.875F)
        Label14.Location = New Point(1623, 70)
        Label14.Margin = New Padding(6, 0, 6, 0)
        Label14.Name = "Label14"
        Label14.Size = New Size(156, 30)
        Label14.TabIndex = 15
        Label14.Text = "LOGGER NAME"
        ' 
        ' TextBox2
        ' 
        TextBox2.BorderStyle = BorderStyle.FixedSingle
        TextBox2.Location = New Point(1623, 109)
        TextBox2.Margin = New Padding(6, 7, 6, 7)
        TextBox2.Name = "TextBox2"
        TextBox2.Size = New Size(280, 39)
        TextBox2.TabIndex = 14
        ' 
        ' ListBox1
        ' 
        ListBox1.BorderStyle = BorderStyle.FixedSingle
        ListBox1.FormattingEnabled = True
        ListBox1.Location = New Point(20, 70)
        ListBox1.Margin = New Padding(3, 2, 3, 2)
        ListBox1.Name = "ListBox1"
        ListBox1.ScrollAlwaysVisible = True
        ListBox1.Size = New Size(528, 674)
        ListBox1.TabIndex = 6
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.Font = New Font("Segoe UI", 7.875F)
        Label13.Location = New Point(20, 23)
        Label13.Margin = New Padding(6, 0, 6, 0)
        Label13.Name = "Label13"
        Label13.Size = New Size(101, 30)
        Label13.TabIndex = 5
        Label13.Text = "DATASET:"
        ' 
        ' TabPage5
        ' 
        TabPage5.BackColor = Color.White
        TabPage5.Controls.Add(ProgressBar2)
        TabPage5.Controls.Add(Label32)
        TabPage5.Controls.Add(Label33)
        TabPage5.Controls.Add(Label34)
        TabPage5.Controls.Add(CheckBox4)
        TabPage5.Controls.Add(TextBox8)
        TabPage5.Controls.Add(CheckBox5)
        TabPage5.Controls.Add(Label35)
        TabPage5.Controls.Add(CheckBox6)
        TabPage5.Controls.Add(Label36)
        TabPage5.Controls.Add(TextBox9)
        TabPage5.Controls.Add(Label37)
        TabPage5.Controls.Add(TextBox10)
        TabPage5.Controls.Add(Label38)
        TabPage5.Controls.Add(TextBox11)
        TabPage5.Controls.Add(Label19)
        TabPage5.Controls.Add(TextBox7)
        TabPage5.Controls.Add(Button9)
        TabPage5.Controls.Add(Button10)
        TabPage5.Controls.Add(ListBox2)
        TabPage5.Controls.Add(Label24)
        TabPage5.Controls.Add(txtPercorsoSD)
        TabPage5.Controls.Add(btnSelezionaSD)
        TabPage5.Location = New Point(8, 46)
        TabPage5.Name = "TabPage5"
        TabPage5.Padding = New Padding(3)
        TabPage5.Size = New Size(1934, 926)
        TabPage5.TabIndex = 4
        TabPage5.Text = "  MICRO SD  "
        ' 
        ' ProgressBar2
        ' 
        ProgressBar2.Location = New Point(24, 908)
        ProgressBar2.Name = "ProgressBar2"
        ProgressBar2.Size = New Size(1890, 5)
        ProgressBar2.TabIndex = 53
        ProgressBar2.Visible = False
        ' 
        ' Label32
        ' 
        Label32.AutoSize = True
        Label32.Location = New Point(996, 732)
        Label32.Margin = New Padding(6, 0, 6, 0)
        Label32.Name = "Label32"
        Label32.Size = New Size(38, 32)
        Label32.TabIndex = 52
        Label32.Text = " _ "
        ' 
        ' Label33
        ' 
        Label33.AutoSize = True
        Label33.Location = New Point(654, 732)
        Label33.Margin = New Padding(6, 0, 6, 0)
        Label33.Name = "Label33"
        Label33.Size = New Size(38, 32)
        Label33.TabIndex = 51
        Label33.Text = " _ "
        ' 
        ' Label34
        ' 
        Label34.AutoSize = True
        Label34.Location = New Point(312, 732)
        Label34.Margin = New Padding(6, 0, 6, 0)
        Label34.Name = "Label34"
        Label34.Size = New Size(38, 32)
        Label34.TabIndex = 50
        Label34.Text = " _ "
        ' 
        ' CheckBox4
        ' 
        CheckBox4.AutoSize = True
        CheckBox4.Location = New Point(314, 799)
        CheckBox4.Margin = New Padding(3, 2, 3, 2)
        CheckBox4.Name = "CheckBox4"
        CheckBox4.Size = New Size(345, 36)
        CheckBox4.TabIndex = 49
        CheckBox4.Text = "Save also as .csv (AEM Data)"
        CheckBox4.UseVisualStyleBackColor = True
        ' 
        ' TextBox8
        ' 
        TextBox8.BorderStyle = BorderStyle.FixedSingle
        TextBox8.Location = New Point(1620, 285)
        TextBox8.Margin = New Padding(6, 7, 6, 7)
        TextBox8.Name = "TextBox8"
        TextBox8.Size = New Size(280, 39)
        TextBox8.TabIndex = 48
        ' 
        ' CheckBox5
        ' 
        CheckBox5.AutoSize = True
        CheckBox5.Location = New Point(314, 853)
        CheckBox5.Margin = New Padding(3, 2, 3, 2)
        CheckBox5.Name = "CheckBox5"
        CheckBox5.Size = New Size(311, 36)
        CheckBox5.TabIndex = 47
        CheckBox5.Text = "Save also as .csv (MoTec)"
        CheckBox5.UseVisualStyleBackColor = True
        ' 
        ' Label35
        ' 
        Label35.AutoSize = True
        Label35.Font = New Font("Segoe UI", 7.875F)
        Label35.Location = New Point(1620, 248)
        Label35.Margin = New Padding(6, 0, 6, 0)
        Label35.Name = "Label35"
        Label35.Size = New Size(61, 30)
        Label35.TabIndex = 46
        Label35.Text = "DATE"
        ' 
        ' CheckBox6
        ' 
        CheckBox6.AutoSize = True
        CheckBox6.Checked = True
        CheckBox6.CheckState = CheckState.Checked
        CheckBox6.Location = New Point(1616, 596)
        CheckBox6.Margin = New Padding(3, 2, 3, 2)
        CheckBox6.Name = "CheckBox6"
        CheckBox6.Size = New Size(185, 36)
        CheckBox6.TabIndex = 45
        CheckBox6.Text = "Auto naming"
        CheckBox6.UseVisualStyleBackColor = True
        ' 
        ' Label36
        ' 
        Label36.AutoSize = True
        Label36.Font = New Font("Segoe UI", 7.875F)
        Label36.Location = New Point(1616, 481)
        Label36.Margin = New Padding(6, 0, 6, 0)
        Label36.Name = "Label36"
        Label36.Size = New Size(161, 30)
        Label36.TabIndex = 44
        Label36.Text = "SESSION NAME"
        ' 
        ' TextBox9
        ' 
        TextBox9.BorderStyle = BorderStyle.FixedSingle
        TextBox9.Location = New Point(1618, 519)
        TextBox9.Margin = New Padding(6, 7, 6, 7)
        TextBox9.Name = "TextBox9"
        TextBox9.Size = New Size(280, 39)
        TextBox9.TabIndex = 43
        ' 
        ' Label37
        ' 
        Label37.AutoSize = True
        Label37.Font = New Font("Segoe UI", 7.875F)
        Label37.Location = New Point(1618, 368)
        Label37.Margin = New Padding(6, 0, 6, 0)
        Label37.Name = "Label37"
        Label37.Size = New Size(141, 30)
        Label37.TabIndex = 42
        Label37.Text = "EVENT NAME"
        ' 
        ' TextBox10
        ' 
        TextBox10.BorderStyle = BorderStyle.FixedSingle
        TextBox10.Location = New Point(1620, 405)
        TextBox10.Margin = New Padding(6, 7, 6, 7)
        TextBox10.Name = "TextBox10"
        TextBox10.Size = New Size(280, 39)
        TextBox10.TabIndex = 41
        ' 
        ' Label38
        ' 
        Label38.AutoSize = True
        Label38.Font = New Font("Segoe UI", 7.875F)
        Label38.Location = New Point(1620, 134)
        Label38.Margin = New Padding(6, 0, 6, 0)
        Label38.Name = "Label38"
        Label38.Size = New Size(156, 30)
        Label38.TabIndex = 40
        Label38.Text = "LOGGER NAME"
        ' 
        ' TextBox11
        ' 
        TextBox11.BorderStyle = BorderStyle.FixedSingle
        TextBox11.Location = New Point(1620, 173)
        TextBox11.Margin = New Padding(6, 7, 6, 7)
        TextBox11.Name = "TextBox11"
        TextBox11.Size = New Size(280, 39)
        TextBox11.TabIndex = 39
        ' 
        ' Label19
        ' 
        Label19.AutoSize = True
        Label19.Font = New Font("Segoe UI", 7.875F)
        Label19.Location = New Point(572, 88)
        Label19.Margin = New Padding(6, 0, 6, 0)
        Label19.Name = "Label19"
        Label19.Size = New Size(66, 30)
        Label19.TabIndex = 36
        Label19.Text = "INFO:"
        ' 
        ' TextBox7
        ' 
        TextBox7.Location = New Point(572, 134)
        TextBox7.Multiline = True
        TextBox7.Name = "TextBox7"
        TextBox7.ScrollBars = ScrollBars.Both
        TextBox7.Size = New Size(1012, 578)
        TextBox7.TabIndex = 35
        ' 
        ' Button9
        ' 
        Button9.BackgroundImage = My.Resources.Resources.rect4
        Button9.BackgroundImageLayout = ImageLayout.Zoom
        Button9.Location = New Point(22, 780)
        Button9.Margin = New Padding(3, 2, 3, 2)
        Button9.Name = "Button9"
        Button9.Size = New Size(120, 120)
        Button9.TabIndex = 34
        Button9.UseVisualStyleBackColor = True
        ' 
        ' Button10
        ' 
        Button10.BackgroundImage = My.Resources.Resources.rect5
        Button10.BackgroundImageLayout = ImageLayout.Zoom
        Button10.Location = New Point(167, 780)
        Button10.Margin = New Padding(3, 2, 3, 2)
        Button10.Name = "Button10"
        Button10.Size = New Size(120, 120)
        Button10.TabIndex = 33
        Button10.UseVisualStyleBackColor = True
        ' 
        ' ListBox2
        ' 
        ListBox2.BorderStyle = BorderStyle.FixedSingle
        ListBox2.FormattingEnabled = True
        ListBox2.Location = New Point(20, 134)
        ListBox2.Margin = New Padding(3, 2, 3, 2)
        ListBox2.Name = "ListBox2"
        ListBox2.ScrollAlwaysVisible = True
        ListBox2.Size = New Size(528, 578)
        ListBox2.TabIndex = 32
        ' 
        ' Label24
        ' 
        Label24.AutoSize = True
        Label24.Font = New Font("Segoe UI", 7.875F)
        Label24.Location = New Point(20, 88)
        Label24.Margin = New Padding(6, 0, 6, 0)
        Label24.Name = "Label24"
        Label24.Size = New Size(101, 30)
        Label24.TabIndex = 31
        Label24.Text = "DATASET:"
        ' 
        ' txtPercorsoSD
        ' 
        txtPercorsoSD.BackColor = Color.White
        txtPercorsoSD.Location = New Point(87, 32)
        txtPercorsoSD.Name = "txtPercorsoSD"
        txtPercorsoSD.ReadOnly = True
        txtPercorsoSD.Size = New Size(1811, 39)
        txtPercorsoSD.TabIndex = 5
        ' 
        ' btnSelezionaSD
        ' 
        btnSelezionaSD.BackgroundImage = CType(resources.GetObject("btnSelezionaSD.BackgroundImage"), Image)
        btnSelezionaSD.BackgroundImageLayout = ImageLayout.Zoom
        btnSelezionaSD.Location = New Point(20, 28)
        btnSelezionaSD.Name = "btnSelezionaSD"
        btnSelezionaSD.Size = New Size(46, 46)
        btnSelezionaSD.TabIndex = 4
        btnSelezionaSD.UseVisualStyleBackColor = True
        ' 
        ' TabPage4
        ' 
        TabPage4.BackColor = Color.White
        TabPage4.Controls.Add(Label29)
        TabPage4.Controls.Add(DataGridView6)
        TabPage4.Controls.Add(Button8)
        TabPage4.Controls.Add(Button7)
        TabPage4.Location = New Point(8, 46)
        TabPage4.Name = "TabPage4"
        TabPage4.Padding = New Padding(3)
        TabPage4.Size = New Size(1934, 926)
        TabPage4.TabIndex = 3
        TabPage4.Text = "  REAL-TIME  "
        ' 
        ' Label29
        ' 
        Label29.AutoSize = True
        Label29.Location = New Point(577, 37)
        Label29.Name = "Label29"
        Label29.Size = New Size(228, 32)
        Label29.TabIndex = 30
        Label29.Text = "Real Time Data: OFF"
        ' 
        ' DataGridView6
        ' 
        DataGridView6.AllowUserToAddRows = False
        DataGridView6.AllowUserToDeleteRows = False
        DataGridView6.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        DataGridView6.BackgroundColor = Color.White
        DataGridView6.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView6.Columns.AddRange(New DataGridViewColumn() {ID_7, Name_7, Value_7, UM_7})
        DataGridView6.Location = New Point(18, 108)
        DataGridView6.Name = "DataGridView6"
        DataGridView6.RowHeadersWidth = 82
        DataGridView6.Size = New Size(1889, 793)
        DataGridView6.TabIndex = 29
        ' 
        ' ID_7
        ' 
        ID_7.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ID_7.HeaderText = "ID"
        ID_7.MinimumWidth = 30
        ID_7.Name = "ID_7"
        ID_7.ReadOnly = True
        ID_7.Width = 200
        ' 
        ' Name_7
        ' 
        Name_7.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Name_7.HeaderText = "Name"
        Name_7.MinimumWidth = 200
        Name_7.Name = "Name_7"
        Name_7.ReadOnly = True
        ' 
        ' Value_7
        ' 
        Value_7.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        Value_7.HeaderText = "Value"
        Value_7.MinimumWidth = 200
        Value_7.Name = "Value_7"
        Value_7.ReadOnly = True
        Value_7.Width = 350
        ' 
        ' UM_7
        ' 
        UM_7.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        UM_7.HeaderText = "UM"
        UM_7.MinimumWidth = 200
        UM_7.Name = "UM_7"
        UM_7.ReadOnly = True
        UM_7.Width = 200
        ' 
        ' Button8
        ' 
        Button8.Location = New Point(284, 23)
        Button8.Margin = New Padding(3, 2, 3, 2)
        Button8.Name = "Button8"
        Button8.Size = New Size(260, 61)
        Button8.TabIndex = 28
        Button8.Text = "OFF"
        Button8.UseVisualStyleBackColor = True
        ' 
        ' Button7
        ' 
        Button7.Location = New Point(18, 23)
        Button7.Margin = New Padding(3, 2, 3, 2)
        Button7.Name = "Button7"
        Button7.Size = New Size(260, 61)
        Button7.TabIndex = 27
        Button7.Text = "ON"
        Button7.UseVisualStyleBackColor = True
        ' 
        ' TabPage8
        ' 
        TabPage8.BackColor = Color.White
        TabPage8.Controls.Add(ComboBox20)
        TabPage8.Controls.Add(Label30)
        TabPage8.Controls.Add(DataGridView7)
        TabPage8.Location = New Point(8, 46)
        TabPage8.Name = "TabPage8"
        TabPage8.Padding = New Padding(3)
        TabPage8.Size = New Size(1934, 926)
        TabPage8.TabIndex = 5
        TabPage8.Text = "   CAN BRIDGE   "
        ' 
        ' ComboBox20
        ' 
        ComboBox20.FormattingEnabled = True
        ComboBox20.Items.AddRange(New Object() {"Off", "1Hz", "10Hz", "50Hz", "100Hz"})
        ComboBox20.Location = New Point(234, 58)
        ComboBox20.Name = "ComboBox20"
        ComboBox20.Size = New Size(318, 40)
        ComboBox20.TabIndex = 3
        ' 
        ' Label30
        ' 
        Label30.AutoSize = True
        Label30.Location = New Point(30, 61)
        Label30.Name = "Label30"
        Label30.Size = New Size(198, 32)
        Label30.TabIndex = 2
        Label30.Text = "FREQUENCY (Hz):"
        ' 
        ' DataGridView7
        ' 
        DataGridView7.AllowUserToAddRows = False
        DataGridView7.AllowUserToDeleteRows = False
        DataGridView7.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView7.BackgroundColor = Color.White
        DataGridView7.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView7.Columns.AddRange(New DataGridViewColumn() {CB_flag, CB_name, CB_ID})
        DataGridView7.Location = New Point(30, 145)
        DataGridView7.Name = "DataGridView7"
        DataGridView7.RowHeadersWidth = 82
        DataGridView7.Size = New Size(1870, 744)
        DataGridView7.TabIndex = 0
        ' 
        ' CB_flag
        ' 
        CB_flag.HeaderText = "On/Off"
        CB_flag.MinimumWidth = 10
        CB_flag.Name = "CB_flag"
        ' 
        ' CB_name
        ' 
        CB_name.HeaderText = "Channel"
        CB_name.MinimumWidth = 10
        CB_name.Name = "CB_name"
        CB_name.ReadOnly = True
        ' 
        ' CB_ID
        ' 
        CB_ID.HeaderText = "CAN ID (Decimal)"
        CB_ID.MinimumWidth = 10
        CB_ID.Name = "CB_ID"
        ' 
        ' Button12
        ' 
        Button12.BackgroundImage = My.Resources.Resources.rect1
        Button12.BackgroundImageLayout = ImageLayout.Zoom
        Button12.FlatAppearance.BorderSize = 0
        Button12.Location = New Point(749, 99)
        Button12.Margin = New Padding(3, 2, 3, 2)
        Button12.Name = "Button12"
        Button12.Padding = New Padding(3)
        Button12.Size = New Size(105, 105)
        Button12.TabIndex = 36
        Button12.UseVisualStyleBackColor = True
        ' 
        ' Button13
        ' 
        Button13.BackgroundImage = My.Resources.Resources.rect8
        Button13.BackgroundImageLayout = ImageLayout.Zoom
        Button13.Location = New Point(886, 99)
        Button13.Margin = New Padding(3, 2, 3, 2)
        Button13.Name = "Button13"
        Button13.Size = New Size(105, 105)
        Button13.TabIndex = 35
        Button13.UseVisualStyleBackColor = True
        ' 
        ' Button11
        ' 
        Button11.BackgroundImage = My.Resources.Resources.rect6
        Button11.BackgroundImageLayout = ImageLayout.Zoom
        Button11.Location = New Point(1029, 99)
        Button11.Margin = New Padding(3, 2, 3, 2)
        Button11.Name = "Button11"
        Button11.Size = New Size(105, 105)
        Button11.TabIndex = 34
        Button11.UseVisualStyleBackColor = True
        ' 
        ' Button1
        ' 
        Button1.BackgroundImage = My.Resources.Resources.rect7
        Button1.BackgroundImageLayout = ImageLayout.Zoom
        Button1.Location = New Point(1163, 99)
        Button1.Margin = New Padding(3, 2, 3, 2)
        Button1.Name = "Button1"
        Button1.Size = New Size(105, 105)
        Button1.TabIndex = 33
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Timer1
        ' 
        Timer1.Interval = 500
        ' 
        ' Form_logger
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        BackColor = Color.White
        ClientSize = New Size(2010, 1257)
        Controls.Add(Button1)
        Controls.Add(Button12)
        Controls.Add(Button5)
        Controls.Add(Button11)
        Controls.Add(Button2)
        Controls.Add(Button13)
        Controls.Add(TabControl1)
        Controls.Add(MenuStrip1)
        Controls.Add(GroupBox1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MainMenuStrip = MenuStrip1
        Margin = New Padding(6, 7, 6, 7)
        MinimumSize = New Size(1903, 1092)
        Name = "Form_logger"
        ShowIcon = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "LOGGER"
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        CType(NumericUpDown4, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown3, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).EndInit()
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView2, ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView4, ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView5, ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView3, ComponentModel.ISupportInitialize).EndInit()
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage1.PerformLayout()
        GroupBox4.ResumeLayout(False)
        GroupBox4.PerformLayout()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).EndInit()
        TabPage3.ResumeLayout(False)
        TabPage3.PerformLayout()
        GroupBox6.ResumeLayout(False)
        GroupBox6.PerformLayout()
        TabControl2.ResumeLayout(False)
        TabPage7.ResumeLayout(False)
        TabPage7.PerformLayout()
        CType(NumericUpDown7, ComponentModel.ISupportInitialize).EndInit()
        TabPage9.ResumeLayout(False)
        TabPage9.PerformLayout()
        TabPage10.ResumeLayout(False)
        GroupBox9.ResumeLayout(False)
        GroupBox9.PerformLayout()
        CType(NumericUpDown21, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown10, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown11, ComponentModel.ISupportInitialize).EndInit()
        GroupBox10.ResumeLayout(False)
        GroupBox10.PerformLayout()
        CType(NumericUpDown20, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown12, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown13, ComponentModel.ISupportInitialize).EndInit()
        GroupBox11.ResumeLayout(False)
        GroupBox11.PerformLayout()
        CType(NumericUpDown19, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown14, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown15, ComponentModel.ISupportInitialize).EndInit()
        GroupBox12.ResumeLayout(False)
        GroupBox12.PerformLayout()
        CType(NumericUpDown18, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown16, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown17, ComponentModel.ISupportInitialize).EndInit()
        TabPage6.ResumeLayout(False)
        TabPage6.PerformLayout()
        CType(NumericUpDown8, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown6, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown5, ComponentModel.ISupportInitialize).EndInit()
        TabPage11.ResumeLayout(False)
        TabPage11.PerformLayout()
        CType(NumericUpDown9, ComponentModel.ISupportInitialize).EndInit()
        TabPage2.ResumeLayout(False)
        TabPage2.PerformLayout()
        TabPage5.ResumeLayout(False)
        TabPage5.PerformLayout()
        TabPage4.ResumeLayout(False)
        TabPage4.PerformLayout()
        CType(DataGridView6, ComponentModel.ISupportInitialize).EndInit()
        TabPage8.ResumeLayout(False)
        TabPage8.PerformLayout()
        CType(DataGridView7, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
