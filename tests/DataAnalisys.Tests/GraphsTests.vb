' Drives the Graphs window and the tools it opens through the program's own buttons, menus and
' raised mouse events inside Ui.Run, with GraphsData's lap tracks as input. Each test opens the
' window, loads track A or both tracks, acts, and compares plots, grids, written files and
' settings with values worked out from the tracks. The constructor rewrites the channel file and
' settings and empties the message and file-answer queues before each test, and Dispose closes the
' windows after it, so tests do not lean on each other's state. The later tests pin down the
' parser, GPS filter, lap detection, FFT, histogram and CSV rules with altered or cut-down data.
Imports System.Globalization
Imports System.Xml.Serialization
Imports DataAnalisys
Imports ScottPlot.Plottables

''' <summary>
''' The Graphs window (Form1's "Data analysis" button) and the tools it opens, one test per job of
''' issue 4, then the rules they rest on. Data: GraphsData's two lap tracks.
''' </summary>
Public Class GraphsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for every test, so this setup runs before each one.
    ''' </summary>
    Public Sub New()
        PrepareSettings()
        ' Messages or file answers left by an earlier test would otherwise be matched by the
        ' assertions or used up by the wrong dialog.
        Ui.Messages.Clear()
        Ui.FileAnswers.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing Form1 too lets its Load run again in the next test.
        CloseAll()
    End Sub

    ''' <summary>
    ''' Loads A through the menu item, where OpenAandB uses the toolbar button; the awaited status
    ''' text keeps its trailing space.
    ''' </summary>
    Private Shared Function OpenA() As Form_graphs
        Dim g = OpenGraphs()
        Load(g, g.OpenDataset1ToolStripMenuItem, TrackA(), "Dataset loaded! ")
        Return g
    End Function

    ''' <summary>
    ''' Invariant F3 keeps the expected strings independent of the machine's culture, e.g.
    ''' "0.000..110.100" for A's 1101 samples at 10 Hz.
    ''' </summary>
    Private Shared Function View(g As Form_graphs) As String
        Dim x = g.FormsPlot1.Plot.Axes.Bottom
        Return x.Min.ToString("F3", CultureInfo.InvariantCulture) & ".." & x.Max.ToString("F3", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Rows are found by Tag (a channel ID, TIME or LAP) and the column by "Value" plus the dataset
    ''' letter; Single fails if the tag is missing or repeated.
    ''' </summary>
    Private Shared Function Cell(v As Form_Valori, tag As String, dataset As String) As String
        Return CStr(v.DataGridViewValori.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Tag) = tag).Cells("Value" & dataset).Value)
    End Function

    Private Shared Sub DoubleClick(grid As DataGridView, column As Integer, row As Integer)
        ' Invoking the protected OnCellDoubleClick runs the grid's handlers as a user double-click
        ' would.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(column, row)})
    End Sub

    Private Shared Sub Choose(combo As ComboBox, text As String)
        ' Single throws unless exactly one item prints as the text, so a misspelt choice fails at
        ' once.
        combo.SelectedItem = combo.Items.Cast(Of Object)().Single(Function(i) i.ToString() = text)
    End Sub

    ''' <summary>Clicks the CSV export button, answers the options dialog with the action and waits for the end message.</summary>
    Private Shared Sub ExportCsv(g As Form_graphs, options As Action(Of Form_OpzioniExportCSV), Optional waitFor As String = "File CSV generato")
        ' Answer is armed before the click because the options dialog is modal: PerformClick
        ' returns only after it closes, and the timer fires inside its loop. A waitFor of Nothing
        ' skips the wait, for exports that end without a message.
        Ui.Run(Sub()
                   Answer(options)
                   g.ToolStripButton24.PerformClick()
                   If waitFor IsNot Nothing Then Ui.Pump(Function() Ui.Messages.Any(Function(m) m.StartsWith(waitFor)))
               End Sub)
    End Sub

    Private Shared Function Radio(f As Form, text As String) As RadioButton
        ' Only radio buttons inside group boxes placed directly on the form are searched.
        Return f.Controls.OfType(Of GroupBox)().SelectMany(Function(b) b.Controls.OfType(Of RadioButton)()).Single(Function(r) r.Text = text)
    End Function

    ''' <summary>Opens the FFT window, sets it up and picks ANALOG1; returns the bin count and the peak.</summary>
    Private Shared Function FftPeak(g As Form_graphs, setup As Action(Of Form_FFT)) As (bins As Integer, frequency As Double, magnitude As Double)
        ' The window is found by type, so any other open FFT window would make Single fail.
        g.ToolStripButton17.PerformClick()
        Dim fft = Application.OpenForms.OfType(Of Form_FFT)().Single()
        setup(fft)
        Choose(fft.cmbChannel, "ANALOG1")
        Dim spectrum = fft.FormsPlotFFT.Plot.GetPlottables().OfType(Of SignalXY)().Single().Data
        ' The spectrum's arrays are private fields of the SignalXY data source; the peak is the
        ' first index holding the largest value.
        Dim xs = CType(Field(spectrum, "Xs"), Double()), ys = CType(Field(spectrum, "Ys"), Double())
        Dim peak = Array.IndexOf(ys, ys.Max())
        Return (xs.Length, xs(peak), ys(peak))
    End Function

    ' ---- Jobs ----

    <Fact>
    Public Sub OpenDatasetsAandB_PlotsActiveChannels_InfoActiveDatasetAndUnload()
        Dim g = OpenAandB()
        Ui.Run(Sub()
                   ' A cancelled open of A keeps what is loaded and reports nothing.
                   g.lblStato.Text = ""
                   ' No file answer is queued for this click, so the open dialog gets no file.
                   g.OpenDataset1ToolStripMenuItem.PerformClick()
                   Ui.Wait(1)
                   Assert.Equal("", g.lblStato.Text)
                   Dim active = {"GPS1", "GPS2", "GPS3", "GPS4", "ANALOG1", "ANALOG2", "ANALOG3"}
                   Assert.Equal(active.Select(Function(c) "A_" & c), Signals(g.FormsPlot1, "A_").Select(Function(s) s.LegendText))
                   Assert.Equal(active.Select(Function(c) "B_" & c), Signals(g.FormsPlot1, "B_").Select(Function(s) s.LegendText))
                   ' Sample 125 holds 125 mod 10 = 5, and B's period of 0.1 s is 1 / Rate.
                   Assert.Equal(5.0, Signal(g, "A_ANALOG3").Data.GetY(125))
                   Assert.Equal(0.1, Signal(g, "B_ANALOG3").Data.Period, 9)
                   Assert.Equal(("trackA", "trackB"), (g.ToolStripTextBox1.Text, g.ToolStripTextBox2.Text))
                   ' The two rows beyond the active channels are the TIME and LAP rows that Cell
                   ' looks up.
                   Assert.Equal(2 + active.Length, g.FinestraValoriMobile.DataGridViewValori.Rows.Count)
                   ' Clicking both boxes and then label 2 leaves B active, marked in bold.
                   Raise(g.ToolStripTextBox1.TextBox, "OnClick", EventArgs.Empty)
                   Raise(g.ToolStripTextBox2.TextBox, "OnClick", EventArgs.Empty)
                   g.ToolStripLabel2.PerformClick()
                   Assert.Equal("B", g.DatasetAttivo)
                   Assert.True(g.ToolStripLabel2.Font.Bold)
                   ' Closing B hands the active role back to A.
                   g.CloseDatasetBToolStripMenuItem.PerformClick()
                   Assert.Empty(Signals(g.FormsPlot1, "B_"))
                   Assert.Equal("A", g.DatasetAttivo)
                   g.ToolStripButton13.PerformClick()
                   Assert.Empty(Signals(g.FormsPlot1, "A_"))
                   Assert.Equal("Dataset A Unloaded.", g.lblStato.Text)
               End Sub)
        ' The load reports of both files are expected among the collected messages, with A's rate
        ' and both sample counts.
        Assert.Contains(Ui.Messages, Function(m) m.Contains("trackA.dat") AndAlso m.Contains("Frequency: 10Hz") AndAlso m.Contains("Samples: 1101"))
        Assert.Contains(Ui.Messages, Function(m) m.Contains("trackB.dat") AndAlso m.Contains("Samples: 900"))
    End Sub

    <Fact>
    Public Sub ZoomPanScaleModeDragOfBCursorReadoutHighlightAndSecondPlot()
        Dim g = OpenAandB()
        Ui.Run(Sub()
                   Dim plot = g.FormsPlot1
                   ' The full view spans 1101 samples at 10 Hz. Zoom in trims 10% of 110.1 (11.01)
                   ' from each side. Pan right moves by 10% of the width 88.08 (8.808). Pan left
                   ' by 40% (35.232) would pass 0, so the view stops at 0 and keeps its width.
                   Assert.Equal("0.000..110.100", View(g))
                   ' Zoom in, zoom out, undo, pan right 10%, pan left 40% (stops at 0), show all.
                   Dim steps As (ToolStripItem, String)() = {(g.ToolStripButton1, "11.010..99.090"), (g.ToolStripButton2, "0.000..110.100"),
                       (g.ToolStripButton18, "11.010..99.090"), (g.ToolStripButton6, "19.818..107.898"), (g.ToolStripButton4, "0.000..88.080"),
                       (g.ZoomUndoToolStripMenuItem, "0.000..110.100")}
                   For Each s In steps
                       s.Item1.PerformClick()
                       Assert.Equal(s.Item2, View(g))
                   Next

                   ' Locked takes the channel's 0-100 scale written by PrepareSettings and is
                   ' stored in the settings; Auto fits ANALOG3's data range of 0 to 9.
                   g.ToolStripComboBox1.SelectedItem = "Locked"
                   Assert.Equal((0.0, 100.0), (Signal(g, "A_ANALOG3").Axes.YAxis.Min, Signal(g, "A_ANALOG3").Axes.YAxis.Max))
                   Assert.Equal("Locked", DataAnalisys.My.MySettings.Default.ModalitaZoomVerticale)
                   g.ToolStripComboBox1.SelectedItem = "Auto"
                   Assert.Equal((0.0, 9.0), (Signal(g, "A_ANALOG3").Axes.YAxis.Min, Signal(g, "A_ANALOG3").Axes.YAxis.Max))

                   ' Unlinked, a left drag moves B in time.
                   Dim y = plot.Height \ 2
                   ' With the plots unlinked, the drag from a third to half the width shifts B.
                   ' The dx > 1 check rules out a drag that moved nothing, and the same dx must
                   ' reach Offset_X_B and every B signal.
                   g.ToolStripButton8.PerformClick()
                   Mouse(plot, "OnMouseDown", plot.Width \ 3, y)
                   Mouse(plot, "OnMouseMove", plot.Width \ 2, y)
                   Mouse(plot, "OnMouseUp", plot.Width \ 2, y)
                   Dim dx = plot.Plot.GetCoordinates(plot.Width \ 2, y).X - plot.Plot.GetCoordinates(plot.Width \ 3, y).X
                   Assert.True(dx > 1)
                   Assert.Equal(dx, g.Offset_X_B, 9)
                   Assert.All(Signals(plot, "B_"), Sub(s) Assert.Equal(dx, s.Data.XOffset, 9))

                   ' Linked, a click reads the values at the cursor into the Values window.
                   g.ToolStripButton9.PerformClick()
                   ' A press and release at one point acts as a click. Because B was shifted by
                   ' dx, B's sample index is taken at t - dx. The LAP cell counts A's crossings at
                   ' or before iA.
                   Mouse(plot, "OnMouseDown", plot.Width * 2 \ 3, y)
                   Mouse(plot, "OnMouseUp", plot.Width * 2 \ 3, y)
                   Dim t = plot.Plot.GetCoordinates(plot.Width * 2 \ 3, y).X
                   Dim iA = CInt(t * Rate), iB = CInt((t - dx) * Rate)
                   Dim v = g.FinestraValoriMobile
                   Assert.Equal(t.ToString("F3"), Cell(v, "TIME", "A"))
                   Assert.Equal((iA Mod 10).ToString("F2"), Cell(v, "ANALOG3", "A"))
                   Assert.Equal((iB Mod 10).ToString("F2"), Cell(v, "ANALOG3", "B"))
                   Assert.Equal(({146, 460, 774, 1088}.Count(Function(s) s <= iA)).ToString(), Cell(v, "LAP", "A"))

                   ' Picking a channel in the Values window highlights it; the second plot shows it for A and B.
                   v.DataGridViewValori.ClearSelection()
                   v.DataGridViewValori.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Tag) = "ANALOG3").Selected = True
                   ' Selecting a row gives its signal width 4 against the width 2 set in
                   ' PrepareSettings, and shows its Y axis.
                   Assert.Equal(4.0F, Signal(g, "A_ANALOG3").LineWidth)
                   Assert.True(Signal(g, "A_ANALOG3").Axes.YAxis.IsVisible)
                   Assert.Equal(2.0F, Signal(g, "A_ANALOG2").LineWidth)
                   g.ToolStripButton20.PerformClick()
                   Dim plot2 = CType(g.Controls("FormsPlot2"), ScottPlot.WinForms.FormsPlot)
                   Assert.True(plot2.Visible)
                   ' The second plot shows the selected ANALOG3 for A and B, both 5.0 at sample
                   ' 125, and two polygons.
                   Assert.Equal({5.0, 5.0}, plot2.Plot.GetPlottables().OfType(Of Signal)().Select(Function(s) s.Data.GetY(125)))
                   Assert.Equal(2, plot2.Plot.GetPlottables().OfType(Of Polygon)().Count())
                   g.ToolStripButton20.PerformClick()
                   Assert.False(plot2.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub LapsFoundFromGps_LapTable_DoubleClickZoomsAndAlignsB()
        Dim g = OpenAandB()
        ' Each table starts at 0 with the crossing samples after it, and -1 follows the last
        ' crossing. The same array is also saved as LapTimeIndex.xml in a folder named after the
        ' dataset.
        Assert.Equal({0, 146, 460, 774, 1088, -1}, g.Global_LapTime_A.Take(6))
        Assert.Equal({0, 100, 350, 600, 850, -1}, g.Global_LapTime_B.Take(6))
        Using reader As New StreamReader(Path.Combine(Folder, "trackA", "LapTimeIndex.xml"))
            Assert.Equal(g.Global_LapTime_A, CType(New XmlSerializer(GetType(Integer())).Deserialize(reader), Integer()))
        End Using
        Ui.Run(Sub()
                   g.ToolStripButton22.PerformClick()
                   Dim grid = Application.OpenForms.OfType(Of Form_Laps)().Single().Controls.OfType(Of DataGridView)().Single()
                   Dim rows = grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToList()
                   ' Times come from sample gaps at 10 Hz: for lap 0, A needs 146 samples and B
                   ' 100; middle laps take 314 and 250. The last lap runs to the final sample,
                   ' 1100 - 1088 = 12 (1.2 s) and 899 - 850 = 49 (4.9 s).
                   Dim expected = {(14.6, 10.0), (31.4, 25.0), (31.4, 25.0), (31.4, 25.0), (1.2, 4.9)}
                   Assert.Equal(expected.Select(Function(e, i) $"{i}|{e.Item1:F3}|{e.Item2:F3}"), rows)
                   ' Column 1, row 2 zooms to A's lap 2, samples 460 to 774. Column 2 takes B's
                   ' lap 2 (35.0 to 60.0 s) and shifts B by 11.0 s, so it starts with A's lap at
                   ' 46.0.
                   DoubleClick(grid, 1, 2)
                   Assert.Equal("46.000..77.400", View(g))
                   DoubleClick(grid, 2, 2)
                   Assert.Equal("46.000..71.000", View(g))
                   Assert.Equal(11.0, g.Offset_X_B, 9)
                   Assert.All(Signals(g.FormsPlot1, "B_"), Sub(s) Assert.Equal(11.0, s.Data.XOffset, 9))
               End Sub)
    End Sub

    <Fact>
    Public Sub TrajectoryMap_FollowsZoomAndCursor()
        Dim g = OpenAandB()
        Ui.Run(Sub()
                   g.ToolStripButton19.PerformClick()
                   Dim map = Application.OpenForms.OfType(Of Form_MappaTraiettoria)().Single()
                   ' The full trajectory holds every sample of A.
                   Assert.Equal(1101, CType(Field(map, "trajCompletaA"), Scatter).Data.GetScatterPoints().Count)
                   g.ToolStripButton1.PerformClick()
                   ' After zooming in, the highlighted part holds the visible sample indices,
                   ' first to last inclusive, with longitude GPS(1) as X.
                   Dim shown = CType(Field(map, "trajEvidenziataA"), Scatter).Data.GetScatterPoints()
                   Dim first = CInt(g.FormsPlot1.Plot.Axes.Bottom.Min * Rate)
                   Assert.Equal(CInt(g.FormsPlot1.Plot.Axes.Bottom.Max * Rate) - first + 1, shown.Count)
                   Assert.Equal(g.Logger_Data_a.Samples(first).GPS(1), shown(0).X)

                   Dim plot = g.FormsPlot1
                   Mouse(plot, "OnMouseDown", plot.Width \ 2, plot.Height \ 2)
                   Mouse(plot, "OnMouseUp", plot.Width \ 2, plot.Height \ 2)
                   Dim i = CInt(plot.Plot.GetCoordinates(plot.Width \ 2, plot.Height \ 2).X * Rate)
                   Dim cursor = CType(Field(map, "cursorePosizione"), Marker)
                   Assert.True(cursor.IsVisible)
                   ' The cursor marker sits on the clicked sample, X longitude and Y latitude.
                   Assert.Equal((g.Logger_Data_a.Samples(i).GPS(1), g.Logger_Data_a.Samples(i).GPS(0)), (cursor.Location.X, cursor.Location.Y))
               End Sub)
    End Sub

    <Fact>
    Public Sub XYGraphHistogramAndFft_OnTheLoadedData()
        Dim g = OpenA()
        Ui.Run(Sub()
                   g.ToolStripButton10.PerformClick()
                   Dim xy = Application.OpenForms.OfType(Of Form_XYGraph)().Single()
                   Choose(xy.cmbChannelX, "ANALOG1")
                   Choose(xy.cmbChannelY, "ANALOG2")
                   Dim points = xy.FormsPlotXY.Plot.GetPlottables().OfType(Of Scatter)().Single().Data.GetScatterPoints()
                   Assert.Equal(1101, points.Count)
                   ' ANALOG2 = 2 ANALOG1 + 1 holds only to 4 decimals because samples are stored
                   ' as Single.
                   Assert.All(points, Sub(p) Assert.Equal(2 * p.X + 1, p.Y, 4))

                   g.ToolStripButton11.PerformClick()
                   Dim hist = Application.OpenForms.OfType(Of Form_Istogramma)().Single()
                   Choose(hist.cmbChannel, "ANALOG1")
                   Dim bars = hist.FormsPlotHist.Plot.GetPlottables().OfType(Of BarPlot)().Single().Bars
                   ' There are 50 bins by default, and every sample is counted once. Bars are
                   ' drawn at 95% of the bin width, so Position - Size / 0.95 / 2 is the first
                   ' bin's left edge, ANALOG1's minimum 3 - 2 = 1.
                   Assert.Equal(50, bars.Count)
                   Assert.Equal(1101, bars.Sum(Function(b) b.Value))
                   Assert.Equal(1.0, bars.First().Position - bars.First().Size / 0.95 / 2, 2)

                   Dim peak = FftPeak(g, Sub(f) f.cmbWindowing.SelectedIndex = 0)
                   ' With window index 0 over the whole dataset, the peak sits at the sine's 1.25
                   ' Hz with its amplitude 2.
                   Assert.Equal((512, 1.25, 2.0), (peak.bins, peak.frequency, Math.Round(peak.magnitude, 3)))
               End Sub)
    End Sub

    <Fact>
    Public Sub StatisticsTable_OfTheActiveDataset()
        Dim g = OpenAandB()
        Dim rows As List(Of String) = Nothing
        Ui.Run(Sub()
                   ' Armed before the clicks, this answers any modal form titled "Dataset
                   ' Statistics" by copying its rows and closing it. Label 2 makes B active, so
                   ' the table covers B's 900 samples.
                   Answer(Of Form)(Sub(f)
                                       rows = f.Controls.OfType(Of DataGridView)().Single().Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToList()
                                       f.Close()
                                   End Sub, "Dataset Statistics")
                   g.ToolStripLabel2.PerformClick()
                   g.ToolStripButton12.PerformClick()
               End Sub)
        ' The expected deviation divides by the count (population form) over the repeating 0 to 9
        ' values.
        Dim values = Enumerable.Range(0, 900).Select(Function(i) CDbl(i Mod 10)).ToList()
        Dim std = Math.Sqrt(values.Average(Function(v) (v - values.Average()) ^ 2))
        Assert.Equal(7, rows.Count)
        Assert.Equal($"ANALOG3|ANALOG3|u|{0.0:F3}|{9.0:F3}|{9.0:F3}|{values.Average():F3}|{std:F3}", rows(6))
        ' GPS1's unit is expected as ° even though the channel file gives every channel "u".
        Assert.StartsWith("GPS1|GPS1|°|", rows(0))
    End Sub

    <Fact>
    Public Sub CsvExportOfA_WithTheDefaultSeparators()
        Dim g = OpenA()
        Dim file = Path.Combine(Folder, "exportA.csv")
        IO.File.Delete(file)
        Ui.FileAnswers.Enqueue(file)
        ExportCsv(g, Sub(f) f.AcceptButton.PerformClick())
        Dim lines = IO.File.ReadAllLines(file)
        Assert.Equal(1102, lines.Length)
        Assert.Equal("Time[s];GPS1[°];GPS2[°];GPS3[u];GPS4[Nox];ANALOG1[u];ANALOG2[u];ANALOG3[u]", lines(0))
        Dim row = lines(126).Split(";"c)
        Assert.Equal(("12,5000", "100,00", "5,00"), (row(0), row(4), row(7)))
    End Sub

    <Fact>
    Public Sub GpsSettings_FromItsMenu_SaveTheLapTrigger()
        Dim g = OpenGraphs()
        Ui.Run(Sub()
                   g.GToolStripMenuItem.PerformClick()
                   Dim s = DataAnalisys.My.MyProject.Forms.Form_gpssetting
                   Assert.True(s.Visible)
                   ' TriggerLat, 45 + (314 / 2π) / 111320 ≈ 45.000449, is expected as 45.00045,
                   ' and OK writes that rounded value back as the latitude.
                   Assert.Equal(45.00045D, s.NumericUpDown1.Value)
                   s.NumericUpDown8.Value = 20
                   s.NumericUpDown3.Value = 900
                   s.Button1.PerformClick()
                   Assert.False(s.Visible)
               End Sub)
        With DataAnalisys.My.MySettings.Default
            Assert.Equal(("20", "900", 45.00045D.ToString()), (.gps_trigger_radius, .gps_trigger_lap_distance, .gps_trigger_latitudine))
        End With
    End Sub

    <Fact>
    Public Sub ChannelEditor_FromGraphs_ReloadsTheChannelsOnClose()
        Dim g = OpenA()
        Ui.Run(Sub()
                   g.ShowGraphEditorToolStripMenuItem.PerformClick()
                   Dim editor = DataAnalisys.My.MyProject.Forms.Form_channels
                   Assert.True(editor.Visible)
                   ' Row 16 is ANALOG3 in Ids order (4 GPS, 6 IMU, 4 DIGITAL, ANALOG1 at 14).
                   ' Closing the editor must reload the channels into the window and drop the
                   ' hidden signal.
                   editor.DataGridView1.Rows(16).Cells("Visible_01").Value = False
                   editor.SaveConfigurationToolStripMenuItem.PerformClick()
                   editor.Close()
                   Assert.False(g.listaCanali(16).Visible)
                   Assert.Null(Signal(g, "A_ANALOG3"))
                   Assert.NotNull(Signal(g, "A_ANALOG2"))
               End Sub)
    End Sub

    ' ---- Rules ----

    <Fact>
    Public Sub DatParser_RateCodesActivationMasksChannelsAlarmsLapAndShortLines()
        ' Six samples make two data lines of three. CAN16 (channel 37) holds 1000 + i and IMU6
        ' (channel 9) holds -i.
        Dim ch = Track(6, 0, 1)
        For i = 0 To 5
            ch(37, i) = 1000 + i
            ch(9, i) = -i
        Next
        ' Rate code 250 is expected to give 400 Hz. One mask byte per group, bit b enabling the
        ' group's channel b: 1 gives GPS1, 32 IMU6 (9), 8 DIGITAL4 (13), 128 ANALOG8 (21), then 1
        ' and 128 give CAN1 (22) and CAN16 (37).
        Dim file = WriteDat("parser", ch, 250, New Dictionary(Of Integer, Integer) From {{96, 1}, {97, 32}, {98, 8}, {99, 128}, {100, 1}, {101, 128}})
        Dim lines = IO.File.ReadAllLines(file).ToList()
        Dim fields = lines(5).Split(","c)
        ' Two raw fields after the channel values of the first data line are set; the assertions
        ' expect them as sample 0's second alarm and sample 1's lap.
        fields(495) = "1" : fields(507) = "3"
        lines(5) = String.Join(",", fields)
        ' Samples stay at 6, so a line too short for a dataset is skipped.
        lines.Add("1,2,3")
        IO.File.WriteAllLines(file, lines)
        Ui.Run(Sub()
                   Using g As New Form_graphs()
                       g.ImportaDatiDaFileDat(file, "A")
                       Dim d = g.Logger_Data_a
                       Assert.Equal(400.0, d.SamplingRate)
                       Assert.Equal({0, 9, 13, 21, 22, 37}, Enumerable.Range(0, 38).Where(Function(c) d.AttivazioneCanali(c)))
                       Assert.Equal(6, d.Samples.Count)
                       Assert.Equal({1000.0, 1001.0, 1002.0}, d.Samples.Take(3).Select(Function(s) s.CAN(15)))
                       Assert.Equal(-4.0, d.Samples(4).IMU(5))
                       Assert.Equal((1.0, 0.0, 3.0), (d.Samples(0).ALARM(1), d.Samples(1).ALARM(1), d.Samples(1).LAP))
                       ' Sample 5's time is 5 / 400 s.
                       Assert.Equal(CSng(5 / 400), g.Global_Time_A(5))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub GpsFilter_KeepsALongitudeEastOf90Degrees()
        Dim ch = Track(30, 0, 1)
        ' Adding 130 puts the longitude near 139°, east of 90°, and the filter must keep it as
        ' written.
        For i = 0 To 29 : ch(1, i) += 130 : Next
        Dim file = WriteDat("east", ch)
        Ui.Run(Sub()
                   Using g As New Form_graphs()
                       g.ImportaDatiDaFileDat(file, "A")
                       Assert.Equal(CDbl(ch(1, 10)), g.Logger_Data_a.Samples(10).GPS(1))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub LapDetection_OffWithoutTriggerAndRearmedAfterAThirdOfTheLapDistance()
        ' A zero trigger radius turns lap detection off: every entry -1, no index file, no lap
        ' lines, and a LAP readout of 0.
        DataAnalisys.My.MySettings.Default.gps_trigger_radius = "0"
        Dim index = Path.Combine(Folder, "trackA", "LapTimeIndex.xml")
        If IO.File.Exists(index) Then IO.File.Delete(index)
        Dim g = OpenA()
        Ui.Run(Sub()
                   Assert.All(g.Global_LapTime_A, Sub(v) Assert.Equal(-1, v))
                   Assert.False(IO.File.Exists(index))
                   Assert.Empty(g.FormsPlot1.Plot.GetPlottables().OfType(Of VerticalLine)())
                   Mouse(g.FormsPlot1, "OnMouseDown", g.FormsPlot1.Width \ 2, g.FormsPlot1.Height \ 2)
                   Mouse(g.FormsPlot1, "OnMouseUp", g.FormsPlot1.Width \ 2, g.FormsPlot1.Height \ 2)
                   Assert.Equal("0", Cell(g.FinestraValoriMobile, "LAP", "A"))

                   DataAnalisys.My.MySettings.Default.gps_trigger_radius = "10"
                   DataAnalisys.My.MySettings.Default.gps_trigger_lap_distance = "1200"
                   ' With a lap distance of 1200, the trigger rearms only 400 m after the last lap
                   ' start. At 1 m per sample, 146 is too early, 460 counts, 774 (314 later) is
                   ' skipped and 1088 (628 later) counts, giving two laps.
                   g.CalcolaLapDaGPS("A")
                   Assert.Equal({0, 460, 1088, -1}, g.Global_LapTime_A.Take(4))
                   Assert.Equal(2, g.LapNumner_A)
                   Assert.True(IO.File.Exists(index))
               End Sub)
    End Sub

    <Fact>
    Public Sub Fft_OfTheDisplayedWindowWithHanningInDecibels()
        Dim g = OpenA()
        Ui.Run(Sub()
                   ' 51.2 s at 10 Hz is 512 samples. Data range index 1 limits the FFT to the
                   ' displayed window, giving 256 bins. The peak stays at 1.25 Hz and is expected
                   ' to round to 0.0 dB.
                   g.FormsPlot1.Plot.Axes.SetLimitsX(0, 51.2)
                   Dim peak = FftPeak(g, Sub(f)
                                             f.cmbDataRange.SelectedIndex = 1
                                             f.chkLogY.Checked = True
                                         End Sub)
                   Assert.Equal((256, 1.25, 0.0), (peak.bins, peak.frequency, Math.Round(peak.magnitude, 1)))
               End Sub)
    End Sub

    <Fact>
    Public Sub HistogramBins_LastBinClosedAndConstantDataGivenAUnitRange()
        Dim g = OpenA()
        Ui.Run(Sub()
                   g.ToolStripButton11.PerformClick()
                   Dim hist = Application.OpenForms.OfType(Of Form_Istogramma)().Single()
                   ' Ten bins over 0 to 9 have width 0.9, so each value lands in its own bin and 9
                   ' in the closed last bin. Value 0 occurs 111 times in 0 to 1100, and the first
                   ' centre is 0.45.
                   hist.numBins.Value = 10
                   Choose(hist.cmbChannel, "ANALOG3")
                   Dim bars = hist.FormsPlotHist.Plot.GetPlottables().OfType(Of BarPlot)().Single().Bars
                   Assert.Equal({111.0}.Concat(Enumerable.Repeat(110.0, 9)), bars.Select(Function(b) b.Value))
                   Assert.Equal(0.45, bars(0).Position, 9)
                   ' GPS4 is always 100, so its range widens to 100 to 101: every sample falls in
                   ' bin 0 and the last centre is 100.95.
                   Choose(hist.cmbChannel, "GPS4")
                   bars = hist.FormsPlotHist.Plot.GetPlottables().OfType(Of BarPlot)().Single().Bars
                   Assert.Equal({1101.0}.Concat(Enumerable.Repeat(0.0, 9)), bars.Select(Function(b) b.Value))
                   Assert.Equal(100.95, bars(9).Position, 9)
               End Sub)
    End Sub

    <Fact>
    Public Sub CsvSeparators_TabAndDotAsChosen_CancelWritesNothing()
        Dim g = OpenA()
        Dim file = Path.Combine(Folder, "exportTab.csv")
        IO.File.Delete(file)
        ' Cancel writes no file and shows no message, so nothing is awaited.
        ExportCsv(g, Sub(f) f.CancelButton.PerformClick(), Nothing)
        Assert.False(IO.File.Exists(file))
        Ui.FileAnswers.Enqueue(file)
        ExportCsv(g, Sub(f)
                         ' With Tab and Dot chosen, fields are tab-separated with decimal points,
                         ' e.g. 12.5000 for the time and 5.00 for ANALOG3 at sample 125.
                         Radio(f, "Tab (TAB)").Checked = True
                         Radio(f, "Dot ( . )").Checked = True
                         f.AcceptButton.PerformClick()
                     End Sub)
        Dim lines = IO.File.ReadAllLines(file)
        Assert.StartsWith("Time[s]" & vbTab & "GPS1[°]" & vbTab, lines(0))
        Assert.Equal({"12.5000", "5.00"}, lines(126).Split(CChar(vbTab)).Where(Function(v, i) i = 0 OrElse i = 7))
    End Sub

End Class
