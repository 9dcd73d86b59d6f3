''' <summary>
''' Builds a histogram of one logger channel, taking its samples from the main Form_graphs default
''' instance. On load, PopolaComboBoxCanale fills the channel list with channels that are active and
''' visible, and both it and the plot handler read dataset A or B according to DatasetAttivo. The
''' selected ChannelItem carries the channel's index into EstraiArrayDati. Any change of channel,
''' range or bin count re-runs the plot handler through ButtonPlot.PerformClick.
''' </summary>
Public Class Form_Istogramma
    ' Classe interna per gestire i dati dei canali nella ComboBox
    Private Class ChannelItem
        ''' <summary>
        ''' Channel position 0–37 in the main form's arrays, which can differ from the item's
        ''' position in the combo box.
        ''' </summary>
        Public Property Index As Integer
        Public Property Name As String
        ' Metodo ToString che definisce cosa viene mostrato nella ComboBox
        Public Overrides Function ToString() As String
            ' The ComboBox shows each item's ToString, so the channel label appears in the list.
            Return Name
        End Function
    End Class


    Private Sub Form_Istogramma_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Imposta il titolo
        Me.Text = ("Histogram Analysis")
        Me.MinimumSize = New Size(600, 450)
        ' Filling the list selects its first channel and triggers a plot; setting the range
        ' afterwards triggers a second plot.
        PopolaComboBoxCanale()

        If cmbDataRange.Items.Count > 0 Then
            cmbDataRange.SelectedIndex = 0
        End If
        ' This runs after those plots, so "Value" is set only when no channel was plotted.
        If cmbChannel.SelectedItem Is Nothing Then FormsPlotHist.Plot.Axes.Bottom.Label.Text = "Value"
        FormsPlotHist.Plot.Axes.Left.Label.Text = "Frequency (Count)"
        FormsPlotHist.Refresh()

    End Sub

    Private Sub PopolaComboBoxCanale()
        cmbChannel.Items.Clear()
        Dim mainForm As Form_graphs = Form_graphs
        Dim data As Form_graphs.LoggerData = mainForm.Logger_Data_a
        If mainForm.DatasetAttivo = "B" Then data = mainForm.Logger_Data_b

        ' With no data the list stays empty, and the plot handler stops at its first check.
        If data Is Nothing OrElse data.Samples.Count = 0 Then
            Return
        End If

        For i As Integer = 0 To 37
            ' A channel is offered only if it is active in the active dataset and visible in the
            ' main chart.
            If data.AttivazioneCanali(i) AndAlso mainForm.listaCanali(i).Visible Then
                Dim item As New ChannelItem With {
                    .Index = i,
                    .Name = mainForm.listaCanali(i).Label
                }
                cmbChannel.Items.Add(item)
            End If
        Next

        If cmbChannel.Items.Count > 0 Then
            cmbChannel.SelectedIndex = 0
        End If
    End Sub

    Private Sub ButtonPlot_Click(sender As Object, e As EventArgs) Handles ButtonPlot.Click
        If cmbChannel.SelectedItem Is Nothing Then Return
        Dim mainForm As Form_graphs = Form_graphs

        Dim data As Form_graphs.LoggerData = mainForm.Logger_Data_a
        If mainForm.DatasetAttivo = "B" Then
            data = mainForm.Logger_Data_b
        End If

        Dim selectedChannel As ChannelItem = CType(cmbChannel.SelectedItem, ChannelItem)
        Dim channelIndex As Integer = selectedChannel.Index

        Dim allData() As Double = mainForm.EstraiArrayDati(data, channelIndex)
        If allData Is Nothing OrElse allData.Length = 0 Then Return

        Dim histogramData() As Double

        ' AGGIORNAMENTO LOGICA BASATA SU cmbDataRange
        If cmbDataRange.SelectedIndex = 1 Then ' "Only displayed window"
            Dim viewLimits = mainForm.FormsPlot1.Plot.Axes.Bottom
            Dim startTime As Double = viewLimits.Min
            Dim endTime As Double = viewLimits.Max

            Dim fs As Double = data.SamplingRate
            ' Floor and Ceiling widen the span so that partly visible samples are included. For
            ' example, fs 1000 and a view of 2.5–3.2 s give indices 2500–3200, which is 701
            ' samples.
            Dim startIndex As Integer = CInt(Math.Floor(startTime * fs))
            Dim endIndex As Integer = CInt(Math.Ceiling(endTime * fs))

            ' Clamping degli indici
            If startIndex < 0 Then startIndex = 0
            ' This clamping always leaves at least one sample. A view lying wholly past the end
            ' yields only the last sample.
            If endIndex >= allData.Length Then endIndex = allData.Length - 1
            If endIndex < 0 Then endIndex = 0
            If startIndex > endIndex Then startIndex = endIndex

            Dim windowCount As Integer = endIndex - startIndex + 1
            ReDim histogramData(windowCount - 1)
            Array.Copy(allData, startIndex, histogramData, 0, windowCount)
        Else
            ' Entire dataset
            histogramData = allData
        End If

        If histogramData.Length = 0 Then Return

        ' Calcola il numero di bin e determina l'intervallo
        Dim numBinsInt As Integer = Convert.ToInt32(numBins.Value)
        Dim minData As Double = histogramData.Min()
        Dim maxData As Double = histogramData.Max()

        ' Constant data would give a bin width of zero. Adding 1 spreads the bins over [min,
        ' min+1].
        If minData = maxData Then maxData += 1

        ' For example, a range of 0–10 with 50 bins gives a width of 0.2 and bar centres at 0.1,
        ' 0.3, and so on.
        Dim binWidth As Double = (maxData - minData) / numBinsInt
        Dim counts(numBinsInt - 1) As Double
        Dim positions(numBinsInt - 1) As Double

        For i As Integer = 0 To numBinsInt - 1
            positions(i) = minData + (i * binWidth) + (binWidth / 2)
        Next

        For Each value As Double In histogramData
            Dim binIndex As Integer = CInt(Math.Floor((value - minData) / binWidth))
            If binIndex < 0 Then binIndex = 0
            ' The maximum value maps exactly to numBinsInt, for example (10−0)/0.2 = 50. This
            ' moves it into bin 49, so the last bin is closed.
            If binIndex >= numBinsInt Then binIndex = numBinsInt - 1
            counts(binIndex) += 1
        Next

        FormsPlotHist.Plot.Clear()
        Dim barPlot = FormsPlotHist.Plot.Add.Bars(positions, counts)

        For Each bar In barPlot.Bars
            ' Bars are 95% of the bin width, leaving a visible gap between them.
            bar.Size = binWidth * 0.95
            bar.FillColor = ScottPlot.Color.FromColor(Color.SteelBlue)
        Next

        Dim channelName As String = selectedChannel.Name
        FormsPlotHist.Plot.Axes.Bottom.Label.Text = $"{channelName} (Value)"
        FormsPlotHist.Plot.Axes.Bottom.Label.FontSize = 22
        FormsPlotHist.Plot.Axes.Left.Label.FontSize = 22
        FormsPlotHist.Plot.Axes.Bottom.TickLabelStyle.FontSize = 22
        FormsPlotHist.Plot.Axes.Left.TickLabelStyle.FontSize = 22

        FormsPlotHist.Plot.Axes.AutoScale()
        FormsPlotHist.Refresh()
    End Sub

    Private Sub Autoupdate_Trigger(sender As Object, e As EventArgs) Handles cmbChannel.SelectedIndexChanged, cmbDataRange.SelectedIndexChanged, numBins.ValueChanged
        ' Aggiorna l'istogramma automaticamente quando l'utente cambia un'opzione
        If cmbChannel.SelectedItem IsNot Nothing Then
            ' Reuses the button's handler. The guard skips the redraw while no channel is
            ' selected.
            ButtonPlot.PerformClick()
        End If
    End Sub

End Class
