<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_Valori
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
        DataGridViewValori = New Windows.Forms.DataGridView()
        CType(DataGridViewValori, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' DataGridViewValori
        ' 
        DataGridViewValori.BackgroundColor = SystemColors.Control
        DataGridViewValori.ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewValori.Dock = DockStyle.Fill
        DataGridViewValori.Location = New Point(0, 0)
        DataGridViewValori.Name = "DataGridViewValori"
        DataGridViewValori.RowHeadersWidth = 82
        DataGridViewValori.Size = New Size(800, 450)
        DataGridViewValori.TabIndex = 0
        ' 
        ' Form_Valori
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(800, 450)
        Controls.Add(DataGridViewValori)
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        MaximizeBox = False
        Name = "Form_Valori"
        ShowIcon = False
        Text = "Channels"
        CType(DataGridViewValori, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents DataGridViewValori As DataGridView
End Class
