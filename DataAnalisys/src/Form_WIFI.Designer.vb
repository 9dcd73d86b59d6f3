<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_WIFI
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_WIFI))
        checkCloud = New CheckBox()
        btnConnetti = New Button()
        datagridRealTime = New DataGridView()
        Label1 = New Label()
        btnDisconnetti = New Button()
        txtRawData = New TextBox()
        txtIP = New TextBox()
        numPorta = New NumericUpDown()
        Label2 = New Label()
        lblStatus = New Label()
        lblAlarm1 = New Label()
        lblAlarm2 = New Label()
        lblAlarm3 = New Label()
        lblAlarm4 = New Label()
        Label3 = New Label()
        Label4 = New Label()
        Label5 = New Label()
        Label6 = New Label()
        GroupBox1 = New GroupBox()
        GroupBox2 = New GroupBox()
        btnCercaLogger = New Button()
        GroupBox3 = New GroupBox()
        txtTokenBlynk = New TextBox()
        Label8 = New Label()
        Label7 = New Label()
        CmbPeriod = New ComboBox()
        GroupBox4 = New GroupBox()
        CType(datagridRealTime, ComponentModel.ISupportInitialize).BeginInit()
        CType(numPorta, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox3.SuspendLayout()
        GroupBox4.SuspendLayout()
        SuspendLayout()
        ' 
        ' checkCloud
        ' 
        checkCloud.AutoSize = True
        checkCloud.Location = New Point(15, 53)
        checkCloud.Name = "checkCloud"
        checkCloud.Size = New Size(199, 36)
        checkCloud.TabIndex = 0
        checkCloud.Text = "Send to Cloud"
        checkCloud.UseVisualStyleBackColor = True
        ' 
        ' btnConnetti
        ' 
        btnConnetti.BackgroundImage = CType(resources.GetObject("btnConnetti.BackgroundImage"), Image)
        btnConnetti.BackgroundImageLayout = ImageLayout.Zoom
        btnConnetti.Location = New Point(19, 52)
        btnConnetti.Name = "btnConnetti"
        btnConnetti.Size = New Size(60, 60)
        btnConnetti.TabIndex = 1
        btnConnetti.UseVisualStyleBackColor = True
        ' 
        ' datagridRealTime
        ' 
        datagridRealTime.BackgroundColor = Color.White
        datagridRealTime.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        datagridRealTime.Location = New Point(38, 35)
        datagridRealTime.Name = "datagridRealTime"
        datagridRealTime.RowHeadersWidth = 82
        datagridRealTime.Size = New Size(900, 852)
        datagridRealTime.TabIndex = 2
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(19, 70)
        Label1.Name = "Label1"
        Label1.Size = New Size(289, 32)
        Label1.TabIndex = 3
        Label1.Text = "IP address (xxx.xxx.xxx.xxx)"
        ' 
        ' btnDisconnetti
        ' 
        btnDisconnetti.BackgroundImage = CType(resources.GetObject("btnDisconnetti.BackgroundImage"), Image)
        btnDisconnetti.BackgroundImageLayout = ImageLayout.Zoom
        btnDisconnetti.Location = New Point(85, 52)
        btnDisconnetti.Name = "btnDisconnetti"
        btnDisconnetti.Size = New Size(60, 60)
        btnDisconnetti.TabIndex = 4
        btnDisconnetti.UseVisualStyleBackColor = True
        ' 
        ' txtRawData
        ' 
        txtRawData.Location = New Point(38, 927)
        txtRawData.Multiline = True
        txtRawData.Name = "txtRawData"
        txtRawData.Size = New Size(900, 124)
        txtRawData.TabIndex = 5
        ' 
        ' txtIP
        ' 
        txtIP.Location = New Point(19, 115)
        txtIP.Name = "txtIP"
        txtIP.Size = New Size(308, 39)
        txtIP.TabIndex = 6
        ' 
        ' numPorta
        ' 
        numPorta.Location = New Point(19, 222)
        numPorta.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        numPorta.Name = "numPorta"
        numPorta.Size = New Size(186, 39)
        numPorta.TabIndex = 7
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(19, 180)
        Label2.Name = "Label2"
        Label2.Size = New Size(103, 32)
        Label2.TabIndex = 8
        Label2.Text = "TCP Port"
        ' 
        ' lblStatus
        ' 
        lblStatus.AutoSize = True
        lblStatus.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStatus.Location = New Point(157, 66)
        lblStatus.Name = "lblStatus"
        lblStatus.Size = New Size(170, 32)
        lblStatus.TabIndex = 9
        lblStatus.Text = "DIsconnected"
        ' 
        ' lblAlarm1
        ' 
        lblAlarm1.AutoSize = True
        lblAlarm1.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblAlarm1.ForeColor = Color.FromArgb(CByte(0), CByte(192), CByte(0))
        lblAlarm1.Location = New Point(127, 48)
        lblAlarm1.Name = "lblAlarm1"
        lblAlarm1.Size = New Size(78, 45)
        lblAlarm1.TabIndex = 10
        lblAlarm1.Text = "OFF"
        ' 
        ' lblAlarm2
        ' 
        lblAlarm2.AutoSize = True
        lblAlarm2.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblAlarm2.ForeColor = Color.FromArgb(CByte(0), CByte(192), CByte(0))
        lblAlarm2.Location = New Point(127, 98)
        lblAlarm2.Name = "lblAlarm2"
        lblAlarm2.Size = New Size(78, 45)
        lblAlarm2.TabIndex = 11
        lblAlarm2.Text = "OFF"
        ' 
        ' lblAlarm3
        ' 
        lblAlarm3.AutoSize = True
        lblAlarm3.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblAlarm3.ForeColor = Color.FromArgb(CByte(0), CByte(192), CByte(0))
        lblAlarm3.Location = New Point(127, 148)
        lblAlarm3.Name = "lblAlarm3"
        lblAlarm3.Size = New Size(78, 45)
        lblAlarm3.TabIndex = 12
        lblAlarm3.Text = "OFF"
        ' 
        ' lblAlarm4
        ' 
        lblAlarm4.AutoSize = True
        lblAlarm4.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblAlarm4.ForeColor = Color.FromArgb(CByte(0), CByte(192), CByte(0))
        lblAlarm4.Location = New Point(127, 198)
        lblAlarm4.Name = "lblAlarm4"
        lblAlarm4.Size = New Size(78, 45)
        lblAlarm4.TabIndex = 13
        lblAlarm4.Text = "OFF"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(19, 58)
        Label3.Name = "Label3"
        Label3.Size = New Size(108, 32)
        Label3.TabIndex = 14
        Label3.Text = "Alarm 1: "
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(19, 108)
        Label4.Name = "Label4"
        Label4.Size = New Size(101, 32)
        Label4.TabIndex = 15
        Label4.Text = "Alarm 2:"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(19, 158)
        Label5.Name = "Label5"
        Label5.Size = New Size(101, 32)
        Label5.TabIndex = 16
        Label5.Text = "Alarm 3:"
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(19, 208)
        Label6.Name = "Label6"
        Label6.Size = New Size(101, 32)
        Label6.TabIndex = 17
        Label6.Text = "Alarm 4:"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(lblAlarm4)
        GroupBox1.Controls.Add(Label6)
        GroupBox1.Controls.Add(lblAlarm1)
        GroupBox1.Controls.Add(Label5)
        GroupBox1.Controls.Add(lblAlarm3)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Controls.Add(lblAlarm2)
        GroupBox1.Location = New Point(979, 495)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(433, 273)
        GroupBox1.TabIndex = 18
        GroupBox1.TabStop = False
        GroupBox1.Text = "Alarm"
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(btnCercaLogger)
        GroupBox2.Controls.Add(Label1)
        GroupBox2.Controls.Add(txtIP)
        GroupBox2.Controls.Add(numPorta)
        GroupBox2.Controls.Add(Label2)
        GroupBox2.Location = New Point(979, 173)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(433, 291)
        GroupBox2.TabIndex = 19
        GroupBox2.TabStop = False
        GroupBox2.Text = "Network"
        ' 
        ' btnCercaLogger
        ' 
        btnCercaLogger.BackgroundImage = CType(resources.GetObject("btnCercaLogger.BackgroundImage"), Image)
        btnCercaLogger.BackgroundImageLayout = ImageLayout.Zoom
        btnCercaLogger.Location = New Point(346, 95)
        btnCercaLogger.Name = "btnCercaLogger"
        btnCercaLogger.Size = New Size(60, 60)
        btnCercaLogger.TabIndex = 10
        btnCercaLogger.UseVisualStyleBackColor = True
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(txtTokenBlynk)
        GroupBox3.Controls.Add(Label8)
        GroupBox3.Controls.Add(Label7)
        GroupBox3.Controls.Add(CmbPeriod)
        GroupBox3.Controls.Add(checkCloud)
        GroupBox3.Location = New Point(979, 791)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New Size(433, 260)
        GroupBox3.TabIndex = 20
        GroupBox3.TabStop = False
        GroupBox3.Text = "Cloud"
        ' 
        ' txtTokenBlynk
        ' 
        txtTokenBlynk.Location = New Point(104, 186)
        txtTokenBlynk.Name = "txtTokenBlynk"
        txtTokenBlynk.Size = New Size(302, 39)
        txtTokenBlynk.TabIndex = 11
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(15, 189)
        Label8.Name = "Label8"
        Label8.Size = New Size(83, 32)
        Label8.TabIndex = 19
        Label8.Text = "Token:"
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(15, 118)
        Label7.Name = "Label7"
        Label7.Size = New Size(86, 32)
        Label7.TabIndex = 18
        Label7.Text = "Period:"
        ' 
        ' CmbPeriod
        ' 
        CmbPeriod.FormattingEnabled = True
        CmbPeriod.Items.AddRange(New Object() {"10 Sec", "60 Sec", "10 min", "60 min"})
        CmbPeriod.Location = New Point(239, 115)
        CmbPeriod.Name = "CmbPeriod"
        CmbPeriod.Size = New Size(167, 40)
        CmbPeriod.TabIndex = 1
        ' 
        ' GroupBox4
        ' 
        GroupBox4.Controls.Add(btnConnetti)
        GroupBox4.Controls.Add(btnDisconnetti)
        GroupBox4.Controls.Add(lblStatus)
        GroupBox4.Location = New Point(979, 35)
        GroupBox4.Name = "GroupBox4"
        GroupBox4.Size = New Size(433, 132)
        GroupBox4.TabIndex = 21
        GroupBox4.TabStop = False
        GroupBox4.Text = "Connection"
        ' 
        ' Form_WIFI
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.White
        ClientSize = New Size(1448, 1080)
        Controls.Add(GroupBox4)
        Controls.Add(GroupBox3)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox1)
        Controls.Add(txtRawData)
        Controls.Add(datagridRealTime)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximizeBox = False
        Name = "Form_WIFI"
        Text = "WIFI LINK"
        CType(datagridRealTime, ComponentModel.ISupportInitialize).EndInit()
        CType(numPorta, ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        GroupBox4.ResumeLayout(False)
        GroupBox4.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents checkCloud As CheckBox
    Friend WithEvents btnConnetti As Button
    Friend WithEvents datagridRealTime As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents btnDisconnetti As Button
    Friend WithEvents txtRawData As TextBox
    Friend WithEvents txtIP As TextBox
    Friend WithEvents numPorta As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents lblAlarm1 As Label
    Friend WithEvents lblAlarm2 As Label
    Friend WithEvents lblAlarm3 As Label
    Friend WithEvents lblAlarm4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents btnCercaLogger As Button
    Friend WithEvents CmbPeriod As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtTokenBlynk As TextBox
    Friend WithEvents Label8 As Label
End Class
