Partial Class Form_graphs
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripButton16 As ToolStripButton
    Friend WithEvents ToolStripButton14 As ToolStripButton
    Friend WithEvents ToolStripButton17 As ToolStripButton
    Friend WithEvents OpenDataset1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveLayoutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents XYGraphToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IstogramToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MaxminTableToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GaugeChartToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ConnectDatasetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DisconnectDatasetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Channel As DataGridViewTextBoxColumn
    Friend WithEvents Value As DataGridViewTextBoxColumn
    Friend WithEvents Unit As DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents ToolStripComboBox1 As ToolStripComboBox
    Friend WithEvents FormsPlot1 As ScottPlot.WinForms.FormsPlot
    Friend WithEvents ToolStripButton18 As ToolStripButton
    Friend WithEvents ZoomMaxToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButton19 As ToolStripButton
    Friend WithEvents ToolStripButton20 As ToolStripButton
    Friend WithEvents SettingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SearchLapsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents VirtualChannelsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RunVirtualChannelsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButton21 As ToolStripButton
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents OpenDatasetBToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseDatasetBToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblStato As ToolStripStatusLabel
    Friend WithEvents pbProgresso As ToolStripProgressBar
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
End Class
