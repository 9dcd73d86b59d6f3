Imports System.Reflection
Imports System.Xml.Serialization

''' <summary>
''' Test data for the Graphs window: logger .dat files in the logger's text format (header line 1
''' with rate codes at fields 20-57 and activation masks at 96-101; from line 5 on, lines of 512
''' byte fields holding 3 samples each, 162 fields apart: big-endian Int32 timestamp at +8, channel
''' c as big-endian float32 at +18+4c), the channel file the window reads, the settings it uses,
''' and the few UI moves the tests make (open the window, load a dataset, raise mouse events).
''' The tracks are laps of a circle of 314 m with the lap trigger on it, sampled at 10 Hz:
''' A at 36 km/h (1 m per sample) crosses at samples 146, 460, 774, 1088 of 1101;
''' B at 45.216 km/h (1.256 m per sample) crosses at samples 100, 350, 600, 850 of 900.
''' ANALOG1 = 3 + 2 sin(2 pi 1.25 t), ANALOG2 = 2 ANALOG1 + 1, ANALOG3 = sample index mod 10.
''' </summary>
Friend Module GraphsData
    Public Const Rate As Integer = 10
    Public Const Radius As Double = 314 / (2 * Math.PI)
    Public Const TriggerLat As Double = 45.0 + Radius / 111320
    Public Const TriggerLon As Double = 9.0
    Public ReadOnly Folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "graphs-data")
    Public ReadOnly ChannelFile As String = Path.Combine(Application.StartupPath, "channels_setting.xml")
    Public ReadOnly Ids As String() = Enumerable.Range(1, 4).Select(Function(i) "GPS" & i).Concat(
        Enumerable.Range(1, 6).Select(Function(i) "IMU" & i)).Concat(Enumerable.Range(1, 4).Select(Function(i) "DIGITAL" & i)).Concat(
        Enumerable.Range(1, 8).Select(Function(i) "ANALOG" & i)).Concat(Enumerable.Range(1, 16).Select(Function(i) "CAN" & i)).ToArray()

    ''' <summary>Channels 0-37 of n samples: the lap track (arc metres before the trigger at sample 0, metres per sample) and the analog test signals.</summary>
    Public Function Track(n As Integer, arcToTrigger As Double, metresPerSample As Double) As Single(,)
        Dim ch(37, n - 1) As Single
        For i = 0 To n - 1
            Dim theta = (i * metresPerSample - arcToTrigger) / Radius
            Dim a1 = 3 + 2 * Math.Sin(2 * Math.PI * 1.25 * i / Rate)
            ch(0, i) = CSng(45.0 + Radius * Math.Cos(theta) / 111320)
            ch(1, i) = CSng(TriggerLon + Radius * Math.Sin(theta) / (111320 * Math.Cos(Math.PI / 4)))
            ch(2, i) = CSng(metresPerSample * Rate * 3.6)
            ch(3, i) = 100
            ch(14, i) = CSng(a1) : ch(15, i) = CSng(2 * a1 + 1) : ch(16, i) = i Mod 10
        Next
        Return ch
    End Function

    ''' <summary>Writes a .dat (n a multiple of 3) with GPS1-4 and ANALOG1-3 active; extra sets header fields.</summary>
    Public Function WriteDat(name As String, ch As Single(,), Optional rateCode As Integer = Rate, Optional extra As Dictionary(Of Integer, Integer) = Nothing) As String
        Directory.CreateDirectory(Folder)
        Dim header = Enumerable.Repeat("0", 102).ToArray()
        For c = 0 To 37 : header(20 + c) = CStr(rateCode) : Next
        header(96) = "15" : header(99) = "7"
        If extra IsNot Nothing Then
            For Each kv In extra : header(kv.Key) = CStr(kv.Value) : Next
        End If
        Dim lines As New List(Of String) From {"DATASTUDIO", String.Join(",", header), "0", "0", "0"}
        For k = 0 To ch.GetLength(1) - 1 Step 3
            Dim f(511) As Integer
            For d = 0 To 2
                Dim ts = BitConverter.GetBytes(k + d)
                For b = 0 To 3 : f(d * 162 + 8 + b) = ts(3 - b) : Next
                For c = 0 To 37
                    Dim v = BitConverter.GetBytes(ch(c, k + d))
                    For b = 0 To 3 : f(d * 162 + 18 + 4 * c + b) = v(3 - b) : Next
                Next
            Next
            lines.Add(String.Join(",", f))
        Next
        Dim file = Path.Combine(Folder, name & ".dat")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    Public Function TrackA() As String
        Return WriteDat("trackA", Track(1101, 155.5, 1.0))
    End Function

    Public Function TrackB() As String
        Return WriteDat("trackB", Track(900, 135.0, 1.256))
    End Function

    ''' <summary>
    ''' The channel file beside the program (38 channels, 0-100 scale over the full height, 2
    ''' decimals, unit "u"), and the settings the tests count on: the lap trigger on the track, the
    ''' coherence filters at their defaults and the vertical scale on "Auto".
    ''' </summary>
    Public Sub PrepareSettings()
        Dim config As New DataAnalisys.Form_channels.ChannelsConfiguration With {
            .Channels = Ids.Select(Function(id) New DataAnalisys.Form_channels.DataGridViewRowData With {
                .ID = id, .Label = id, .UM = "u", .Color = "255, 70, 130, 180", .Visible = True, .Top = 100, .Bottom = 0,
                .Max = 100, .Min = 0, .AVGFilter = 2, .Width = 2}).ToList()}
        Using writer As New StreamWriter(ChannelFile)
            Call New XmlSerializer(GetType(DataAnalisys.Form_channels.ChannelsConfiguration)).Serialize(writer, config)
        End Using
        With DataAnalisys.My.MySettings.Default
            .file_channels_configuration = ChannelFile
            .gps_trigger_latitudine = CStr(TriggerLat)
            .gps_trigger_longitudine = CStr(TriggerLon)
            .gps_trigger_radius = "10"
            .gps_trigger_lap_distance = "300"
            .GPS_distanza_di_coerenza = 50
            .GPS_sequenza_di_coerenza = 50
            .GPS_accelerazione_di_coerenza = 15
            .ModalitaZoomVerticale = "Auto"
            .dataset_default_folder = ""
            .dataset_default_folder_b = ""
        End With
    End Sub

    ''' <summary>Shows Form1 and presses its "Data analysis" button; returns the Graphs window.</summary>
    Public Function OpenGraphs() As DataAnalisys.Form_graphs
        Dim g As DataAnalisys.Form_graphs = Nothing
        Ui.Run(Sub()
                   DataAnalisys.My.MyProject.Forms.Form1.Show()
                   DataAnalisys.My.MyProject.Forms.Form1.Button4.PerformClick()
                   g = DataAnalisys.My.MyProject.Forms.Form_graphs
               End Sub)
        Return g
    End Function

    ''' <summary>Answers the open dialog with the file and clicks the given item; waits for the load.</summary>
    Public Sub Load(g As DataAnalisys.Form_graphs, item As ToolStripItem, file As String, doneText As String)
        Ui.FileAnswers.Enqueue(file)
        Ui.Run(Sub()
                   g.lblStato.Text = ""
                   item.PerformClick()
                   Ui.Pump(Function() g.lblStato.Text = doneText)
               End Sub)
    End Sub

    Public Function OpenAandB() As DataAnalisys.Form_graphs
        Dim g = OpenGraphs()
        Load(g, g.ToolStripButton15, TrackA(), "Dataset loaded! ")
        Load(g, g.OpenDatasetBToolStripMenuItem, TrackB(), "Dataset B loaded!")
        Return g
    End Function

    ''' <summary>Closes the windows the tests open (Form1 too, so its Load runs again for the next test).</summary>
    Public Sub CloseAll()
        Ui.Run(Sub()
                   For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                       If TypeOf f Is DataAnalisys.Form_graphs OrElse TypeOf f Is DataAnalisys.Form_FFT OrElse TypeOf f Is DataAnalisys.Form_XYGraph OrElse
                          TypeOf f Is DataAnalisys.Form_Istogramma OrElse TypeOf f Is DataAnalisys.Form_channels OrElse TypeOf f Is DataAnalisys.Form_gpssetting OrElse
                          TypeOf f Is DataAnalisys.Form1 Then f.Close()
                   Next
               End Sub)
    End Sub

    Public Function Signals(plot As ScottPlot.WinForms.FormsPlot, prefix As String) As List(Of ScottPlot.Plottables.Signal)
        Return plot.Plot.GetPlottables().OfType(Of ScottPlot.Plottables.Signal)().Where(Function(s) s.LegendText.StartsWith(prefix)).ToList()
    End Function

    Public Function Signal(g As DataAnalisys.Form_graphs, legend As String) As ScottPlot.Plottables.Signal
        Return Signals(g.FormsPlot1, legend).SingleOrDefault()
    End Function

    ''' <summary>Raises a control's protected mouse event (OnMouseDown, OnMouseMove, OnMouseUp) with the left button.</summary>
    Public Sub Mouse(target As Control, eventName As String, x As Integer, y As Integer)
        Raise(target, eventName, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>Raises a control's event through its protected On... method, as a user action would.</summary>
    Public Sub Raise(target As Control, method As String, args As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    ''' <summary>A private field of the program's object (Form_graphs' windows, ScottPlot data sources).</summary>
    Public Function Field(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>Runs the action on the next modal form of type T (titled title...) that shows, from a UI timer.</summary>
    Public Sub Answer(Of T As Form)(action As Action(Of T), Optional title As String = "")
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso x.Text.StartsWith(title))
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   action(f)
                               End Sub
        timer.Start()
    End Sub
End Module
