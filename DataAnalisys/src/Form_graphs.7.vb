Imports ScottPlot.Interactivity
Partial Public Class Form_graphs
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Shades on the alarm chart the time span that FormsPlot1 currently shows, as one coloured
	''' rectangle per loaded dataset. Each rectangle covers the full current height of the alarm
	''' chart.
	''' </summary>
	Public Sub AggiornaHighlightFormsPlot2()
		If isFormsPlot2Visible AndAlso FormsPlot2 IsNot Nothing Then
			' Intervallo visibile in FormsPlot1 e limiti verticali di FormsPlot2
			Dim xMin As Double = FormsPlot1.Plot.Axes.Bottom.Min
			' Limits are read before anything is added, so each rectangle spans the alarm chart's
			' current vertical range.
			Dim xMax As Double = FormsPlot1.Plot.Axes.Bottom.Max
			Dim yMin As Double = FormsPlot2.Plot.Axes.Left.Min
			Dim yMax As Double = FormsPlot2.Plot.Axes.Left.Max

			' Rimuove le evidenziazioni precedenti
			If polyHighlightA IsNot Nothing Then
				' Without removing the old polygons, each call would stack another translucent
				' layer on the chart.
				FormsPlot2.Plot.Remove(polyHighlightA)
			End If
			If polyHighlightB IsNot Nothing Then
				FormsPlot2.Plot.Remove(polyHighlightB)
			End If
			polyHighlightA = Nothing
			polyHighlightB = Nothing

			Dim hasDatasetA As Boolean = (Logger_Data_a IsNot Nothing AndAlso Logger_Data_a.Samples.Count > 0)
			Dim hasDatasetB As Boolean = (Logger_Data_b IsNot Nothing AndAlso Logger_Data_b.Samples.Count > 0)

			' Evidenziazione dataset A
			If hasDatasetA Then
				Dim inizioA As Double = xMin
				Dim fineA As Double = xMax
				' Recording length in seconds, the largest X any sample of A can have on the alarm
				' chart.
				Dim durataA As Double = Logger_Data_a.Samples.Count / Logger_Data_a.SamplingRate
				' Clamping keeps the rectangle on the recording. For example, a view of -5..30 s
				' on a 20 s recording shades 0..20 s, and a view lying wholly past the end
				' collapses to a zero-width rectangle at 20 s.
				inizioA = Math.Max(0, Math.Min(durataA, inizioA))
				fineA = Math.Max(0, Math.Min(durataA, fineA))
				' Corners in order bottom-left, bottom-right, top-right, top-left, giving a closed
				' rectangle.
				Dim xsA As Double() = {inizioA, fineA, fineA, inizioA}
				Dim ysA As Double() = {yMin, yMin, yMax, yMax}
				Dim coloreA As ScottPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetA)).WithAlpha(CByte(200))
				Dim polyA As ScottPlot.Plottables.Polygon = FormsPlot2.Plot.Add.Polygon(xsA, ysA)
				polyA.FillColor = coloreA
				polyA.LineWidth = 0
				polyHighlightA = polyA
			End If

			' Evidenziazione dataset B (tiene conto dell'offset)
			If hasDatasetB Then
				' The alarm chart uses B's own unshifted time, so the offset is taken off the view
				' range. With an offset of 10 s, a view of 15..40 s and a 25 s recording, the
				' rectangle spans 5..25 s.
				Dim inizioB As Double = xMin - Offset_X_B
				Dim fineB As Double = xMax - Offset_X_B
				Dim durataB As Double = Logger_Data_b.Samples.Count / Logger_Data_b.SamplingRate
				inizioB = Math.Max(0, Math.Min(durataB, inizioB))
				fineB = Math.Max(0, Math.Min(durataB, fineB))
				Dim xsB As Double() = {inizioB, fineB, fineB, inizioB}
				Dim ysB As Double() = {yMin, yMin, yMax, yMax}
				Dim coloreB As ScottPlot.Color = ScottPlot.Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetB)).WithAlpha(CByte(200))
				Dim polyB As ScottPlot.Plottables.Polygon = FormsPlot2.Plot.Add.Polygon(xsB, ysB)
				polyB.FillColor = coloreB
				polyB.LineWidth = 0
				polyHighlightB = polyB
			End If

			FormsPlot2.Refresh()
		End If
	End Sub

	''' <summary>
	''' Mouse handler that refreshes the highlight whenever FormsPlot2 is visible.
	''' </summary>
	Private Sub SincronizzaHighlight_Plot1_Mouse(sender As Object, e As MouseEventArgs)
		If isFormsPlot2Visible Then AggiornaHighlightFormsPlot2()
	End Sub

	''' <summary>
	''' Redraws the highlight while the left or middle button drags the view, but only when an axis
	''' limit has moved by more than 0.001 s since the last redraw.
	''' </summary>
	Private Sub SincronizzaHighlight_Plot1_MouseMove(sender As Object, e As MouseEventArgs)
		If isFormsPlot2Visible Then
			If e.Button = MouseButtons.Left OrElse e.Button = MouseButtons.Middle Then
				Dim xMin = FormsPlot1.Plot.Axes.Bottom.Min
				Dim xMax = FormsPlot1.Plot.Axes.Bottom.Max
				If Math.Abs(xMin - lastXMin) > 0.001 OrElse Math.Abs(xMax - lastXMax) > 0.001 Then
					AggiornaHighlightFormsPlot2()
					lastXMin = xMin
					lastXMax = xMax
				End If
			End If
		End If
	End Sub

	Private Function TrovaColoreCanale(seriesID As String) As Color
		If seriesID.StartsWith("ALARM") Then
			' Cerca tra i canali ALARM
			For Each riga In listaAllarmi
				If riga.ID = seriesID Then
					Return OttieniColoreDaStringa(riga.Color)
				End If
			Next
		ElseIf seriesID.StartsWith("@VC") Then
			' Cerca tra i canali virtuali
			For Each riga In listaCanaliVirtuali
				If riga.ID = seriesID Then
					Return OttieniColoreDaStringa(riga.Color)
				End If
			Next
		Else
			' Canale normale
			Dim numCanale As Integer = OttieniNumCanaleDaTAG(seriesID)
			' The index from OttieniNumCanaleDaTAG is range-checked, so a negative result for an
			' unrecognised tag falls through to the gray fallback.
			If numCanale >= 0 AndAlso numCanale < listaCanali.Count Then
				Return OttieniColoreDaStringa(listaCanali(numCanale).Color)
			End If
		End If

		' Fallback: restituisce grigio se non trova nulla
		Return Color.Gray
	End Function

	''' <summary>
	''' Returns one value per sample of the dataset for the given series ID. It gives Nothing when
	''' the dataset is missing or empty, when the ID is not found in its list, or when a hardware
	''' channel number is outside 0..37.
	''' </summary>
	Private Function EstraiDatiPerID(dataset As LoggerData, seriesID As String, datasetName As String) As Double()
		' Controllo base
		If dataset Is Nothing OrElse dataset.Samples.Count = 0 Then Return Nothing

		' 1. GESTIONE ALLARMI (ALARM 1..4)
		If seriesID.StartsWith("ALARM") Then
			' Il formato è "ALARM1" ... troviamo l'indice nella lista allarmi
			Dim indexAllarme As Integer = -1
			' The position of the ID in listaAllarmi is also the index into each sample's ALARM
			' array, so the two must stay in the same order.
			For i As Integer = 0 To listaAllarmi.Count - 1
				' Confrontiamo l'ID salvato nella lista (es. "ALARM1")
				If listaAllarmi(i).ID = seriesID Then
					indexAllarme = i
					Exit For
				End If
			Next

			If indexAllarme < 0 Then Return Nothing 'Se errore ritorna nulla

			' Array valori
			Dim data(dataset.Samples.Count - 1) As Double
			' Riempimento dati
			For i As Integer = 0 To dataset.Samples.Count - 1
				' Accediamo all'array ALARM(indice)
				data(i) = dataset.Samples(i).ALARM(indexAllarme)
			Next
			Return data
		End If

		' 2. GESTIONE CANALI VIRTUALI (@VC..)
		If seriesID.StartsWith("@VC") Then
			' The position of the ID in listaCanaliVirtuali is also the row of Global_vData_A or
			' Global_vData_B to read.
			Dim indexVC As Integer = -1
			For i As Integer = 0 To listaCanaliVirtuali.Count - 1
				If listaCanaliVirtuali(i).ID = seriesID Then
					indexVC = i
					Exit For
				End If
			Next

			If indexVC < 0 Then Return Nothing

			Dim data(dataset.Samples.Count - 1) As Double
			For i As Integer = 0 To dataset.Samples.Count - 1
				' Only "A" and "B" are matched. Any other datasetName returns an array of zeros of
				' the right length.
				If datasetName = "A" Then data(i) = Global_vData_A(indexVC, i)
				If datasetName = "B" Then data(i) = Global_vData_B(indexVC, i)
			Next
			Return data
		End If

		' 3. CANALI NORMALI (Legacy o Custom)
		Dim numCanale As Integer = OttieniNumCanaleDaTAG(seriesID)
		If numCanale >= 0 AndAlso numCanale <= 37 Then
			' Usiamo la funzione esistente per i canali hardware
			Return EstraiArrayDati(dataset, numCanale)
		End If

		'Default se non trova nulla
		Return Nothing
	End Function

	''' <summary>
	''' Copies FormsPlot1's X limits to FormsPlot2. It does nothing while a sync is already running
	''' or while the alarm chart is hidden.
	''' </summary>
	Private Sub SincronizzaPlot1ConPlot2(sender As Object, e As EventArgs)
		If isSyncing OrElse Not isFormsPlot2Visible OrElse FormsPlot2 Is Nothing Then Exit Sub
		isSyncing = True
		FormsPlot2.Plot.Axes.SetLimitsX(FormsPlot1.Plot.Axes.Bottom.Min, FormsPlot1.Plot.Axes.Bottom.Max)
		FormsPlot2.Refresh()
		isSyncing = False
	End Sub

	''' <summary>
	''' Copies FormsPlot2's X limits back to FormsPlot1. Unlike the opposite direction, it does not
	''' check isFormsPlot2Visible.
	''' </summary>
	Private Sub SincronizzaPlot2ConPlot1(sender As Object, e As EventArgs)
		If isSyncing OrElse FormsPlot1 Is Nothing Then Exit Sub
		isSyncing = True
		FormsPlot1.Plot.Axes.SetLimitsX(FormsPlot2.Plot.Axes.Bottom.Min, FormsPlot2.Plot.Axes.Bottom.Max)
		FormsPlot1.Refresh()
		isSyncing = False
	End Sub
	''' <summary>
	''' Shared body for the plot-1 event handlers below, so mouse and generic events follow one
	''' guarded path.
	''' </summary>
	Private Sub EseguiSincronizzazioneDaPlot1()
		If isSyncing OrElse Not isFormsPlot2Visible OrElse FormsPlot2 Is Nothing Then Exit Sub
		isSyncing = True
		FormsPlot2.Plot.Axes.SetLimitsX(FormsPlot1.Plot.Axes.Bottom.Min, FormsPlot1.Plot.Axes.Bottom.Max)
		FormsPlot2.Refresh()
		isSyncing = False
	End Sub
	Private Sub EseguiSincronizzazioneDaPlot2()
		If isSyncing OrElse FormsPlot1 Is Nothing Then Exit Sub
		isSyncing = True
		FormsPlot1.Plot.Axes.SetLimitsX(FormsPlot2.Plot.Axes.Bottom.Min, FormsPlot2.Plot.Axes.Bottom.Max)
		FormsPlot1.Refresh()
		isSyncing = False
	End Sub
	''' <summary>
	''' Thin adapters that let handlers with mouse or plain event signatures reach the same sync
	''' routine.
	''' </summary>
	Private Sub SincronizzaPlot1_Mouse(sender As Object, e As MouseEventArgs)
		EseguiSincronizzazioneDaPlot1()
	End Sub
	Private Sub SincronizzaPlot1_Generico(sender As Object, e As EventArgs)
		EseguiSincronizzazioneDaPlot1()
	End Sub
	Private Sub SincronizzaPlot2_Mouse(sender As Object, e As MouseEventArgs)
		EseguiSincronizzazioneDaPlot2()
	End Sub
	Private Sub SincronizzaPlot2_Generico(sender As Object, e As EventArgs)
		EseguiSincronizzazioneDaPlot2()
	End Sub

	''' <summary>
	''' Turns a cursor time into sample indices for both datasets. It fills the value grid and the
	''' floating values window, then moves the crosshair and the map cursor.
	''' </summary>
	Private Sub AggiornaDatiInterfaccia(timeX As Double, valueY As Double)
		Dim hasDatasetA As Boolean = (Logger_Data_a IsNot Nothing AndAlso Logger_Data_a.Samples.Count > 0)
		Dim hasDatasetB As Boolean = (Logger_Data_b IsNot Nothing AndAlso Logger_Data_b.Samples.Count > 0)

		If Not hasDatasetA And Not hasDatasetB Then Exit Sub

		' Calcoli indici
		Dim indexA As Integer = If(hasDatasetA, CInt(timeX * Logger_Data_a.SamplingRate), -1)
		' B is indexed in its own time. With an offset of 1.5 s, the same 2.337 s gives (0.837 ×
		' 100) = 83.7, which becomes index 84.
		Dim indexB As Integer = If(hasDatasetB, CInt((timeX - Offset_X_B) * Logger_Data_b.SamplingRate), -1)

		Dim validIndexA As Boolean = (indexA >= 0 AndAlso indexA < Logger_Data_a.Samples.Count)
		Dim validIndexB As Boolean = (hasDatasetB AndAlso indexB >= 0 AndAlso indexB < Logger_Data_b.Samples.Count)

		' Aggiorna finestra valori (FIX: Uso controllo objects null + Variabili safe)
		If FinestraValoriMobile IsNot Nothing AndAlso FinestraValoriMobile.Visible Then
			FinestraValoriMobile.AggiornaCella("TIME", "A", If(validIndexA, timeX.ToString("F3"), "-"))
			' The time shown for B is B's own recording time, not the time on the shared axis.
			Dim offsetTimeB As String = If(validIndexB, (timeX - Offset_X_B).ToString("F3"), "-")
			FinestraValoriMobile.AggiornaCella("TIME", "B", offsetTimeB)
		End If

		' Trova tutti i Signal nel plot
		Dim plottingSignals = FormsPlot1.Plot.GetPlottables().OfType(Of ScottPlot.Plottables.Signal)()

		For Each dataGridViewRow As DataGridViewRow In DataGridView1.Rows
			Dim tagValue As String = CStr(dataGridViewRow.Tag)
			If String.IsNullOrEmpty(tagValue) Then Continue For

			' 1. CERCA IL GRAFICO CORRISPONDENTE AL TAG DELLA RIGA
			' Cerchiamo una linea dataset A e una dataset B che hanno nel testo della legenda
			' il TAG della riga (es. "VB" cerca "A_VB" e "B_VB")
			Dim grAttivo = plottingSignals.FirstOrDefault(Function(s) s.LegendText = "A_" & tagValue)
			Dim grInattivo = plottingSignals.FirstOrDefault(Function(s) s.LegendText = "B_" & tagValue)

			' 2. RICAVA I VALORI DALLA POSIZIONE IN X
			Dim valoreAttivo As String = "-"
			Dim valoreInattivo As String = "-"

			If tagValue = "LAP" Then
				' Calcolo LAP Dataset A
				If validIndexA Then
					Dim retLapA As Integer = -1
					If Global_LapTime_A IsNot Nothing AndAlso Global_LapTime_A(1) <> -1 Then
						' Takes the last lap whose start index is at or below the cursor. With lap
						' starts {0, 1200, 2500, -1} and index 1800, the loop stops at 2500 and
						' returns lap 1. If entry 0 is already past the cursor, the result stays
						' -1.
						For iLap As Integer = 0 To 200
							If Global_LapTime_A(iLap) = -1 OrElse Global_LapTime_A(iLap) > indexA Then Exit For
							retLapA = iLap
						Next
					Else
						retLapA = CInt(Logger_Data_a.Samples(indexA).LAP)
					End If
					valoreAttivo = retLapA.ToString("F0")
				End If
			Else
				If grAttivo IsNot Nothing Then
					' GetY is given the sample index computed from time, which assumes the signal
					' holds one value per sample of the dataset.
					If validIndexA Then valoreAttivo = RecuperaValoreFormattato(tagValue, grAttivo.Data.GetY(indexA))
				End If
			End If

			' Calcolo LAP Dataset B
			If tagValue = "LAP" Then
				If validIndexB Then
					Dim retLapB As Integer = -1
					If Global_LapTime_B IsNot Nothing AndAlso Global_LapTime_B(1) <> -1 Then
						For iLap As Integer = 0 To 200
							If Global_LapTime_B(iLap) = -1 OrElse Global_LapTime_B(iLap) > indexB Then Exit For
							retLapB = iLap
						Next
					Else
						retLapB = CInt(Logger_Data_b.Samples(indexB).LAP)
					End If
					valoreInattivo = retLapB.ToString("F0")
				End If
			Else
				If grInattivo IsNot Nothing Then
					If validIndexB Then valoreInattivo = RecuperaValoreFormattato(tagValue, grInattivo.Data.GetY(indexB))
				End If
			End If

			' Aggiornamento UI (MODIFICATO: Rimosso modifica Header per performance)
			' Aggiorna solo il valore attivo nella griglia HMI (colonna 2)
			dataGridViewRow.Cells(2).Value = valoreAttivo

			' Aggiorna anche la finestra Form_Valori se aperta (FIX: Controllo null)
			If FinestraValoriMobile IsNot Nothing AndAlso FinestraValoriMobile.Visible Then
				FinestraValoriMobile.AggiornaCella(tagValue, "A", valoreAttivo)
				FinestraValoriMobile.AggiornaCella(tagValue, "B", valoreInattivo)
			End If
		Next

		' 6. Aggiorna cursori Plot
		If MyCursor IsNot Nothing Then
			' The crosshair takes the mouse coordinates directly, not the value of a sample.
			MyCursor.X = timeX : MyCursor.Y = valueY : MyCursor.IsVisible = True
			FormsPlot1.Refresh()
		End If

		' 7. Aggiorna finestra mappa
		If FinestraMappa IsNot Nothing AndAlso FinestraMappa.Visible Then FinestraMappa.AggiornaCursore(timeX, DatasetAttivo)
	End Sub

	''' <summary>
	''' Same flow as AggiornaDatiInterfaccia, except that the lap number is always read from the LAP
	''' field of the sample and no lap table is consulted.
	''' </summary>
	Private Sub AggiornaDatiInterfaccia_old(timeX As Double, valueY As Double)
		Dim hasDatasetA As Boolean = (Logger_Data_a IsNot Nothing AndAlso Logger_Data_a.Samples.Count > 0)
		Dim hasDatasetB As Boolean = (Logger_Data_b IsNot Nothing AndAlso Logger_Data_b.Samples.Count > 0)

		If Not hasDatasetA And Not hasDatasetB Then Exit Sub

		' Calcoli indici
		Dim indexA As Integer = If(hasDatasetA, CInt(timeX * Logger_Data_a.SamplingRate), -1)
		Dim indexB As Integer = If(hasDatasetB, CInt((timeX - Offset_X_B) * Logger_Data_b.SamplingRate), -1)

		Dim validIndexA As Boolean = (indexA >= 0 AndAlso indexA < Logger_Data_a.Samples.Count)
		Dim validIndexB As Boolean = (hasDatasetB AndAlso indexB >= 0 AndAlso indexB < Logger_Data_b.Samples.Count)

		' Aggiorna finestra valori (FIX: Uso controllo objects null + Variabili safe)
		If FinestraValoriMobile IsNot Nothing AndAlso FinestraValoriMobile.Visible Then
			FinestraValoriMobile.AggiornaCella("TIME", "A", If(validIndexA, timeX.ToString("F3"), "-"))
			Dim offsetTimeB As String = If(validIndexB, (timeX - Offset_X_B).ToString("F3"), "-")
			FinestraValoriMobile.AggiornaCella("TIME", "B", offsetTimeB)
		End If

		' Trova tutti i Signal nel plot
		Dim plottingSignals = FormsPlot1.Plot.GetPlottables().OfType(Of ScottPlot.Plottables.Signal)()

		For Each dataGridViewRow As DataGridViewRow In DataGridView1.Rows
			Dim tagValue As String = CStr(dataGridViewRow.Tag)
			If String.IsNullOrEmpty(tagValue) Then Continue For

			' 1. CERCA IL GRAFICO CORRISPONDENTE AL TAG DELLA RIGA
			' Cerchiamo una linea dataset A e una dataset B che hanno nel testo della legenda
			' il TAG della riga (es. "VB" cerca "A_VB" e "B_VB")
			Dim grAttivo = plottingSignals.FirstOrDefault(Function(s) s.LegendText = "A_" & tagValue)
			Dim grInattivo = plottingSignals.FirstOrDefault(Function(s) s.LegendText = "B_" & tagValue)

			' 2. RICAVA I VALORI DALLA POSIZIONE IN X
			Dim valoreAttivo As String = "-"
			Dim valoreInattivo As String = "-"

			If tagValue = "LAP" Then
				valoreAttivo = If(validIndexA, Logger_Data_a.Samples(indexA).LAP.ToString("F0"), "-")
			Else
				If grAttivo IsNot Nothing Then
					If validIndexA Then valoreAttivo = RecuperaValoreFormattato(tagValue, grAttivo.Data.GetY(indexA))
				End If
			End If

			If tagValue = "LAP" Then
				valoreInattivo = If(validIndexB, Logger_Data_b.Samples(indexB).LAP.ToString("F0"), "-")
			Else
				If grInattivo IsNot Nothing Then
					If validIndexB Then valoreInattivo = RecuperaValoreFormattato(tagValue, grInattivo.Data.GetY(indexB))
				End If
			End If

			' Aggiornamento UI (MODIFICATO: Rimosso modifica Header per performance)
			' Aggiorna solo il valore attivo nella griglia HMI (colonna 2)
			dataGridViewRow.Cells(2).Value = valoreAttivo

			' Aggiorna anche la finestra Form_Valori se aperta (FIX: Controllo null)
			If FinestraValoriMobile IsNot Nothing AndAlso FinestraValoriMobile.Visible Then
				FinestraValoriMobile.AggiornaCella(tagValue, "A", valoreAttivo)
				FinestraValoriMobile.AggiornaCella(tagValue, "B", valoreInattivo)
			End If
		Next

		' 6. Aggiorna cursori Plot
		If MyCursor IsNot Nothing Then
			MyCursor.X = timeX : MyCursor.Y = valueY : MyCursor.IsVisible = True
			FormsPlot1.Refresh()
		End If

		' 7. Aggiorna finestra mappa
		If FinestraMappa IsNot Nothing AndAlso FinestraMappa.Visible Then FinestraMappa.AggiornaCursore(timeX, DatasetAttivo)
	End Sub

	''' <summary>
	''' Formats a value with as many decimals as the channel's AVGFilter setting, looked up by the
	''' index that OttieniNumCanaleDaTAG returns. If any step throws, such as an out-of-range index,
	''' two decimals are used.
	''' </summary>
	Private Function RecuperaValoreFormattato(seriesID As String, valore As Double) As String
		Try
			Dim numCanale As Integer = OttieniNumCanaleDaTAG(seriesID)
			Dim precisione As Integer = 2 ' default

			If seriesID.StartsWith("ALARM") Then
				precisione = listaAllarmi(numCanale).AVGFilter
			ElseIf seriesID.StartsWith("@VC") Then
				precisione = listaCanaliVirtuali(numCanale).AVGFilter
			Else
				precisione = listaCanali(numCanale).AVGFilter
			End If

			' With precisione 3, the format string is "F3", so 12.34567 becomes "12.346".
			Return valore.ToString("F" & precisione)
		Catch
			Return valore.ToString("F2")
		End Try
	End Function

	''' <summary>
	''' Rebuilds the alarm chart from scratch for one dataset. It adds a hidden vertical-only
	''' crosshair and four alarm traces.
	''' </summary>
	Private Sub Aggiorna_FormsPlot2(dataset As LoggerData)
		FormsPlot2.Plot.Clear()
		' Clear also removes any highlight polygons. The crosshair is recreated here each time so
		' MyCursor2 points to an object that is on the chart.
		MyCursor2 = FormsPlot2.Plot.Add.Crosshair(0, 0)
		MyCursor2.HorizontalLine.IsVisible = False
		MyCursor2.VerticalLine.LinePattern = ScottPlot.LinePattern.Dashed
		MyCursor2.VerticalLine.Color = ScottPlot.Colors.Black
		MyCursor2.IsVisible = False

		Dim samplesCount As Integer = dataset.Samples.Count

		' Legge i dati degli allarmi dal dataset e li plotta con ScottPlot 
		For i As Integer = 0 To 3 Step 1
			' One array per alarm channel 0..3, copied from each sample's ALARM array.
			Dim data(samplesCount - 1) As Double
			For n As Integer = 0 To samplesCount - 1
				data(n) = dataset.Samples(n).ALARM(i)
			Next

			Dim sgnl As ScottPlot.Plottables.Signal
			sgnl = FormsPlot2.Plot.Add.Signal(data, 1.0)
			' A period of one over the sampling rate puts X in seconds from zero, matching the
			' time base that the highlight and the sync code use.
			sgnl.Data.Period = 1.0 / dataset.SamplingRate
			sgnl.LegendText = "ALARM " & (i + 1)
			Dim colore As ScottPlot.Color
			Select Case i
				Case 0 : colore = ScottPlot.Colors.Red
				Case 1 : colore = ScottPlot.Colors.Orange
				Case 2 : colore = ScottPlot.Colors.Magenta
				Case 3 : colore = ScottPlot.Colors.Purple
			End Select
			sgnl.Color = colore
			sgnl.LineWidth = 2
		Next

		' Nasconde i valori numerici dell'asse delle X (orizzontale) del FormsPlot2
		FormsPlot2.Plot.Axes.Bottom.TickLabelStyle.IsVisible = False

		' Imposta il titolo dell'asse Y (verticale) del FormsPlot2
		FormsPlot2.Plot.Axes.Left.Label.Text = "Alarms"
		FormsPlot2.Plot.Axes.Left.Label.FontSize = 18

		' Imposta la dimensione del font della legenda di FormsPlot2
		FormsPlot2.Plot.Legend.FontSize = 14

		' Imposta i limiti dell'asse Y (verticale) per FormsPlot2
		FormsPlot2.Plot.Axes.Left.Min = -0.1
		FormsPlot2.Plot.Axes.Left.Max = 1.1

		FormsPlot2.Refresh()
	End Sub

	''' <summary>
	''' Mouse-event variant of the plot-1 to plot-2 X sync. It has no isSyncing guard.
	''' </summary>
	Private Sub SincronizzaAssiDaPlot1(sender As Object, e As MouseEventArgs)
		If isFormsPlot2Visible AndAlso FormsPlot2 IsNot Nothing Then
			' Sincronizza l'asse X di FormsPlot2 con quello di FormsPlot1
			FormsPlot2.Plot.Axes.SetLimitsX(FormsPlot1.Plot.Axes.Bottom.Min, FormsPlot1.Plot.Axes.Bottom.Max)
			FormsPlot2.Refresh()
		End If
	End Sub
	''' <summary>
	''' Mouse-event variant of the plot-2 to plot-1 X sync. It runs only while the alarm chart is
	''' visible.
	''' </summary>
	Private Sub SincronizzaAssiDaPlot2(sender As Object, e As MouseEventArgs)
		If isFormsPlot2Visible AndAlso FormsPlot1 IsNot Nothing Then
			' Sincronizza l'asse X di FormsPlot1 con quello di FormsPlot2
			FormsPlot1.Plot.Axes.SetLimitsX(FormsPlot2.Plot.Axes.Bottom.Min, FormsPlot2.Plot.Axes.Bottom.Max)
			FormsPlot1.Refresh()
		End If
	End Sub

	Private Sub GToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GToolStripMenuItem.Click
		Form_gpssetting.Show()
	End Sub

	Private Sub VirtualChannelsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VirtualChannelsToolStripMenuItem.Click
		Form_virtualchannels.Show()
	End Sub

	Private Sub ToolStripButton21_Click(sender As Object, e As EventArgs) Handles ToolStripButton21.Click
		ApriFormValori(False)
	End Sub

	Private Sub Form_graphs_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		AdattaDimensioneProgressBar()
	End Sub

	''' <summary>
	''' Menu items forward to toolbar buttons with PerformClick, so each action has a single
	''' handler.
	''' </summary>
	Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
		ToolStripButton5.PerformClick()
	End Sub

	''' <summary>
	''' Shows the file name, sampling rate and sample count of dataset B when it has samples.
	''' </summary>
	Private Sub ToolStripTextBox2_Click(sender As Object, e As EventArgs)
		' Controllo che il dataset esista prima di mostrare le informazioni
		If Logger_Data_b.Samples.Count <> 0 Then
			' Mostra informazioni del dataset
			MessageBox.Show(" File: " & Form1.DatasetCaricato_B & ControlChars.NewLine &
							" Frequency: " & Logger_Data_b.SamplingRate.ToString() & "Hz" & ControlChars.NewLine &
							" Samples: " & (Logger_Data_b.Samples.Count).ToString() & ControlChars.NewLine,
						"Dataset Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End If
	End Sub

	Private Sub CloseDatasetBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseDatasetBToolStripMenuItem.Click
		ToolStripButton14.PerformClick()
	End Sub

	''' <summary>
	''' Opens the lap window, passing this form so it can call ApplicaZoomEOffsetDaLap. At least one
	''' dataset must have samples; otherwise a warning is shown.
	''' </summary>
	Private Sub ToolStripButton22_Click(sender As Object, e As EventArgs) Handles ToolStripButton22.Click
		' Controlliamo che esista almeno un dataset
		If (Logger_Data_a Is Nothing OrElse Logger_Data_a.Samples.Count = 0) AndAlso
			(Logger_Data_b Is Nothing OrElse Logger_Data_b.Samples.Count = 0) Then
			MessageBox.Show("Nessun dataset caricato. Carica un file dati prima di aprire i Lap Times.",
						"Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If

		Dim FormLap As New Form_Laps(Me)
		' Show(Me) makes this form the owner, so the lap window stays above it.
		FormLap.Show(Me)
	End Sub

	''' <summary>
	''' Applied from the lap window. It sets B's offset, shifts every "B_" signal and B's lap lines
	''' by it, restores the view range, and brings the map into step.
	''' </summary>
	Public Sub ApplicaZoomEOffsetDaLap(inizioVisualizzazione As Double, fineVisualizzazione As Double, offsetB As Double)
		' Aggiorna offset e sposta serie B
		Offset_X_B = offsetB
		For Each plottable As ScottPlot.Plottables.Signal In FormsPlot1.Plot.GetPlottables().OfType(Of ScottPlot.Plottables.Signal)()
			If plottable.LegendText.StartsWith("B_") Then
				' XOffset moves the whole series without copying or changing its data.
				plottable.Data.XOffset = Offset_X_B
			End If
		Next

		' Sposta linee LAP dataset B
		If Global_LapTime_B IsNot Nothing AndAlso LineeLapDatasetB.Count > 0 Then
			Dim index As Integer = 1
			For Each linea In LineeLapDatasetB
				' Lines are matched to lap entries from position 1 onward. The index advances only
				' on entries that are not -1, so once one is reached the remaining lines keep
				' their old position.
				If index <= 200 AndAlso Global_LapTime_B(index) <> -1 Then
					' Sample index over frequency gives seconds. For example, lap start 6000 at
					' 100 Hz is 60 s, which becomes 72.5 s on the shared axis with a 12.5 s
					' offset.
					Dim tempoInSecondi As Double = Global_LapTime_B(index) / Global_frequency_B
					linea.X = tempoInSecondi + Offset_X_B
					index += 1
				End If
			Next
		End If

		' Ripristina lo zoom
		FormsPlot1.Plot.Axes.SetLimitsX(inizioVisualizzazione, fineVisualizzazione)
		FormsPlot1.Refresh()
		SincronizzaFinestraMappa()
	End Sub

	Private Sub SearchLapsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SearchLapsToolStripMenuItem.Click
		ToolStripButton22.PerformClick()
	End Sub

	Private Sub ToolStripButton23_Click(sender As Object, e As EventArgs) Handles ToolStripButton23.Click
		ShowGraphEditorToolStripMenuItem.PerformClick()
	End Sub
	Private Sub ToolStripButton24_Click(sender As Object, e As EventArgs) Handles ToolStripButton24.Click
		ToolsToolStripMenuItem.PerformClick()
	End Sub
	''' <summary>
	''' Connect and disconnect menu items reuse the toolbar button handlers through PerformClick.
	''' </summary>
	Private Sub ConnectDatasetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConnectDatasetToolStripMenuItem.Click
		ToolStripButton9.PerformClick()
	End Sub
	Private Sub DisconnectDatasetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DisconnectDatasetToolStripMenuItem.Click
		ToolStripButton8.PerformClick()
	End Sub
End Class
