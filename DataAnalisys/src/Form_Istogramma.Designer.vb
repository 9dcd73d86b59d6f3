<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_Istogramma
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbChannel = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbDataRange = New System.Windows.Forms.ComboBox()
        Me.numBins = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonPlot = New System.Windows.Forms.Button()
        Me.FormsPlotHist = New ScottPlot.WinForms.FormsPlot()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numBins, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cmbChannel)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbDataRange)
        Me.GroupBox1.Controls.Add(Me.numBins)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ButtonPlot)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 846)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1358, 152)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Preferences"
        '
        'cmbChannel
        '
        Me.cmbChannel.FormattingEnabled = True
        Me.cmbChannel.Location = New System.Drawing.Point(19, 92)
        Me.cmbChannel.Name = "cmbChannel"
        Me.cmbChannel.Size = New System.Drawing.Size(252, 40)
        Me.cmbChannel.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(298, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 32)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "BINS"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(462, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 32)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Time domain"
        '
        'cmbDataRange
        '
        Me.cmbDataRange.FormattingEnabled = True
        Me.cmbDataRange.Items.AddRange(New Object() {"Entire dataset", "Only displayed window"})
        Me.cmbDataRange.Location = New System.Drawing.Point(462, 91)
        Me.cmbDataRange.Name = "cmbDataRange"
        Me.cmbDataRange.Size = New System.Drawing.Size(346, 40)
        Me.cmbDataRange.TabIndex = 3
        '
        'numBins
        '
        Me.numBins.Location = New System.Drawing.Point(298, 92)
        Me.numBins.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numBins.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numBins.Name = "numBins"
        Me.numBins.Size = New System.Drawing.Size(140, 39)
        Me.numBins.TabIndex = 4
        Me.numBins.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 32)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "X - AXES"
        '
        'ButtonPlot
        '
        Me.ButtonPlot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonPlot.Location = New System.Drawing.Point(1135, 53)
        Me.ButtonPlot.Name = "ButtonPlot"
        Me.ButtonPlot.Size = New System.Drawing.Size(187, 79)
        Me.ButtonPlot.TabIndex = 5
        Me.ButtonPlot.Text = "REFRESH"
        Me.ButtonPlot.UseVisualStyleBackColor = True
        '
        'FormsPlotHist
        '
        Me.FormsPlotHist.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormsPlotHist.DisplayScale = 2.0!
        Me.FormsPlotHist.Location = New System.Drawing.Point(12, 12)
        Me.FormsPlotHist.Name = "FormsPlotHist"
        Me.FormsPlotHist.Size = New System.Drawing.Size(1358, 807)
        Me.FormsPlotHist.TabIndex = 11
        '
        'Form_Istogramma
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 32.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1382, 1010)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FormsPlotHist)
        Me.Name = "Form_Istogramma"
        Me.ShowIcon = False
        Me.Text = "HISTOGRAM GRAPH"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numBins, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cmbChannel As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbDataRange As ComboBox
    Friend WithEvents numBins As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents ButtonPlot As Button
    Friend WithEvents FormsPlotHist As ScottPlot.WinForms.FormsPlot
End Class
