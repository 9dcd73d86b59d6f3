<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelezioneDisco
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
        lvDischi = New ListView()
        btnOK = New Button()
        btnAnnulla = New Button()
        SuspendLayout()
        ' 
        ' lvDischi
        ' 
        lvDischi.FullRowSelect = True
        lvDischi.Location = New Point(41, 63)
        lvDischi.MultiSelect = False
        lvDischi.Name = "lvDischi"
        lvDischi.Size = New Size(716, 268)
        lvDischi.TabIndex = 0
        lvDischi.UseCompatibleStateImageBehavior = False
        lvDischi.View = View.Details
        ' 
        ' btnOK
        ' 
        btnOK.Location = New Point(607, 359)
        btnOK.Name = "btnOK"
        btnOK.Size = New Size(150, 46)
        btnOK.TabIndex = 1
        btnOK.Text = "Ok"
        btnOK.UseVisualStyleBackColor = True
        ' 
        ' btnAnnulla
        ' 
        btnAnnulla.Location = New Point(439, 359)
        btnAnnulla.Name = "btnAnnulla"
        btnAnnulla.Size = New Size(150, 46)
        btnAnnulla.TabIndex = 2
        btnAnnulla.Text = "Cancel"
        btnAnnulla.UseVisualStyleBackColor = True
        ' 
        ' FormSelezioneDisco
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(800, 438)
        Controls.Add(btnAnnulla)
        Controls.Add(btnOK)
        Controls.Add(lvDischi)
        MaximizeBox = False
        Name = "FormSelezioneDisco"
        ShowIcon = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "SELECT SD"
        ResumeLayout(False)
    End Sub

    Friend WithEvents lvDischi As ListView
    Friend WithEvents btnOK As Button
    Friend WithEvents btnAnnulla As Button
End Class
