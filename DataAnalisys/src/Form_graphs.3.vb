Imports Steema.TeeChart
Imports Steema.TeeChart.Styles
Imports Newtonsoft.Json
Imports System.Reflection.Metadata
Imports System.CodeDom
Imports System.Web

Partial Public Class Form_graphs
    Inherits Form


    ' Salva in un array globale le informazioni 
    Public Sub SalvaDatiInArrayGlobali(campioni As Integer, frequenza As Single, tempi() As Single, dati(,) As Single, allarmi(,) As Single, lap() As Single, quale_dataset As String)

        ' Arrays are reference types, so the fields point at the caller's arrays and later changes
        ' made by the caller show here; any tag other than "A" or "B" leaves every field
        ' unchanged.
        If quale_dataset = "A" Then

            Global_Time_A = tempi
            Global_Data_A = dati
            Global_Alarm_A = allarmi
            Global_Lap_A = lap
            Global_frequency_A = frequenza
            Global_total_samples_A = campioni

        ElseIf quale_dataset = "B" Then

            Global_Time_B = tempi
            Global_Data_B = dati
            Global_Alarm_B = allarmi
            Global_Lap_B = lap
            Global_frequency_B = frequenza
            Global_total_samples_B = campioni

        End If

    End Sub


    ''' <summary>
    ''' Appends synthetic samples to loggerData.Samples without clearing it; the count is 100 * 10 *
    ''' 60 = 60000 samples.
    ''' </summary>
    Private Sub GenerateRandomSamples(ByVal loggerData As LoggerData)
        ' Campioni per ora * campioni al minuto * minuti = 100 *10 *60 = 60000
        Dim ore_test As Integer = 100
        Dim campioni_al_minuto As Integer = 10
        ' Despite its name, minuti_test holds the total sample count (60000), which is copied
        ' straight into numeroTotaleCampioni.
        Dim minuti_test As Integer = ore_test * campioni_al_minuto * 60
        Dim numeroTotaleCampioni As Integer = minuti_test
        Dim random As New Random()

        ' Runs 1 to N inclusive, giving exactly N new samples.
        For indiceCampione = 1 To numeroTotaleCampioni

            Dim nuovoCampione As New LoggerSample()

            ' GPS --> GPS
            For i As Integer = 0 To nuovoCampione.GPS.Length - 1
                ' NextDouble returns values in [0, 1), so each group gets its own range: GPS
                ' 0-100, IMU 0-10, digital 0-1, analog 0-5, CAN 0-1000; digital values are
                ' fractions, not 0/1 states.
                nuovoCampione.GPS(i) = random.NextDouble() * 100
            Next

            ' IMU --> Analog
            For i As Integer = 0 To nuovoCampione.IMU.Length - 1
                nuovoCampione.IMU(i) = random.NextDouble() * 10
            Next


            ' digital --> Digital
            For i As Integer = 0 To nuovoCampione.DIGITAL.Length - 1
                nuovoCampione.DIGITAL(i) = random.NextDouble() * 1
            Next

            'analog --> Revs
            For i As Integer = 0 To nuovoCampione.ANALOG.Length - 1
                nuovoCampione.ANALOG(i) = random.NextDouble() * 5
            Next

            'can --> CAN
            For i As Integer = 0 To nuovoCampione.CAN.Length - 1
                nuovoCampione.CAN(i) = random.NextDouble() * 1E+03
            Next

            ' Each sample is a new object, so earlier samples in the list are not touched.
            loggerData.Samples.Add(nuovoCampione)
        Next
    End Sub


    ''' <summary>
    ''' Accepts "A,R,G,B" or "R,G,B" (spaces allowed), otherwise an HTML colour string; every
    ''' failure returns Gray, so a bad setting never stops the chart from being drawn.
    ''' </summary>
    Private Function ConvertiColore(coloreStringa As String) As Color
        ' Controlla se la stringa è nulla, vuota o contiene solo spazi bianchi
        If String.IsNullOrWhiteSpace(coloreStringa) Then
            ' Se la stringa non è valida, restituisci un colore predefinito, ad esempio Gray
            Return Color.Gray
        End If

        ' Tentativo di convertire la stringa in un colore

        Dim coloreFinale As Color = Color.Gray  ' Colore di default

        ' Se il colore è in formato ARGB
        If coloreStringa.Contains(",") Then
            Try
                ' Example: " 255, 0, 0" becomes "255,0,0", splits into three parts and gives
                ' opaque red because alpha is forced to 255.
                Dim parti() As String = coloreStringa.Replace(" ", "").Split(","c)
                ' A list of two or five parts matches neither branch and leaves the default Gray
                ' without raising an exception.
                If parti.Length = 4 Then
                    ' A non-numeric part makes CInt throw and a number outside 0-255 makes
                    ' FromArgb throw; both end in the Catch below and give Gray.
                    coloreFinale = Color.FromArgb(CInt(parti(0)), CInt(parti(1)), CInt(parti(2)), CInt(parti(3)))
                ElseIf parti.Length = 3 Then
                    coloreFinale = Color.FromArgb(255, CInt(parti(0)), CInt(parti(1)), CInt(parti(2)))
                End If
            Catch ex As Exception
                coloreFinale = Color.Gray
            End Try
        Else
            ' Se il colore è in formato Hex
            Try
                ' FromHtml takes forms such as "#FF8000" or a known colour name; an unknown string
                ' throws and falls back to Gray.
                coloreFinale = ColorTranslator.FromHtml(coloreStringa)
            Catch ex As Exception
                coloreFinale = Color.Gray
            End Try
        End If

        Return coloreFinale
    End Function


    ''' <summary>
    ''' Rebuilds the TeeChart from one dataset: each group loop maps its local index i to a global
    ''' channel number through a fixed offset, draws the channel only if it is both recorded and
    ''' visible, and plots sample c at time c / SamplingRate seconds.
    ''' </summary>
    Private Sub Aggiungi_dataset_al_grafico_cartesiano_Manual(dataset_a As LoggerData)

        ' Svuota le serie esistenti prima di aggiungerne di nuove
        TChart1.Series.Clear()
        ' Needed because ConfiguraAsseSerie adds one custom axis per series; without this each
        ' rebuild would leave orphan axes behind.
        TChart1.Axes.Custom.RemoveAll()
        ' Points outside each series' fixed Min/Max axis range are clipped rather than drawn over
        ' the neighbouring lanes.
        TChart1.Aspect.ClipPoints = True

        ' ------------------------------
        ' GPS
        '-------------------------------------------------------------

        For i As Integer = 0 To 3

            ' GPS channels use no offset: local index i is also the global channel number 0-3.
            Dim quale_canale = i

            ' And (not AndAlso) evaluates both sides, so listaCanali must contain this index even
            ' when the channel is not recorded.
            If dataset_a.AttivazioneCanali(quale_canale) = True And listaCanali(quale_canale).Visible = True Then

                ' Crea una nuova serie
                Dim serie As New Steema.TeeChart.Styles.Line()

                ' Configura le proprietà della serie, se necessario
                serie.Title = listaCanali(quale_canale).ID

                ' Example: at 100 Hz sample 250 is placed at X = 2.5 s.
                For c As Integer = 0 To dataset_a.Samples.Count - 1
                    ' Aggiunge un punto alla serie
                    serie.Add(c / dataset_a.SamplingRate, dataset_a.Samples(c).GPS(i))
                Next

                ' Aggiungi la serie al grafico
                TChart1.Series.Add(serie)

                ' Colour and width come from the channel list and go through ConvertiColore, so an
                ' empty or malformed colour draws the trace in Gray.
                serie.Color = ConvertiColore(listaCanali(quale_canale).Color)

                serie.LinePen.Width = listaCanali(quale_canale).Width

                ConfiguraAsseSerie(serie, listaCanali(quale_canale))

            End If

        Next


        ' ------------------------------
        ' IMU --> analog
        '----------------------------------------     

        For i As Integer = 0 To 5

            ' IMU local indices 0-5 map to global channels 4-9.
            Dim quale_canale = i + 4

            If dataset_a.AttivazioneCanali(quale_canale) = True And listaCanali(quale_canale).Visible = True Then

                ' Crea una nuova serie
                Dim serie As New Steema.TeeChart.Styles.Line()

                ' Configura le proprietà della serie, se necessario
                serie.Title = listaCanali(quale_canale).ID

                For c As Integer = 0 To dataset_a.Samples.Count - 1
                    ' Aggiunge un punto alla serie
                    serie.Add(c / dataset_a.SamplingRate, dataset_a.Samples(c).IMU(i))
                Next

                ' Aggiungi la serie al grafico
                TChart1.Series.Add(serie)

                serie.Color = ConvertiColore(listaCanali(quale_canale).Color)

                serie.LinePen.Width = listaCanali(quale_canale).Width

                ConfiguraAsseSerie(serie, listaCanali(quale_canale))

            End If

        Next


        ' ------------------------------
        ' DIGITAL
        '----------------------------------------

        For i As Integer = 0 To 3

            ' Digital local indices 0-3 map to global channels 10-13.
            Dim quale_canale = i + 10

            If dataset_a.AttivazioneCanali(quale_canale) = True And listaCanali(quale_canale).Visible = True Then

                ' Crea una nuova serie
                Dim serie As New Steema.TeeChart.Styles.Line()

                ' Configura le proprietà della serie, se necessario
                serie.Title = listaCanali(quale_canale).ID

                For c As Integer = 0 To dataset_a.Samples.Count - 1
                    ' Aggiunge un punto alla serie
                    serie.Add(c / dataset_a.SamplingRate, dataset_a.Samples(c).DIGITAL(i))
                Next

                ' Aggiungi la serie al grafico
                TChart1.Series.Add(serie)

                serie.Color = ConvertiColore(listaCanali(quale_canale).Color)

                serie.LinePen.Width = listaCanali(quale_canale).Width

                ConfiguraAsseSerie(serie, listaCanali(quale_canale))

            End If

        Next

        '-------------------------------
        'Analogs
        '-------------------------------------------------------------

        For i As Integer = 0 To 7

            ' Analog local indices 0-7 map to global channels 14-21.
            Dim quale_canale = i + 14

            If dataset_a.AttivazioneCanali(quale_canale) = True And listaCanali(quale_canale).Visible = True Then

                ' Crea una nuova serie
                Dim serie As New Steema.TeeChart.Styles.Line()

                ' Configura le proprietà della serie, se necessario
                serie.Title = listaCanali(quale_canale).ID

                For c As Integer = 0 To dataset_a.Samples.Count - 1
                    ' Aggiunge un punto alla serie
                    serie.Add(c / dataset_a.SamplingRate, dataset_a.Samples(c).ANALOG(i))
                Next

                ' Aggiungi la serie al grafico
                TChart1.Series.Add(serie)

                serie.Color = ConvertiColore(listaCanali(quale_canale).Color)

                serie.LinePen.Width = listaCanali(quale_canale).Width

                ConfiguraAsseSerie(serie, listaCanali(quale_canale))

            End If

        Next


        '---------------------------------
        'CAN
        '------------------------------

        For i As Integer = 0 To 15

            ' CAN local indices 0-15 map to global channels 22-37, the last entries listaCanali
            ' must hold.
            Dim quale_canale = i + 22

            If dataset_a.AttivazioneCanali(quale_canale) = True And listaCanali(quale_canale).Visible = True Then

                ' Crea una nuova serie
                Dim serie As New Steema.TeeChart.Styles.Line()

                ' Configura le proprietà della serie, se necessario
                serie.Title = listaCanali(quale_canale).ID

                For c As Integer = 0 To dataset_a.Samples.Count - 1
                    ' Aggiunge un punto alla serie
                    serie.Add(c / dataset_a.SamplingRate, dataset_a.Samples(c).CAN(i))
                Next

                ' Aggiungi la serie al grafico
                TChart1.Series.Add(serie)

                serie.Color = ConvertiColore(listaCanali(quale_canale).Color)

                serie.LinePen.Width = listaCanali(quale_canale).Width
                ConfiguraAsseSerie(serie, listaCanali(quale_canale))
            End If

        Next


        ' Opzionale: adatta l'asse X per mostrare tutto il dataset
        With TChart1.Axes.Bottom
            .Automatic = True
            ' The X range ends at the time of the last sample: 1000 samples at 100 Hz give 0 to
            ' 9.99 s, while the ScottPlot reset routines use Count / rate and give 10.0 s.
            .SetMinMax(0, (dataset_a.Samples.Count - 1) / dataset_a.SamplingRate)
        End With

        ' Ottimizza la visualizzazione se sono presenti molti punti
        TChart1.Page.MaxPointsPerPage = dataset_a.Samples.Count

    End Sub


    ''' <summary>
    ''' Gives a series its own hidden vertical axis with a fixed range and a vertical lane; Top and
    ''' Bottom are percentages measured from the bottom and are converted into TeeChart positions
    ''' measured from the top.
    ''' </summary>
    Private Sub ConfiguraAsseSerie(ByRef serie As Steema.TeeChart.Styles.Line, ByRef configCanale As Form_channels.DataGridViewRowData)

        Dim axis As New Steema.TeeChart.Axis(TChart1.Chart)
        TChart1.Axes.Custom.Add(axis)
        serie.CustomVertAxis = axis
        ' With Automatic off the axis keeps the configured Min/Max instead of fitting the data, so
        ' traces of the same channel stay comparable between datasets.
        axis.Automatic = False
        axis.Maximum = configCanale.Max
        axis.Minimum = configCanale.Min
        ' Example: Top = 80 and Bottom = 50 give StartPosition 20 and EndPosition 50, so the lane
        ' covers the band from 20% to 50% down the chart.
        axis.StartPosition = 100 - configCanale.Top
        axis.EndPosition = 100 - configCanale.Bottom
        axis.Visible = False

    End Sub


    ''scottplot

    Private Sub SalvaStatoZoom()
        ' Salva il limite minimo e massimo corrente dell'asse X prima di ogni zoom/pan
        Dim currentXAxis As ScottPlot.IXAxis = FormsPlot1.Plot.Axes.Bottom
        ' Saved before the change so an undo returns to the view the user had, not the new one.
        ZoomHistory_ScottPlot.Push((currentXAxis.Min, currentXAxis.Max))
    End Sub

    ' Esegue un pan orizzontale in ScottPlot
    Private Sub EseguiPanOrizzontale_ScottPlot(percentuale As Double)
        ' Returns before pushing anything, so an empty dataset leaves the undo stack unchanged.
        If Logger_Data_a.Samples.Count = 0 Then
            Return
        End If

        SalvaStatoZoom() ' Salva lo stato prima dell'operazione

        Dim xAxis As ScottPlot.IXAxis = FormsPlot1.Plot.Axes.Bottom

        ' Example: view 10-20 s with percentuale 0.1 gives panAmount 1 and a new view of 11-21 s;
        ' negative values move left.
        Dim currentRange = xAxis.Max - xAxis.Min
        Dim panAmount = currentRange * percentuale

        Dim newXMin = xAxis.Min + panAmount
        Dim newXMax = xAxis.Max + panAmount

        ' Evita valori negativi all'inizio del grafico
        If newXMin < 0 Then
            ' Clamping keeps the width: view 0.5-10.5 panned by -0.1 would become -0.5 to 9.5 and
            ' is set to 0-10 instead; there is no upper clamp, so panning right can go past the
            ' last sample.
            newXMin = 0
            newXMax = currentRange
        End If

        FormsPlot1.Plot.Axes.SetLimitsX(newXMin, newXMax)
        FormsPlot1.Refresh()

        ' Every view change is passed on to the map window and, when the second plot is shown, to
        ' its highlight rectangle, so they track the visible time span.
        SincronizzaFinestraMappa()

        ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
        If isFormsPlot2Visible = True Then
            AggiornaHighlightFormsPlot2()
        End If
    End Sub

    ' Esegue lo zoom orizzontale centrato in ScottPlot
    Private Sub EseguiZoomOrizzontale_ScottPlot(fattoreMoltiplicativo As Double)
        If Logger_Data_a.Samples.Count = 0 Then
            Return
        End If

        SalvaStatoZoom() ' Salva lo stato prima dell'operazione

        Dim xAxis As ScottPlot.IXAxis = FormsPlot1.Plot.Axes.Bottom

        ' Zoom keeps the centre: view 10-20 s with factor 0.8 gives centre 15, range 8 and a view
        ' of 11-19 s; factor 1.25 gives 8.75-21.25 s.
        Dim currentRange = xAxis.Max - xAxis.Min
        Dim currentCenter = xAxis.Min + (currentRange / 2)

        ' Calcolo del nuovo intervallo
        Dim newRange = currentRange * fattoreMoltiplicativo

        Dim newXMin = currentCenter - (newRange / 2)
        Dim newXMax = currentCenter + (newRange / 2)

        ' Evita che lo zoom Out superi i confini iniziali
        If newXMin < 0 Then
            ' Only the minimum is clamped, so the width grows on that side: view 0-10 zoomed out
            ' by 1.25 gives -1.25 to 11.25, stored as 0 to 11.25.
            newXMin = 0
        End If

        FormsPlot1.Plot.Axes.SetLimitsX(newXMin, newXMax)
        FormsPlot1.Refresh()

        SincronizzaFinestraMappa()

        ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
        If isFormsPlot2Visible = True Then
            AggiornaHighlightFormsPlot2()
        End If
    End Sub

    ' --- Implementazione delle funzioni richieste (invocano le funzioni helper sopra) ---

    ' Pan a sinistra del 10% dell'intervallo visibile
    Public Sub PanSinistra_UnQuinto()
        ' -0.1 moves the window left by a tenth of its width; map sync and highlight run again
        ' here after the helper has already run them.
        EseguiPanOrizzontale_ScottPlot(-0.1)
        SincronizzaFinestraMappa()
        ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
        If isFormsPlot2Visible = True Then
            AggiornaHighlightFormsPlot2()
        End If
    End Sub

    ' Pan a destra del 10% dell'intervallo visibile
    Public Sub PanDestra_UnQuinto()
        EseguiPanOrizzontale_ScottPlot(0.1)
        SincronizzaFinestraMappa()
        ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
        If isFormsPlot2Visible = True Then
            AggiornaHighlightFormsPlot2()
        End If
    End Sub

    ' Pan a sinistra del 40% dell'intervallo visibile
    Public Sub PanSinistra_QuattroQuinti()
        ' -0.4 moves the window left by four tenths of its width.
        EseguiPanOrizzontale_ScottPlot(-0.4)
        SincronizzaFinestraMappa()
        ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
        If isFormsPlot2Visible = True Then
            AggiornaHighlightFormsPlot2()
        End If
    End Sub

    ' Pan a destra del 40% dell'intervallo visibile
    Public Sub PanDestra_QuattroQuinti()
        EseguiPanOrizzontale_ScottPlot(0.4)
        SincronizzaFinestraMappa()
        ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
        If isFormsPlot2Visible = True Then
            AggiornaHighlightFormsPlot2()
        End If
    End Sub

    ' ZoomIn centrato all'80% dell'intervallo
    Public Sub ZoomIn_OttantaPerCento()
        ' 0.8 and 1.25 are reciprocals, so a zoom-in followed by a zoom-out restores the width
        ' when no clamp was applied.
        EseguiZoomOrizzontale_ScottPlot(0.8) ' Riduci l'intervallo del 20%
        SincronizzaFinestraMappa()
        ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
        If isFormsPlot2Visible = True Then
            AggiornaHighlightFormsPlot2()
        End If
    End Sub

    ' ZoomOut di un fattore 0.25 centrato
    Public Sub ZoomOut_OttantaPerCento()
        EseguiZoomOrizzontale_ScottPlot(1.25) ' Aumenta l'intervallo del 25%
        SincronizzaFinestraMappa()
        ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
        If isFormsPlot2Visible = True Then
            AggiornaHighlightFormsPlot2()
        End If
    End Sub

    ' Ripristina lo stato precedente
    Public Sub UndoUltimoZoomPan()
        ' An empty stack does nothing; undo does not push, so repeated undos walk back through the
        ' history one view at a time.
        If ZoomHistory_ScottPlot.Count > 0 Then
            Dim limits = ZoomHistory_ScottPlot.Pop()
            ' Only X limits were saved, so the Y range stays as it currently is.
            FormsPlot1.Plot.Axes.SetLimitsX(limits.Item1, limits.Item2)
            FormsPlot1.Refresh()
            SincronizzaFinestraMappa()

            ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
            If isFormsPlot2Visible = True Then
                AggiornaHighlightFormsPlot2()
            End If
        End If
    End Sub

    ' Setta il grafico a visualizzare il dataset completo
    Public Sub ResetZoom_MostraTutto()
        ' The SamplingRate test prevents a division by zero or a negative duration.
        If Logger_Data_a Is Nothing OrElse Logger_Data_a.Samples.Count = 0 OrElse Logger_Data_a.SamplingRate <= 0 Then
            Return
        End If

        ' Pushing first makes a reset undoable like any other view change.
        SalvaStatoZoom() ' Salva lo stato prima dello zoom

        ' Example: 1000 samples at 50 Hz give a view of 0-20 s.
        Dim totalDuration As Double = Logger_Data_a.Samples.Count / Logger_Data_a.SamplingRate

        ' Imposta i limiti dell'asse X per mostrare l'intera traccia
        FormsPlot1.Plot.Axes.SetLimitsX(0, totalDuration)

        FormsPlot1.Refresh()

        SincronizzaFinestraMappa()
        ' Aggiorna il rettangolo di highlight se FormsPlot2 è visibile
        If isFormsPlot2Visible = True Then
            AggiornaHighlightFormsPlot2()
        End If
    End Sub

    ''' <summary>
    ''' RemoveHandler before AddHandler keeps exactly one subscription even when the menu is clicked
    ''' several times; removing a handler that was never added has no effect.
    ''' </summary>
    Private Sub ShowGraphEditorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowGraphEditorToolStripMenuItem.Click

        ' 1. Assicurati di SCOLLEGARE un potenziale gestore precedente 
        '    (Anche se non dovrebbe, meglio essere prudenti)
        RemoveHandler Form_channels.FormClosed, AddressOf OnChannelEditorClosed

        ' 2. COLLEGA il gestore all'evento FormClosed del Form_channels.
        AddHandler Form_channels.FormClosed, AddressOf OnChannelEditorClosed

        ' Mostra il form come finestra non modale all'utente.
        Form_channels.Show()

        ' Show is non-modal, so this window stays usable while the editor is open and picks up its
        ' changes only when the editor closes.
        Form_channels.BringToFront() ' Bring the form to the front
    End Sub

    ''' <summary>
    ''' Rebuilds from the saved channel file after the editor closes: clears listaCanali, reloads it
    ''' from channels_setting.xml in the startup folder, refreshes the grid, rebuilds FormsPlot1 and
    ''' then applies axis visibility; any exception is shown in a message box instead of
    ''' propagating.
    ''' </summary>
    Private Sub OnChannelEditorClosed(sender As Object, e As FormClosedEventArgs)
        ' Questo gestore viene eseguito quando il Form_channels viene chiuso.
        ' Il Form_channels ha già fatto il suo salvataggio nel proprio FormClosed.

        Try
            ' Controlla se è presente un percorso valido per le impostazioni canali
            If String.IsNullOrEmpty(CurrentChannelSettingsPath) Then
                ' Non fare nulla se il percorso non è impostato.
                Return
            End If

            ' 1. Ricarica le impostazioni canali aggiornate da channels_setting.xml direttamente in listaCanali globale.
            If listaCanali IsNot Nothing Then listaCanali.Clear()

            ' Ricarica tutto dal file comune
            CaricaConfigurazioneCanaliAutomatica(IO.Path.Combine(Application.StartupPath, "channels_setting.xml"))

            ' Aggiorna la griglia dati (usa listaCanali ri-popolata)
            If Logger_Data_a.Samples.Count > 0 Then
                ' The grid is refilled only when there are samples, but the plot rebuild below
                ' runs either way.
                PopolaGrigliaDati(Logger_Data_a)
            End If

            ' Aggiorna i grafici
            If ToolStripComboBox1.SelectedItem = "Auto" Then

            End If


            ' Dopo che listaCanali è stato aggiornato con la visibilità salvata dal form figlio,
            ' applichiamola in modo esplicito agli assi.

            Aggiorna_FormsPlot1(Logger_Data_a)
            ' Called after the rebuild so the reloaded Visible flags are applied last.
            GestisciVisibilitaAssi_ScottPlot()

        Catch ex As Exception
            MessageBox.Show("Error updating graphs: " & ex.Message)
        End Try
    End Sub


    Private Sub TChart1_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub


    ''' <summary>
    ''' Linear interpolation on a series whose X values are ascending: scans for the first pair that
    ''' brackets xValue and returns NaN when xValue lies outside the data or the series has fewer
    ''' than two points.
    ''' </summary>
    Private Function InterpolateYValue(series As Series, xValue As Double) As Double

        Dim index1 As Integer = -1
        Dim index2 As Integer = -1
        Dim x1, x2, y1, y2 As Double

        ' Trova i due punti tra cui si trova xValue
        For i As Integer = 0 To series.XValues.Count - 2
            ' The first match wins; an X value exactly on a shared point picks the earlier
            ' segment, which still returns that point's Y.
            If series.XValues.Item(i) <= xValue AndAlso series.XValues.Item(i + 1) >= xValue Then
                index1 = i
                index2 = i + 1
                Exit For
            End If
        Next

        ' Also true for a series with zero or one point, because the loop body never runs.
        If index1 = -1 OrElse index2 = -1 Then
            ' Non è stato trovato un intervallo valido
            Return Double.NaN
        End If

        ' Ottiene i valori X e Y
        x1 = series.XValues.Item(index1)
        x2 = series.XValues.Item(index2)
        y1 = series.YValues.Item(index1)
        y2 = series.YValues.Item(index2)

        ' Calcola il valore Y interpolato
        ' Interpolazione lineare
        Return y1 + (xValue - x1) * (y2 - y1) / (x2 - x1)
    End Function


    ''' <summary>
    ''' The toolbar button narrows the view to 80% of its width around the centre.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ZoomIn_OttantaPerCento()
    End Sub

    ' Calcola i giri dai dati GPS e salva gli indici dei lap
    Public Sub CalcolaLapDaGPS(qualeDataset As String)

        ' Recupera le coordinate e le soglie dalle impostazioni
        Dim gpsTriggerLat As Double = 0.0
        Dim gpsTriggerLon As Double = 0.0
        Dim gpsTriggerRadius As Double = 0.0
        Dim gpsTriggerLapDistance As Double = 0.0

        ' The settings are strings; TryParse leaves 0 when a value cannot be parsed, so a
        ' malformed setting disables detection through the test below.
        Double.TryParse(My.Settings.gps_trigger_latitudine, gpsTriggerLat)
        Double.TryParse(My.Settings.gps_trigger_longitudine, gpsTriggerLon)
        Double.TryParse(My.Settings.gps_trigger_radius, gpsTriggerRadius)
        Double.TryParse(My.Settings.gps_trigger_lap_distance, gpsTriggerLapDistance)

        ' Any zero value, including a real latitude or longitude of exactly 0, ends the method
        ' with the previous lap tables, counts and file left unchanged.
        If gpsTriggerLat = 0.0 OrElse gpsTriggerLon = 0.0 OrElse gpsTriggerRadius = 0.0 OrElse gpsTriggerLapDistance = 0.0 Then
            Return
        End If

        ' 1. Recupera i dati e le variabili corrette (Global_Data_A o B)
        Dim dati(,) As Single
        Dim frequenza As Single
        Dim campioni As Integer
        Dim foldername_dataset As String

        ' Picks the dataset's arrays and folder; any tag other than "A" or "B" returns without
        ' changes.
        If qualeDataset = "A" Then
            dati = Global_Data_A
            frequenza = Global_frequency_A
            campioni = Global_total_samples_A
            foldername_dataset = Global_foldername_dataset_A
        ElseIf qualeDataset = "B" Then
            dati = Global_Data_B
            frequenza = Global_frequency_B
            campioni = Global_total_samples_B
            foldername_dataset = Global_foldername_dataset_B
        Else
            Return
        End If

        If dati Is Nothing OrElse campioni = 0 OrElse frequenza = 0 Then
            Return
        End If

        ' 2. Inizializzazione Tracciamento
        Dim lapTempoDistanza As Double = 0
        ' One third of the configured lap distance must be covered after a crossing before another
        ' one counts: with 1200 m set, 400 m must pass, which stops repeated triggers while the
        ' car is still inside the radius.
        Dim distanzaImpostataPerTempoLap As Double = gpsTriggerLapDistance / 3
        ' Time per sample: 10 Hz gives 0.1 s.
        Dim deltaTempo As Double = 1 / frequenza

        ' DIMENSIONE ARRAY: max 200 giri (201 elementi, indice 0-200)
        Dim LapTime(0 To 200) As Integer
        ' LapTime holds sample indices, not times: entry 0 is the lap start at sample 0 and entry
        ' k is the sample where crossing k was detected.
        Dim LapIndexContamination = 0 ' Variabile per il conteggio dei giri

        ' Inizializza LapTime a -1
        For j As Integer = 0 To 200
            ' -1 marks unused entries so readers of the table or the saved file can tell where the
            ' laps end.
            LapTime(j) = -1
        Next

        ' Il tempo alla prima riga è sempre 0
        LapTime(0) = 0
        LapIndexContamination = 0


        ' 3. Ciclo di Analisi
        ' da 1 a campioni-1. (Il giro 0 è fissato a 0 tempo)
        For i As Integer = 1 To (campioni - 1)

            ' Speed is divided by 3.6 below, converting km/h to m/s before it is multiplied by the
            ' sample time: 36 km/h at 10 Hz adds 10 * 0.1 = 1 m per sample.
            Dim lat As Double = dati(0, i)
            Dim lon As Double = dati(1, i)
            Dim vel As Double = dati(2, i)

            ' Filtro sui dati non validi (lat/lon != 0)
            If lat = 0 OrElse lon = 0 Then
                ' Samples with no fix add no distance, so gaps in the signal slow down the re-arm
                ' distance.
                Continue For
            End If

            ' Accumulo della distanza per il tempo lap (anti-rimbalzo)
            lapTempoDistanza += vel / 3.6 * deltaTempo

            'distanza metri dal punto di trigger GPS
            '-------------------------------------------------------------------------------
            Dim distanzaMetri As Double = CalcolaDistanzaMetriGPS(lat, lon, gpsTriggerLat, gpsTriggerLon)


            ' A crossing needs both the car inside the trigger radius and enough distance covered
            ' since the last crossing; distance is reset after each hit, so the first crossing
            ' also needs that distance from the start.
            If distanzaMetri < gpsTriggerRadius AndAlso lapTempoDistanza > distanzaImpostataPerTempoLap Then

                '-------------------------

                '' 1. Aumenta il contatore
                LapIndexContamination += 1

                '' 2. CONTROLLO CRITICO: Evita l'overflow dell'array (max indice 200)
                If LapIndexContamination <= 200 Then
                    ' The counter keeps rising past 200, but only the first 200 indices are
                    ' stored, so LapNumner can be larger than the table.
                    LapTime(LapIndexContamination) = i ' Salva l'indice del campione (i)
                End If
                '------------------------------
                lapTempoDistanza = 0 ' Reset per misurare la distanza minima per il prossimo lap

            End If

        Next

        ' 4. Aggiornamento Variabili Globali e Salvataggio

        If qualeDataset = "A" Then
            LapNumner_A = LapIndexContamination
            ' A new LapTime array is made on every call, so the table replaced here is not
            ' modified.
            Global_LapTime_A = LapTime
        ElseIf qualeDataset = "B" Then
            LapNumner_B = LapIndexContamination
            Global_LapTime_B = LapTime
        End If

        '   5. SALVATAGGIO CRITICO: Salva l'array LapTime in un file XML
        Try
            ' Assicurati che la cartella esista
            If Not IO.Directory.Exists(foldername_dataset) Then
                ' An empty or missing folder name makes this or the path combine throw; the Catch
                ' below reports it and the lap tables already updated above stay in place.
                IO.Directory.CreateDirectory(foldername_dataset)
            End If

            ' foldername_dataset viene dal caricamento del dataset
            Dim percorsoLapTime As String = IO.Path.Combine(foldername_dataset, "LapTimeIndex.xml")

            ' The whole 201-entry array, including the -1 entries, is serialized; StreamWriter
            ' overwrites any existing LapTimeIndex.xml.
            Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Integer()))
            Using writer As New IO.StreamWriter(percorsoLapTime)
                ser.Serialize(writer, LapTime)
            End Using

        Catch ex As Exception
            MessageBox.Show("Errore durante il salvataggio di LapTimeIndex.xml: " & ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ' Funzione copiata da Form_map.vb per coerenza.
    Private Function CalcolaDistanzaMetriGPS(ByVal lat1 As Double, ByVal lon1 As Double,
                                         ByVal lat2 As Double, ByVal lon2 As Double) As Double
        ' Haversine great-circle distance on a sphere: a latitude difference of 0.001° gives about
        ' 6371000 * 0.0000175 ≈ 111 m.
        Dim earthRadius As Double = 6371000 ' raggio della Terra in metri
        Dim lat1Rad As Double = lat1 * Math.PI / 180.0
        Dim lat2Rad As Double = lat2 * Math.PI / 180.0
        Dim dLat As Double = (lat2 - lat1) * Math.PI / 180.0
        Dim dLon As Double = (lon2 - lon1) * Math.PI / 180.0
        Dim a As Double = Math.Sin(dLat / 2.0) * Math.Sin(dLat / 2.0) +
                          Math.Cos(lat1Rad) * Math.Cos(lat2Rad) *
                          Math.Sin(dLon / 2.0) * Math.Sin(dLon / 2.0)
        ' The Atan2 form stays accurate for the very small distances met near the trigger point.
        Dim c As Double = 2.0 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(1.0 - a))
        Return earthRadius * c
    End Function

    ' Sub per resettare lo zoom del grafico e visualizzare tutto il dataset.
    Private Sub ResettaZoomGrafico(datiLogger As LoggerData)
        ' Same X range as ResetZoom_MostraTutto, but it pushes no undo entry, does not sync the
        ' map or the highlight, and also auto-scales Y to the data.
        If datiLogger Is Nothing OrElse datiLogger.Samples.Count = 0 OrElse datiLogger.SamplingRate <= 0 Then
            Return
        End If

        ' Calcola i limiti dell'asse temporale basandosi sul frequenza di campionamento.
        Dim totalDuration As Double = datiLogger.Samples.Count / datiLogger.SamplingRate

        ' Utilizza l'oggetto FormsPlot1 per impostare i limiti dell'asse X
        FormsPlot1.Plot.Axes.SetLimitsX(0, totalDuration)

        ' Dopo aver impostato i limiti X, ricalcoliamo la scala Y.
        FormsPlot1.Plot.Axes.AutoScaleY()

        ' Aggiorna il grafico
        FormsPlot1.Refresh()
    End Sub

End Class
