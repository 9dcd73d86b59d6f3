' Tests virtual channels in two ways. WriteChannels serializes scripts to virtualchannels.xml, and
' Form_graphs.CalcolaCanaliVirtualiAsync then evaluates them on a 39-row sample array. The editor
' tests drive Form_virtualchannels through its buttons and read back the list or the saved XML.
' The calculation test puts back Global_vData_A afterwards, because the default Form_graphs
' instance is shared with other tests.
Imports DataAnalisys

''' <summary>Virtual channels: computed by Form_graphs on a dataset, and the editor Form_virtualchannels.</summary>
Public Class VirtualChannelsTests

    Private ReadOnly xmlFile As String = Path.Combine(Application.StartupPath, "virtualchannels.xml")

    Private Sub WriteChannels(ParamArray scripts As String())
        Dim list As New List(Of VirtualChannel)
        For n As Integer = 0 To scripts.Length - 1
            list.Add(New VirtualChannel("@VCH" & (n + 1), "v" & (n + 1)) With {.Script = scripts(n)})
        Next
        Using writer As New StreamWriter(xmlFile)
            Dim serializer As New Xml.Serialization.XmlSerializer(GetType(List(Of VirtualChannel)))
            serializer.Serialize(writer, list)
        End Using
    End Sub

    <Fact>
    Public Sub CalcolaCanaliVirtuali_SumDerivativeAndFilter_LandInGlobalVDataA()
        ' ANALOG1 (row 14) rises by 0.5 a sample, ANALOG2 (row 15) holds 10; 100 Hz, so DeltaT 0.01.
        Const n As Integer = 50
        ' There is one row for each channel, rows 0 to 38, and n columns of samples.
        Dim dati(38, n - 1) As Single
        For i As Integer = 0 To n - 1
            dati(14, i) = i * 0.5F
            dati(15, i) = 10
        Next
        ' The filter's first call has no cut-off, so the second call must keep its own state slot.
        ' A band pass with no lower frequency is a low pass alone.
        WriteChannels("@ANALOG1 + @ANALOG2", "deriv(@ANALOG1)", "FiltroLP(@ANALOG2, 0) + FiltroLP(@ANALOG1, 1)", "@VCH1 * 2", "FiltroBP(@ANALOG2, 0, 1)")
        Dim form As Form_graphs = Nothing
        Dim before As Single(,) = Nothing
        Dim job As Task = Nothing
        Try
            Ui.Run(Sub()
                       form = DataAnalisys.My.MyProject.Forms.Form_graphs
                       ' This is kept so that Finally can restore it.
                       before = form.Global_vData_A
                       job = form.CalcolaCanaliVirtualiAsync(dati, n, 100, "A")
                   End Sub)
            ' Pump keeps the UI loop running so the async work can finish, and Wait then rethrows
            ' any exception from the task.
            Ui.Pump(Function() job.IsCompleted, 60)
            job.Wait()
            Dim v = form.Global_vData_A
            Assert.Equal(n, v.GetLength(1))
            ' The sum is 0 + 10 at sample 0 and 24.5 + 10 = 34.5 at sample 49.
            Assert.Equal(10.0F, v(0, 0))
            Assert.Equal(34.5F, v(0, 49))
            ' The first derivative sample is 0. After that, 0.5 per 0.01 s gives 50.
            Assert.Equal(0.0F, v(1, 0))
            Assert.Equal(50.0, v(1, 1), 3)
            Assert.Equal(50.0, v(1, 49), 3)
            ' First-order low pass at 1 Hz, seeded with its first input (0): alpha = 0.01/(1/(2π)+0.01).
            Dim alpha As Double = 0.01 / (1 / (2 * Math.PI) + 0.01)
            Dim y As Double = 0
            For i As Integer = 1 To n - 1
                y += alpha * (i * 0.5 - y)
            Next
            ' At sample 0 the filter with cut-off 0 gives 10 and the 1 Hz filter gives its seed 0.
            Assert.Equal(10.0F, v(2, 0))
            Assert.Equal(10 + y, v(2, n - 1), 3)
            ' @VCH1 at sample 49 is doubled: 34.5 * 2 = 69.
            Assert.Equal(69.0F, v(3, 49))
            ' A constant 10 through the filter stays 10.
            Assert.Equal(10.0F, v(4, 49))
        Finally
            ' The form is shared with other tests: it gets back the virtual data it had.
            If form IsNot Nothing Then form.Global_vData_A = before
            ' The file is deleted in Finally, so a failed assertion does not leave these scripts
            ' behind for other tests.
            File.Delete(xmlFile)
        End Try
    End Sub

    <Fact>
    Public Sub Editor_AddRenameCheckDeleteAndSave()
        If File.Exists(xmlFile) Then File.Delete(xmlFile)
        Ui.Messages.Clear()
        Try
            Dim editor As Form_virtualchannels = Nothing
            Ui.Run(Sub()
                       DataAnalisys.My.MyProject.Forms.Form_graphs.VirtualChannelsToolStripMenuItem.PerformClick()
                       editor = DataAnalisys.My.MyProject.Forms.Form_virtualchannels
                       editor.btn_add.PerformClick()
                       editor.txt_nomecanale.Text = "sum"
                       ' The doubled operator makes btn_check report syntax errors, which is the
                       ' first message recorded.
                       editor.txt_formula.Text = "@ANALOG1 + * @ANALOG2"
                       editor.btn_check.PerformClick()
                       editor.txt_formula.Text = "@ANALOG1 + @ANALOG2"
                       editor.btn_add.PerformClick()
                       ' With Yes preset, the delete confirmation (the second message) lets the
                       ' delete go ahead, and the list then shows @VCH1 - sum.
                       Ui.MessageAnswer = DialogResult.Yes
                       editor.btn_delete.PerformClick()
                       Assert.Equal("@VCH1 - sum", editor.lst_VirtualChannels.Text)
                       editor.btn_save.PerformClick()
                   End Sub)
            Assert.StartsWith("Syntax errors found:", Ui.Messages(0))
            Assert.Equal("Are you sure you want to delete this virtual channel?", Ui.Messages(1))
            Dim saved = Xml.Linq.XDocument.Load(xmlFile).Descendants("VirtualChannel").Single()
            ' The saved element's children are, in order, the id, the name and the script.
            Assert.Equal("@VCH1|sum|@ANALOG1 + @ANALOG2", String.Join("|", saved.Elements().Select(Function(x) x.Value)))
        Finally
            Ui.MessageAnswer = DialogResult.OK
            File.Delete(xmlFile)
        End Try
    End Sub

    <Fact>
    Public Sub Editor_AChannelAddedAfterADeleteGetsAnUnusedId()
        If File.Exists(xmlFile) Then File.Delete(xmlFile)
        Try
            Ui.Run(Sub()
                       DataAnalisys.My.MyProject.Forms.Form_graphs.VirtualChannelsToolStripMenuItem.PerformClick()
                       Dim editor = DataAnalisys.My.MyProject.Forms.Form_virtualchannels
                       editor.btn_add.PerformClick()
                       editor.btn_add.PerformClick()
                       ' Deleting the first of @VCH1 and @VCH2 leaves @VCH2. The next channel
                       ' added then gets @VCH3 rather than a number already in use.
                       editor.lst_VirtualChannels.SelectedIndex = 0
                       Ui.MessageAnswer = DialogResult.Yes
                       editor.btn_delete.PerformClick()
                       editor.btn_add.PerformClick()
                       Assert.Equal({"@VCH2 - new_channel", "@VCH3 - new_channel"}, editor.lst_VirtualChannels.Items.Cast(Of Object)().Select(Function(item) editor.lst_VirtualChannels.GetItemText(item)))
                       editor.Close()
                   End Sub)
        Finally
            ' This is reset so that later tests get their message boxes answered OK.
            Ui.MessageAnswer = DialogResult.OK
        End Try
    End Sub

End Class
