Imports ScottPlot
Imports ScottPlot.Plottables

Public Class Form_XYGraph

    ''' <summary>
    ''' Runs the channel fill before the range default is set, so the first automatic plot
    ''' (triggered by the channel selections) sees SelectedIndex -1 on cmbDataRange and uses the
    ''' whole recording.
    ''' </summary>
    Private Sub Form_XYGraph_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "XY Scatter Plot Analysis"
        Me.MinimumSize = New Size(600, 450)
        PopolaComboBoxCanali()
        If cmbDataRange.Items.Count > 0 Then
            cmbDataRange.SelectedIndex = 0
        End If
        FormsPlotXY.Plot.Axes.Bottom.Label.Text = "X Axis"
        FormsPlotXY.Plot.Axes.Left.Label.Text = "Y Axis"
        FormsPlotXY.Refresh()
    End Sub

    ''' <summary>
    ''' Builds the channel lists from the active dataset's activation flags and the main form's
    ''' visible channels, checking positions 0 to 37; nothing is added when there is no data or no
    ''' samples.
    ''' </summary>
    Private Sub PopolaComboBoxCanali()
        cmbChannelX.Items.Clear()
        cmbChannelY.Items.Clear()
        Dim frmGraphs As Form_graphs = My.Forms.Form_graphs
        Dim loggerData As Form_graphs.LoggerData = frmGraphs.Logger_Data_a
        If frmGraphs.DatasetAttivo = "B" Then loggerData = frmGraphs.Logger_Data_b
        If loggerData Is Nothing OrElse loggerData.Samples.Count = 0 Then Return
        For i As Integer = 0 To 37
            If loggerData.AttivazioneCanali(i) AndAlso frmGraphs.listaCanali(i).Visible Then
                ' The same ChannelItem instance goes into both lists; Index keeps the channel
                ' position while ToString supplies the shown label.
                Dim channelItem As New ChannelItem With {.Index = i, .Name = frmGraphs.listaCanali(i).Label}
                cmbChannelX.Items.Add(channelItem)
                cmbChannelY.Items.Add(channelItem)
            End If
        Next
        If cmbChannelX.Items.Count > 0 Then
            cmbChannelX.SelectedIndex = 0
        End If
        ' Y defaults to the second entry so X and Y start as different channels, falling back to
        ' the single entry when only one exists.
        If cmbChannelY.Items.Count > 1 Then
            cmbChannelY.SelectedIndex = 1
        ElseIf cmbChannelY.Items.Count > 0 Then
            cmbChannelY.SelectedIndex = 0
        End If
    End Sub

    Private Sub ButtonPlot_Click(sender As Object, e As EventArgs) Handles ButtonPlot.Click
        If cmbChannelX.SelectedItem Is Nothing OrElse cmbChannelY.SelectedItem Is Nothing Then
            MessageBox.Show("Please select both X and Y channels.", "Selection Missing", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim frmGraphs As Form_graphs = My.Forms.Form_graphs
        Dim loggerData As Form_graphs.LoggerData = frmGraphs.Logger_Data_a
        ' Any value other than "B" keeps dataset A.
        If frmGraphs.DatasetAttivo = "B" Then
            loggerData = frmGraphs.Logger_Data_b
        End If
        Dim indexX As Integer = DirectCast(cmbChannelX.SelectedItem, ChannelItem).Index
        Dim indexY As Integer = DirectCast(cmbChannelY.SelectedItem, ChannelItem).Index
        Dim arrayX As Double() = frmGraphs.EstraiArrayDati(loggerData, indexX)
        Dim arrayY As Double() = frmGraphs.EstraiArrayDati(loggerData, indexY)
        If arrayX Is Nothing OrElse arrayY Is Nothing OrElse arrayX.Length = 0 Then
            Return
        End If
        Dim xData() As Double, yData() As Double
        ' Index 1 restricts the points to the time span currently visible on the main chart's
        ' bottom axis.
        If cmbDataRange.SelectedIndex = 1 Then
            Dim bottomAxis = frmGraphs.FormsPlot1.Plot.Axes.Bottom
            Dim minTime As Double = bottomAxis.Min
            Dim maxTime As Double = bottomAxis.Max
            Dim samplingRate As Double = loggerData.SamplingRate
            ' Axis values times the sampling rate give sample indices; e.g. a window from 1.2 to
            ' 3.7 at rate 100 gives startIdx 120 and endIdx 370, so count is 251.
            Dim startIdx As Integer = CInt(Math.Floor(minTime * samplingRate))
            Dim endIdx As Integer = CInt(Math.Ceiling(maxTime * samplingRate))
            If startIdx < 0 Then startIdx = 0
            If endIdx < 0 Then endIdx = 0
            ' The end is clamped to the last sample; with start 500 on a 400-sample array, endIdx
            ' becomes 399 and the next check moves startIdx to 399, leaving one point.
            If endIdx >= arrayX.Length Then endIdx = arrayX.Length - 1
            If startIdx > endIdx Then startIdx = endIdx
            Dim count As Integer = endIdx - startIdx + 1
            ReDim xData(count - 1)
            ReDim yData(count - 1)
            Array.Copy(arrayX, startIdx, xData, 0, count)
            Array.Copy(arrayY, startIdx, yData, 0, count)
        Else
            xData = arrayX
            yData = arrayY
        End If
        ' Clearing leaves a single scatter on the plot, which is the one numPointSize_ValueChanged
        ' resizes.
        FormsPlotXY.Plot.Clear()
        Dim scatter As ScottPlot.Plottables.Scatter = FormsPlotXY.Plot.Add.Scatter(xData, yData)
        ' Zero line width leaves only markers, so points are not joined in recording order.
        scatter.LineWidth = 0
        scatter.MarkerSize = Convert.ToSingle(numPointSize.Value)
        scatter.MarkerStyle.Shape = ScottPlot.MarkerShape.FilledCircle
        scatter.Color = ScottPlot.Color.FromARGB(&H800055FF)
        Dim xAxisTitle As String = DirectCast(cmbChannelX.SelectedItem, ChannelItem).Name
        Dim yAxisTitle As String = DirectCast(cmbChannelY.SelectedItem, ChannelItem).Name
        FormsPlotXY.Plot.Axes.Bottom.Label.Text = xAxisTitle
        FormsPlotXY.Plot.Axes.Left.Label.Text = yAxisTitle
        FormsPlotXY.Plot.Axes.Bottom.Label.FontSize = 22
        FormsPlotXY.Plot.Axes.Left.Label.FontSize = 22
        FormsPlotXY.Plot.Axes.Bottom.TickLabelStyle.FontSize = 22
        FormsPlotXY.Plot.Axes.Left.TickLabelStyle.FontSize = 22
        ' Rescaling fits the axes to the new channels, since the previous limits belonged to the
        ' old data.
        FormsPlotXY.Plot.Axes.AutoScale()
        FormsPlotXY.Refresh()
    End Sub

    Private Sub numPointSize_ValueChanged(sender As Object, e As EventArgs) Handles numPointSize.ValueChanged
        ' Before the first plot there is no scatter, so a size change is ignored until REFRESH or
        ' a channel change draws one.
        Dim plottableList = FormsPlotXY.Plot.GetPlottables().OfType(Of Scatter)()
        If plottableList.Any() Then
            Dim scatter = plottableList.First()
            scatter.MarkerSize = Convert.ToSingle(numPointSize.Value)
            FormsPlotXY.Refresh()
        End If
    End Sub

    Private Sub cmbChannelX_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbChannelX.SelectedValueChanged
    End Sub

    ''' <summary>
    ''' Shared by both lists; it redraws only when both have a selection, so the X default set
    ''' during loading does nothing and the Y default triggers the first plot.
    ''' </summary>
    Private Sub cmbChannels_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbChannelX.SelectedIndexChanged, cmbChannelY.SelectedIndexChanged
        If cmbChannelX.SelectedItem IsNot Nothing AndAlso cmbChannelY.SelectedItem IsNot Nothing Then
            ButtonPlot.PerformClick()
        End If
    End Sub

    Private Sub cmbChannelY_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbChannelY.SelectedValueChanged
    End Sub

    ''' <summary>
    ''' Wraps a channel position with its label; ToString returns Name because the ComboBox displays
    ''' items through it.
    ''' </summary>
    Private Class ChannelItem
        Property Index As Integer
        Property Name As String
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

End Class
