<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_XYGraph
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
        FormsPlotXY = New ScottPlot.WinForms.FormsPlot()
        cmbChannelX = New ComboBox()
        cmbChannelY = New ComboBox()
        cmbDataRange = New ComboBox()
        numPointSize = New NumericUpDown()
        ButtonPlot = New Button()
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        Label4 = New Label()
        GroupBox1 = New GroupBox()
        CType(numPointSize, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        SuspendLayout()
        ' 
        ' FormsPlotXY
        ' 
        FormsPlotXY.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        FormsPlotXY.DisplayScale = 2F
        FormsPlotXY.Location = New Point(12, 12)
        FormsPlotXY.Name = "FormsPlotXY"
        FormsPlotXY.Size = New Size(1328, 821)
        FormsPlotXY.TabIndex = 0
        ' 
        ' cmbChannelX
        ' 
        cmbChannelX.FormattingEnabled = True
        cmbChannelX.Location = New Point(19, 92)
        cmbChannelX.Name = "cmbChannelX"
        cmbChannelX.Size = New Size(252, 40)
        cmbChannelX.TabIndex = 1
        ' 
        ' cmbChannelY
        ' 
        cmbChannelY.FormattingEnabled = True
        cmbChannelY.Location = New Point(292, 92)
        cmbChannelY.Name = "cmbChannelY"
        cmbChannelY.Size = New Size(252, 40)
        cmbChannelY.TabIndex = 2
        ' 
        ' cmbDataRange
        ' 
        cmbDataRange.FormattingEnabled = True
        cmbDataRange.Items.AddRange(New Object() {"Entire dataset", "Only displayed window"})
        cmbDataRange.Location = New Point(732, 92)
        cmbDataRange.Name = "cmbDataRange"
        cmbDataRange.Size = New Size(346, 40)
        cmbDataRange.TabIndex = 3
        ' 
        ' numPointSize
        ' 
        numPointSize.Location = New Point(568, 93)
        numPointSize.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        numPointSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        numPointSize.Name = "numPointSize"
        numPointSize.Size = New Size(140, 39)
        numPointSize.TabIndex = 4
        numPointSize.Value = New Decimal(New Integer() {3, 0, 0, 0})
        ' 
        ' ButtonPlot
        ' 
        ButtonPlot.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ButtonPlot.Location = New Point(1135, 53)
        ButtonPlot.Name = "ButtonPlot"
        ButtonPlot.Size = New Size(187, 79)
        ButtonPlot.TabIndex = 5
        ButtonPlot.Text = "REFRESH"
        ButtonPlot.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(19, 53)
        Label1.Name = "Label1"
        Label1.Size = New Size(98, 32)
        Label1.TabIndex = 6
        Label1.Text = "X - axes"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(292, 53)
        Label2.Name = "Label2"
        Label2.Size = New Size(97, 32)
        Label2.TabIndex = 7
        Label2.Text = "Y - axes"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(732, 53)
        Label3.Name = "Label3"
        Label3.Size = New Size(155, 32)
        Label3.TabIndex = 8
        Label3.Text = "Time domain"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(568, 53)
        Label4.Name = "Label4"
        Label4.Size = New Size(106, 32)
        Label4.TabIndex = 9
        Label4.Text = "Circle PX"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox1.Controls.Add(cmbChannelX)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Controls.Add(cmbChannelY)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(cmbDataRange)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(numPointSize)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Controls.Add(ButtonPlot)
        GroupBox1.Location = New Point(12, 858)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(1328, 152)
        GroupBox1.TabIndex = 10
        GroupBox1.TabStop = False
        GroupBox1.Text = "Preferences"
        ' 
        ' Form_XYGraph
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1352, 1024)
        Controls.Add(GroupBox1)
        Controls.Add(FormsPlotXY)
        MinimumSize = New Size(1378, 1095)
        Name = "Form_XYGraph"
        ShowIcon = False
        Text = "XY GRAPH"
        CType(numPointSize, ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents FormsPlotXY As ScottPlot.WinForms.FormsPlot
    Friend WithEvents cmbChannelX As ComboBox
    Friend WithEvents cmbChannelY As ComboBox
    Friend WithEvents cmbDataRange As ComboBox
    Friend WithEvents numPointSize As NumericUpDown
    Friend WithEvents ButtonPlot As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox1 As GroupBox
End Class
