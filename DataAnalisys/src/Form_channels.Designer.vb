<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_channels
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle18 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As DataGridViewCellStyle = New DataGridViewCellStyle()
        MenuStrip1 = New MenuStrip()
        FileToolStripMenuItem = New ToolStripMenuItem()
        OpenConfigurationToolStripMenuItem = New ToolStripMenuItem()
        SaveConfigurationToolStripMenuItem = New ToolStripMenuItem()
        SaveConfigurationAsToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        ExitToolStripMenuItem = New ToolStripMenuItem()
        LayToolStripMenuItem = New ToolStripMenuItem()
        SaveLayoutToolStripMenuItem = New ToolStripMenuItem()
        OpenLayoutToolStripMenuItem = New ToolStripMenuItem()
        DataGridView1 = New DataGridView()
        ID_01 = New DataGridViewTextBoxColumn()
        Label_01 = New DataGridViewTextBoxColumn()
        UM_01 = New DataGridViewTextBoxColumn()
        Color_01 = New DataGridViewTextBoxColumn()
        Visible_01 = New DataGridViewCheckBoxColumn()
        Top_01 = New DataGridViewTextBoxColumn()
        Bottom_01 = New DataGridViewTextBoxColumn()
        Max_01 = New DataGridViewTextBoxColumn()
        Min_01 = New DataGridViewTextBoxColumn()
        AVG_filter_01 = New DataGridViewTextBoxColumn()
        Width_01 = New DataGridViewTextBoxColumn()
        Label1 = New Label()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        TabPage2 = New TabPage()
        DataGridView2 = New DataGridView()
        DataGridViewTextBoxColumn1 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn2 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn3 = New DataGridViewTextBoxColumn()
        Color_02 = New DataGridViewTextBoxColumn()
        DataGridViewCheckBoxColumn1 = New DataGridViewCheckBoxColumn()
        DataGridViewTextBoxColumn5 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn6 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn7 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn8 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn9 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn10 = New DataGridViewTextBoxColumn()
        TabPage3 = New TabPage()
        DataGridView3 = New DataGridView()
        DataGridViewTextBoxColumn11 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn12 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn13 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn14 = New DataGridViewTextBoxColumn()
        DataGridViewCheckBoxColumn2 = New DataGridViewCheckBoxColumn()
        DataGridViewTextBoxColumn15 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn16 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn17 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn18 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn19 = New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn20 = New DataGridViewTextBoxColumn()
        Button1 = New Button()
        MenuStrip1.SuspendLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).BeginInit()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        TabPage2.SuspendLayout()
        CType(DataGridView2, ComponentModel.ISupportInitialize).BeginInit()
        TabPage3.SuspendLayout()
        CType(DataGridView3, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.Font = New Font("Segoe UI", 10.125F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        MenuStrip1.ImageScalingSize = New Size(32, 32)
        MenuStrip1.Items.AddRange(New ToolStripItem() {FileToolStripMenuItem, LayToolStripMenuItem})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Size = New Size(1488, 45)
        MenuStrip1.TabIndex = 0
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' FileToolStripMenuItem
        ' 
        FileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {OpenConfigurationToolStripMenuItem, SaveConfigurationToolStripMenuItem, SaveConfigurationAsToolStripMenuItem, ToolStripSeparator1, ExitToolStripMenuItem})
        FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        FileToolStripMenuItem.Size = New Size(78, 41)
        FileToolStripMenuItem.Text = "File"
        ' 
        ' OpenConfigurationToolStripMenuItem
        ' 
        OpenConfigurationToolStripMenuItem.Image = My.Resources.Resources._10506570
        OpenConfigurationToolStripMenuItem.ImageTransparentColor = Color.White
        OpenConfigurationToolStripMenuItem.Name = "OpenConfigurationToolStripMenuItem"
        OpenConfigurationToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.O), Keys)
        OpenConfigurationToolStripMenuItem.Size = New Size(544, 46)
        OpenConfigurationToolStripMenuItem.Text = "Open configuration"
        OpenConfigurationToolStripMenuItem.Visible = False
        ' 
        ' SaveConfigurationToolStripMenuItem
        ' 
        SaveConfigurationToolStripMenuItem.Image = My.Resources.Resources._3917768
        SaveConfigurationToolStripMenuItem.ImageTransparentColor = Color.White
        SaveConfigurationToolStripMenuItem.Name = "SaveConfigurationToolStripMenuItem"
        SaveConfigurationToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.S), Keys)
        SaveConfigurationToolStripMenuItem.Size = New Size(544, 46)
        SaveConfigurationToolStripMenuItem.Text = "Save as Global"
        ' 
        ' SaveConfigurationAsToolStripMenuItem
        ' 
        SaveConfigurationAsToolStripMenuItem.Name = "SaveConfigurationAsToolStripMenuItem"
        SaveConfigurationAsToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.Shift Or Keys.S), Keys)
        SaveConfigurationAsToolStripMenuItem.Size = New Size(544, 46)
        SaveConfigurationAsToolStripMenuItem.Text = "Save as Dataset"
        SaveConfigurationAsToolStripMenuItem.Visible = False
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(541, 6)
        ' 
        ' ExitToolStripMenuItem
        ' 
        ExitToolStripMenuItem.Image = My.Resources.Resources._9254828
        ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        ExitToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.Q), Keys)
        ExitToolStripMenuItem.Size = New Size(544, 46)
        ExitToolStripMenuItem.Text = "Exit"
        ' 
        ' LayToolStripMenuItem
        ' 
        LayToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {SaveLayoutToolStripMenuItem, OpenLayoutToolStripMenuItem})
        LayToolStripMenuItem.Name = "LayToolStripMenuItem"
        LayToolStripMenuItem.Size = New Size(128, 41)
        LayToolStripMenuItem.Text = "Layouts"
        ' 
        ' SaveLayoutToolStripMenuItem
        ' 
        SaveLayoutToolStripMenuItem.Image = My.Resources.Resources._7435098
        SaveLayoutToolStripMenuItem.Name = "SaveLayoutToolStripMenuItem"
        SaveLayoutToolStripMenuItem.Size = New Size(305, 46)
        SaveLayoutToolStripMenuItem.Text = "Save Layout"
        ' 
        ' OpenLayoutToolStripMenuItem
        ' 
        OpenLayoutToolStripMenuItem.Image = My.Resources.Resources._7434877
        OpenLayoutToolStripMenuItem.Name = "OpenLayoutToolStripMenuItem"
        OpenLayoutToolStripMenuItem.Size = New Size(305, 46)
        OpenLayoutToolStripMenuItem.Text = "Open Layout"
        ' 
        ' DataGridView1
        ' 
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.AllowUserToResizeRows = False
        DataGridView1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.BackgroundColor = Color.White
        DataGridView1.BorderStyle = BorderStyle.None
        DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView1.Columns.AddRange(New DataGridViewColumn() {ID_01, Label_01, UM_01, Color_01, Visible_01, Top_01, Bottom_01, Max_01, Min_01, AVG_filter_01, Width_01})
        DataGridView1.Location = New Point(6, 6)
        DataGridView1.Name = "DataGridView1"
        DataGridView1.RowHeadersWidth = 82
        DataGridView1.Size = New Size(1448, 710)
        DataGridView1.TabIndex = 1
        ' 
        ' ID_01
        ' 
        ID_01.HeaderText = "ID"
        ID_01.MinimumWidth = 10
        ID_01.Name = "ID_01"
        ID_01.ReadOnly = True
        ' 
        ' Label_01
        ' 
        Label_01.HeaderText = "Label"
        Label_01.MinimumWidth = 10
        Label_01.Name = "Label_01"
        ' 
        ' UM_01
        ' 
        UM_01.HeaderText = "UM"
        UM_01.MinimumWidth = 10
        UM_01.Name = "UM_01"
        ' 
        ' Color_01
        ' 
        Color_01.HeaderText = "Color"
        Color_01.MinimumWidth = 10
        Color_01.Name = "Color_01"
        Color_01.ReadOnly = True
        ' 
        ' Visible_01
        ' 
        Visible_01.HeaderText = "Visible"
        Visible_01.MinimumWidth = 10
        Visible_01.Name = "Visible_01"
        ' 
        ' Top_01
        ' 
        DataGridViewCellStyle18.Format = "N0"
        DataGridViewCellStyle18.NullValue = Nothing
        Top_01.DefaultCellStyle = DataGridViewCellStyle18
        Top_01.HeaderText = "Top (%)"
        Top_01.MinimumWidth = 10
        Top_01.Name = "Top_01"
        ' 
        ' Bottom_01
        ' 
        DataGridViewCellStyle10.Format = "N0"
        Bottom_01.DefaultCellStyle = DataGridViewCellStyle10
        Bottom_01.HeaderText = "Bottom (%)"
        Bottom_01.MinimumWidth = 10
        Bottom_01.Name = "Bottom_01"
        ' 
        ' Max_01
        ' 
        DataGridViewCellStyle3.Format = "N3"
        Max_01.DefaultCellStyle = DataGridViewCellStyle3
        Max_01.HeaderText = "Max"
        Max_01.MinimumWidth = 10
        Max_01.Name = "Max_01"
        ' 
        ' Min_01
        ' 
        DataGridViewCellStyle6.Format = "N3"
        Min_01.DefaultCellStyle = DataGridViewCellStyle6
        Min_01.HeaderText = "Min"
        Min_01.MinimumWidth = 10
        Min_01.Name = "Min_01"
        ' 
        ' AVG_filter_01
        ' 
        DataGridViewCellStyle14.Format = "N0"
        AVG_filter_01.DefaultCellStyle = DataGridViewCellStyle14
        AVG_filter_01.HeaderText = "Decimal"
        AVG_filter_01.MinimumWidth = 10
        AVG_filter_01.Name = "AVG_filter_01"
        ' 
        ' Width_01
        ' 
        DataGridViewCellStyle8.Format = "N0"
        Width_01.DefaultCellStyle = DataGridViewCellStyle8
        Width_01.HeaderText = "Width"
        Width_01.MinimumWidth = 10
        Width_01.Name = "Width_01"
        ' 
        ' Label1
        ' 
        Label1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Label1.AutoSize = True
        Label1.Location = New Point(12, 860)
        Label1.Name = "Label1"
        Label1.Size = New Size(83, 32)
        Label1.TabIndex = 3
        Label1.Text = "Label1"
        ' 
        ' TabControl1
        ' 
        TabControl1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Controls.Add(TabPage3)
        TabControl1.Location = New Point(12, 67)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(1476, 770)
        TabControl1.TabIndex = 4
        ' 
        ' TabPage1
        ' 
        TabPage1.BackColor = Color.White
        TabPage1.Controls.Add(DataGridView1)
        TabPage1.Location = New Point(8, 46)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(3)
        TabPage1.Size = New Size(1460, 716)
        TabPage1.TabIndex = 0
        TabPage1.Text = "   Channels   "
        ' 
        ' TabPage2
        ' 
        TabPage2.Controls.Add(DataGridView2)
        TabPage2.Location = New Point(8, 46)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(3)
        TabPage2.Size = New Size(1460, 716)
        TabPage2.TabIndex = 1
        TabPage2.Text = "   Alarms   "
        TabPage2.UseVisualStyleBackColor = True
        ' 
        ' DataGridView2
        ' 
        DataGridView2.AllowUserToAddRows = False
        DataGridView2.AllowUserToDeleteRows = False
        DataGridView2.AllowUserToResizeRows = False
        DataGridView2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DataGridView2.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView2.BackgroundColor = Color.White
        DataGridView2.BorderStyle = BorderStyle.None
        DataGridView2.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView2.Columns.AddRange(New DataGridViewColumn() {DataGridViewTextBoxColumn1, DataGridViewTextBoxColumn2, DataGridViewTextBoxColumn3, Color_02, DataGridViewCheckBoxColumn1, DataGridViewTextBoxColumn5, DataGridViewTextBoxColumn6, DataGridViewTextBoxColumn7, DataGridViewTextBoxColumn8, DataGridViewTextBoxColumn9, DataGridViewTextBoxColumn10})
        DataGridView2.Location = New Point(6, 3)
        DataGridView2.Name = "DataGridView2"
        DataGridView2.RowHeadersWidth = 82
        DataGridView2.Size = New Size(1448, 710)
        DataGridView2.TabIndex = 2
        ' 
        ' DataGridViewTextBoxColumn1
        ' 
        DataGridViewTextBoxColumn1.HeaderText = "ID"
        DataGridViewTextBoxColumn1.MinimumWidth = 10
        DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        DataGridViewTextBoxColumn1.ReadOnly = True
        ' 
        ' DataGridViewTextBoxColumn2
        ' 
        DataGridViewTextBoxColumn2.HeaderText = "Label"
        DataGridViewTextBoxColumn2.MinimumWidth = 10
        DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        ' 
        ' DataGridViewTextBoxColumn3
        ' 
        DataGridViewTextBoxColumn3.HeaderText = "UM"
        DataGridViewTextBoxColumn3.MinimumWidth = 10
        DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        ' 
        ' Color_02
        ' 
        Color_02.HeaderText = "Color"
        Color_02.MinimumWidth = 10
        Color_02.Name = "Color_02"
        Color_02.ReadOnly = True
        ' 
        ' DataGridViewCheckBoxColumn1
        ' 
        DataGridViewCheckBoxColumn1.HeaderText = "Visible"
        DataGridViewCheckBoxColumn1.MinimumWidth = 10
        DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        ' 
        ' DataGridViewTextBoxColumn5
        ' 
        DataGridViewCellStyle2.Format = "N0"
        DataGridViewCellStyle2.NullValue = Nothing
        DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle2
        DataGridViewTextBoxColumn5.HeaderText = "Top (%)"
        DataGridViewTextBoxColumn5.MinimumWidth = 10
        DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        ' 
        ' DataGridViewTextBoxColumn6
        ' 
        DataGridViewCellStyle16.Format = "N0"
        DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle16
        DataGridViewTextBoxColumn6.HeaderText = "Bottom (%)"
        DataGridViewTextBoxColumn6.MinimumWidth = 10
        DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        ' 
        ' DataGridViewTextBoxColumn7
        ' 
        DataGridViewCellStyle4.Format = "N3"
        DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle4
        DataGridViewTextBoxColumn7.HeaderText = "Max"
        DataGridViewTextBoxColumn7.MinimumWidth = 10
        DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        ' 
        ' DataGridViewTextBoxColumn8
        ' 
        DataGridViewCellStyle12.Format = "N3"
        DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle12
        DataGridViewTextBoxColumn8.HeaderText = "Min"
        DataGridViewTextBoxColumn8.MinimumWidth = 10
        DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        ' 
        ' DataGridViewTextBoxColumn9
        ' 
        DataGridViewCellStyle20.Format = "N0"
        DataGridViewTextBoxColumn9.DefaultCellStyle = DataGridViewCellStyle20
        DataGridViewTextBoxColumn9.HeaderText = "Decimal"
        DataGridViewTextBoxColumn9.MinimumWidth = 10
        DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        ' 
        ' DataGridViewTextBoxColumn10
        ' 
        DataGridViewCellStyle5.Format = "N0"
        DataGridViewTextBoxColumn10.DefaultCellStyle = DataGridViewCellStyle5
        DataGridViewTextBoxColumn10.HeaderText = "Width"
        DataGridViewTextBoxColumn10.MinimumWidth = 10
        DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        ' 
        ' TabPage3
        ' 
        TabPage3.Controls.Add(DataGridView3)
        TabPage3.Location = New Point(8, 46)
        TabPage3.Name = "TabPage3"
        TabPage3.Padding = New Padding(3)
        TabPage3.Size = New Size(1460, 716)
        TabPage3.TabIndex = 2
        TabPage3.Text = "   Virtual channels   "
        TabPage3.UseVisualStyleBackColor = True
        ' 
        ' DataGridView3
        ' 
        DataGridView3.AllowUserToAddRows = False
        DataGridView3.AllowUserToDeleteRows = False
        DataGridView3.AllowUserToResizeRows = False
        DataGridView3.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DataGridView3.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView3.BackgroundColor = Color.White
        DataGridView3.BorderStyle = BorderStyle.None
        DataGridView3.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView3.Columns.AddRange(New DataGridViewColumn() {DataGridViewTextBoxColumn11, DataGridViewTextBoxColumn12, DataGridViewTextBoxColumn13, DataGridViewTextBoxColumn14, DataGridViewCheckBoxColumn2, DataGridViewTextBoxColumn15, DataGridViewTextBoxColumn16, DataGridViewTextBoxColumn17, DataGridViewTextBoxColumn18, DataGridViewTextBoxColumn19, DataGridViewTextBoxColumn20})
        DataGridView3.Location = New Point(6, 3)
        DataGridView3.Name = "DataGridView3"
        DataGridView3.RowHeadersWidth = 82
        DataGridView3.Size = New Size(1448, 710)
        DataGridView3.TabIndex = 2
        ' 
        ' DataGridViewTextBoxColumn11
        ' 
        DataGridViewTextBoxColumn11.HeaderText = "ID"
        DataGridViewTextBoxColumn11.MinimumWidth = 10
        DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        DataGridViewTextBoxColumn11.ReadOnly = True
        ' 
        ' DataGridViewTextBoxColumn12
        ' 
        DataGridViewTextBoxColumn12.HeaderText = "Label"
        DataGridViewTextBoxColumn12.MinimumWidth = 10
        DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        ' 
        ' DataGridViewTextBoxColumn13
        ' 
        DataGridViewTextBoxColumn13.HeaderText = "UM"
        DataGridViewTextBoxColumn13.MinimumWidth = 10
        DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        ' 
        ' DataGridViewTextBoxColumn14
        ' 
        DataGridViewTextBoxColumn14.HeaderText = "Color"
        DataGridViewTextBoxColumn14.MinimumWidth = 10
        DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        DataGridViewTextBoxColumn14.ReadOnly = True
        ' 
        ' DataGridViewCheckBoxColumn2
        ' 
        DataGridViewCheckBoxColumn2.HeaderText = "Visible"
        DataGridViewCheckBoxColumn2.MinimumWidth = 10
        DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        ' 
        ' DataGridViewTextBoxColumn15
        ' 
        DataGridViewCellStyle7.Format = "N0"
        DataGridViewCellStyle7.NullValue = Nothing
        DataGridViewTextBoxColumn15.DefaultCellStyle = DataGridViewCellStyle7
        DataGridViewTextBoxColumn15.HeaderText = "Top (%)"
        DataGridViewTextBoxColumn15.MinimumWidth = 10
        DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        ' 
        ' DataGridViewTextBoxColumn16
        ' 
        DataGridViewCellStyle19.Format = "N0"
        DataGridViewTextBoxColumn16.DefaultCellStyle = DataGridViewCellStyle19
        DataGridViewTextBoxColumn16.HeaderText = "Bottom (%)"
        DataGridViewTextBoxColumn16.MinimumWidth = 10
        DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        ' 
        ' DataGridViewTextBoxColumn17
        ' 
        DataGridViewCellStyle13.Format = "N3"
        DataGridViewTextBoxColumn17.DefaultCellStyle = DataGridViewCellStyle13
        DataGridViewTextBoxColumn17.HeaderText = "Max"
        DataGridViewTextBoxColumn17.MinimumWidth = 10
        DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        ' 
        ' DataGridViewTextBoxColumn18
        ' 
        DataGridViewCellStyle21.Format = "N3"
        DataGridViewTextBoxColumn18.DefaultCellStyle = DataGridViewCellStyle21
        DataGridViewTextBoxColumn18.HeaderText = "Min"
        DataGridViewTextBoxColumn18.MinimumWidth = 10
        DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        ' 
        ' DataGridViewTextBoxColumn19
        ' 
        DataGridViewCellStyle15.Format = "N0"
        DataGridViewTextBoxColumn19.DefaultCellStyle = DataGridViewCellStyle15
        DataGridViewTextBoxColumn19.HeaderText = "Decimal"
        DataGridViewTextBoxColumn19.MinimumWidth = 10
        DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        ' 
        ' DataGridViewTextBoxColumn20
        ' 
        DataGridViewCellStyle1.Format = "N0"
        DataGridViewTextBoxColumn20.DefaultCellStyle = DataGridViewCellStyle1
        DataGridViewTextBoxColumn20.HeaderText = "Width"
        DataGridViewTextBoxColumn20.MinimumWidth = 10
        DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        ' 
        ' Button1
        ' 
        Button1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Button1.BackgroundImage = My.Resources.Resources._3917749
        Button1.BackgroundImageLayout = ImageLayout.Zoom
        Button1.Location = New Point(1430, 852)
        Button1.Name = "Button1"
        Button1.Size = New Size(50, 50)
        Button1.TabIndex = 5
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Form_channels
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1488, 921)
        Controls.Add(Button1)
        Controls.Add(TabControl1)
        Controls.Add(Label1)
        Controls.Add(MenuStrip1)
        MainMenuStrip = MenuStrip1
        Name = "Form_channels"
        ShowIcon = False
        StartPosition = FormStartPosition.CenterParent
        Text = "CHANNELS"
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).EndInit()
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage2.ResumeLayout(False)
        CType(DataGridView2, ComponentModel.ISupportInitialize).EndInit()
        TabPage3.ResumeLayout(False)
        CType(DataGridView3, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveConfigurationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenConfigurationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents SaveConfigurationAsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label1 As Label
    Friend WithEvents ID_01 As DataGridViewTextBoxColumn
    Friend WithEvents Label_01 As DataGridViewTextBoxColumn
    Friend WithEvents UM_01 As DataGridViewTextBoxColumn
    Friend WithEvents Color_01 As DataGridViewTextBoxColumn
    Friend WithEvents Visible_01 As DataGridViewCheckBoxColumn
    Friend WithEvents Top_01 As DataGridViewTextBoxColumn
    Friend WithEvents Bottom_01 As DataGridViewTextBoxColumn
    Friend WithEvents Max_01 As DataGridViewTextBoxColumn
    Friend WithEvents Min_01 As DataGridViewTextBoxColumn
    Friend WithEvents AVG_filter_01 As DataGridViewTextBoxColumn
    Friend WithEvents Width_01 As DataGridViewTextBoxColumn
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents DataGridView3 As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn11 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents Color_02 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As DataGridViewTextBoxColumn
    Friend WithEvents LayToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveLayoutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenLayoutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button1 As Button
End Class
