Imports System.Data
Imports System.Drawing.Drawing2D
Imports System.IO
Imports ScottPlot
Imports ScottPlot.Plottables
Imports ScottPlot.TickGenerators.TimeUnits
Imports ScottPlot.WinForms

Partial Public Class Form_graphs
    Inherits System.Windows.Forms.Form


    ' Variabile per tenere traccia della finestra mappa associata al grafico

    ' Altezza originale FormsPlot1 (per ripristino)

    ' Flag per indicare se il secondo grafico è visibile

    ' --- Gestione Pan Manuale ---

    ' --- GESTIONE LINEE LAP DATASET B ---

    ' --- HIGHLIGHT CANALE SELEZIONATO ---

    ''' <summary>
    ''' Shows one left Y axis styled and scaled like the axis of the channel selected in
    ''' DataGridView1, and keeps every per-signal axis hidden. It does nothing unless a row is
    ''' selected and that row has cells 1 and 3 filled and a Tag set.
    ''' </summary>
    Private Sub GestisciVisibilitaAssi_ScottPlot()
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim selectedRow As DataGridViewRow = DataGridView1.SelectedRows(0)

            ' Verifica che le celle necessarie siano presenti
            If selectedRow.Cells(1).Value IsNot Nothing AndAlso selectedRow.Cells(3).Value IsNot Nothing AndAlso selectedRow.Tag IsNot Nothing Then
                ' The row Tag must equal a signal's LegendText exactly; no "A_" or "B_" prefix is
                ' added here, unlike in EvidenziaCanale.
                Dim channelTag As String = CStr(selectedRow.Tag)
                Dim canale As String = selectedRow.Cells(1).Value.ToString()
                Dim unita As String = selectedRow.Cells(3).Value.ToString()

                ' Testo da mostrare sull'asse Y
                Dim axisLabelText As String = $"{canale} [{unita}]"

                ' Nascondi tutti gli assi Y secondari
                For Each sig In FormsPlot1.Plot.GetPlottables().OfType(Of Signal)()
                    If sig.Axes.YAxis IsNot Nothing Then
                        sig.Axes.YAxis.IsVisible = False
                    End If
                Next

                ' Recupera il colore da DataGridView e convertilo in ScottPlot.Color
                Dim backColor As System.Drawing.Color = selectedRow.Cells(0).Style.BackColor
                ' A row whose first cell has no explicit back color falls back to gray, so the
                ' axis always gets a visible color.
                If backColor.IsEmpty Then backColor = System.Drawing.Color.Gray
                Dim axisColor As Color = Color.FromColor(backColor)

                ' Trova il segnale corrispondente al tag
                Dim targetSignal = FormsPlot1.Plot.GetPlottables().OfType(Of Signal)().FirstOrDefault(Function(sig) sig.LegendText = channelTag)
                ' If no signal has a matching legend, the axes stay hidden and the plot is not
                ' refreshed.
                If targetSignal IsNot Nothing Then

                    ' MODALITA AUTO ZOOM
                    If ModalitaZoomVerticale = "Auto" Then
                        ' Nasconde tutti gli assi secondari
                        For Each sig In FormsPlot1.Plot.GetPlottables().OfType(Of Signal)()
                            If sig.Axes.YAxis IsNot Nothing Then
                                sig.Axes.YAxis.IsVisible = False
                            End If
                        Next

                        ' Imposta lo stile dell'asse Y del segnale selezionato
                        Dim targetYAxis As IYAxis = targetSignal.Axes.YAxis
                        If targetYAxis IsNot Nothing Then
                            targetYAxis.IsVisible = False
                            targetYAxis.Label.Text = axisLabelText
                            targetYAxis.Label.ForeColor = axisColor
                            targetYAxis.Label.FontSize = 24
                            targetYAxis.TickLabelStyle.ForeColor = axisColor
                            targetYAxis.FrameLineStyle.Color = axisColor
                        End If

                        ' Assegna l'asse Y SX principale allo stesso stile e config dell'asse Y secondario specifico
                        With FormsPlot1.Plot.Axes.Left
                            .Label.Text = axisLabelText
                            .Label.ForeColor = axisColor
                            .Label.FontSize = 24
                            .IsVisible = False

                            ' Copying Max and Min makes the left axis show the value range of the
                            ' selected signal's axis, so its ticks match that curve even though
                            ' the curve is drawn against its own hidden axis.
                            .Max = targetYAxis.Max
                            .Min = targetYAxis.Min
                            .TickLabelStyle.ForeColor = axisColor
                            .FrameLineStyle.Color = axisColor
                            .IsVisible = True
                        End With


                        ' MODALITA COMUNE
                    Else
                        ' Nasconde tutti gli assi secondari
                        For Each sig In FormsPlot1.Plot.GetPlottables().OfType(Of Signal)()
                            If sig.Axes.YAxis IsNot Nothing Then
                                sig.Axes.YAxis.IsVisible = False
                            End If
                        Next

                        Dim targetYAxis As IYAxis = targetSignal.Axes.YAxis
                        If targetYAxis IsNot Nothing Then
                            targetYAxis.IsVisible = False
                            targetYAxis.Label.Text = axisLabelText
                            targetYAxis.Label.ForeColor = axisColor
                            targetYAxis.Label.FontSize = 24
                            targetYAxis.TickLabelStyle.ForeColor = axisColor
                            targetYAxis.FrameLineStyle.Color = axisColor
                        End If

                        ' In this branch the left axis copies its label and colors back from the
                        ' styled signal axis instead of from the local variables, and its range is
                        ' copied the same way.
                        With FormsPlot1.Plot.Axes.Left
                            .Label.Text = targetYAxis.Label.Text
                            .Label.ForeColor = targetYAxis.Label.ForeColor
                            .Label.FontSize = targetYAxis.Label.FontSize

                            .Max = targetYAxis.Max
                            .Min = targetYAxis.Min
                            .TickLabelStyle.ForeColor = targetYAxis.TickLabelStyle.ForeColor
                            .FrameLineStyle.Color = targetYAxis.FrameLineStyle.Color
                            .IsVisible = True
                        End With

                    End If

                    ' Refreshes once, after both the per-signal axes and the left axis have been
                    ' changed.
                    FormsPlot1.Refresh()
                End If
            End If
        End If
    End Sub


    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Lasciare Attivo l'handle di DataGridView_Click per evitare errori in cascata visual basic generati in automatico
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        ' Each change of row selection in DataGridView1 restyles the left axis for the new
        ' channel.
        GestisciVisibilitaAssi_ScottPlot() ' Funziona tranquillamente senza elementi aggiuntivi
    End Sub
    Private Sub FileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileToolStripMenuItem.Click

    End Sub

    Private Sub ToolStripButton2_DragEnter(sender As Object, e As DragEventArgs) Handles ToolStripButton2.DragEnter

    End Sub


    ' FUNZIONE DI HIGHLIGHT DEL GRAFICO
    Public Sub EvidenziaCanale(idCanale As String, nomeCanale As String)

        ' Nascondi tutti gli assi
        FormsPlot1.Plot.Axes.Left.IsVisible = False
        ' Only left and right edges are hidden, so the shared X axis stays visible.
        For Each axis In FormsPlot1.Plot.Axes.GetAxes()
            ' Nascondo solo gli assi Y
            If axis.Edge = Edge.Left OrElse axis.Edge = Edge.Right Then
                axis.IsVisible = False
            End If
        Next

        ' Nasconde assi,  ripristina larghezza
        Dim signaux = FormsPlot1.Plot.GetPlottables().OfType(Of Signal)()
        For Each sig In signaux
            sig.Axes.YAxis.IsVisible = False

            ' Ripristina larghezza originale
            Dim cleanLegend As String = sig.LegendText.Substring(2) ' Rimuove "A_" o "B_"
            Dim indice As Integer = OttieniNumCanaleDaTAG(cleanLegend)

            ' Resetting to the listed width before any doubling keeps repeated highlights from
            ' compounding: each call starts again from the base width.
            If indice >= 0 Then
                sig.LineWidth = CSng(listaCanali(indice).Width)
            End If
        Next


        ' Genera prefisso A_ o B_ 
        Dim prefix As String = ""
        ' Any value other than "B" selects dataset A.
        If DatasetAttivo = "B" Then
            prefix = "B_"
        Else
            prefix = "A_"
        End If

        ' Trova e mostra asse
        For Each sig In signaux

            ' EndsWith on the prefixed tag, for example "B_CAN1", matches only that dataset's copy
            ' of the channel, because the A and B signals of the same channel differ only in
            ' prefix.
            If sig.LegendText.EndsWith(prefix & idCanale) Then

                ' Raddoppia spessore
                sig.LineWidth *= 2

                ' Mostra asse Y
                sig.Axes.YAxis.IsVisible = True
                sig.Axes.YAxis.Label.Text = nomeCanale
                ' The axis takes the signal's own color, so the visible axis can be matched to the
                ' highlighted curve.
                sig.Axes.YAxis.Label.ForeColor = sig.Color
                sig.Axes.YAxis.Label.FontSize = 24
                sig.Axes.YAxis.TickLabelStyle.ForeColor = sig.Color

            End If
        Next

        ' Refresh UI
        FormsPlot1.Refresh()

    End Sub

    ''' <summary>
    ''' Starts either a manual time shift (axes not linked, left button) or an update of the
    ''' interface panels at the clicked plot coordinates.
    ''' </summary>
    Private Sub FormsPlot1_MouseDown(sender As Object, e As MouseEventArgs) Handles FormsPlot1.MouseDown

        'CODICE NUOVO: Sincronizza pannelli interfaccia sulla posizione del mouse
        If Not AssiLinkati AndAlso e.Button = System.Windows.Forms.MouseButtons.Left Then
            isShifting = True
            ' Stores the start in plot units, not pixels, so the shift matches the time scale at
            ' any zoom level.
            mouseStartX = FormsPlot1.Plot.GetCoordinates(e.X, e.Y).X
            offsetStart = Offset_X_B
            ' ScottPlot's own mouse handling is turned off so the drag does not also pan the view;
            ' MouseUp turns it back on.
            FormsPlot1.UserInputProcessor.Disable()

        Else
            Dim plotLocation As Coordinates = FormsPlot1.Plot.GetCoordinates(e.X, e.Y)
            AggiornaDatiInterfaccia(plotLocation.X, plotLocation.Y)
        End If
    End Sub

    ''' <summary>
    ''' While a drag is active, moves dataset B and its lap lines by the distance dragged; if the
    ''' active dataset is A, the drag changes nothing but the plot is still refreshed.
    ''' </summary>
    Private Sub FormsPlot1_MouseMove(sender As Object, e As MouseEventArgs) Handles FormsPlot1.MouseMove

        If isShifting Then
            ' Example: a drag that started at 10.0 s with offset 1.0 and now stands at 12.5 s
            ' gives dx = 2.5, so the new offset is 3.5.
            Dim dx As Double = FormsPlot1.Plot.GetCoordinates(e.X, e.Y).X - mouseStartX

            If DatasetAttivo = "B" Then
                ' Shift sul dataset B
                Offset_X_B = offsetStart + dx

                ' Aggiorna contemporaneamente il segnale B
                For Each p In FormsPlot1.Plot.GetPlottables().OfType(Of Signal)()
                    If p.LegendText.StartsWith("B_") Then
                        ' XOffset shifts the whole signal without touching its samples, so
                        ' dragging back restores the original position exactly.
                        p.Data.XOffset = Offset_X_B
                    End If
                Next

                ' -----  Update delle linee Lap dataset B shiftato
                If Global_LapTime_B IsNot Nothing AndAlso LineeLapDatasetB.Count > 0 Then
                    ' Inizia l'indice da 1 perché il primo è sempre -1
                    Dim lapIndex As Integer = 1
                    ' Lines are paired in order with lap entries from index 1 upward; an entry of
                    ' -1 leaves that line where it is and does not advance the index.
                    For Each line In LineeLapDatasetB

                        ' Recupera il timestamp originale (senza offset) e aggiungi l'offset corrente
                        If lapIndex <= 200 AndAlso Global_LapTime_B(lapIndex) <> -1 Then
                            Dim originalX As Double = Global_LapTime_B(lapIndex) / Global_frequency_B
                            ' Example: lap entry 5000 at 100 Hz gives 50 s, and with an offset of
                            ' 3.5 the line moves to 53.5 s.
                            line.X = originalX + Offset_X_B
                            lapIndex += 1
                        End If
                    Next
                End If

            End If

            FormsPlot1.Refresh()
        End If
    End Sub

    Private Sub FormsPlot1_MouseUp(sender As Object, e As MouseEventArgs) Handles FormsPlot1.MouseUp
        ' Ends any drag and gives mouse control back to ScottPlot; the map is then resynchronized
        ' because a pan or zoom may have changed the visible X range.
        isShifting = False
        FormsPlot1.UserInputProcessor.Enable()
        SincronizzaFinestraMappa()
    End Sub

    ''' <summary>
    ''' Maps a channel tag to its index in listaCanali: GPS 0–3, IMU 4–9, DIGITAL 10–13, ANALOG
    ''' 14–21 and CAN 22–37. ALARM1–4 share indices 0–3 with GPS1–4, an empty tag gives -1, and any
    ''' unlisted tag leaves the Integer at its default of 0.
    ''' </summary>
    Private Function OttieniNumCanaleDaTAG(tag As String) As Integer

        ' Preleva numero canale da chiave TAG
        Dim chanNum As Integer

        Select Case tag
            Case ""
                chanNum = -1
            Case "GPS1"
                chanNum = 0
            Case "GPS2"
                chanNum = 1
            Case "GPS3"
                chanNum = 2
            Case "GPS4"
                chanNum = 3
            Case "IMU1"
                chanNum = 4
            Case "IMU2"
                chanNum = 5
            Case "IMU3"
                chanNum = 6
            Case "IMU4"
                chanNum = 7
            Case "IMU5"
                chanNum = 8
            Case "IMU6"
                chanNum = 9
            Case "DIGITAL1"
                chanNum = 10
            Case "DIGITAL2"
                chanNum = 11
            Case "DIGITAL3"
                chanNum = 12
            Case "DIGITAL4"
                chanNum = 13
            Case "ANALOG1"
                chanNum = 14
            Case "ANALOG2"
                chanNum = 15
            Case "ANALOG3"
                chanNum = 16
            Case "ANALOG4"
                chanNum = 17
            Case "ANALOG5"
                chanNum = 18
            Case "ANALOG6"
                chanNum = 19
            Case "ANALOG7"
                chanNum = 20
            Case "ANALOG8"
                chanNum = 21

            Case "CAN1"
                chanNum = 22
            Case "CAN2"
                chanNum = 23
            Case "CAN3"
                chanNum = 24
            Case "CAN4"
                chanNum = 25

            Case "CAN5"
                chanNum = 26
            Case "CAN6"
                chanNum = 27
            Case "CAN7"
                chanNum = 28
            Case "CAN8"
                chanNum = 29

            Case "CAN9"
                chanNum = 30
            Case "CAN10"
                chanNum = 31
            Case "CAN11"
                chanNum = 32
            Case "CAN12"
                chanNum = 33

            Case "CAN13"
                chanNum = 34
            Case "CAN14"
                chanNum = 35
            Case "CAN15"
                chanNum = 36
            Case "CAN16"
                chanNum = 37


            Case "ALARM1"
                chanNum = 0
            Case "ALARM2"
                chanNum = 1
            Case "ALARM3"
                chanNum = 2
            Case "ALARM4"
                chanNum = 3

        End Select
        Return chanNum


    End Function


    ''' <summary>
    ''' Saves the settings first so the new Y scale choice persists, then redraws dataset A.
    ''' </summary>
    Private Sub ToolStripComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs)

        My.Settings.Save() ' Salvataggio scala asse Y
        Aggiorna_FormsPlot1(Logger_Data_a) ' Refresh Plot A
    End Sub


    ''' <summary>
    ''' Hides the crosshair so no stale position stays on screen after the pointer leaves; nothing
    ''' is refreshed if no crosshair exists.
    ''' </summary>
    Private Sub FormsPlot1_MouseLeave(sender As Object, e As EventArgs) Handles FormsPlot1.MouseLeave
        ' Nasconde il cursore quando il mouse esce dal plot
        If MyCursor IsNot Nothing Then
            MyCursor.IsVisible = False
            FormsPlot1.Refresh()

        End If
    End Sub


    ' POPUP con info file dataset
    Private Sub ToolStripTextBox1_Click(sender As Object, e As EventArgs)
        ' verifica che ci siano dati caricati
        If Logger_Data_a.Samples.Count = 0 Then
            Return
        End If

        ' Mostra messagebox con info
        MessageBox.Show(" File: " & Form1.DatasetCaricato & vbNewLine &
                         " Frequency: " & Logger_Data_a.SamplingRate.ToString() & "Hz" & vbNewLine &
                         " Samples: " & Logger_Data_a.Samples.Count.ToString() & vbNewLine, "Dataset Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub



    Private Sub ToolStripButton18_Click(sender As Object, e As EventArgs) Handles ToolStripButton18.Click
        ' Restores the previous zoom or pan state.
        UndoUltimoZoomPan()
    End Sub

    Private Sub ToolStripButton12_Click(sender As Object, e As EventArgs) Handles ToolStripButton12.Click
        ' Statistics are computed for whichever dataset is currently active, not always dataset A.
        Dim datasetCorrente = GetDatasetAttivo()

        MostraStatisticheDataset(datasetCorrente)

    End Sub

    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        ' XY graph
        Dim Finestra As New Form_XYGraph
        ' Each click opens a new, independent XY window; earlier ones stay open.
        Finestra.Show()
    End Sub

    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs) Handles ToolStripButton11.Click
        ' Istogramma
        Dim Finestra As New Form_Istogramma
        Finestra.Show()
    End Sub

    Private Sub XYGraphToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles XYGraphToolStripMenuItem.Click
        ' The menu entries reuse the toolbar buttons through PerformClick, so each action is
        ' implemented only once.
        ToolStripButton10.PerformClick()
    End Sub
    Private Sub IstogramToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IstogramToolStripMenuItem.Click
        ToolStripButton11.PerformClick()
    End Sub
    Private Sub MaxminTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MaxminTableToolStripMenuItem.Click
        ToolStripButton12.PerformClick()
    End Sub
    Private Sub GaugeChartToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GaugeChartToolStripMenuItem.Click
        ' Runs the ToolStripButton17 handler, which opens the FFT window.
        ToolStripButton17.PerformClick()
    End Sub


    Private Sub ToolStripButton17_Click(sender As Object, e As EventArgs) Handles ToolStripButton17.Click
        ' FFT
        Dim Finestra As New Form_FFT
        Finestra.Show()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs the toolbar button's save-layout handler rather than duplicating its logic.
    ''' </summary>
    Private Sub SaveLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveLayoutToolStripMenuItem.Click
        ' Esegui pulsante procedura di salvataggio layout 
        Me.ToolStripButton13.PerformClick()

    End Sub


    ''' <summary>
    ''' Opens the trajectory map window linked to this form, or brings the existing one to the
    ''' front. Only one map window is kept per graph form; a disposed one is replaced.
    ''' </summary>
    Private Sub ToolStripButton19_Click(sender As Object, e As EventArgs) Handles ToolStripButton19.Click
        If Logger_Data_a Is Nothing OrElse Logger_Data_a.Samples.Count = 0 Then
            MessageBox.Show("No data loaded!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Controllo se la finestra esiste e non è stata chiusa
        If FinestraMappa Is Nothing OrElse FinestraMappa.IsDisposed Then
            FinestraMappa = New Form_MappaTraiettoria(Me)
            ' Passing Me as owner keeps the map above this form and ties its lifetime to it.
            FinestraMappa.Show(Me) 'tiene la finestra sempre in primo piano rispetto al relativo grafico
        Else
            ' Se già aperta, la porta in primo piano
            FinestraMappa.BringToFront()
        End If

        ' Sincronizza sempre la mappa con lo stato attuale del grafico appena viene aperta
        SincronizzaFinestraMappa()

    End Sub

    ' Funzione per sincronizzare la mappa con il grafico durante lo zoom
    Public Sub SincronizzaFinestraMappa()
        ' A map that was never opened or is hidden is skipped, so this can be called after every
        ' pan or zoom without checks.
        If FinestraMappa IsNot Nothing AndAlso FinestraMappa.Visible Then

            ' Recupera gli estremi corretti dell'asse X
            Dim xAxisMin As Double = FormsPlot1.Plot.Axes.Bottom.Min
            ' The current bottom-axis limits are passed, so the map shows the same time window as
            ' the plot.
            Dim xAxisMax As Double = FormsPlot1.Plot.Axes.Bottom.Max

            ' Aggiorna la mappa utilizzando gli estremi corretti
            FinestraMappa.AggiornaFinestraVisibile(xAxisMin, xAxisMax)
        End If
    End Sub

    Private Sub FormsPlot2_MouseDown(sender As Object, e As MouseEventArgs)
        Dim plotLocation As Coordinates = FormsPlot2.Plot.GetCoordinates(e.X, e.Y)
        ' FormsPlot2 has no meaningful Y for the panels, so only the time coordinate is passed and
        ' Y is fixed at 0.
        AggiornaDatiInterfaccia(plotLocation.X, 0) ' Y non usata qui
    End Sub

    ''' <summary>
    ''' Toggles a second plot under FormsPlot1 that shows the channel selected in the values form
    ''' for both datasets. It returns early when neither dataset has samples.
    ''' </summary>
    Private Sub ToolStripButton20_Click(sender As Object, e As EventArgs) Handles ToolStripButton20.Click

        ' Verifica dati disponibili
        If (Logger_Data_a Is Nothing OrElse Logger_Data_a.Samples.Count = 0) AndAlso
           (Logger_Data_b Is Nothing OrElse Logger_Data_b.Samples.Count = 0) Then
            Return ' Niente da mostrare
        End If

        If Not isFormsPlot2Visible Then
            ' Passa a modalità "Mostra secondo grafico"
            If FormsPlot2 Is Nothing Then
                FormsPlot2 = New ScottPlot.WinForms.FormsPlot()
                FormsPlot2.Name = "FormsPlot2"
                Me.Controls.Add(FormsPlot2)
                ' FormsPlot2 takes no pan or zoom input of its own; it follows FormsPlot1 through
                ' the handlers attached below.
                FormsPlot2.UserInputProcessor.Disable()

                ' Sincronizza Eventi di FormsPlot1 con FormsPlot2
                AddHandler FormsPlot1.MouseUp, AddressOf SincronizzaHighlight_Plot1_Mouse
                AddHandler FormsPlot1.MouseWheel, AddressOf SincronizzaHighlight_Plot1_Mouse
                AddHandler FormsPlot1.MouseMove, AddressOf SincronizzaHighlight_Plot1_MouseMove

            End If

            ' Imposta Anchor FormsPlot1 (solo il primo)
            FormsPlot1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            ' Riduci altezza FormsPlot1
            If originalFormsPlot1Height = -1 Then originalFormsPlot1Height = FormsPlot1.Height
            ' The original height is captured only while the field holds -1. Example: 600 px
            ' becomes 510 px, and FormsPlot2 gets the remaining 90 px directly below.
            Dim newHeight As Integer = CInt(originalFormsPlot1Height * 0.85)
            FormsPlot1.Height = newHeight

            ' Posiziona FormsPlot2
            FormsPlot2.Left = FormsPlot1.Left
            FormsPlot2.Width = FormsPlot1.Width
            FormsPlot2.Height = originalFormsPlot1Height - newHeight
            FormsPlot2.Top = FormsPlot1.Bottom
            ' Anchored to the bottom, FormsPlot2 stays attached to the lower edge of the form
            ' while FormsPlot1 keeps its top.
            FormsPlot2.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right

            ' Stato visibile
            isFormsPlot2Visible = True
            FormsPlot2.Visible = True

            ' Imposta contenuto FormsPlot2 da canale selezionato e cursore verticale sincrono
            Aggiorna_FormsPlot2_CanaleSelezionato()

        Else
            ' Modalità "Chiudi secondo grafico"
            FormsPlot2.Visible = False
            ' Closing restores the saved height and the four-side anchor, so FormsPlot1 fills the
            ' area again; FormsPlot2 is kept hidden for reuse.
            FormsPlot1.Height = originalFormsPlot1Height
            FormsPlot1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom

            ' Aggiornamento stato
            isFormsPlot2Visible = False
        End If
    End Sub

    ' SOTTO FUNZIONE di ToolStripButton20
    ' FormsPlot2 aggiorna grafico
    Public Sub Aggiorna_FormsPlot2_CanaleSelezionato()
        ' Verifica che FormsPlot2 sia visibile
        If FormsPlot2 Is Nothing OrElse Not isFormsPlot2Visible Then
            ' Called from outside as well, so it returns silently while the second plot is absent
            ' or hidden.
            Return
        End If

        ' Clear removes every plottable, including the highlight polygons, so their references are
        ' reset with it.
        FormsPlot2.Plot.Clear()
        polyHighlightA = Nothing
        polyHighlightB = Nothing

        ' Determina il canale selezionato dall'utente nel form Valori
        Dim channelTag As String = "GPS3" ' Default
        Dim channelName As String = "GPS3" ' Default
        ' The first open values form supplies the channel; without one, or without a selected row,
        ' the plot falls back to GPS3.
        Dim formValori As Form_Valori = Application.OpenForms.OfType(Of Form_Valori)().FirstOrDefault()

        If formValori IsNot Nothing AndAlso formValori.DataGridViewValori.SelectedRows.Count > 0 Then
            Dim selectedRowValori As DataGridViewRow = formValori.DataGridViewValori.SelectedRows(0)
            If selectedRowValori.Tag IsNot Nothing Then channelTag = CStr(selectedRowValori.Tag)
            If selectedRowValori.Cells(1).Value IsNot Nothing Then channelName = CStr(selectedRowValori.Cells(1).Value)
        End If

        ' Verifiche se sono presenti i dati di A e di B
        Dim hasA As Boolean = (Logger_Data_a IsNot Nothing AndAlso Logger_Data_a.Samples.Count > 0)
        Dim hasB As Boolean = (Logger_Data_b IsNot Nothing AndAlso Logger_Data_b.Samples.Count > 0)

        ' Se sono presenti entrambi i dataset, si usano i colori dei dataset
        Dim hasAeB As Boolean = hasA AndAlso hasB

        ' Plotta i dati di A se presenti
        If hasA Then
            Dim dataA() As Double = EstraiDatiPerID(Logger_Data_a, channelTag, "A")
            If dataA IsNot Nothing AndAlso dataA.Length > 0 Then
                Dim sigA As Signal = FormsPlot2.Plot.Add.Signal(dataA)
                ' The period of 1 / sampling rate makes X values seconds: 100 Hz gives 0.01 s
                ' between samples.
                sigA.Data.Period = 1.0 / Logger_Data_a.SamplingRate

                If hasAeB Then
                    ' Utilizzo del colore da registro
                    sigA.Color = Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetA))
                Else
                    ' Colore normale
                    sigA.Color = Color.FromColor(TrovaColoreCanale(channelTag))
                End If

                sigA.LineWidth = 3
            End If
        End If

        ' Plotta i dati di B se presenti
        If hasB Then
            Dim dataB() As Double = EstraiDatiPerID(Logger_Data_b, channelTag, "B")
            If dataB IsNot Nothing AndAlso dataB.Length > 0 Then
                Dim sigB As Signal = FormsPlot2.Plot.Add.Signal(dataB)
                ' Dataset B is drawn here with no time shift, whatever Offset_X_B holds in
                ' FormsPlot1.
                sigB.Data.XOffset = 0.0
                sigB.Data.Period = 1.0 / Logger_Data_b.SamplingRate

                If hasAeB Then
                    ' Utilizzo del colore da registro
                    sigB.Color = Color.FromColor(OttieniColoreDaStringa(My.Settings.colorDatasetB))
                Else
                    ' Colore normale
                    sigB.Color = Color.FromColor(TrovaColoreCanale(channelTag))
                End If

                sigB.LineWidth = 3
            End If
        End If

        ' Adatta gli assi e impostazioni grafiche del FormsPlot2
        FormsPlot2.Plot.Axes.AutoScale()

        Dim durationA As Double = 0
        Dim durationB As Double = 0
        If hasA Then durationA = Logger_Data_a.Samples.Count / Logger_Data_a.SamplingRate
        If hasB Then durationB = Logger_Data_b.Samples.Count / Logger_Data_b.SamplingRate
        ' Example: 12000 samples at 100 Hz give 120 s for A and 9000 at 50 Hz give 180 s for B, so
        ' the X range is 0–180 s and the longer recording fits entirely.
        Dim maxDuration As Double = Math.Max(durationA, durationB)
        If maxDuration > 0 Then
            FormsPlot2.Plot.Axes.SetLimitsX(0, maxDuration)
        End If

        ' The time labels are hidden on this plot's X axis, leaving its small height for the
        ' curve.
        FormsPlot2.Plot.Axes.Bottom.TickLabelStyle.IsVisible = False
        FormsPlot2.Plot.Axes.Left.Label.Text = channelName
        FormsPlot2.Plot.Axes.Left.Label.FontSize = 14
        FormsPlot2.Plot.Legend.IsVisible = False

        ' Aggiornamento dello sfondo in base al canale evidenziato
        AggiornaHighlightFormsPlot2()

        ' Verrà mostrato l'evidenziatore nell'aggiornamento in  MouseMove
    End Sub


End Class
