' Tests the channel editor on the real channel file beside the program. The first test deletes
' that file and writes one virtual channel. Form1 then writes a fresh flat file when shown, and
' the editor is opened from Form1's menu, edited, saved with OK and reopened to check every edit
' came back. The second test saves a layout into the Layouts folder, changes a cell, opens the
' layout again and expects the change undone and the global file updated. Both tests share
' channelFile, and the first also owns virtualFile.
Imports System.Drawing
Imports System.Xml.Linq

''' <summary>
''' The channel editor (Form_channels) as Form1's Channels menu opens it, on channels_setting.xml and
''' virtualchannels.xml beside the program.
''' </summary>
Public Class ChannelsTests
    ''' <summary>
    ''' Both paths sit beside the program, where Form1 and the editor look for them, so these tests
    ''' replace whatever files are there.
    ''' </summary>
    Private ReadOnly channelFile As String = Path.Combine(Application.StartupPath, "channels_setting.xml")
    Private ReadOnly virtualFile As String = Path.Combine(Application.StartupPath, "virtualchannels.xml")

    <Fact>
    Public Sub Editor_ReadsForm1sFlatFile_SavesOnOk_AndReadsTheSavedFileBack()
        ' Without a channel file, Form1 has to create one on Show, and the assertion after Show
        ' checks that file's flat root element.
        If File.Exists(channelFile) Then File.Delete(channelFile)
        ' This gives DataGridView3 exactly one virtual channel, so the test can read and edit its
        ' row 0.
        File.WriteAllText(virtualFile, "<ArrayOfVirtualChannel><VirtualChannel><ID>@VCH1</ID><Name>Power</Name><Script>@ANALOG1 * @ANALOG2</Script></VirtualChannel></ArrayOfVirtualChannel>")
        Try
            Ui.Run(Sub()
                       ' An empty configuration path makes Form1 use the file beside the program
                       ' and not one saved in the settings.
                       DataAnalisys.My.MySettings.Default.file_channels_configuration = ""
                       Using main As New DataAnalisys.Form1()
                           main.Show()
                           Assert.Equal("ArrayOfDataGridViewRowData", XDocument.Load(channelFile).Root.Name.LocalName)
                           main.ChannelsToolStripMenuItem.PerformClick()
                           Dim editor = DataAnalisys.My.MyProject.Forms.Form_channels
                           ' 38 rows, one per logger channel; row 0 starts with the default light
                           ' blue, which must survive the save untouched while row 1 is changed.
                           Assert.Equal(38, editor.DataGridView1.Rows.Count)
                           Assert.Equal(Color.FromArgb(173, 216, 230).ToArgb(), editor.DataGridView1.Rows(0).Cells("Color_01").Style.BackColor.ToArgb())
                           Assert.Equal(4, editor.DataGridView2.Rows.Count)
                           Assert.Equal("Power", editor.DataGridView3.Rows(0).Cells("DataGridViewTextBoxColumn12").Value)
                           editor.DataGridView1.Rows(0).Cells("Label_01").Value = "Speed"
                           editor.DataGridView1.Rows(0).Cells("UM_01").Value = "km/h"
                           editor.DataGridView1.Rows(1).Cells("Color_01").Style.BackColor = Color.Red
                           editor.DataGridView3.Rows(0).Cells("DataGridViewTextBoxColumn13").Value = "kW"
                           ' Button1 is the OK that saves, and afterwards the root becomes
                           ' ChannelsConfiguration, so saving converts the flat file.
                           editor.Button1.PerformClick()
                       End Using
                   End Sub)
            Assert.Equal("ChannelsConfiguration", XDocument.Load(channelFile).Root.Name.LocalName)
            ' A fresh run of the default Form_channels instance has to read the edits back from
            ' the file, not from the grid that was just edited.
            Ui.Run(Sub()
                       Dim editor = DataAnalisys.My.MyProject.Forms.Form_channels
                       editor.Show()
                       Assert.Equal("Speed", editor.DataGridView1.Rows(0).Cells("Label_01").Value)
                       Assert.Equal("km/h", editor.DataGridView1.Rows(0).Cells("UM_01").Value)
                       Assert.Equal(Color.FromArgb(173, 216, 230).ToArgb(), editor.DataGridView1.Rows(0).Cells("Color_01").Style.BackColor.ToArgb())
                       Assert.Equal(Color.Red.ToArgb(), editor.DataGridView1.Rows(1).Cells("Color_01").Style.BackColor.ToArgb())
                       Assert.Equal("kW", editor.DataGridView3.Rows(0).Cells("DataGridViewTextBoxColumn13").Value)
                       editor.Close()
                   End Sub)
        Finally
            ' Only the virtual-channel file is removed; the converted channel file stays for later
            ' runs.
            File.Delete(virtualFile)
        End Try
    End Sub

    <Fact>
    Public Sub Layout_SavedInTheLayoutsFolder_OpensAgainAndBecomesGlobal()
        Dim layout = Path.Combine(Application.StartupPath, "Layouts", "race.xml")
        If File.Exists(layout) Then File.Delete(layout)
        Ui.Run(Sub()
                   Dim editor = DataAnalisys.My.MyProject.Forms.Form_channels
                   editor.Show()
                   editor.DataGridView2.Rows(0).Cells("DataGridViewTextBoxColumn2").Value = "Oil pressure"
                   ' The answer is queued before each click because the save and open dialogs take
                   ' their file from Ui.FileAnswers.
                   Ui.FileAnswers.Enqueue(layout)
                   editor.SaveLayoutToolStripMenuItem.PerformClick()
                   ' Overwriting the cell after saving means that only opening the layout can
                   ' bring "Oil pressure" back.
                   editor.DataGridView2.Rows(0).Cells("DataGridViewTextBoxColumn2").Value = "changed"
                   Ui.FileAnswers.Enqueue(layout)
                   editor.OpenLayoutToolStripMenuItem.PerformClick()
                   Assert.Equal("Oil pressure", editor.DataGridView2.Rows(0).Cells("DataGridViewTextBoxColumn2").Value)
                   editor.Close()
               End Sub)
        ' After the layout round trip, the text must also be in channels_setting.xml, so the
        ' layout is applied to the global file.
        Assert.Contains("Oil pressure", File.ReadAllText(channelFile))
    End Sub

End Class
