<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_virtualchannels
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
        SplitContainer1 = New SplitContainer()
        btn_delete = New Button()
        btn_add = New Button()
        lst_VirtualChannels = New ListBox()
        btn_check = New Button()
        btn_save = New Button()
        Label1 = New Label()
        txt_nomecanale = New TextBox()
        txt_formula = New TextBox()
        lbl_VCH_ID = New Label()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        SuspendLayout()
        ' 
        ' SplitContainer1
        ' 
        SplitContainer1.Dock = DockStyle.Fill
        SplitContainer1.Location = New Point(0, 0)
        SplitContainer1.Name = "SplitContainer1"
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(btn_delete)
        SplitContainer1.Panel1.Controls.Add(btn_add)
        SplitContainer1.Panel1.Controls.Add(lst_VirtualChannels)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(btn_check)
        SplitContainer1.Panel2.Controls.Add(btn_save)
        SplitContainer1.Panel2.Controls.Add(Label1)
        SplitContainer1.Panel2.Controls.Add(txt_nomecanale)
        SplitContainer1.Panel2.Controls.Add(txt_formula)
        SplitContainer1.Panel2.Controls.Add(lbl_VCH_ID)
        SplitContainer1.Size = New Size(1678, 944)
        SplitContainer1.SplitterDistance = 559
        SplitContainer1.TabIndex = 0
        ' 
        ' btn_delete
        ' 
        btn_delete.Location = New Point(213, 884)
        btn_delete.Name = "btn_delete"
        btn_delete.Size = New Size(150, 46)
        btn_delete.TabIndex = 2
        btn_delete.Text = "DELETE"
        btn_delete.UseVisualStyleBackColor = True
        ' 
        ' btn_add
        ' 
        btn_add.Location = New Point(369, 884)
        btn_add.Name = "btn_add"
        btn_add.Size = New Size(150, 46)
        btn_add.TabIndex = 1
        btn_add.Text = "ADD"
        btn_add.UseVisualStyleBackColor = True
        ' 
        ' lst_VirtualChannels
        ' 
        lst_VirtualChannels.FormattingEnabled = True
        lst_VirtualChannels.Location = New Point(12, 74)
        lst_VirtualChannels.Name = "lst_VirtualChannels"
        lst_VirtualChannels.Size = New Size(507, 804)
        lst_VirtualChannels.TabIndex = 1
        ' 
        ' btn_check
        ' 
        btn_check.Location = New Point(797, 884)
        btn_check.Name = "btn_check"
        btn_check.Size = New Size(150, 46)
        btn_check.TabIndex = 5
        btn_check.Text = "CHECK"
        btn_check.UseVisualStyleBackColor = True
        ' 
        ' btn_save
        ' 
        btn_save.Location = New Point(953, 884)
        btn_save.Name = "btn_save"
        btn_save.Size = New Size(150, 46)
        btn_save.TabIndex = 4
        btn_save.Text = "SAVE"
        btn_save.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(3, 132)
        Label1.Name = "Label1"
        Label1.Size = New Size(106, 32)
        Label1.TabIndex = 3
        Label1.Text = "Formula:"
        ' 
        ' txt_nomecanale
        ' 
        txt_nomecanale.Location = New Point(3, 74)
        txt_nomecanale.Name = "txt_nomecanale"
        txt_nomecanale.Size = New Size(1100, 39)
        txt_nomecanale.TabIndex = 2
        ' 
        ' txt_formula
        ' 
        txt_formula.Location = New Point(3, 167)
        txt_formula.Multiline = True
        txt_formula.Name = "txt_formula"
        txt_formula.Size = New Size(1100, 711)
        txt_formula.TabIndex = 1
        ' 
        ' lbl_VCH_ID
        ' 
        lbl_VCH_ID.AutoSize = True
        lbl_VCH_ID.Location = New Point(3, 39)
        lbl_VCH_ID.Name = "lbl_VCH_ID"
        lbl_VCH_ID.Size = New Size(37, 32)
        lbl_VCH_ID.TabIndex = 0
        lbl_VCH_ID.Text = "ID"
        ' 
        ' Form_virtualchannels
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1678, 944)
        Controls.Add(SplitContainer1)
        MaximizeBox = False
        Name = "Form_virtualchannels"
        Text = "Virtual channels editor"
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        SplitContainer1.Panel2.PerformLayout()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents lst_VirtualChannels As ListBox
    Friend WithEvents lbl_VCH_ID As Label
    Friend WithEvents btn_delete As Button
    Friend WithEvents btn_add As Button
    Friend WithEvents btn_check As Button
    Friend WithEvents btn_save As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_nomecanale As TextBox
    Friend WithEvents txt_formula As TextBox
End Class
