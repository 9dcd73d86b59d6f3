#Disable Warning BC42105
#Disable Warning BC42106
#Disable Warning BC42376
Imports System.IO
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq
Imports NCalc
Imports ScottPlot.WinForms
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart

Partial Public Class Form_AI_Analist
    Inherits System.Windows.Forms.Form

    ' Storia della conversazione (Memoria)

#Region "Funzioni Chat"

    ' Funzione Helper per costruire i messaggi (Testo)
    Private Sub AddMessageToHistory(role As String, text As String)
        Dim partText As New JObject From {{"text", text}}
        Dim partsArray As New JArray From {partText}
        Dim msgObj As New JObject From {{"role", role}, {"parts", partsArray}}
        ' ConversationHistory has no initializer here, so it must be assigned a JArray before the
        ' first call or Add throws. Messages are appended in call order, so the array stays the
        ' ordered conversation, each entry shaped as {"role": role, "parts": [{"text": text}]}
        ' with exactly one text part.
        ConversationHistory.Add(msgObj)
    End Sub

    ' Funzione per pulire le risposte JSON (Gemini a volte mette i backtick)
    Private Function PulisciJsonMarkdown(rawText As String) As String
        Try
            ' Trimming first lets the StartsWith checks see a fence that follows leading
            ' whitespace or newlines. A Nothing input makes Trim throw, which lands in the Catch
            ' and yields "{}".
            Dim cleanText As String = rawText.Trim()

            ' 1. Rimuove i blocchi di codice Markdown se presenti (Tollerante)
            If cleanText.StartsWith("```json") Then
                ' Replace removes every occurrence, not just the leading one. For example
                ' "```json\n{...}\n```" becomes "\n{...}\n```", and the trailing fence is removed
                ' below.
                cleanText = cleanText.Replace("```json", "")
            ElseIf cleanText.StartsWith("```") Then
                cleanText = cleanText.Replace("```", "")
            End If
            ' This catches fences left anywhere else, for example a closing fence or one that did
            ' not start the text.
            cleanText = cleanText.Replace("```", "").Trim()

            ' 2. ESTRAZIONE CHIRURGICA (VB.NET Friendly)
            ' Cerca dove inizia la graffa (si ferma al primo '{' trovato)
            Dim start As Integer = cleanText.IndexOf("{")
            ' Cerca dove finisce la graffa (cerca l'ultimo '}')
            Dim [end] As Integer = cleanText.LastIndexOf("}")

            ' Se abbiamo trovato un blocco graffe valido, tagliamo tutto il resto
            If start >= 0 And [end] > start Then
                ' Keeps the text from the first { to the last } inclusive. For example, in "Here:
                ' {"a":1} ok" start is 6 and end is 12, so the 7 characters {"a":1} remain. If no
                ' such pair exists, the trimmed text is returned unchanged, so the caller may
                ' still receive non-JSON.
                cleanText = cleanText.Substring(start, [end] - start + 1)
            End If

            Return cleanText
        Catch ex As Exception
            ' Any exception during cleaning gives the caller an empty JSON object, which still
            ' parses.
            Return "{}"
        End Try
    End Function

#End Region

#Region "Funzioni Base"

    ' Gestione HTML di Debug (Semplificata)
    Private Sub UpdateDebugView(htmlFragment As String)
        ' Qui salviamo il log grezzo per visualizzarlo nel WebBrowser se serve
        Dim fullHtml As String = "<html><head><style>" &
            "body { font-family: 'Segoe UI', sans-serif; background: #ffffff; color: #333; font-size: 13px; padding: 10px; line-height: 1.5; }" &
            ".turn { border-bottom: 1px solid #e0e0e0; padding-bottom: 5px; margin-bottom: 10px; color: #666; font-weight: 600; }" &
            ".thought { color: #0056b3; margin: 5px 0; font-style: italic; background-color: #f0f8ff; padding: 8px; border-radius: 4px; border-left: 3px solid #0056b3; }" &
            ".tool { color: #d35400; font-weight: bold; margin-top: 5px; }" &
            ".result { color: #27ae60; margin-left: 10px; font-family: 'Consolas', monospace; font-size: 12px; }" &
            ".error { color: #c0392b; font-weight: bold; background-color: #fce4ec; padding: 5px; }" &
            ".success { color: #2ecc71; font-weight: bold; margin-top: 10px; font-size: 14px; }" &
            "</style></head><body>" & htmlFragment & "</body></html>"
        ' The whole page is rebuilt on each call and the previous content is discarded, so the
        ' caller must pass the accumulated log to keep earlier turns visible. The fragment is
        ' inserted as raw markup, so its elements can use the classes turn, thought, tool, result,
        ' error and success defined above.
        WebBrowserDebug.NavigateToString(fullHtml)
    End Sub

    ' Estrae il numero dal nome canale (es. "CH 5" -> 5)
    Private Function EstraiIndiceCanale(chString As String) As Integer
        Try
            ' Takes only the first run of digits. "CH 5" gives 5, "[CH12]" gives 12, and
            ' "[CH3]:[CH4]" gives 3. That is why the scatter case splits on the colon before
            ' calling this.
            Dim m As Match = Regex.Match(chString, "\d+")
            If m.Success Then Return Integer.Parse(m.Value)
        Catch
        End Try
        ' Returned when no digits exist, or when Integer.Parse overflows on a very long digit run.
        ' Every caller checks for a value >= 0 before reading data.
        Return -1
    End Function

    ' Recupera il valore specifico da un campione per un indice canale globale (0..37)
    Private Function GetValoreCanale(sample As Form_graphs.LoggerSample, index As Integer) As Double
        ' Global index layout: 0-3 GPS, 4-9 IMU, 10-13 DIGITAL, 14-21 ANALOG, 22-37 CAN. Each
        ' block is rebased to its own array. For example, index 16 reads ANALOG(2) and index 25
        ' reads CAN(3).
        If index >= 0 And index <= 3 Then Return sample.GPS(index)
        If index >= 4 And index <= 9 Then Return sample.IMU(index - 4)
        If index >= 10 And index <= 13 Then Return sample.DIGITAL(index - 10)
        If index >= 14 And index <= 21 Then Return sample.ANALOG(index - 14)
        If index >= 22 And index <= 37 Then Return sample.CAN(index - 22)
        ' An index outside 0..37 yields 0 instead of throwing, so an unknown channel plots as a
        ' flat zero.
        Return 0
    End Function

#End Region

#Region "Genera Grafico ScottPlot"

    ' Funzione Principale: Applica le formule e genera il grafico ScottPlot
    Private Sub ApplicaFormuleEGeneraGraficoScottPlot(formulas As List(Of VirtualChannelFormula))

        ' --- A. CREAZIONE CONTROLLO GRAFICO ---
        ' Creiamo una istanza fresca del controllo per evitare artefatti grafici

        Dim newChart As New ScottPlot.WinForms.FormsPlot()
        ' Width is taken from the panel at the moment of the call.
        newChart.Width = FlowLayoutCharts.Width - 40 ' Larghezza dinamica meno margini
        ' In VB, / is floating-point division, and the result is rounded back to Integer on
        ' assignment. For example, a height of 700 gives 233.33, which becomes 233.
        newChart.Height = FlowLayoutCharts.Height / 3 ' Altezza fissa per leggibilità
        newChart.Margin = New Padding(0, 0, 0, 10) ' Spazio tra grafici

        ' --- B. CONFIGURAZIONE ESTETICA (UNICA) ---
        ' Impostiamo griglie e legenda UNA SOLA VOLTA senza ciclo
        newChart.Plot.Grid.MajorLineColor = ScottPlot.Colors.LightGray.WithOpacity(0.5) ' Griglia leggera
        ' All formulas of one call share this single chart, so the legend lists every series added
        ' in the loop.
        newChart.Plot.ShowLegend() ' Mostra legenda

        ' Inizializza Math Engine
        Dim math As New MathEngine(CurrentLoggerData)

        ' --- C. CICLO SULLE FORMULE (Aggiunta Dati) ---
        For Each f In formulas
            ' Each formula has its own Try. A failure skips the rest of that formula, including
            ' the styling below, with no message, while the other formulas are still added to the
            ' same chart.
            Try
                ' Sostituzione Nomi Canali
                Dim expr As String = f.Expression
                ' Rewrites user and default channel names into the [CHn] form used by the cases
                ' below. The bracketed user name is replaced first, so "[Speed]" becomes "[CH3]"
                ' rather than "[[CH3]]" when the bare replace runs next.
                For i As Integer = 0 To 37
                    Dim userName As String = GetUserChannelName(i)
                    Dim defaultName As String = GetChannelName(i)
                    If Not String.IsNullOrEmpty(userName) Then
                        expr = expr.Replace($"[{userName}]", $"[CH{i}]")
                        expr = expr.Replace(userName, $"[CH{i}]")
                    End If
                    ' Default names are replaced for every index, even when a user name exists, so
                    ' both spellings map to the same channel. They are matched as whole words, with
                    ' or without brackets, so AN1 inside CAN1 or CAN1 inside CAN10 stays as it is.
                    expr = Regex.Replace(expr, $"\[?\b{defaultName}\b\]?", $"[CH{i}]")
                Next
                expr = expr.Trim()

                ' Determina tipo grafico (Default: line)
                Dim type As String = If(String.IsNullOrEmpty(f.ChartType), "line", f.ChartType.ToLower())

                ' SWITCH GRAFICO (ScottPlot Adaptation)
                Select Case type
                    ' Only the first channel index found in the expression is used; any other text
                    ' in the expression is ignored.
                    Case "fft"
                        ' --- SPETTRO DI FREQUENZA (FFT) ---
                        Dim targetIdx As Integer = EstraiIndiceCanale(expr)
                        If targetIdx >= 0 Then
                            Dim rawData() As Double = math.GetChannelData(CurrentLoggerData, targetIdx)
                            Dim fftRes = math.GetFFTData(rawData)

                            ' An empty spectrum adds nothing, and the axis labels and title are
                            ' left as they were.
                            If fftRes.Item1.Length > 0 Then
                                Dim s = newChart.Plot.Add.ScatterLine(fftRes.Item1, fftRes.Item2)
                                s.LineWidth = 2
                                s.Color = ScottPlot.Colors.Blue
                                s.LegendText = f.Name

                                ' Imposta Label Assi per FFT
                                newChart.Plot.Axes.Bottom.Label.Text = "Frequency (Hz)"
                                ' Axis labels and titles are per chart, not per series, so with
                                ' several formulas the last one that sets them wins.
                                newChart.Plot.Axes.Left.Label.Text = "Magnitude"
                                newChart.Plot.Title($"FFT Spectrum: {f.Name}")
                            End If
                        End If

                    ' The running sum is a rectangle integral, y(i) = sum of x(k)*dt for k <= i.
                    ' For example, at 100 Hz a constant 2.0 reaches 1.0 after 50 samples.
                    Case "integral"
                        ' --- INTEGRALE (Cumulativo) ---
                        Dim targetIdx As Integer = EstraiIndiceCanale(expr)
                        If targetIdx >= 0 Then
                            Dim rawData() As Double = math.GetChannelData(CurrentLoggerData, targetIdx)
                            ' Double division, so a SamplingRate of 0 gives an infinite dt rather
                            ' than an exception.
                            Dim dt As Double = 1.0 / CurrentLoggerData.SamplingRate
                            ' With no data, the upper bound is -1 and the array is empty, so an
                            ' empty signal is added.
                            Dim yInt(rawData.Length - 1) As Double
                            Dim runSum As Double = 0
                            For i As Integer = 0 To rawData.Length - 1
                                runSum += rawData(i) * dt
                                yInt(i) = runSum
                            Next

                            ' Usa Signal (asse tempo regolare)
                            Dim s = newChart.Plot.Add.Signal(yInt, 1.0 / CurrentLoggerData.SamplingRate)
                            ' The Signal period is the same dt, so sample n is drawn at
                            ' n/SamplingRate seconds.
                            s.LineWidth = 2
                            s.Color = ScottPlot.Colors.Orange
                            s.LegendText = f.Name

                            newChart.Plot.Title($"Integral: {f.Name}")
                        End If

                    Case "derivative"
                        ' --- DERIVATA (Differenza) ---
                        Dim targetIdx As Integer = EstraiIndiceCanale(expr)
                        If targetIdx >= 0 Then
                            Dim rawData() As Double = math.GetChannelData(CurrentLoggerData, targetIdx)
                            Dim dt As Double = 1.0 / CurrentLoggerData.SamplingRate
                            Dim yDer(rawData.Length - 1) As Double
                            ' This is a backward difference, and the first sample has no
                            ' predecessor, hence 0. An empty channel makes this line throw, which
                            ' the per-formula Catch absorbs.
                            yDer(0) = 0 ' Primo punto zero
                            For i As Integer = 1 To rawData.Length - 1
                                ' For example, at 100 Hz (dt = 0.01) consecutive values 1.0 and
                                ' 1.5 give (0.5)/0.01 = 50.
                                yDer(i) = (rawData(i) - rawData(i - 1)) / dt
                            Next

                            Dim s = newChart.Plot.Add.Signal(yDer, 1.0 / CurrentLoggerData.SamplingRate)
                            s.LineWidth = 2
                            s.Color = ScottPlot.Colors.Purple
                            s.LegendText = f.Name
                            newChart.Plot.Title($"Derivative: {f.Name}")
                        End If

                    Case "histogram"
                        ' --- ISTOGRAMMA (Distribuzione) ---
                        Dim targetIdx As Integer = EstraiIndiceCanale(expr)
                        If targetIdx >= 0 Then
                            Dim rawData() As Double = math.GetChannelData(CurrentLoggerData, targetIdx)
                            ' Calcola Bins (standard 50)
                            Dim h = math.GetHistogramData(rawData, 50)

                            ' Usa Bar Plot
                            Dim bar = newChart.Plot.Add.Bars(h.Item1, h.Item2)
                            ' The histogram is always computed with 50 bins, whatever the data
                            ' range.
                            bar.LegendText = f.Name

                            newChart.Plot.Axes.Bottom.Label.Text = "Value Range"
                            newChart.Plot.Axes.Left.Label.Text = "Count (Samples)"
                            newChart.Plot.Title($"Distribution: {f.Name}")
                        End If

                    Case "scatter"
                        ' --- NUVOLA DI PUNTI (Correlazione X:Y) ---
                        Dim parts = expr.Split(":"c)
                        ' After substitution the expression is expected as "X:Y", for example
                        ' "[CH4]:[CH5]". Zero colons or more than one colon draws nothing for this
                        ' formula.
                        If parts.Length = 2 Then
                            Dim xIdx As Integer = EstraiIndiceCanale(parts(0))
                            Dim yIdx As Integer = EstraiIndiceCanale(parts(1))

                            If xIdx >= 0 And yIdx >= 0 Then
                                Dim xData() As Double = math.GetChannelData(CurrentLoggerData, xIdx)
                                Dim yData() As Double = math.GetChannelData(CurrentLoggerData, yIdx)

                                ' Down-sampling intelligente 
                                Dim step_ As Integer = 1
                                ' Above 5000 points only every 10th is kept, so 12000 samples
                                ' become 1200 markers.
                                If xData.Length > 5000 Then step_ = 10

                                Dim xFiltered As New List(Of Double)
                                Dim yFiltered As New List(Of Double)

                                For i As Integer = 0 To xData.Length - 1 Step step_
                                    xFiltered.Add(xData(i))
                                    ' yData is read with xData's index, so it must be at least as
                                    ' long as xData. Otherwise the exception is caught by the
                                    ' per-formula Catch.
                                    yFiltered.Add(yData(i))
                                Next

                                ' --- COLORE RGB PER TRASPARENZA (Stile Piattaforma) ---
                                Dim s = newChart.Plot.Add.Scatter(xFiltered.ToArray(), yFiltered.ToArray())

                                ' Trucco: Linea invisibile (0pt) perchè usiamo Scatter invece di Signal
                                s.LineWidth = 0
                                ' With line width 0, only markers are drawn, which gives a point
                                ' cloud.
                                s.MarkerSize = 3 ' Piccolo marker
                                s.Color = ScottPlot.Colors.Red.WithOpacity(0.5) ' Opacità
                                s.LegendText = f.Name

                                ' Imposta Label Assi per Correlazione
                                newChart.Plot.Axes.Bottom.Label.Text = GetUserChannelName(xIdx)
                                ' The axes use the user channel names, which may be empty when
                                ' none is defined.
                                newChart.Plot.Axes.Left.Label.Text = GetUserChannelName(yIdx)
                                newChart.Plot.Title($"Correlation: {f.Name}")
                            End If
                        End If

                    ' Several series can share one chart. Parts separated by | or ; are each
                    ' plotted on their own, and empty parts are dropped.
                    Case Else
                        ' --- SERIE TEMPORALE (Standard) ---

                        Dim parts() As String = expr.Split(New Char() {"|"c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                        For Each rawPart As String In parts
                            Dim part As String = rawPart.Trim()
                            If String.IsNullOrEmpty(part) Then Continue For

                            ' Matches a bare channel reference with optional brackets, "CH7" or
                            ' "[CH7]", anchored and case-sensitive. Anything else is evaluated as
                            ' an NCalc expression.
                            Dim chMatch = Regex.Match(part, "^\[?CH(\d+)\]?$")
                            If chMatch.Success Then
                                ' -- CASO 1: SEGNALE GREZZO --
                                Dim cIdx As Integer = Integer.Parse(chMatch.Groups(1).Value)
                                Dim data() As Double = math.GetChannelData(CurrentLoggerData, cIdx)

                                Dim sig = newChart.Plot.Add.Signal(data, 1.0 / CurrentLoggerData.SamplingRate)
                                Dim uName = GetUserChannelName(cIdx)
                                ' Falls back to "CHn" when the channel has no user name.
                                sig.LegendText = If(String.IsNullOrEmpty(uName), $"CH{cIdx}", uName)
                                sig.LineWidth = 2
                            Else
                                ' -- CASO 2: ESPRESSIONE VALUTATA --
                                Try
                                    Dim timeList As New List(Of Double)
                                    Dim valList As New List(Of Double)
                                    ' Only every 10th sample is evaluated. The time is still
                                    ' computed from the original index, so the x axis stays in
                                    ' seconds.
                                    Dim step_ As Integer = 10 ' Downsampling evaluation

                                    Dim NcExpr As New NCalc.Expression(part)
                                    ' Pre-caricamento variabili
                                    Dim requiredVars As New List(Of Integer)
                                    For j As Integer = 0 To 37
                                        ' Contains also matches CH1 inside CH12, so CH1 may be
                                        ' listed and set as a parameter the expression never
                                        ' reads.
                                        If part.Contains($"[CH{j}]") OrElse part.Contains($"CH{j}") Then requiredVars.Add(j)
                                    Next

                                    For sIdx As Integer = 0 To CurrentLoggerData.Samples.Count - 1 Step step_
                                        For Each varIdx In requiredVars
                                            ' NCalc treats [CH3] and CH3 as the same parameter
                                            ' name, CH3, so one assignment serves both spellings.
                                            NcExpr.Parameters($"CH{varIdx}") = math.GetValoreCanaleHelper(CurrentLoggerData.Samples(sIdx), varIdx)
                                        Next

                                        ' A non-numeric result or an undefined parameter throws
                                        ' here, which sends the part to the error annotation.
                                        Dim res As Double = Convert.ToDouble(NcExpr.Evaluate())
                                        valList.Add(res)
                                        timeList.Add(sIdx / CurrentLoggerData.SamplingRate)
                                    Next

                                    ' With no samples, this throw routes the part to the same
                                    ' annotation as an invalid expression.
                                    If timeList.Count = 0 Then Throw New Exception("Nessun dato")

                                    ' Scatter is used with explicit times because the points were
                                    ' taken every 10th sample.
                                    Dim s = newChart.Plot.Add.Scatter(timeList.ToArray(), valList.ToArray())
                                    s.LegendText = part
                                    s.LineWidth = 2

                                Catch exN As Exception
                                    ' The failed part is shown on the chart itself instead of
                                    ' silently dropping the series.
                                    Dim errText As String = $"⚠️ ERROR AI: Parameter '{part}' not valid."
                                    Dim annotation = newChart.Plot.Add.Annotation(errText)
                                    ' Styling has its own Try, so a styling failure still leaves
                                    ' the plain annotation visible.
                                    Try
                                        annotation.LabelStyle.FontSize = 18
                                        annotation.LabelStyle.ForeColor = ScottPlot.Colors.Red
                                        annotation.LabelStyle.BackgroundColor = ScottPlot.Colors.Yellow
                                    Catch
                                        ' Fallback sicuro
                                    End Try
                                End Try
                            End If
                        Next

                        ' Label Assi Default per Serie Temporale
                        newChart.Plot.Axes.Bottom.Label.Text = "Time (s)"
                        newChart.Plot.Axes.Left.Label.Text = "Value"
                        ' The title is the formula name, replacing any title set by an earlier
                        ' formula in this call.
                        newChart.Plot.Title(f.Name)
                End Select

                ' --- D. STILE E AGGIUNTA AL LAYOUT ---
                newChart.Plot.Axes.Title.Label.FontSize = 24
                ' Styling is reapplied for every formula that reaches this point. It is skipped
                ' for a formula whose earlier steps threw.
                newChart.Plot.Axes.Title.Label.Bold = True
                newChart.Plot.Axes.Bottom.Label.FontSize = 24
                newChart.Plot.Axes.Left.Label.FontSize = 24
                newChart.Plot.Legend.FontSize = 24
                ' ---------------------------------------------------------------
                ' 6. DICITURA NOME CANALE (Tag)
                ' Qui usiamo il Tag per riferimento interno.
                newChart.Tag = f.Name

            Catch exF As Exception
            End Try
        Next

        ' --- E. RENDERIZZA ---
        newChart.Refresh()

        ' --- F. AGGIUNGI AL FLOW PANEL ---
        Me.Invoke(Sub() FlowLayoutCharts.Controls.Add(newChart))

    End Sub

#End Region

#Region "Genera Grafico TeeChart"

    'TeeChart
    Private Function CatturaControlloBase64(ctrl As Control) As String
        Try
            ' A zero width or height makes the Bitmap constructor throw, so the function returns
            ' an empty string.
            Using bmp As New Bitmap(ctrl.Width, ctrl.Height)
                ctrl.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                Using ms As New MemoryStream()
                    bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                    ' The control is encoded as PNG bytes and then base64 text, ready to embed in
                    ' a message or an image tag.
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    'TeeChart
    ' Funzione Principale: Applica le formule e genera il grafico
    Private Sub ApplicaFormuleEGeneraGrafico(formulas As List(Of VirtualChannelFormula))

        ' Every call clears all series, so the chart shows only the formulas of the current call.
        ' Axis titles are reset before the empty-list return below.
        TChartAI.Series.Clear()

        ' Configurazione Assi TeeChart
        TChartAI.Axes.Bottom.Title.Text = "Time (s)"
        TChartAI.Axes.Left.Title.Text = "Value"
        TChartAI.Aspect.View3D = False

        ' An empty or Nothing list still leaves a cleared chart with the default axis titles.
        If formulas Is Nothing OrElse formulas.Count = 0 Then Return

        For Each fDef In formulas

            Dim LineSerie As Steema.TeeChart.Styles.Series = Nothing
            ' Lowercased so the Case labels match regardless of the casing the model used.
            Dim tipoGrafico As String = If(String.IsNullOrEmpty(fDef.ChartType), "Line", fDef.ChartType).ToLower()
            Select Case tipoGrafico
                ' Bar types relabel the axes for binned counts. These titles stay for the whole
                ' chart even if a line formula follows.
                Case "bar", "horizbar" : Dim b As New Steema.TeeChart.Styles.Bar(TChartAI.Chart)
                    b.Pen.Visible = False : b.BarStyle = Styles.BarStyles.RectGradient : b.Marks.Visible = False : LineSerie = b
                    TChartAI.Axes.Bottom.Title.Text = "Value Range (Bin)" : TChartAI.Axes.Left.Title.Text = "Frequency"
                ' View3D is switched on for the whole chart, and it remains on for every formula
                ' added after a pie.
                Case "pie" : Dim p As New Steema.TeeChart.Styles.Pie(TChartAI.Chart) : p.Circled = True : p.Marks.Visible = True : p.Marks.Style = Styles.MarksStyles.Percent : LineSerie = p : TChartAI.Aspect.View3D = True
                Case "point", "scatter" : Dim pt As New Steema.TeeChart.Styles.Points(TChartAI.Chart) : pt.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Circle : pt.Pointer.HorizSize = 2 : pt.Pointer.VertSize = 2 : LineSerie = pt : TChartAI.Axes.Bottom.Title.Text = "X Axis"
                ' A transparency of 30 lets overlapping areas show through.
                Case "area" : Dim a As New Steema.TeeChart.Styles.Area(TChartAI.Chart) : a.LinePen.Visible = False : a.Transparency = 30 : LineSerie = a
                Case "fastline" : LineSerie = New Steema.TeeChart.Styles.FastLine(TChartAI.Chart)
                Case Else
                    Dim l As New Steema.TeeChart.Styles.Line(TChartAI.Chart) : l.LinePen.Width = 2 : LineSerie = l

            End Select

            ' Case Else always assigns a series, so LineSerie is never Nothing here.
            LineSerie.Title = fDef.Name

            ' A failure inside this block only renames the series. Any points added before the
            ' failure stay on the chart.
            Try
                ' Variabili per NCalc
                Dim expressionX As Expression = Nothing
                Dim expressionY As Expression = Nothing
                Dim isScatter As Boolean = False
                ' --- CORREZIONE CRITICA: MAPPING NOMI FUNZIONI ---
                Dim rawExpression As String = fDef.Expression

                ' Renames lowercase math functions to NCalc's capitalized built-ins (Atan2, Sqrt,
                ' Abs, Sin, Cos, Tan, Log).
                rawExpression = Replace(rawExpression, "atan2", "Atan2", Compare:=CompareMethod.Text)
                rawExpression = Replace(rawExpression, "atan", "Atan", Compare:=CompareMethod.Text)
                rawExpression = Replace(rawExpression, "sqrt", "Sqrt", Compare:=CompareMethod.Text)
                rawExpression = Replace(rawExpression, "abs", "Abs", Compare:=CompareMethod.Text)
                rawExpression = Replace(rawExpression, "sin", "Sin", Compare:=CompareMethod.Text)
                rawExpression = Replace(rawExpression, "cos", "Cos", Compare:=CompareMethod.Text)
                ' The word boundaries keep "tan" inside the already-mapped "Atan" and "Atan2" from
                ' being turned into "ATan".
                rawExpression = Regex.Replace(rawExpression, "\btan\b", "Tan", RegexOptions.IgnoreCase)
                rawExpression = Replace(rawExpression, "log", "Log", Compare:=CompareMethod.Text)
                ' -------------------------------------------------

                ' 1. Analisi Strutturale della Formula
                If tipoGrafico = "scatter" Or tipoGrafico = "point" Then
                    ' Only the first two parts of "X:Y" are used. X is computed by its own
                    ' expression instead of being taken from time.
                    If rawExpression.Contains(":") Then
                        Dim parts() As String = rawExpression.Split(":"c)
                        expressionX = New Expression(parts(0).Trim())
                        expressionY = New Expression(parts(1).Trim())
                        isScatter = True
                    Else
                        ' Without a colon, a scatter or point series is plotted against time like
                        ' a line.
                        expressionY = New Expression(rawExpression)
                    End If
                Else
                    expressionY = New Expression(rawExpression)
                End If

                ' 2. Estrazione Variabili (Canali)
                Dim foundVarIndices As New List(Of Integer)

                ' The original fDef.Expression is scanned, so only CHn or [CHn] references count.
                ' User channel names are not substituted in this path.
                For i As Integer = 0 To 37
                    ' Regex: forza la presenza del delimitatore o della fine stringa subito dopo l'indice
                    ' `(?![0-9])` significa "non seguito da numero".
                    ' Così CH1 != CH11. 
                    ' Anche: cerca precisamente [CH1] oppure CH1 senza altre cifre incontrollate.

                    Dim patternStr As String = $"(\[CH{i}\]|CH{i})(?![0-9])"

                    ' IgnoreCase means "ch3" is also found, and its value is stored under the
                    ' parameter name "CH3".
                    If Regex.IsMatch(fDef.Expression, patternStr, RegexOptions.IgnoreCase) Then
                        foundVarIndices.Add(i)
                    End If
                Next

                ' 3. Generazione Punti (Sampling)
                Dim pointsY As New List(Of Double)
                ' In TeeChart l'asse X (tempo o array) lo passiamo diretto al TChart.Add
                Dim step_ As Integer = 1

                ' Above 10000 samples, line-like series take every 5th sample, so 20000 samples
                ' become 4000 points. Bar and pie keep every sample because they are binned
                ' afterwards.
                If (CurrentLoggerData.Samples.Count > 10000) Then
                    If (tipoGrafico <> "bar" And tipoGrafico <> "pie" And tipoGrafico <> "horizbar") Then
                        step_ = 5
                    End If
                End If

                For i As Integer = 0 To CurrentLoggerData.Samples.Count - 1 Step step_
                    Dim currentSample As Form_graphs.LoggerSample = CurrentLoggerData.Samples(i)

                    ' --- Caricamento Dati
                    If isScatter Then
                        For Each chIdx In foundVarIndices
                            Dim val As Double = GetValoreCanale(currentSample, chIdx)
                            ' X and Y receive the same channel values, so either side can use any
                            ' channel found in the formula.
                            expressionX.Parameters($"CH{chIdx}") = val
                            expressionY.Parameters($"CH{chIdx}") = val
                        Next
                    Else
                        For Each chIdx In foundVarIndices
                            expressionY.Parameters($"CH{chIdx}") = GetValoreCanale(currentSample, chIdx)
                        Next
                    End If

                    ' --- Calcolo e Salvataggio 
                    If isScatter Then
                        Dim x As Double = Convert.ToDouble(expressionX.Evaluate())
                        Dim y As Double = Convert.ToDouble(expressionY.Evaluate())

                        ' The x value comes from the X expression, not from time.
                        LineSerie.Add(x, y)

                    Else
                        Dim y As Double = Convert.ToDouble(expressionY.Evaluate())

                        If tipoGrafico = "bar" Or tipoGrafico = "pie" Or tipoGrafico = "horizbar" Then
                            pointsY.Add(y)
                        Else
                            ' The original index is used, so step 5 still yields seconds. For
                            ' example, i = 500 at 100 Hz gives x = 5 s.
                            Dim x As Double = i / CurrentLoggerData.SamplingRate
                            LineSerie.Add(x, y)
                        End If
                    End If

                Next

                ' 4. Calcolo Post-Frame (Istogrammi) 
                If tipoGrafico = "bar" Or tipoGrafico = "pie" Or tipoGrafico = "horizbar" Then
                    If pointsY.Count > 0 Then

                        ' The values of the whole recording are collected first and passed here in
                        ' one call. This is skipped when no samples were read.
                        CalcolaEDisegnaIstogramma(LineSerie, pointsY)

                    End If
                End If

            Catch ex As Exception
                ' The name in the legend marks the failed formula.
                LineSerie.Title = "ERROR: " & fDef.Name
            End Try

        Next

    End Sub

#End Region


End Class
