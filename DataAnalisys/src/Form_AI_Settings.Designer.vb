<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_AI_Settings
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radOpenAI = New System.Windows.Forms.RadioButton()
        Me.radGemini = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtKeyOpenAI = New System.Windows.Forms.TextBox()
        Me.txtKeyGemini = New System.Windows.Forms.TextBox()
        Me.btnSalva = New System.Windows.Forms.Button()
        Me.btnAnnulla = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radOpenAI)
        Me.GroupBox1.Controls.Add(Me.radGemini)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(602, 156)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Provider AI"
        '
        'radOpenAI
        '
        Me.radOpenAI.AutoSize = True
        Me.radOpenAI.Location = New System.Drawing.Point(275, 73)
        Me.radOpenAI.Name = "radOpenAI"
        Me.radOpenAI.Size = New System.Drawing.Size(237, 36)
        Me.radOpenAI.TabIndex = 1
        Me.radOpenAI.TabStop = True
        Me.radOpenAI.Text = "OpenAI (ChatGPT)"
        Me.radOpenAI.UseVisualStyleBackColor = True
        '
        'radGemini
        '
        Me.radGemini.AutoSize = True
        Me.radGemini.Location = New System.Drawing.Point(28, 73)
        Me.radGemini.Name = "radGemini"
        Me.radGemini.Size = New System.Drawing.Size(205, 36)
        Me.radGemini.TabIndex = 0
        Me.radGemini.TabStop = True
        Me.radGemini.Text = "Google Gemini"
        Me.radGemini.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 221)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(259, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "API key Google Gemini"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 313)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(298, 32)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "API key Open AI (ChatGPT)"
        '
        'txtKeyOpenAI
        '
        Me.txtKeyOpenAI.Location = New System.Drawing.Point(12, 348)
        Me.txtKeyOpenAI.Name = "txtKeyOpenAI"
        Me.txtKeyOpenAI.Size = New System.Drawing.Size(602, 39)
        Me.txtKeyOpenAI.TabIndex = 3
        '
        'txtKeyGemini
        '
        Me.txtKeyGemini.Location = New System.Drawing.Point(12, 256)
        Me.txtKeyGemini.Name = "txtKeyGemini"
        Me.txtKeyGemini.Size = New System.Drawing.Size(602, 39)
        Me.txtKeyGemini.TabIndex = 4
        '
        'btnSalva
        '
        Me.btnSalva.Location = New System.Drawing.Point(464, 427)
        Me.btnSalva.Name = "btnSalva"
        Me.btnSalva.Size = New System.Drawing.Size(150, 56)
        Me.btnSalva.TabIndex = 5
        Me.btnSalva.Text = "Ok"
        Me.btnSalva.UseVisualStyleBackColor = True
        '
        'btnAnnulla
        '
        Me.btnAnnulla.Location = New System.Drawing.Point(308, 427)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(150, 56)
        Me.btnAnnulla.TabIndex = 6
        Me.btnAnnulla.Text = "Cancel"
        Me.btnAnnulla.UseVisualStyleBackColor = True
        '
        'Form_AI_Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 32.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(626, 508)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnSalva)
        Me.Controls.Add(Me.txtKeyGemini)
        Me.Controls.Add(Me.txtKeyOpenAI)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "Form_AI_Settings"
        Me.ShowIcon = False
        Me.Text = "AI Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents radOpenAI As RadioButton
    Friend WithEvents radGemini As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtKeyOpenAI As TextBox
    Friend WithEvents txtKeyGemini As TextBox
    Friend WithEvents btnSalva As Button
    Friend WithEvents btnAnnulla As Button
End Class
