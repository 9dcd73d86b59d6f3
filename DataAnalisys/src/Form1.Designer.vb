<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Button1 = New Button()
        Button2 = New Button()
        Button3 = New Button()
        Button4 = New Button()
        MenuStrip1 = New MenuStrip()
        ModulesToolStripMenuItem = New ToolStripMenuItem()
        LoggerToolStripMenuItem = New ToolStripMenuItem()
        DownloadToolStripMenuItem = New ToolStripMenuItem()
        SDCardToolStripMenuItem = New ToolStripMenuItem()
        ChannelsToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        AnalisysToolStripMenuItem = New ToolStripMenuItem()
        AIAnalystToolStripMenuItem = New ToolStripMenuItem()
        WiFiMonitorToolStripMenuItem = New ToolStripMenuItem()
        CANBridgeToolStripMenuItem = New ToolStripMenuItem()
        InfoToolStripMenuItem = New ToolStripMenuItem()
        SoftwareVersionToolStripMenuItem = New ToolStripMenuItem()
        CheckForUpdatesToolStripMenuItem = New ToolStripMenuItem()
        Button5 = New Button()
        Button6 = New Button()
        Button7 = New Button()
        Button8 = New Button()
        MenuStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Button1
        ' 
        Button1.BackColor = Color.White
        Button1.BackgroundImage = My.Resources.Resources.Screenshot_2026_04_19_183946
        Button1.BackgroundImageLayout = ImageLayout.Zoom
        Button1.Location = New Point(22, 67)
        Button1.Name = "Button1"
        Button1.Size = New Size(200, 200)
        Button1.TabIndex = 0
        Button1.UseVisualStyleBackColor = False
        ' 
        ' Button2
        ' 
        Button2.BackColor = Color.White
        Button2.BackgroundImage = My.Resources.Resources.Screenshot_2026_04_19_183957
        Button2.BackgroundImageLayout = ImageLayout.Zoom
        Button2.Location = New Point(228, 67)
        Button2.Name = "Button2"
        Button2.Size = New Size(200, 200)
        Button2.TabIndex = 1
        Button2.UseVisualStyleBackColor = False
        ' 
        ' Button3
        ' 
        Button3.BackColor = Color.White
        Button3.BackgroundImage = My.Resources.Resources.Screenshot_2026_04_19_184018
        Button3.BackgroundImageLayout = ImageLayout.Zoom
        Button3.Location = New Point(640, 67)
        Button3.Name = "Button3"
        Button3.Size = New Size(200, 200)
        Button3.TabIndex = 2
        Button3.UseVisualStyleBackColor = False
        ' 
        ' Button4
        ' 
        Button4.BackColor = Color.White
        Button4.BackgroundImage = My.Resources.Resources.Screenshot_2026_04_19_184029
        Button4.BackgroundImageLayout = ImageLayout.Zoom
        Button4.Location = New Point(22, 273)
        Button4.Name = "Button4"
        Button4.Size = New Size(200, 200)
        Button4.TabIndex = 3
        Button4.UseVisualStyleBackColor = False
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.Font = New Font("Segoe UI", 10.125F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        MenuStrip1.ImageScalingSize = New Size(32, 32)
        MenuStrip1.Items.AddRange(New ToolStripItem() {ModulesToolStripMenuItem, InfoToolStripMenuItem})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Size = New Size(860, 45)
        MenuStrip1.TabIndex = 4
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' ModulesToolStripMenuItem
        ' 
        ModulesToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {LoggerToolStripMenuItem, DownloadToolStripMenuItem, SDCardToolStripMenuItem, ChannelsToolStripMenuItem, ToolStripSeparator1, AnalisysToolStripMenuItem, AIAnalystToolStripMenuItem, WiFiMonitorToolStripMenuItem, CANBridgeToolStripMenuItem})
        ModulesToolStripMenuItem.Name = "ModulesToolStripMenuItem"
        ModulesToolStripMenuItem.Size = New Size(140, 41)
        ModulesToolStripMenuItem.Text = "Modules"
        ' 
        ' LoggerToolStripMenuItem
        ' 
        LoggerToolStripMenuItem.Image = My.Resources.Resources.Screenshot_2026_04_19_183946
        LoggerToolStripMenuItem.ImageTransparentColor = Color.White
        LoggerToolStripMenuItem.Name = "LoggerToolStripMenuItem"
        LoggerToolStripMenuItem.Padding = New Padding(0, 5, 0, 5)
        LoggerToolStripMenuItem.Size = New Size(308, 52)
        LoggerToolStripMenuItem.Text = "Logger"
        ' 
        ' DownloadToolStripMenuItem
        ' 
        DownloadToolStripMenuItem.Image = My.Resources.Resources.Screenshot_2026_04_19_183957
        DownloadToolStripMenuItem.ImageTransparentColor = Color.White
        DownloadToolStripMenuItem.Name = "DownloadToolStripMenuItem"
        DownloadToolStripMenuItem.Size = New Size(308, 46)
        DownloadToolStripMenuItem.Text = "Download"
        ' 
        ' SDCardToolStripMenuItem
        ' 
        SDCardToolStripMenuItem.Image = My.Resources.Resources.Screenshot_2026_04_19_184009
        SDCardToolStripMenuItem.ImageTransparentColor = Color.White
        SDCardToolStripMenuItem.Name = "SDCardToolStripMenuItem"
        SDCardToolStripMenuItem.Size = New Size(308, 46)
        SDCardToolStripMenuItem.Text = "Micro SD"
        ' 
        ' ChannelsToolStripMenuItem
        ' 
        ChannelsToolStripMenuItem.Image = My.Resources.Resources.Screenshot_2026_04_19_184018
        ChannelsToolStripMenuItem.ImageTransparentColor = Color.White
        ChannelsToolStripMenuItem.Name = "ChannelsToolStripMenuItem"
        ChannelsToolStripMenuItem.Size = New Size(308, 46)
        ChannelsToolStripMenuItem.Text = "Channels"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(305, 6)
        ' 
        ' AnalisysToolStripMenuItem
        ' 
        AnalisysToolStripMenuItem.Image = My.Resources.Resources.Screenshot_2026_04_19_184029
        AnalisysToolStripMenuItem.ImageTransparentColor = Color.White
        AnalisysToolStripMenuItem.Name = "AnalisysToolStripMenuItem"
        AnalisysToolStripMenuItem.Size = New Size(308, 46)
        AnalisysToolStripMenuItem.Text = "Analisys"
        ' 
        ' AIAnalystToolStripMenuItem
        ' 
        AIAnalystToolStripMenuItem.Image = My.Resources.Resources.Screenshot_2026_04_19_184040
        AIAnalystToolStripMenuItem.ImageTransparentColor = Color.White
        AIAnalystToolStripMenuItem.Name = "AIAnalystToolStripMenuItem"
        AIAnalystToolStripMenuItem.Size = New Size(308, 46)
        AIAnalystToolStripMenuItem.Text = "AI Analyst"
        ' 
        ' WiFiMonitorToolStripMenuItem
        ' 
        WiFiMonitorToolStripMenuItem.Image = My.Resources.Resources.Screenshot_2026_04_19_184053
        WiFiMonitorToolStripMenuItem.ImageTransparentColor = Color.White
        WiFiMonitorToolStripMenuItem.Name = "WiFiMonitorToolStripMenuItem"
        WiFiMonitorToolStripMenuItem.Size = New Size(308, 46)
        WiFiMonitorToolStripMenuItem.Text = "WiFi Monitor"
        ' 
        ' CANBridgeToolStripMenuItem
        ' 
        CANBridgeToolStripMenuItem.Image = My.Resources.Resources.Screenshot_2026_04_19_184135
        CANBridgeToolStripMenuItem.ImageTransparentColor = Color.White
        CANBridgeToolStripMenuItem.Name = "CANBridgeToolStripMenuItem"
        CANBridgeToolStripMenuItem.Size = New Size(308, 46)
        CANBridgeToolStripMenuItem.Text = "CAN Bridge"
        ' 
        ' InfoToolStripMenuItem
        ' 
        InfoToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {SoftwareVersionToolStripMenuItem, CheckForUpdatesToolStripMenuItem})
        InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        InfoToolStripMenuItem.Size = New Size(83, 41)
        InfoToolStripMenuItem.Text = "Info"
        ' 
        ' SoftwareVersionToolStripMenuItem
        ' 
        SoftwareVersionToolStripMenuItem.Name = "SoftwareVersionToolStripMenuItem"
        SoftwareVersionToolStripMenuItem.Size = New Size(359, 46)
        SoftwareVersionToolStripMenuItem.Text = "Software version"
        ' 
        ' CheckForUpdatesToolStripMenuItem
        ' 
        CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        CheckForUpdatesToolStripMenuItem.Size = New Size(359, 46)
        CheckForUpdatesToolStripMenuItem.Text = "Update software"
        ' 
        ' Button5
        ' 
        Button5.BackColor = Color.White
        Button5.BackgroundImage = My.Resources.Resources.Screenshot_2026_04_19_184053
        Button5.BackgroundImageLayout = ImageLayout.Zoom
        Button5.Location = New Point(434, 273)
        Button5.Name = "Button5"
        Button5.Size = New Size(200, 200)
        Button5.TabIndex = 6
        Button5.UseVisualStyleBackColor = False
        ' 
        ' Button6
        ' 
        Button6.BackColor = Color.White
        Button6.BackgroundImage = My.Resources.Resources.Screenshot_2026_04_19_184135
        Button6.BackgroundImageLayout = ImageLayout.Zoom
        Button6.Location = New Point(640, 273)
        Button6.Name = "Button6"
        Button6.Size = New Size(200, 200)
        Button6.TabIndex = 5
        Button6.UseVisualStyleBackColor = False
        ' 
        ' Button7
        ' 
        Button7.BackColor = Color.White
        Button7.BackgroundImage = My.Resources.Resources.Screenshot_2026_04_19_184040
        Button7.BackgroundImageLayout = ImageLayout.Zoom
        Button7.Location = New Point(228, 273)
        Button7.Name = "Button7"
        Button7.Size = New Size(200, 200)
        Button7.TabIndex = 7
        Button7.UseVisualStyleBackColor = False
        ' 
        ' Button8
        ' 
        Button8.BackColor = Color.White
        Button8.BackgroundImage = My.Resources.Resources.Screenshot_2026_04_19_184009
        Button8.BackgroundImageLayout = ImageLayout.Zoom
        Button8.Location = New Point(434, 67)
        Button8.Name = "Button8"
        Button8.Size = New Size(200, 200)
        Button8.TabIndex = 8
        Button8.UseVisualStyleBackColor = False
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.White
        ClientSize = New Size(860, 492)
        Controls.Add(Button8)
        Controls.Add(Button7)
        Controls.Add(Button5)
        Controls.Add(Button6)
        Controls.Add(Button4)
        Controls.Add(Button3)
        Controls.Add(Button2)
        Controls.Add(Button1)
        Controls.Add(MenuStrip1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MainMenuStrip = MenuStrip1
        MaximizeBox = False
        Name = "Form1"
        StartPosition = FormStartPosition.CenterScreen
        Text = "RENVOLIX DataStudio"
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ModulesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LoggerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChannelsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DownloadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SDCardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents SoftwareVersionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents AnalisysToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AIAnalystToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WiFiMonitorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CANBridgeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckForUpdatesToolStripMenuItem As ToolStripMenuItem


End Class
