<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_gpssetting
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
        Button1 = New Button()
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        NumericUpDown1 = New NumericUpDown()
        NumericUpDown2 = New NumericUpDown()
        NumericUpDown3 = New NumericUpDown()
        GroupBox1 = New GroupBox()
        NumericUpDown8 = New NumericUpDown()
        Label10 = New Label()
        NumericUpDown4 = New NumericUpDown()
        Label6 = New Label()
        GroupBox2 = New GroupBox()
        btn_colorB = New Button()
        btn_colorA = New Button()
        Label4 = New Label()
        Label5 = New Label()
        GroupBox3 = New GroupBox()
        NumericUpDown6 = New NumericUpDown()
        Label8 = New Label()
        NumericUpDown5 = New NumericUpDown()
        Label7 = New Label()
        GroupBox4 = New GroupBox()
        NumericUpDown7 = New NumericUpDown()
        Label9 = New Label()
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown3, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        CType(NumericUpDown8, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown4, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox2.SuspendLayout()
        GroupBox3.SuspendLayout()
        CType(NumericUpDown6, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown5, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox4.SuspendLayout()
        CType(NumericUpDown7, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Button1
        ' 
        Button1.BackgroundImage = My.Resources.Resources._3917749
        Button1.BackgroundImageLayout = ImageLayout.Zoom
        Button1.Location = New Point(1282, 649)
        Button1.Name = "Button1"
        Button1.Size = New Size(70, 70)
        Button1.TabIndex = 0
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(30, 66)
        Label1.Name = "Label1"
        Label1.Size = New Size(208, 32)
        Label1.TabIndex = 1
        Label1.Text = "Latitude trigger (°)"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(30, 130)
        Label2.Name = "Label2"
        Label2.Size = New Size(230, 32)
        Label2.TabIndex = 2
        Label2.Text = "Longitude trigger (°)"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(30, 194)
        Label3.Name = "Label3"
        Label3.Size = New Size(188, 32)
        Label3.TabIndex = 3
        Label3.Text = "Lap distance (m)"
        ' 
        ' NumericUpDown1
        ' 
        NumericUpDown1.DecimalPlaces = 7
        NumericUpDown1.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        NumericUpDown1.Location = New Point(369, 64)
        NumericUpDown1.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        NumericUpDown1.Minimum = New Decimal(New Integer() {90, 0, 0, -2147483648})
        NumericUpDown1.Name = "NumericUpDown1"
        NumericUpDown1.Size = New Size(240, 39)
        NumericUpDown1.TabIndex = 4
        ' 
        ' NumericUpDown2
        ' 
        NumericUpDown2.DecimalPlaces = 7
        NumericUpDown2.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        NumericUpDown2.Location = New Point(369, 128)
        NumericUpDown2.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        NumericUpDown2.Minimum = New Decimal(New Integer() {180, 0, 0, -2147483648})
        NumericUpDown2.Name = "NumericUpDown2"
        NumericUpDown2.Size = New Size(240, 39)
        NumericUpDown2.TabIndex = 5
        ' 
        ' NumericUpDown3
        ' 
        NumericUpDown3.Location = New Point(369, 192)
        NumericUpDown3.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        NumericUpDown3.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        NumericUpDown3.Name = "NumericUpDown3"
        NumericUpDown3.Size = New Size(240, 39)
        NumericUpDown3.TabIndex = 6
        NumericUpDown3.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(NumericUpDown8)
        GroupBox1.Controls.Add(Label10)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Controls.Add(NumericUpDown3)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(NumericUpDown2)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(NumericUpDown1)
        GroupBox1.Location = New Point(12, 41)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(654, 326)
        GroupBox1.TabIndex = 7
        GroupBox1.TabStop = False
        GroupBox1.Text = "GPS TRIGGER"
        ' 
        ' NumericUpDown8
        ' 
        NumericUpDown8.Location = New Point(369, 256)
        NumericUpDown8.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        NumericUpDown8.Name = "NumericUpDown8"
        NumericUpDown8.Size = New Size(240, 39)
        NumericUpDown8.TabIndex = 8
        NumericUpDown8.Value = New Decimal(New Integer() {25, 0, 0, 0})
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Location = New Point(30, 258)
        Label10.Name = "Label10"
        Label10.Size = New Size(201, 32)
        Label10.TabIndex = 7
        Label10.Text = "Trigger radius (m)"
        ' 
        ' NumericUpDown4
        ' 
        NumericUpDown4.Location = New Point(369, 59)
        NumericUpDown4.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        NumericUpDown4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        NumericUpDown4.Name = "NumericUpDown4"
        NumericUpDown4.Size = New Size(240, 39)
        NumericUpDown4.TabIndex = 8
        NumericUpDown4.Value = New Decimal(New Integer() {10, 0, 0, 0})
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(30, 66)
        Label6.Name = "Label6"
        Label6.Size = New Size(278, 32)
        Label6.TabIndex = 7
        Label6.Text = "Coherence distance (km)"
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(btn_colorB)
        GroupBox2.Controls.Add(btn_colorA)
        GroupBox2.Controls.Add(Label4)
        GroupBox2.Controls.Add(Label5)
        GroupBox2.Location = New Point(12, 389)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(654, 216)
        GroupBox2.TabIndex = 8
        GroupBox2.TabStop = False
        GroupBox2.Text = "DATASET"
        ' 
        ' btn_colorB
        ' 
        btn_colorB.Location = New Point(510, 116)
        btn_colorB.Name = "btn_colorB"
        btn_colorB.Size = New Size(40, 40)
        btn_colorB.TabIndex = 6
        btn_colorB.UseVisualStyleBackColor = True
        ' 
        ' btn_colorA
        ' 
        btn_colorA.Location = New Point(510, 52)
        btn_colorA.Name = "btn_colorA"
        btn_colorA.Size = New Size(40, 40)
        btn_colorA.TabIndex = 5
        btn_colorA.UseVisualStyleBackColor = True
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(30, 60)
        Label4.Name = "Label4"
        Label4.Size = New Size(194, 32)
        Label4.TabIndex = 3
        Label4.Text = "Color Dataset [A]"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(30, 124)
        Label5.Name = "Label5"
        Label5.Size = New Size(193, 32)
        Label5.TabIndex = 4
        Label5.Text = "Color Dataset [B]"
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(NumericUpDown6)
        GroupBox3.Controls.Add(Label8)
        GroupBox3.Controls.Add(NumericUpDown5)
        GroupBox3.Controls.Add(Label7)
        GroupBox3.Controls.Add(NumericUpDown4)
        GroupBox3.Controls.Add(Label6)
        GroupBox3.Location = New Point(698, 41)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New Size(654, 326)
        GroupBox3.TabIndex = 9
        GroupBox3.TabStop = False
        GroupBox3.Text = "GPS COHERENCE"
        ' 
        ' NumericUpDown6
        ' 
        NumericUpDown6.Location = New Point(369, 199)
        NumericUpDown6.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        NumericUpDown6.Name = "NumericUpDown6"
        NumericUpDown6.Size = New Size(240, 39)
        NumericUpDown6.TabIndex = 12
        NumericUpDown6.Value = New Decimal(New Integer() {15, 0, 0, 0})
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(30, 206)
        Label8.Name = "Label8"
        Label8.Size = New Size(308, 32)
        Label8.TabIndex = 11
        Label8.Text = "Max acceleration (m/sec^2)"
        ' 
        ' NumericUpDown5
        ' 
        NumericUpDown5.Location = New Point(369, 127)
        NumericUpDown5.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        NumericUpDown5.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        NumericUpDown5.Name = "NumericUpDown5"
        NumericUpDown5.Size = New Size(240, 39)
        NumericUpDown5.TabIndex = 10
        NumericUpDown5.Value = New Decimal(New Integer() {50, 0, 0, 0})
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(30, 134)
        Label7.Name = "Label7"
        Label7.Size = New Size(280, 32)
        Label7.TabIndex = 9
        Label7.Text = "Coherence sequence (m)"
        ' 
        ' GroupBox4
        ' 
        GroupBox4.Controls.Add(NumericUpDown7)
        GroupBox4.Controls.Add(Label9)
        GroupBox4.Location = New Point(698, 389)
        GroupBox4.Name = "GroupBox4"
        GroupBox4.Size = New Size(654, 216)
        GroupBox4.TabIndex = 10
        GroupBox4.TabStop = False
        GroupBox4.Text = "GPS MAP"
        ' 
        ' NumericUpDown7
        ' 
        NumericUpDown7.Location = New Point(405, 65)
        NumericUpDown7.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        NumericUpDown7.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        NumericUpDown7.Name = "NumericUpDown7"
        NumericUpDown7.Size = New Size(145, 39)
        NumericUpDown7.TabIndex = 14
        NumericUpDown7.Value = New Decimal(New Integer() {5, 0, 0, 0})
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Location = New Point(30, 72)
        Label9.Name = "Label9"
        Label9.Size = New Size(124, 32)
        Label9.TabIndex = 13
        Label9.Text = "Width (px)"
        ' 
        ' Form_gpssetting
        ' 
        AutoScaleDimensions = New SizeF(13F, 32F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1370, 740)
        Controls.Add(GroupBox4)
        Controls.Add(GroupBox3)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox1)
        Controls.Add(Button1)
        MaximizeBox = False
        Name = "Form_gpssetting"
        ShowIcon = False
        Text = "Setting"
        CType(NumericUpDown1, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown2, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown3, ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(NumericUpDown8, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown4, ComponentModel.ISupportInitialize).EndInit()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        CType(NumericUpDown6, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown5, ComponentModel.ISupportInitialize).EndInit()
        GroupBox4.ResumeLayout(False)
        GroupBox4.PerformLayout()
        CType(NumericUpDown7, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents NumericUpDown3 As NumericUpDown
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents btn_colorA As Button
    Friend WithEvents btn_colorB As Button
    Friend WithEvents NumericUpDown4 As NumericUpDown
    Friend WithEvents Label6 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents NumericUpDown5 As NumericUpDown
    Friend WithEvents Label7 As Label
    Friend WithEvents NumericUpDown6 As NumericUpDown
    Friend WithEvents Label8 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents NumericUpDown7 As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents NumericUpDown8 As NumericUpDown
    Friend WithEvents Label10 As Label
End Class
