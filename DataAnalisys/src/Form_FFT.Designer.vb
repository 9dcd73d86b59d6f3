<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_FFT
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
        GroupBox1 = New GroupBox()
        chkLogY = New CheckBox()
        cmbChannel = New ComboBox()
        cmbWindowing = New ComboBox()
        Label3 = New Label()
        cmbDataRange = New ComboBox()
        Label2 = New Label()
        Label1 = New Label()
        ButtonPlot = New Button()
        FormsPlotFFT = New ScottPlot.WinForms.FormsPlot()
        GroupBox1.SuspendLayout()
        SuspendLayout()
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox1.Controls.Add(chkLogY)
        GroupBox1.Controls.Add(cmbChannel)
        GroupBox1.Controls.Add(cmbWindowing)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(cmbDataRange)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Controls.Add(ButtonPlot)
        GroupBox1.Location = New Point(12, 882)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(1430, 152)
        GroupBox1.TabIndex = 12
        GroupBox1.TabStop = False
        GroupBox1.Text = "Preferences"
        ' 
        ' chkLogY
        ' 
        chkLogY.AutoSize = True
        chkLogY.Location = New Point(1023, 92)
        chkLogY.Name = "chkLogY"
        chkLogY.Size = New Size(170, 36)
        chkLogY.TabIndex = 10
        chkLogY.Text = "Y Axis in dB"
        chkLogY.UseVisualStyleBackColor = True
        ' 
        ' cmbChannel
        ' 
        cmbChannel.FormattingEnabled = True
        cmbChannel.Location = New Point(19, 92)
        cmbChannel.Name = "cmbChannel"
        cmbChannel.Size = New Size(272, 40)
        cmbChannel.TabIndex = 1
        ' 
        ' cmbWindowing
        ' 
        cmbWindowing.FormattingEnabled = True
        cmbWindowing.Items.AddRange(New Object() {"None (Rectangular)", "Hanning", "Hamming"})
        cmbWindowing.Location = New Point(319, 92)
        cmbWindowing.Name = "cmbWindowing"
        cmbWindowing.Size = New Size(302, 40)
        cmbWindowing.TabIndex = 2
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(647, 51)
        Label3.Name = "Label3"
        Label3.Size = New Size(155, 32)
        Label3.TabIndex = 8
        Label3.Text = "Time domain"
        ' 
        ' cmbDataRange
        ' 
        cmbDataRange.FormattingEnabled = True
        cmbDataRange.Items.AddRange(New Object() {"Entire dataset", "Only displayed window"})
        cmbDataRange.Location = New Point(647, 90)
        cmbDataRange.Name = "cmbDataRange"
        cmbDataRange.Size = New Size(346, 40)
        cmbDataRange.TabIndex = 3
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(319, 53)
        Label2.Name = "Label2"
        Label2.Size = New Size(135, 32)
        Label2.TabIndex = 7
        Label2.Text = "Windowing"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(19, 53)
        Label1.Name = "Label1"
        Label1.Size = New Size(102, 32)
        Label1.TabIndex = 6
        Label1.Text = "Channel"
        ' 
        ' ButtonPlot
        ' 
        ButtonPlot.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ButtonPlot.Location = New Point(1227, 51)
        ButtonPlot.Name = "ButtonPlot"
        ButtonPlot.Size = New Size(187, 79)
        ButtonPlot.TabIndex = 5
        ButtonPlot.Text = "REFRESH"
        ButtonPlot.UseVisualStyleBackColor = True
        ' 
        ' FormsPlotFFT
        ' 
        FormsPlotFFT.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        FormsPlotFFT.DisplayScale = 2F
        FormsPlotFFT.Location = New Point(12, 12)
        FormsPlotFFT.Name = "FormsPlotFFT"
        FormsPlotFFT.Size = New Size(1430, 847)
        FormsPlotFFT.TabIndex = 11
        ' 
        ' Form_FFT
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1454, 1046)
        Controls.Add(GroupBox1)
        Controls.Add(FormsPlotFFT)
        Name = "Form_FFT"
        ShowIcon = False
        Text = "FFT GRAPH"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chkLogY As CheckBox
    Friend WithEvents cmbChannel As ComboBox
    Friend WithEvents cmbWindowing As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbDataRange As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents ButtonPlot As Button
    Friend WithEvents FormsPlotFFT As ScottPlot.WinForms.FormsPlot
End Class
