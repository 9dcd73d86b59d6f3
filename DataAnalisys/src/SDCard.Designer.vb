<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SDCard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        btnSelezionaSD = New Button()
        btnLeggiSettore = New Button()
        btnScriviSettore = New Button()
        txtPercorsoSD = New TextBox()
        nudNumeroSettore = New NumericUpDown()
        txtDatiVisualizzati = New TextBox()
        Label1 = New Label()
        CType(nudNumeroSettore, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' btnSelezionaSD
        ' 
        btnSelezionaSD.Location = New Point(12, 67)
        btnSelezionaSD.Name = "btnSelezionaSD"
        btnSelezionaSD.Size = New Size(302, 46)
        btnSelezionaSD.TabIndex = 0
        btnSelezionaSD.Text = "Select SD Card"
        btnSelezionaSD.UseVisualStyleBackColor = True
        ' 
        ' btnLeggiSettore
        ' 
        btnLeggiSettore.Location = New Point(468, 162)
        btnLeggiSettore.Name = "btnLeggiSettore"
        btnLeggiSettore.Size = New Size(302, 46)
        btnLeggiSettore.TabIndex = 1
        btnLeggiSettore.Text = "Read Sector"
        btnLeggiSettore.UseVisualStyleBackColor = True
        ' 
        ' btnScriviSettore
        ' 
        btnScriviSettore.Location = New Point(830, 162)
        btnScriviSettore.Name = "btnScriviSettore"
        btnScriviSettore.Size = New Size(302, 46)
        btnScriviSettore.TabIndex = 2
        btnScriviSettore.Text = "Write sector"
        btnScriviSettore.UseVisualStyleBackColor = True
        ' 
        ' txtPercorsoSD
        ' 
        txtPercorsoSD.Location = New Point(376, 71)
        txtPercorsoSD.Name = "txtPercorsoSD"
        txtPercorsoSD.ReadOnly = True
        txtPercorsoSD.Size = New Size(808, 39)
        txtPercorsoSD.TabIndex = 3
        ' 
        ' nudNumeroSettore
        ' 
        nudNumeroSettore.Location = New Point(162, 167)
        nudNumeroSettore.Name = "nudNumeroSettore"
        nudNumeroSettore.Size = New Size(240, 39)
        nudNumeroSettore.TabIndex = 4
        ' 
        ' txtDatiVisualizzati
        ' 
        txtDatiVisualizzati.Location = New Point(12, 255)
        txtDatiVisualizzati.Multiline = True
        txtDatiVisualizzati.Name = "txtDatiVisualizzati"
        txtDatiVisualizzati.ScrollBars = ScrollBars.Vertical
        txtDatiVisualizzati.Size = New Size(1570, 611)
        txtDatiVisualizzati.TabIndex = 5
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(12, 169)
        Label1.Name = "Label1"
        Label1.Size = New Size(119, 32)
        Label1.TabIndex = 6
        Label1.Text = "Sector Nr."
        ' 
        ' SDCard
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        ClientSize = New Size(1594, 878)
        Controls.Add(Label1)
        Controls.Add(txtDatiVisualizzati)
        Controls.Add(nudNumeroSettore)
        Controls.Add(txtPercorsoSD)
        Controls.Add(btnScriviSettore)
        Controls.Add(btnLeggiSettore)
        Controls.Add(btnSelezionaSD)
        MaximizeBox = False
        Name = "SDCard"
        StartPosition = FormStartPosition.CenterScreen
        Text = "SDCard"
        CType(nudNumeroSettore, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents btnSelezionaSD As Button
    Friend WithEvents btnLeggiSettore As Button
    Friend WithEvents btnScriviSettore As Button
    Friend WithEvents txtPercorsoSD As TextBox
    Friend WithEvents nudNumeroSettore As NumericUpDown
    Friend WithEvents txtDatiVisualizzati As TextBox
    Friend WithEvents Label1 As Label
End Class
