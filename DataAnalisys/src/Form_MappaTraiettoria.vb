Imports System.Drawing
Imports System.Windows.Forms
Imports ScottPlot.WinForms
Imports ScottPlot

''' <summary>
''' Window that plots the GPS tracks of datasets A and B from the owning Form_graphs as
''' longitude/latitude scatter lines. The owner sends the chart's visible time range through
''' AggiornaFinestraVisibile and the cursor time through AggiornaCursore. Both redraw by removing
''' plottables from mapPlot and adding new ones.
''' </summary>
Public Class Form_MappaTraiettoria
    Inherits Form

    Private mapPlot As FormsPlot
    Private parentGrafici As Form_graphs

    ''' <summary>
    ''' Per-sample coordinate arrays, index-aligned with the dataset's Samples, so an index computed
    ''' as time × sampling rate picks the matching fix. Rejected fixes are stored as NaN, which
    ''' breaks the line instead of drawing a jump to them.
    ''' </summary>
    Private fullLatA(), fullLonA() As Double
    Private fullLatB(), fullLonB() As Double

    ''' <summary>
    ''' Each dataset has a faint full track plus a thicker highlighted copy that is rebuilt whenever
    ''' the visible time window changes.
    ''' </summary>
    Private trajCompletaA, trajEvidenziataA As ScottPlot.Plottables.Scatter
    Private trajCompletaB, trajEvidenziataB As ScottPlot.Plottables.Scatter
    Private cursorePosizione As ScottPlot.Plottables.Marker

    ''' <summary>
    ''' Base line width; the highlighted stretch is drawn at twice this value.
    ''' </summary>
    Private spessoreBase As Single = 2

    Public Sub New(parent As Form_graphs)
        'parte qui costruttore
        parentGrafici = parent
        Me.Text = "GPS Map"
        Me.Size = New Size(600, 600)
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        Me.ShowIcon = False
        Me.StartPosition = FormStartPosition.Manual

        ' A saved width above 100 is taken to mean geometry was stored when an earlier window
        ' closed; otherwise the default 600×600 size is kept.
        If My.Settings.FormMap_Width > 100 Then
            Me.Location = New Point(My.Settings.FormMap_X, My.Settings.FormMap_Y)
            Me.Size = New Size(My.Settings.FormMap_Width, My.Settings.FormMap_Height)
        Else
            Me.Size = New Size(600, 600)
        End If

        ' A non-positive or unreadable setting falls back to a width of 2.
        Try
            spessoreBase = My.Settings.SpessoreTraiettoriaGPS
            If spessoreBase <= 0 Then spessoreBase = 2
        Catch
            spessoreBase = 2
        End Try

        mapPlot = New FormsPlot With {.Dock = DockStyle.Fill}
        Me.Controls.Add(mapPlot)

        ConfiguraEsteticaMappa()


        ' Bounds start inverted so the first accepted fix of either dataset overwrites them. Both
        ' extraction calls share them, so the final limits cover A and B together.
        Dim minLat As Double = Double.MaxValue
        Dim maxLat As Double = Double.MinValue
        Dim minLon As Double = Double.MaxValue
        Dim maxLon As Double = Double.MinValue
        Dim datoTrovato As Boolean = False

        If parentGrafici.Logger_Data_a IsNot Nothing AndAlso parentGrafici.Logger_Data_a.Samples.Count > 0 Then
            EstraiCoordinateFiltrate(parentGrafici.Logger_Data_a, fullLatA, fullLonA, minLat, maxLat, minLon, maxLon, datoTrovato)

            Dim colBase = ScottPlot.Color.FromColor(OttieniColore(My.Settings.colorDatasetA))

            trajCompletaA = mapPlot.Plot.Add.ScatterLine(fullLonA, fullLatA)
            trajCompletaA.Color = colBase.WithAlpha(80)
            trajCompletaA.LineWidth = spessoreBase

            ' One-element placeholder arrays; AggiornaTratto installs the real highlighted data,
            ' and the trace stays hidden until then.
            trajEvidenziataA = mapPlot.Plot.Add.ScatterLine(New Double(0) {}, New Double(0) {})
            trajEvidenziataA.Color = colBase
            trajEvidenziataA.LineWidth = spessoreBase * 2
            trajEvidenziataA.IsVisible = False
        End If

        If parentGrafici.Logger_Data_b IsNot Nothing AndAlso parentGrafici.Logger_Data_b.Samples.Count > 0 Then
            EstraiCoordinateFiltrate(parentGrafici.Logger_Data_b, fullLatB, fullLonB, minLat, maxLat, minLon, maxLon, datoTrovato)

            Dim colBase = ScottPlot.Color.FromColor(OttieniColore(My.Settings.colorDatasetB))

            trajCompletaB = mapPlot.Plot.Add.ScatterLine(fullLonB, fullLatB)
            trajCompletaB.Color = colBase.WithAlpha(80)
            trajCompletaB.LineWidth = spessoreBase

            trajEvidenziataB = mapPlot.Plot.Add.ScatterLine(New Double(0) {}, New Double(0) {})
            trajEvidenziataB.Color = colBase
            trajEvidenziataB.LineWidth = spessoreBase * 2
            trajEvidenziataB.IsVisible = False
        End If

        ' The marker is created hidden at the origin so later calls always have a plottable to
        ' remove or toggle.
        cursorePosizione = mapPlot.Plot.Add.Marker(0, 0)
        cursorePosizione.Shape = MarkerShape.Cross
        cursorePosizione.Size = 65
        cursorePosizione.MarkerColor = ScottPlot.Color.FromColor(Me.BackColor)
        cursorePosizione.Color = ScottPlot.Color.FromColor(Me.BackColor)
        cursorePosizione.IsVisible = False

        If datoTrovato Then
            ' Padding is 15% of each span on each side, e.g. a longitude span of 0.02 widens each
            ' edge by 0.003. With a single accepted fix the span is zero, so no padding is added.
            Dim paddingLon As Double = (maxLon - minLon) * 0.15
            Dim paddingLat As Double = (maxLat - minLat) * 0.15

            mapPlot.Plot.Axes.SetLimits(left:=minLon - paddingLon, right:=maxLon + paddingLon,
                                    bottom:=minLat - paddingLat, top:=maxLat + paddingLat)
        End If
        mapPlot.Refresh()

    End Sub

    Private Sub ConfiguraEsteticaMappa()
        mapPlot.Plot.FigureBackground.Color = Colors.White
        mapPlot.Plot.HideGrid()

        For Each ax In mapPlot.Plot.Axes.GetAxes()
            ax.FrameLineStyle.Color = Colors.Black
            ax.FrameLineStyle.Width = 1
        Next

        mapPlot.Plot.Axes.Bottom.Label.Text = "Longitude"
        mapPlot.Plot.Axes.Bottom.Label.FontSize = 18
        mapPlot.Plot.Axes.Bottom.TickLabelStyle.FontSize = 18
        mapPlot.Plot.Axes.Left.Label.Text = "Latitude"
        mapPlot.Plot.Axes.Left.Label.FontSize = 18
        mapPlot.Plot.Axes.Left.TickLabelStyle.FontSize = 18
    End Sub

    ''' <summary>
    ''' Fills lat/lon with one entry per sample and widens the shared bounds. The first pass
    ''' averages every fix whose latitude and longitude are both nonzero and whose latitude is not
    ''' NaN. The second pass keeps a fix only if its latitude lies within thr of that mean and is
    ''' nonzero, writing NaN otherwise. If no fix qualifies, the method returns with the arrays at
    ''' their default values and trovato unchanged.
    ''' </summary>
    Private Sub EstraiCoordinateFiltrate(dataset As Form_graphs.LoggerData, ByRef lat() As Double, ByRef lon() As Double,
                                          ByRef gMinLat As Double, ByRef gMaxLat As Double, ByRef gMinLon As Double, ByRef gMaxLon As Double, ByRef trovato As Boolean)

        Dim totalSamples = dataset.Samples.Count
        ReDim lat(totalSamples - 1)
        ReDim lon(totalSamples - 1)

        Dim sumLat As Double = 0, sumLon As Double = 0
        Dim count As Integer = 0

        For i = 0 To totalSamples - 1
            Dim l As Double = dataset.Samples(i).GPS(0)
            Dim o As Double = dataset.Samples(i).GPS(1)
            If l <> 0 AndAlso o <> 0 AndAlso Not Double.IsNaN(l) Then
                sumLat += l
                sumLon += o
                count += 1
            End If
        Next

        If count = 0 Then Exit Sub

        Dim centerLat = sumLat / count
        Dim centerLon = sumLon / count
        ' With a mean latitude of 45.50, a fix at 45.56 is 0.06 away and becomes NaN, while one at
        ' 45.54 is kept.
        Dim thr As Double = 0.05

        For i = 0 To totalSamples - 1
            Dim curLat As Double = dataset.Samples(i).GPS(0)
            Dim curLon As Double = dataset.Samples(i).GPS(1)

            If Math.Abs(curLat - centerLat) > thr OrElse curLat = 0 Then
                lat(i) = Double.NaN
                lon(i) = Double.NaN
                Continue For
            End If

            lat(i) = curLat
            lon(i) = curLon
            trovato = True

            If curLat < gMinLat Then gMinLat = curLat
            If curLat > gMaxLat Then gMaxLat = curLat
            If curLon < gMinLon Then gMinLon = curLon
            If curLon > gMaxLon Then gMaxLon = curLon
        Next
    End Sub

    ''' <summary>
    ''' Called with the chart's visible time range in seconds. Dataset B is shifted by Offset_X_B,
    ''' so the same range maps to B's own sample indices.
    ''' </summary>
    Public Sub AggiornaFinestraVisibile(tInizio As Double, tFine As Double)
        If parentGrafici.Logger_Data_a IsNot Nothing AndAlso fullLatA IsNot Nothing Then
            AggiornaTratto(trajEvidenziataA, fullLatA, fullLonA, tInizio, tFine, 0, parentGrafici.Logger_Data_a.SamplingRate)
        End If

        If parentGrafici.Logger_Data_b IsNot Nothing AndAlso fullLatB IsNot Nothing Then
            AggiornaTratto(trajEvidenziataB, fullLatB, fullLonB, tInizio, tFine, parentGrafici.Offset_X_B, parentGrafici.Logger_Data_b.SamplingRate)
        End If

        ' The highlighted traces were just re-added, so a visible cursor is removed and added
        ' again at the same place and color to keep it drawn above them.
        If cursorePosizione IsNot Nothing AndAlso cursorePosizione.IsVisible Then
            Dim locX As Double = cursorePosizione.Location.X
            Dim locY As Double = cursorePosizione.Location.Y
            Dim col As ScottPlot.Color = cursorePosizione.Color

            mapPlot.Plot.Remove(cursorePosizione)
            cursorePosizione = mapPlot.Plot.Add.Marker(locX, locY)
            cursorePosizione.Shape = MarkerShape.Cross
            cursorePosizione.Size = 65
            cursorePosizione.LineWidth = 3
            cursorePosizione.Color = col
            cursorePosizione.IsVisible = True
        End If

        mapPlot.Refresh()
    End Sub

    ''' <summary>
    ''' scatter is ByRef because the plottable is replaced, and the caller's field must point to the
    ''' new one so the next call reads its color and width.
    ''' </summary>
    Private Sub AggiornaTratto(ByRef scatter As ScottPlot.Plottables.Scatter, lat() As Double, lon() As Double, tStart As Double, tEnd As Double, offset As Double, freq As Double)

        If lat Is Nothing OrElse freq <= 0 Then Exit Sub

        ' Time converts to an index as (t − offset) × freq, rounded by CInt. For example, tStart
        ' 12.3 s at 10 Hz with no offset gives index 123. The start is clamped to 0 and the end to
        ' the last sample.
        Dim idxInizio As Integer = Math.Max(0, CInt((tStart - offset) * freq))
        Dim idxFine As Integer = Math.Min(lat.Length - 1, CInt((tEnd - offset) * freq))

        ' A window covering fewer than two samples, or lying wholly before or after the data,
        ' hides the trace instead of drawing it.
        If idxInizio < idxFine AndAlso idxInizio < lat.Length Then
            Dim count = idxFine - idxInizio + 1

            Dim latPart(count - 1) As Double
            Dim lonPart(count - 1) As Double

            Array.Copy(lat, idxInizio, latPart, 0, count)
            Array.Copy(lon, idxInizio, lonPart, 0, count)

            ' Color and width are read from the old plottable before it is removed, so the styling
            ' set in the constructor carries over each rebuild.
            Dim c As ScottPlot.Color = scatter.Color
            Dim w As Single = scatter.LineWidth
            mapPlot.Plot.Remove(scatter)

            scatter = mapPlot.Plot.Add.ScatterLine(lonPart, latPart)
            scatter.Color = c
            scatter.LineWidth = w
            scatter.IsVisible = True
        Else
            scatter.IsVisible = False
        End If
    End Sub

    ''' <summary>
    ''' Places the cross at the active dataset's ("A" or "B") GPS fix at time tempoX, using the same
    ''' time-to-index conversion as AggiornaTratto. Any other dataset value, an out-of-range index
    ''' or a NaN (rejected) fix hides the marker.
    ''' </summary>
    Public Sub AggiornaCursore(tempoX As Double, datasetAttivo As String)
        Dim foundLat As Double = Double.NaN
        Dim foundLon As Double = Double.NaN
        Dim cursorColor As ScottPlot.Color = ScottPlot.Colors.Red

        If datasetAttivo = "A" AndAlso fullLatA IsNot Nothing AndAlso parentGrafici.Logger_Data_a IsNot Nothing Then
            Dim fa As Double = parentGrafici.Logger_Data_a.SamplingRate
            Dim ia = CInt(tempoX * fa)
            If ia >= 0 AndAlso ia < fullLatA.Length Then
                foundLat = fullLatA(ia)
                foundLon = fullLonA(ia)
                cursorColor = ScottPlot.Color.FromColor(OttieniColore(My.Settings.colorDatasetA))
            End If
        ElseIf datasetAttivo = "B" AndAlso fullLatB IsNot Nothing AndAlso parentGrafici.Logger_Data_b IsNot Nothing Then
            Dim fb As Double = parentGrafici.Logger_Data_b.SamplingRate
            Dim ofs As Double = parentGrafici.Offset_X_B
            Dim ib = CInt((tempoX - ofs) * fb)
            If ib >= 0 AndAlso ib < fullLatB.Length Then
                foundLat = fullLatB(ib)
                foundLon = fullLonB(ib)
                cursorColor = ScottPlot.Color.FromColor(OttieniColore(My.Settings.colorDatasetB))
            End If
        End If

        If Not Double.IsNaN(foundLat) AndAlso Not Double.IsNaN(foundLon) Then
            ' Removing and re-adding puts the marker last in the plot's list, so it is drawn over
            ' the tracks.
            mapPlot.Plot.Remove(cursorePosizione)

            cursorePosizione = mapPlot.Plot.Add.Marker(foundLon, foundLat)
            cursorePosizione.Shape = MarkerShape.Cross
            cursorePosizione.Size = 65
            cursorePosizione.LineWidth = 3
            cursorePosizione.Color = cursorColor
            cursorePosizione.IsVisible = True
        Else
            cursorePosizione.IsVisible = False
        End If

        mapPlot.Refresh()
    End Sub

    ''' <summary>
    ''' Accepts an HTML color string such as "#FF0000" or a named color. If FromHtml throws, a plain
    ''' integer string is read as a packed ARGB value. Empty or unparseable input gives red.
    ''' </summary>
    Private Function OttieniColore(coloreStringa As String) As System.Drawing.Color
        If String.IsNullOrWhiteSpace(coloreStringa) Then Return System.Drawing.Color.Red
        Try
            Return ColorTranslator.FromHtml(coloreStringa)
        Catch
            Try
                Dim col As Integer
                If Integer.TryParse(coloreStringa, col) Then Return System.Drawing.Color.FromArgb(col)
            Catch
            End Try
        End Try
        Return System.Drawing.Color.Red
    End Function

    ''' <summary>
    ''' Saves the window position and size so the next instance reopens where this one was left. The
    ''' constructor applies them only when the stored width exceeds 100.
    ''' </summary>
    Private Sub Form_MappaTraiettoria_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim b As Rectangle = If(Me.WindowState = FormWindowState.Normal, Me.Bounds, Me.RestoreBounds)
        My.Settings.FormMap_X = b.X
        My.Settings.FormMap_Y = b.Y
        My.Settings.FormMap_Width = b.Width
        My.Settings.FormMap_Height = b.Height
        My.Settings.Save()

    End Sub


End Class
