Imports ScottPlot.Plottables

Partial Public Class Form_graphs
    Inherits System.Windows.Forms.Form

    ' ------------------------------------------------------- variabili globali -----------------------------------------------------------------

    ' array contenenti le info del giro in cui sono stati effettuati

    ' Variabili tooltip per i vertical line rappresentativi dei cambi giro

    ''' <summary>
    ''' Rebuilds the whole chart from scratch on every call. It clears the plot, then adds A's
    ''' standard channels, alarms and virtual channels. It then adds the same three groups for B,
    ''' shifted in time, followed by lap lines for both recordings and the crosshair. Last it resets
    ''' the zoom and refreshes once. Each trace gets its own hidden left axis, so channels with
    ''' unrelated units overlay without sharing a scale.
    ''' </summary>
    Private Sub Aggiorna_FormsPlot1(dataset_ignore As LoggerData)
        FormsPlot1.Plot.Clear()
        FormsPlot1.Plot.Legend.IsVisible = False

        Dim a_is_loaded As Boolean = (Logger_Data_a IsNot Nothing AndAlso Logger_Data_a.Samples.Count > 0)
        Dim b_is_loaded As Boolean = (Logger_Data_b IsNot Nothing AndAlso Logger_Data_b.Samples.Count > 0)
        ' When both recordings have data, every trace takes its recording's colour from settings
        ' instead of the channel colour, so A and B stay distinguishable.
        Dim both_data_loaded As Boolean = a_is_loaded And b_is_loaded

        Dim zoomAuto As Boolean = (ModalitaZoomVerticale = "Auto")

        If a_is_loaded Then
            ' Standard channels are indices 0 to 37. One is drawn only if the recording marks it
            ' active and the user has made it visible.
            For i As Integer = 0 To 37
                If Logger_Data_a.AttivazioneCanali(i) AndAlso listaCanali(i).Visible Then
                    Dim dataArray() As Double = EstraiArrayDati(Logger_Data_a, i)

                    ' Guards the Min and Max calls below, which throw on an empty sequence.
                    If dataArray IsNot Nothing AndAlso dataArray.Length > 0 Then
                        Dim signalPlot = FormsPlot1.Plot.Add.Signal(dataArray)
                        ' Sample k is placed at k / SamplingRate seconds. At 50 Hz the step is
                        ' 0.02 s, so sample 100 lands at 2 s.
                        signalPlot.Data.Period = 1 / Logger_Data_a.SamplingRate

                        ' Assegna la legenda al segnale appena aggiunto
                        signalPlot.LegendText = "A_" + listaCanali(i).ID

                        ' Imposta il colore se sono presenti almeno due dataset
                        If both_data_loaded Then
                            signalPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetA))
                        Else
                            signalPlot.Color = ScottPlot.Color.FromColor(ConvertiColore(listaCanali(i).Color))
                        End If

                        ' Imposta lo spessore della linea
                        signalPlot.LineWidth = listaCanali(i).Width

                        'recuperiamo i valori min e max della traccia
                        Dim min As Double
                        Dim max As Double

                        ' In Auto mode the data range exactly fills the channel's band. Otherwise
                        ' the fixed Min and Max apply, and values outside them draw past the
                        ' band's edges.
                        If zoomAuto Then
                            min = dataArray.Min
                            max = dataArray.Max
                        Else
                            min = listaCanali(i).Min
                            max = listaCanali(i).Max
                        End If

                        ' Gestione della condizione in cui il valore di min è >= al valore di max - viene allargato leggermente il range
                        If max <= min Then
                            max = min + 1
                            min = min - 1
                        End If

                        ' recuperiamo i valori di top e bottom del grafico
                        Dim topGrafico As Double = listaCanali(i).Top
                        ' Top and Bottom are percentages of the plot height where the trace should
                        ' sit, with 0 at the lower edge and 100 at the upper edge.
                        Dim bottomGrafico As Double = listaCanali(i).Bottom

                        ' gestione della condizione in cui il valore di top è <= al valore di bottom - vengono forzati ai valori di default per evitare comportamenti anomali del grafico
                        If topGrafico <= bottomGrafico Then
                            topGrafico = 100
                            bottomGrafico = 0
                        End If

                        ' calcolo delle differenze tra min/max e bottom/top
                        Dim diff_topbottom As Double = topGrafico - bottomGrafico
                        Dim diff_minmax As Double = max - min

                        ' A is the full axis span in data units. The data span fills
                        ' diff_topbottom percent of the height, so the whole height corresponds to
                        ' diff_minmax * 100 / diff_topbottom, and A / 100 is data units per
                        ' percent.
                        Dim A As Double = 100 * (diff_minmax / diff_topbottom)

                        ' Extending the range Bottom percent below min and (100 - Top) percent
                        ' above max puts min at Bottom% and max at Top% of the height. For
                        ' example, min 0, max 10, Bottom 25 and Top 75 give A = 20 and an axis
                        ' from -5 to 15, so 0 sits at 25% and 10 at 75%.
                        Dim new_min As Double = min - bottomGrafico * (A / 100)
                        Dim new_max As Double = max + (100 - topGrafico) * (A / 100)

                        ' creazione dell'asse
                        Dim LeftAxis As ScottPlot.AxisPanels.LeftAxis = FormsPlot1.Plot.Axes.AddLeftAxis()
                        LeftAxis.Min = new_min
                        LeftAxis.Max = new_max
                        LeftAxis.IsVisible = False

                        ' Associa l'asse sinistro al segnale
                        signalPlot.Axes.YAxis = LeftAxis

                        ' Imposta le label dell'asse verticale
                        signalPlot.Axes.YAxis.TickLabelStyle.FontSize = 24
                    End If
                End If
            Next



            'ALLARMI DATASET A
            ' scorriamo ogni allarme e se è visibile lo disegnamo
            For i_l As Integer = 0 To listaAllarmi.Count - 1
                If listaAllarmi(i_l).Visible Then
                    ' One value per sample, taken from alarm slot i_l. The length is at least 1
                    ' here because a_is_loaded holds.
                    Dim dataArray(Logger_Data_a.Samples.Count - 1) As Double

                    For i As Integer = 0 To Logger_Data_a.Samples.Count - 1
                        dataArray(i) = Logger_Data_a.Samples(i).ALARM(i_l)
                    Next


                        ' aggiunge un grafico al plot originale senza fasi 
                        Dim signalPlot = FormsPlot1.Plot.Add.Signal(dataArray)
                        ' Imposta il colore se sono presenti almeno due dataset
                        If both_data_loaded Then
                            signalPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetA))
                        Else
                            signalPlot.Color = ScottPlot.Color.FromColor(ConvertiColore(listaAllarmi(i_l).Color))
                        End If
                        ' Alarms share the time base of A's standard channels.
                        signalPlot.Data.Period = 1 / Logger_Data_a.SamplingRate
                        ' Assegna la legenda al segnale appena aggiunto
                        signalPlot.LegendText = "A_" + listaAllarmi(i_l).ID

                        'recuperiamo i valori min e max della traccia
                        Dim min As Double
                        Dim max As Double

                        If zoomAuto Then
                            min = dataArray.Min
                            max = dataArray.Max
                        Else
                            min = listaAllarmi(i_l).Min
                            max = listaAllarmi(i_l).Max
                        End If

                    ' Gestione della condizione in cui il valore di min è >= al valore di max - viene allargato leggermente il range
                    If max <= min Then
                        max = min + 1
                        min = min - 1
                    End If

                    ' recuperiamo i valori di top e bottom del grafico
                    Dim topGrafico As Double = listaAllarmi(i_l).Top
                    Dim bottomGrafico As Double = listaAllarmi(i_l).Bottom

                    ' gestione della condizione in cui il valore di top è <= al valore di bottom - vengono forzati ai valori di default per evitare comportamenti anomali del grafico
                    If topGrafico <= bottomGrafico Then
                        topGrafico = 100
                        bottomGrafico = 0
                    End If

                    ' calcolo delle differenze tra min/max e bottom/top
                    Dim diff_topbottom As Double = topGrafico - bottomGrafico
                    Dim diff_minmax As Double = max - min

                    Dim A As Double = 100 * (diff_minmax / diff_topbottom)

                    Dim new_min As Double = min - bottomGrafico * (A / 100)
                    Dim new_max As Double = max + (100 - topGrafico) * (A / 100)

                    ' creazione dell'asse
                    Dim LeftAxis As ScottPlot.AxisPanels.LeftAxis = FormsPlot1.Plot.Axes.AddLeftAxis()
                    LeftAxis.Min = new_min
                    LeftAxis.Max = new_max
                    LeftAxis.IsVisible = False

                    ' Associa l'asse sinistro al segnale
                    signalPlot.Axes.YAxis = LeftAxis

                    ' Imposta le label dell'asse verticale
                    signalPlot.Axes.YAxis.TickLabelStyle.FontSize = 24
                End If
            Next


            'CANALI VIRTUALI DATASET A
            ' entro solo se c'è almeno un canale virtuale
            For ichannel_v As Integer = 0 To listaCanaliVirtuali.Count - 1
                If listaCanaliVirtuali(ichannel_v).Visible Then
                    ' Virtual traces take their length from Global_total_samples_A rather than
                    ' from A's sample list, so they can differ in length from the standard traces.
                    Dim dataArray(Global_total_samples_A - 1) As Double

                    For i As Integer = 0 To Global_total_samples_A - 1
                        dataArray(i) = Global_vData_A(ichannel_v, i)
                    Next


                    ' aggiunge un grafico al plot originale senza fasi 
                    Dim signalPlot = FormsPlot1.Plot.Add.Signal(dataArray)
                    ' Virtual channels use Global_frequency_A as their time step, the same value
                    ' that places A's lap markers.
                    signalPlot.Data.Period = 1 / Global_frequency_A
                    ' Assegna la legenda al segnale appena aggiunto
                    signalPlot.LegendText = "A_" + listaCanaliVirtuali(ichannel_v).ID
                        ' Imposta il colore se sono presenti almeno due dataset
                        If both_data_loaded Then
                            signalPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetA))
                        Else
                            signalPlot.Color = ScottPlot.Color.FromColor(ConvertiColore(listaCanaliVirtuali(ichannel_v).Color))
                        End If

                        ' Imposta lo spessore della linea
                        signalPlot.LineWidth = listaCanaliVirtuali(ichannel_v).Width

                        ' Crea un asse verticale specifico per questo canale
                        Dim verticalAxis As ScottPlot.AxisPanels.LeftAxis = FormsPlot1.Plot.Axes.AddLeftAxis()

                    Dim min As Double
                    Dim max As Double

                    If zoomAuto Then
                        min = dataArray.Min
                        max = dataArray.Max
                    Else
                        min = listaCanaliVirtuali(ichannel_v).Min
                        max = listaCanaliVirtuali(ichannel_v).Max
                    End If

                    ' Gestione della condizione in cui il valore di min è uguale al valore di max 
                    If max <= min Then
                        max = min + 1
                        min = min - 1
                    End If

                    verticalAxis.Min = min
                    verticalAxis.Max = max
                    verticalAxis.IsVisible = False

                    ' Associa l'asse verticale al segnale
                    signalPlot.Axes.YAxis = verticalAxis

                    ' Imposta le label dell'asse verticale
                    signalPlot.Axes.YAxis.TickLabelStyle.FontSize = 24
                End If
            Next

        End If

        ' The B section mirrors A with three differences: colour setting colorDatasetB, legend
        ' prefix "B_", and every trace shifted by Offset_X_B. The same listaCanali entries control
        ' visibility, width, range and band in both sections.
        If b_is_loaded Then
            For j As Integer = 0 To 37
                If Logger_Data_b.AttivazioneCanali(j) AndAlso listaCanali(j).Visible Then

                    Dim dataArray_B() As Double = EstraiArrayDati(Logger_Data_b, j)

                    If dataArray_B IsNot Nothing AndAlso dataArray_B.Length > 0 Then

                        ' Aggiungi i segnali del dataset B
                        Dim signalPlot = FormsPlot1.Plot.Add.Signal(dataArray_B)
                        signalPlot.Data.Period = 1 / Logger_Data_b.SamplingRate
                        ' XOffset shifts the whole trace. With Offset_X_B = 1.5 at 100 Hz, sample
                        ' 0 plots at 1.5 s and sample 100 at 2.5 s.
                        signalPlot.Data.XOffset = Offset_X_B
                        ' Assegna la legenda al segnale appena aggiunto
                        signalPlot.LegendText = "B_" + listaCanali(j).ID
                        ' Imposta il colore se sono presenti almeno due dataset
                            If both_data_loaded Then
                                signalPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetB))
                            Else
                                signalPlot.Color = ScottPlot.Color.FromColor(ConvertiColore(listaCanali(j).Color))
                            End If

                            ' Imposta lo spessore della linea
                            signalPlot.LineWidth = listaCanali(j).Width

                        ' recuperiamo i valori min e max della traccia
                        Dim min As Double
                        Dim max As Double

                        If zoomAuto Then
                            min = dataArray_B.Min
                            max = dataArray_B.Max
                        Else
                            min = listaCanali(j).Min
                            max = listaCanali(j).Max
                        End If

                        ' Gestione della condizione in cui il valore di min è >= al valore di max - viene allargato leggermente il range
                        If max <= min Then
                            max = min + 1
                            min = min - 1
                        End If

                        ' recuperiamo i valori di top e bottom del grafico
                        Dim topGrafico As Double = listaCanali(j).Top
                        Dim bottomGrafico As Double = listaCanali(j).Bottom

                        ' gestione della condizione in cui il valore di top è <= al valore di bottom - vengono forzati ai valori di default per evitare comportamenti anomali del grafico
                        If topGrafico <= bottomGrafico Then
                            topGrafico = 100
                            bottomGrafico = 0
                        End If

                        ' calcolo delle differenze tra min/max e bottom/top
                        Dim diff_topbottom As Double = topGrafico - bottomGrafico
                        Dim diff_minmax As Double = max - min

                        ' Same span calculation as for A, so a channel shares its band position in
                        ' both recordings when the manual range is used.
                        Dim A As Double = 100 * (diff_minmax / diff_topbottom)

                        Dim new_min As Double = min - bottomGrafico * (A / 100)
                        Dim new_max As Double = max + (100 - topGrafico) * (A / 100)
                       
                        ' creazione dell'asse
                        Dim LeftAxis As ScottPlot.AxisPanels.LeftAxis = FormsPlot1.Plot.Axes.AddLeftAxis()
                        LeftAxis.Min = new_min
                        LeftAxis.Max = new_max
                        LeftAxis.IsVisible = False
                            ' Associa l'asse sinistro al segnale
                            signalPlot.Axes.YAxis = LeftAxis


                            ' Imposta le label dell'asse verticale
                            signalPlot.Axes.YAxis.TickLabelStyle.FontSize = 24
                            signalPlot.Axes.YAxis.IsVisible = False

                        End If


                    End If
                Next

                'ALLARMI DATASET B
                ' scorriamo ogni allarme e se è visibile lo disegnamo
                For i_l As Integer = 0 To listaAllarmi.Count - 1
                If listaAllarmi(i_l).Visible Then
                    ' Sized by B's own sample count, which may differ from A's.
                    Dim dataArray(Logger_Data_b.Samples.Count - 1) As Double

                    For i As Integer = 0 To Logger_Data_b.Samples.Count - 1
                        dataArray(i) = Logger_Data_b.Samples(i).ALARM(i_l)
                    Next


                    ' aggiunge un grafico al plot originale senza fasi 
                    Dim signalPlot = FormsPlot1.Plot.Add.Signal(dataArray)
                        ' Imposta il colore se sono presenti almeno due dataset
                        If both_data_loaded Then
                            signalPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetB))
                        Else
                            signalPlot.Color = ScottPlot.Color.FromColor(ConvertiColore(listaAllarmi(i_l).Color))
                        End If
                        signalPlot.Data.Period = 1 / Logger_Data_b.SamplingRate
                    ' Alarms move with B's other traces so they stay aligned on the time axis.
                    signalPlot.Data.XOffset = Offset_X_B
                    ' Assegna la legenda al segnale appena aggiunto
                    signalPlot.LegendText = "B_" + listaAllarmi(i_l).ID

                    'recuperiamo i valori min e max della traccia
                    Dim min As Double
                    Dim max As Double

                    If zoomAuto Then
                        min = dataArray.Min
                        max = dataArray.Max
                    Else
                        min = listaAllarmi(i_l).Min
                        max = listaAllarmi(i_l).Max
                    End If

                    ' Gestione della condizione in cui il valore di min è >= al valore di max - viene allargato leggermente il range
                    If max <= min Then
                        max = min + 1
                        min = min - 1
                    End If

                    ' recuperiamo i valori di top e bottom del grafico
                    Dim topGrafico As Double = listaAllarmi(i_l).Top
                    Dim bottomGrafico As Double = listaAllarmi(i_l).Bottom

                    ' gestione della condizione in cui il valore di top è <= al valore di bottom - vengono forzati ai valori di default per evitare comportamenti anomali del grafico
                    If topGrafico <= bottomGrafico Then
                        topGrafico = 100
                        bottomGrafico = 0
                    End If

                    ' calcolo delle differenze tra min/max e bottom/top
                    Dim diff_topbottom As Double = topGrafico - bottomGrafico
                    Dim diff_minmax As Double = max - min

                    Dim A As Double = 100 * (diff_minmax / diff_topbottom)

                    Dim new_min As Double = min - bottomGrafico * (A / 100)
                    Dim new_max As Double = max + (100 - topGrafico) * (A / 100)

                    ' creazione dell'asse
                    Dim LeftAxis As ScottPlot.AxisPanels.LeftAxis = FormsPlot1.Plot.Axes.AddLeftAxis()
                    LeftAxis.Min = new_min
                    LeftAxis.Max = new_max
                    LeftAxis.IsVisible = False

                    ' Associa l'asse sinistro al segnale
                    signalPlot.Axes.YAxis = LeftAxis

                    ' Imposta le label dell'asse verticale
                    signalPlot.Axes.YAxis.TickLabelStyle.FontSize = 24
                    signalPlot.Axes.YAxis.IsVisible = False
                End If
                Next


                'CANALI VIRTUALI DATASET B
                ' entro solo se c'è almeno un canale virtuale

                For ichannel_v As Integer = 0 To listaCanaliVirtuali.Count - 1
                If listaCanaliVirtuali(ichannel_v).Visible Then
                    ' Reads row ichannel_v of Global_vData_B for Global_total_samples_B columns.
                    Dim dataArray(Global_total_samples_B - 1) As Double

                    For i As Integer = 0 To Global_total_samples_B - 1
                        dataArray(i) = Global_vData_B(ichannel_v, i)
                    Next


                    ' aggiunge un grafico al plot originale senza fasi 
                    Dim signalPlot = FormsPlot1.Plot.Add.Signal(dataArray)
                    signalPlot.Data.Period = 1 / Global_frequency_B
                    ' B's virtual traces are shifted by the same offset as its standard traces and
                    ' lap lines.
                    signalPlot.Data.XOffset = Offset_X_B
                    ' Assegna la legenda al segnale appena aggiunto
                    signalPlot.LegendText = "B_" + listaCanaliVirtuali(ichannel_v).ID
                        ' Imposta il colore se sono presenti almeno due dataset
                        If both_data_loaded Then
                            signalPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetB))
                        Else
                            signalPlot.Color = ScottPlot.Color.FromColor(ConvertiColore(listaCanaliVirtuali(ichannel_v).Color))
                        End If

                        ' Imposta lo spessore della linea
                        signalPlot.LineWidth = listaCanaliVirtuali(ichannel_v).Width

                    ' Crea un asse verticale specifico per questo canale
                    Dim verticalAxis As ScottPlot.AxisPanels.LeftAxis = FormsPlot1.Plot.Axes.AddLeftAxis()

                    Dim min As Double
                    Dim max As Double

                    If zoomAuto Then
                        min = dataArray.Min
                        max = dataArray.Max
                    Else
                        min = listaCanaliVirtuali(ichannel_v).Min
                        max = listaCanaliVirtuali(ichannel_v).Max
                    End If

                    ' Gestione della condizione in cui il valore di min è uguale al valore di max 
                    If max <= min Then
                        max = min + 1
                        min = min - 1
                    End If


                    ' As for A, virtual channels fill the full height with no band mapping.
                    verticalAxis.Min = min
                    verticalAxis.Max = max
                    verticalAxis.IsVisible = False

                    ' Associa l'asse verticale al segnale
                    signalPlot.Axes.YAxis = verticalAxis

                    ' Imposta le label dell'asse verticale
                    signalPlot.Axes.YAxis.TickLabelStyle.FontSize = 24
                        signalPlot.Axes.YAxis.IsVisible = False
                    End If
                Next
            End If

            ' Imposta le label per l'asse X
            FormsPlot1.Plot.Axes.Bottom.Label.Text = "Time [Sec]"
            FormsPlot1.Plot.Axes.Bottom.Label.IsVisible = True

            ' dimensioni caratteri
            FormsPlot1.Plot.Axes.Title.Label.FontSize = 24
            FormsPlot1.Plot.Axes.Bottom.Label.FontSize = 24
            FormsPlot1.Plot.Axes.Bottom.TickLabelStyle.FontSize = 20


            FormsPlot1.Plot.Axes.Left.Label.FontSize = 24
            FormsPlot1.Plot.Axes.Left.TickLabelStyle.FontSize = 20

            FormsPlot1.Plot.Legend.FontSize = 24
            ' The default left axis is hidden with its ticks and label, because every trace is
            ' drawn on its own added axis.
            FormsPlot1.Plot.Axes.Left.IsVisible = False
            FormsPlot1.Plot.Axes.Left.TickLabelStyle.IsVisible = False
            FormsPlot1.Plot.Axes.Left.Label.IsVisible = False

            ' mostrare i tempi sul grafico
            ' grafico principale
            If Global_LapTime_A IsNot Nothing Then
                Dim coloreLap As ScottPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetA))
                Dim i As Integer = 1
                Do While (i <= 200)
                    ' -1 marks the end of the recorded laps.
                    If Global_LapTime_A(i) = -1 Then
                        Exit Do
                    End If

                    ' Converts a sample index to seconds: a lap starting at sample 1500 at 100 Hz
                    ' is placed at 15 s.
                    Dim position As Double = Global_LapTime_A(i) / Global_frequency_A
                    Dim forma As VerticalLine = FormsPlot1.Plot.Add.VerticalLine(position)
                    forma.Color = coloreLap
                    forma.LinePattern = ScottPlot.LinePattern.DenselyDashed
                    forma.LineWidth = 3

                    Dim next_lap As Integer
                    ' OrElse short-circuits, so element i + 1 is never read when i is 200. The
                    ' last lap ends at the final sample.
                    If (i = 200) OrElse (Global_LapTime_A(i + 1)) = -1 Then
                        next_lap = Global_total_samples_A - 1
                    Else
                        next_lap = Global_LapTime_A(i + 1)
                    End If
                    ' Lap starts at samples 1500 and 10650 at 100 Hz give 9150 / 100 = 91.5, shown
                    ' as "LAP 1: 91.500s".
                    Dim lap_time As Double = (next_lap - Global_LapTime_A(i)) / Global_frequency_A

                    forma.Text = $" LAP {i}: {lap_time.ToString("F3")}s"

                    ' questa è la stringa che visualizza tempo
                    Dim str As String = $"LAP {i}: {lap_time.ToString("F3")}s"
                    forma.Text = str
                        forma.LabelStyle.FontSize = 20
                        forma.LabelStyle.ForeColor = coloreLap
                        forma.LabelStyle.BackgroundColor = ScottPlot.Colors.White
                        forma.LabelStyle.BorderColor = coloreLap
                        forma.LabelStyle.Alignment = ScottPlot.Alignment.UpperLeft
                        ' Puts the label on the opposite plot edge from the default, with its
                        ' upper-left corner anchored at the line.
                        forma.LabelOppositeAxis = True

                    Dim stringWidth As Integer
                        Dim stringHeight As Integer
                        ' Measured with the same size-20 font as the label, so the height matches
                        ' the drawn text when used as an offset.
                        Using fnt As Font = New Font("Segoe UI", 20, FontStyle.Regular)
                            stringWidth = TextRenderer.MeasureText(str, fnt).Width
                            stringHeight = TextRenderer.MeasureText(str, fnt).Height
                        End Using

                        forma.LabelStyle.OffsetX = 0
                    ' A's labels move down one text height and B's move down two, so labels of
                    ' laps at similar times stack instead of overlapping.
                    forma.LabelStyle.OffsetY = stringHeight
                    i += 1
                    Continue Do
                Loop
            End If

            ' grafico secondario
            If Global_LapTime_B IsNot Nothing Then

                Dim coloreLap As ScottPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetB))
                ' Emptied and refilled on each redraw so it holds only B's lap lines currently on
                ' the chart. It must already exist, since Clear is called on it directly.
                LineeLapDatasetB.Clear()
                Dim i As Integer = 1
                Do While (i <= 200)
                    If Global_LapTime_B(i) = -1 Then
                        Exit Do
                    End If

                    ' Adding Offset_X_B keeps B's lap lines aligned with B's shifted traces.
                    Dim position As Double = Global_LapTime_B(i) / Global_frequency_B + Offset_X_B
                    Dim forma As VerticalLine = FormsPlot1.Plot.Add.VerticalLine(position)
                    forma.Color = coloreLap
                    forma.LinePattern = ScottPlot.LinePattern.DenselyDashed
                    forma.LineWidth = 3
                    LineeLapDatasetB.Add(forma)
                    Dim next_lap As Integer
                    If (i = 200) OrElse (Global_LapTime_B(i + 1) = -1) Then
                        next_lap = Global_total_samples_B - 1
                    Else
                        next_lap = Global_LapTime_B(i + 1)
                    End If
                    Dim lap_time As Double = (next_lap - Global_LapTime_B(i)) / Global_frequency_B

                    ' questa è la stringa che visualizza tempo
                    Dim str As String = $"LAP {i}: {lap_time.ToString("F3")}s"
                    forma.Text = str
                    forma.LabelStyle.FontSize = 20
                    forma.LabelStyle.ForeColor = coloreLap
                    forma.LabelStyle.BackgroundColor = ScottPlot.Colors.White
                    forma.LabelStyle.BorderColor = coloreLap
                    forma.LabelStyle.Alignment = ScottPlot.Alignment.UpperLeft
                    forma.LabelOppositeAxis = True

                    Dim stringWidth As Integer
                    Dim stringHeight As Integer
                    Using fnt As Font = New Font("Segoe UI", 20, FontStyle.Regular)
                        stringWidth = TextRenderer.MeasureText(str, fnt).Width
                        stringHeight = TextRenderer.MeasureText(str, fnt).Height
                    End Using

                    ' Two text heights, one more than A's labels, so B's labels sit below A's.
                    forma.LabelStyle.OffsetY = 2 * stringHeight
                    forma.LabelStyle.OffsetX = 0
                    i += 1
                    Continue Do
                Loop
            End If

            ' Added after everything else so it is the last plottable on the chart; it starts at
            ' the origin.
            MyCursor = FormsPlot1.Plot.Add.Crosshair(0, 0)
            MyCursor.HorizontalLine.IsVisible = True
            MyCursor.HorizontalLine.Color = ScottPlot.Colors.Black
            MyCursor.HorizontalLine.LineWidth = 1
            MyCursor.HorizontalLine.LinePattern = ScottPlot.LinePattern.Dashed
            MyCursor.VerticalLine.IsVisible = True
            MyCursor.VerticalLine.Color = ScottPlot.Colors.Black
            MyCursor.VerticalLine.LineWidth = 1
            MyCursor.VerticalLine.LinePattern = ScottPlot.LinePattern.Dashed

            ' The zoom reset uses A whenever A has samples, otherwise B. With neither loaded it is
            ' not called.
            If a_is_loaded Then
                ResettaZoomGrafico(Logger_Data_a)
            ElseIf b_is_loaded Then
                ResettaZoomGrafico(Logger_Data_b)
            End If

            ' One refresh after all plottables exist, so the chart is redrawn once per rebuild.
            FormsPlot1.Refresh()

        End Sub

        'estrae l'array dei valori del canale indicato dal globalIndex (GPS, IMU, digitali, analogici o CAN)
        Public Function EstraiArrayDati(dataset As LoggerData, globalIndex As Integer) As Double()
            ' n = 0 gives an empty array, because the declared upper bound is then -1.
            Dim n As Integer = dataset.Samples.Count
            Dim dataArray(n - 1) As Double
            Dim samples As List(Of LoggerSample) = dataset.Samples

            ' Global index map: 0-3 GPS, 4-9 IMU 0-5, 10-13 digital 0-3, 14-21 analog 0-7, 22-37
            ' CAN 0-15. For example, index 25 reads CAN(3).
            If globalIndex >= 0 AndAlso globalIndex <= 3 Then 'sono canali GPS
                Dim gpsIndex As Integer = globalIndex
                For i As Integer = 0 To n - 1
                    dataArray(i) = samples(i).GPS(gpsIndex)
                Next
            ElseIf globalIndex >= 4 AndAlso globalIndex <= 9 Then 'sono canali IMU
                Dim imuIndex As Integer = globalIndex - 4
                For i As Integer = 0 To n - 1
                    dataArray(i) = samples(i).IMU(imuIndex)
                Next
            ElseIf globalIndex >= 10 AndAlso globalIndex <= 13 Then 'sono canali digitali
                Dim digitalIndex As Integer = globalIndex - 10
                For i As Integer = 0 To n - 1
                    dataArray(i) = samples(i).DIGITAL(digitalIndex)
                Next
            ElseIf globalIndex >= 14 AndAlso globalIndex <= 21 Then 'sono canali analogici
                Dim analogIndex As Integer = globalIndex - 14
                For i As Integer = 0 To n - 1
                    dataArray(i) = samples(i).ANALOG(analogIndex)
                Next
            ElseIf globalIndex >= 22 AndAlso globalIndex <= 37 Then 'sono canali CAN
                Dim canIndex As Integer = globalIndex - 22
                For i As Integer = 0 To n - 1
                    dataArray(i) = samples(i).CAN(canIndex)
                Next
            End If
            ' An index outside 0 to 37 matches no branch and returns n zeros, not Nothing.
            Return dataArray
        End Function

        'restituisce il Dataset selezionato con valida, altrimenti torna il Dataset A
        Private Function GetDatasetAttivo() As LoggerData
            ' Returns A in every other case, even when A itself is Nothing.
            If DatasetAttivo = "B" AndAlso Logger_Data_b IsNot Nothing AndAlso Logger_Data_b.Samples.Count > 0 Then
                Return Logger_Data_b
            Else
                Return Logger_Data_a
            End If
        End Function


        Private Sub carica_dati_dataset1_da_csv()

        End Sub


        ''' <summary>
        ''' The parameter hides the field of the same name, so every use below refers to the
        ''' recording passed in.
        ''' </summary>
        Sub MostraStatisticheDataset(ByRef Logger_Data_a As LoggerData)
            ' Shows a warning and stops for a missing or empty recording, so the statistics loop
            ' always has samples.
            If Logger_Data_a Is Nothing OrElse Logger_Data_a.Samples.Count = 0 Then
                MessageBox.Show("Nessun dataset caricato. Carica prima un file .dat", "Nessun dato", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Using disposes the window once the modal ShowDialog returns.
            Using infoForm As New Form
                ' The file name in the title comes from Form1.DatasetCaricato.
                infoForm.Text = $"Dataset Statistics - {System.IO.Path.GetFileName(Form1.DatasetCaricato)}"
                infoForm.Size = New Size(900, 500)
                infoForm.StartPosition = FormStartPosition.CenterScreen
                infoForm.MinimizeBox = False
                infoForm.ShowIcon = False

                Dim grid As New DataGridView
                grid.Dock = DockStyle.Fill
                grid.AllowUserToAddRows = False
                grid.AllowUserToDeleteRows = False
                grid.ReadOnly = True
                grid.RowHeadersVisible = False
                grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                grid.BackgroundColor = System.Drawing.SystemColors.Window
                grid.AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
                grid.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9, FontStyle.Bold)
                grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

                grid.Columns.Add("ID", "ID")
                grid.Columns.Add("NAME", "Channel Name")
                grid.Columns.Add("UM", "U.M.")
                grid.Columns.Add("MIN", "Min")
                grid.Columns.Add("MAX", "Max")
                grid.Columns.Add("RANGE", "Range (P-P)")
                grid.Columns.Add("AVG", "Average")
                grid.Columns.Add("STDDEV", "Std. Dev.")

                ' Columns 3 to 7 are Min through Std. Dev., right-aligned as numbers.
                For i As Integer = 3 To 7
                    grid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Next

                ' A wait cursor is shown while up to 38 channels are scanned, and the default is
                ' restored before the dialog opens.
                Cursor.Current = Cursors.WaitCursor
                For i As Integer = 0 To 37
                    ' Every active channel is listed whether or not it is visible on the chart.
                    If Logger_Data_a.AttivazioneCanali(i) Then
                        ' The name comes from listaCanali and the unit from GetUnitaMisura, both
                        ' by the same global index used for the data.
                        Dim canale As Form_channels.DataGridViewRowData = listaCanali(i)
                        Dim dataArray() As Double = EstraiArrayDati(Logger_Data_a, i)
                        If dataArray IsNot Nothing AndAlso dataArray.Length > 0 Then

                            Dim min As Double = dataArray.Min
                            Dim max As Double = dataArray.Max
                            Dim avg As Double = dataArray.Average
                            Dim range As Double = max - min
                            Dim variance As Double = 0.0
                            For Each value As Double In dataArray
                                variance += Math.Pow(value - avg, 2)
                            Next
                            ' Population standard deviation, dividing by N rather than N - 1.
                            ' Values 2, 4, 4, 4, 5, 5, 7, 9 have mean 5 and squared deviations
                            ' summing to 32, giving variance 4 and deviation 2.
                            Dim stdDev As Double = Math.Sqrt(variance / dataArray.Length)
                            ' Every figure is shown with three decimals, so 91.5 becomes "91.500",
                            ' and the decimal separator follows the current culture.
                            Dim maxDecimalDigits As String = "F3"
                            grid.Rows.Add(canale.ID, canale.Label, GetUnitaMisura(i), min.ToString(maxDecimalDigits), max.ToString(maxDecimalDigits), range.ToString(maxDecimalDigits), avg.ToString(maxDecimalDigits), stdDev.ToString(maxDecimalDigits))
                        End If
                    End If
                Next

                Cursor.Current = Cursors.Default
                ' The grid is added only after all rows are filled, then shown modally.
                infoForm.Controls.Add(grid)
                infoForm.ShowDialog()
            End Using

        End Sub


    End Class
