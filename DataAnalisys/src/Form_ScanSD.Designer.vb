<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ScanSD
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
        Label1 = New Label()
        NumericUpDown1 = New NumericUpDown()
        Button1 = New Button()
        DataGridView1 = New DataGridView()
        Column1 = New DataGridViewTextBoxColumn()
        Column2 = New DataGridViewTextBoxColumn()
        Column3 = New DataGridViewTextBoxColumn()
        Column4 = New DataGridViewTextBoxColumn()
        Column5 = New DataGridViewTextBoxColumn()
        Column6 = New DataGridViewTextBoxColumn()
        Column7 = New DataGridViewTextBoxColumn()
        Column8 = New DataGridViewTextBoxColumn()
        Label4 = New Label()
        RadioButton1 = New RadioButton()
        RadioButton2 = New RadioButton()
        NumericUpDown2 = New NumericUpDown()
        Button2 = New Button()
        Label2 = New Label()
        RadioButton3 = New RadioButton()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView1, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(12, 141)
        Label1.Name = "Label1"
        Label1.Size = New Size(119, 32)
        Label1.TabIndex = 0
        Label1.Text = "Sector Nr."
        ' 
        ' NumericUpDown1
        ' 
        NumericUpDown1.Location = New Point(167, 139)
        NumericUpDown1.Maximum = New Decimal(New Integer() {4999999, 0, 0, 0})
        NumericUpDown1.Name = "NumericUpDown1"
        NumericUpDown1.Size = New Size(138, 39)
        NumericUpDown1.TabIndex = 1
        NumericUpDown1.Value = New Decimal(New Integer() {1300, 0, 0, 0})
        ' 
        ' Button1
        ' 
        Button1.Location = New Point(341, 131)
        Button1.Name = "Button1"
        Button1.Size = New Size(156, 53)
        Button1.TabIndex = 2
        Button1.Text = "Scan"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' DataGridView1
        ' 
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.AllowUserToResizeRows = False
        DataGridView1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView1.Columns.AddRange(New DataGridViewColumn() {Column1, Column2, Column3, Column4, Column5, Column6, Column7, Column8})
        DataGridView1.Location = New Point(12, 199)
        DataGridView1.Name = "DataGridView1"
        DataGridView1.RowHeadersWidth = 82
        DataGridView1.ScrollBars = ScrollBars.Vertical
        DataGridView1.Size = New Size(1104, 1081)
        DataGridView1.TabIndex = 3
        ' 
        ' Column1
        ' 
        Column1.HeaderText = "01"
        Column1.MinimumWidth = 10
        Column1.Name = "Column1"
        ' 
        ' Column2
        ' 
        Column2.HeaderText = "02"
        Column2.MinimumWidth = 10
        Column2.Name = "Column2"
        ' 
        ' Column3
        ' 
        Column3.HeaderText = "03"
        Column3.MinimumWidth = 10
        Column3.Name = "Column3"
        ' 
        ' Column4
        ' 
        Column4.HeaderText = "04"
        Column4.MinimumWidth = 10
        Column4.Name = "Column4"
        ' 
        ' Column5
        ' 
        Column5.HeaderText = "05"
        Column5.MinimumWidth = 10
        Column5.Name = "Column5"
        ' 
        ' Column6
        ' 
        Column6.HeaderText = "06"
        Column6.MinimumWidth = 10
        Column6.Name = "Column6"
        ' 
        ' Column7
        ' 
        Column7.HeaderText = "07"
        Column7.MinimumWidth = 10
        Column7.Name = "Column7"
        ' 
        ' Column8
        ' 
        Column8.HeaderText = "08"
        Column8.MinimumWidth = 10
        Column8.Name = "Column8"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(525, 141)
        Label4.Name = "Label4"
        Label4.Size = New Size(173, 32)
        Label4.TabIndex = 4
        Label4.Text = "Not connected"
        ' 
        ' RadioButton1
        ' 
        RadioButton1.AutoSize = True
        RadioButton1.Location = New Point(745, 139)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Size = New Size(100, 36)
        RadioButton1.TabIndex = 5
        RadioButton1.Text = "ASCII"
        RadioButton1.UseVisualStyleBackColor = True
        ' 
        ' RadioButton2
        ' 
        RadioButton2.AutoSize = True
        RadioButton2.Location = New Point(877, 139)
        RadioButton2.Name = "RadioButton2"
        RadioButton2.Size = New Size(89, 36)
        RadioButton2.TabIndex = 6
        RadioButton2.Text = "DEC"
        RadioButton2.UseVisualStyleBackColor = True
        ' 
        ' NumericUpDown2
        ' 
        NumericUpDown2.Location = New Point(167, 65)
        NumericUpDown2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        NumericUpDown2.Name = "NumericUpDown2"
        NumericUpDown2.Size = New Size(138, 39)
        NumericUpDown2.TabIndex = 7
        NumericUpDown2.Value = New Decimal(New Integer() {255, 0, 0, 0})
        ' 
        ' Button2
        ' 
        Button2.Location = New Point(341, 57)
        Button2.Name = "Button2"
        Button2.Size = New Size(156, 53)
        Button2.TabIndex = 8
        Button2.Text = "Send"
        Button2.UseVisualStyleBackColor = True
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(12, 67)
        Label2.Name = "Label2"
        Label2.Size = New Size(66, 32)
        Label2.TabIndex = 9
        Label2.Text = "Byte:"
        ' 
        ' RadioButton3
        ' 
        RadioButton3.AutoSize = True
        RadioButton3.Checked = True
        RadioButton3.Location = New Point(999, 139)
        RadioButton3.Name = "RadioButton3"
        RadioButton3.Size = New Size(88, 36)
        RadioButton3.TabIndex = 10
        RadioButton3.Text = "HEX"
        RadioButton3.UseVisualStyleBackColor = True
        ' 
        ' Form_ScanSD
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1128, 1292)
        Controls.Add(RadioButton3)
        Controls.Add(Label2)
        Controls.Add(Button2)
        Controls.Add(NumericUpDown2)
        Controls.Add(RadioButton2)
        Controls.Add(RadioButton1)
        Controls.Add(Label4)
        Controls.Add(DataGridView1)
        Controls.Add(Button1)
        Controls.Add(NumericUpDown1)
        Controls.Add(Label1)
        Name = "Form_ScanSD"
        Text = "Form_ScanSD"
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).EndInit()
        CType(DataGridView1, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents Button1 As Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Label4 As Label
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents Button2 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents RadioButton3 As RadioButton
End Class
