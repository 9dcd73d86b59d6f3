Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports NCalc
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Steema.TeeChart
Imports Microsoft.Web.WebView2.WinForms
Imports System.ComponentModel
Imports Microsoft.Web.WebView2.Core
Imports System.Runtime.InteropServices
Imports System.Linq

Partial Public Class Form_AI_Analist
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a histogram as bar counts labelled by bin midpoints. values is sorted in place, so
    ''' the caller's list comes back ordered.
    ''' </summary>
    Private Sub CalcolaEDisegnaIstogramma(series As Steema.TeeChart.Styles.Series, values As List(Of Double))
        If values.Count = 0 Then Return

        ' 1. Ordina e trova min/max
        values.Sort()
        ' After sorting, the first and last elements are the minimum and maximum, so no extra scan
        ' is needed.
        Dim minVal As Double = values(0)
        Dim maxVal As Double = values(values.Count - 1)

        ' 2. Calcola numero di barre (Regola di Sturges o semplice: max 50 barre)
        Dim numBars As Integer = Math.Min(50, Math.Max(5, CInt(Math.Sqrt(values.Count))))

        ' Example: with min 0, max 20 and 10 bars, binSize is 2, and 7.3 lands in bin
        ' Floor(3.65)=3.
        Dim binSize As Double = (maxVal - minVal) / numBars
        ' With a constant channel max equals min, so every value maps to index 0 and falls in the
        ' first bar.
        If binSize = 0 Then binSize = 1 ' Evita div per zero se costante

        ' 3. Popola Array Counts
        Dim counts(numBars - 1) As Integer

        For Each v In values
            ' The maximum itself gives exactly numBars (20/2=10 in the example above), which is
            ' why it is clamped to the last bin below.
            Dim idx As Integer = Math.Floor((v - minVal) / binSize)
            ' Gestione edge case (il valore massimo deve rientrare nell'ultimo bin)
            If idx >= numBars Then idx = numBars - 1
            If idx < 0 Then idx = 0
            counts(idx) += 1
        Next

        ' 4. Riempi Chart (Simile a DisegnaGrafico)
        series.Clear()
        For i As Integer = 0 To numBars - 1
            ' The bin centre is used as the label, so bin 0 of the example is labelled "1.0" and
            ' bin 9 is labelled "19.0".
            Dim midpoint As Double = minVal + (i * binSize) + (binSize / 2)
            ' Etichetta con il valore centrale del bin (arrotondato leggermente)
            Dim labelX As String = midpoint.ToString("F1")

            ' AggiungereItem(X, Y, LabelX)
            series.Add(counts(i), labelX)
        Next
    End Sub
    ''' <summary>
    ''' Wraps an HTML fragment in a full page with a fixed stylesheet before showing it in the
    ''' report browser.
    ''' </summary>
    Private Sub VisualizzaReportWebView(html As String)
        ' Aggiungi uno stile CSS di base per rendere l'output leggibile
        Dim styledHtml As String =
            "<html><head>" &
            "<style>body { font-family: 'Segoe UI', sans-serif; padding: 20px; font-size: 14px; line-height: 1.6; background-color: #f9f9f9; }" &
            "h2, h3 { color: #2980b9; } b { color: #2c3e50; }</style>" &
            "</head><body>" & html & "</body></html>"

        WebBrowserReport.NavigateToString(styledHtml)
    End Sub
    ''' <summary>
    ''' Replaces every [CHi] token for channels 0 to 37 with the channel's bold name. The user label
    ''' is preferred, with the standard code as fallback, so [CH22] without a label becomes
    ''' &lt;b&gt;CAN1&lt;/b&gt;.
    ''' </summary>
    Private Function SostituisciCodiciConNomi(htmlText As String) As String
        Dim result As String = htmlText

        For i As Integer = 37 To 0 Step -1
            ' 1. Prova a prendere l'etichetta personalizzata
            Dim name As String = GetUserChannelName(i)

            ' 2. Se è vuota, usa l'etichetta standard (es. CAN24)
            If String.IsNullOrEmpty(name) Then
                ' Only reached when the user label is empty, so custom names always win over the
                ' technical code.
                name = GetChannelName(i) ' Nome tecnico standard
            End If

            ' 3. Esegui sostituzione standard [CHx]
            result = result.Replace($"[CH{i}]", $"<b>{name}</b>")
        Next

        Return result
    End Function
    ''' <summary>
    ''' Non-greedy match removes each tag on its own, leaving only the text between tags, which is
    ''' what the PDF needs because it draws plain strings.
    ''' </summary>
    Private Function StripHTML(html As String) As String
        Return Regex.Replace(html, "<.*?>", String.Empty)
    End Function
    Private Sub VisualizzaMessaggioDiBenvenuto()
        WebBrowserReport.NavigateToString("<html><body style='font-family:Segoe UI'><h2>🤖 Agentic AI Ready</h2><p>Load a dataset and ask a question.</p></body></html>")
    End Sub
    ''' <summary>
    ''' Dispatches one tool call from the AI to the math engine and always answers with a text
    ''' observation. Any exception becomes "Error: message" instead of propagating, so the agent
    ''' loop keeps going.
    ''' </summary>
    Private Function EseguiToolMatematico(toolName As String, params As Dictionary(Of String, String)) As String
        Try
            ' Stays -1 when no "channel" key is sent; tools that need two channels read their own
            ' keys instead.
            Dim ch As Integer = -1
            If params.ContainsKey("channel") Then
                ch = EstraiIndiceCanale(params("channel"))
            End If

            ' Tool names are matched case-insensitively.
            Select Case toolName.ToLower()

                Case "get_stats"
                    Dim d = _MathEngine.GetChannelData(CurrentLoggerData, ch)
                    Return _MathEngine.GetStats(d)

                Case "find_outliers"
                    Dim d = _MathEngine.GetChannelData(CurrentLoggerData, ch)
                    ' Sigma defaults to 3.0. Invariant culture makes "2.5" parse the same on
                    ' machines that use a comma decimal separator.
                    Dim s = If(params.ContainsKey("sigma"), Double.Parse(params("sigma"), Globalization.CultureInfo.InvariantCulture), 3.0)
                    Return _MathEngine.FindOutliers(d, s)

                Case "correlation"
                    ' Gestione double possibile nome chiave
                    Dim key1 = If(params.ContainsKey("channel_1"), "channel_1", "channel")
                    Dim c1 = EstraiIndiceCanale(params(key1))
                    Dim c2 = EstraiIndiceCanale(params("channel_2"))

                    Dim d1 = _MathEngine.GetChannelData(CurrentLoggerData, c1)
                    Dim d2 = _MathEngine.GetChannelData(CurrentLoggerData, c2)
                    Dim corr = _MathEngine.GetCorrelation(d1, d2)
                    ' Formatted to four decimals, e.g. "Correlation: 0.8731".
                    Return $"Correlation: {corr:F4}"
                Case "fft_analysis"
                    Dim d = _MathEngine.GetChannelData(CurrentLoggerData, ch)
                    Return "Dominant Freq: " & _MathEngine.GetFFT_Dominant(d)

                Case "check_logic"
                    Dim thr = Double.Parse(params("threshold"), Globalization.CultureInfo.InvariantCulture)
                    Dim d = _MathEngine.GetChannelData(CurrentLoggerData, ch)
                    ' Counts every sample strictly above the threshold, contiguous or not. Time is
                    ' samples divided by rate, so 500 samples at 100 Hz report 5.00 seconds.
                    Dim countOk As Integer = d.Count(Function(x) x > thr)
                    Dim duration = countOk / CurrentLoggerData.SamplingRate
                    Return $"Condition met for {duration:F2} seconds."

                Case "find_peaks"
                    Dim thr As Double = 0
                    ' TryParse with NumberStyles.Any lets a bad threshold return a readable
                    ' message instead of going through the exception path.
                    Dim ok As Boolean = Double.TryParse(params("threshold"), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, thr)

                    If Not ok Then Return "Error: Invalid threshold format."

                    Dim d = _MathEngine.GetChannelData(CurrentLoggerData, ch)
                    Dim peakCount As Integer = 0
                    Dim maxPeakVal As Double = Double.MinValue
                    Dim peaksDetails As New List(Of String)
                    ' Creiamo l'array dei tempi per riferimento
                    Dim timeArr = _MathEngine.GetTimeArray()

                    Dim inPeak As Boolean = False

                    ' A peak is a run of consecutive samples above the threshold, counted on its
                    ' rising edge. With thr 4 and data 1,5,6,2,7 there are two peaks, starting at
                    ' indexes 1 and 4, and the maximum is 7.
                    For i As Integer = 0 To d.Length - 1
                        Dim val = d(i)
                        If val > thr Then
                            If Not inPeak Then
                                ' Inizio nuovo picco
                                peakCount += 1
                                ' Salva le prime occorrenze come esempio
                                If peakCount <= 5 Then
                                    ' Only the start times of the first five peaks are listed,
                                    ' which keeps the observation short for long recordings.
                                    peaksDetails.Add($"{timeArr(i):F2}s")
                                End If
                            End If
                            ' Aggiorna max globale
                            maxPeakVal = Math.Max(maxPeakVal, val)
                            inPeak = True
                        Else
                            ' Dropping to or below the threshold closes the current run, so the
                            ' next sample above it starts a new peak.
                            inPeak = False
                        End If
                    Next

                    Dim timesString = String.Join(", ", peaksDetails)
                    Dim maxPeakText As String = If(peakCount > 0, maxPeakVal.ToString("F2"), "N/A")
                    Return $"Found {peakCount} peaks > {thr}. Max Peak: {maxPeakText}. First peaks at: {timesString}..."

                Case "plot_chart"
                    ' 1. Recupera i parametri inviati dall'AI
                    If Not params.ContainsKey("formula") Then
                        ' The wording is addressed to the AI so it can retry the call with a
                        ' formula.
                        Return "SYSTEM ERROR: 'formula' parameter is missing. You MUST provide the 'formula' parameter to draw a chart."
                    End If

                    Dim t As String = If(params.ContainsKey("title"), params("title"), "Chart")
                    Dim f As String = params("formula")

                    ' Gestione parametro opzionale tipo grafico (default: line)
                    Dim type As String = "line"
                    If params.ContainsKey("chart_type") Then
                        ' Lowercased so that "Bar" and "bar" give the same chart type; "line" is
                        ' used when the key is absent.
                        type = params("chart_type").ToLower()
                    End If

                    ' 2. Prepara l'oggetto VirtualChannel (Adattamento al nuovo sistema unificato)
                    ' Creiamo una lista con un solo canale virtuale temporaneo
                    Dim tempVirtualList As New List(Of VirtualChannelFormula) From {
                        New VirtualChannelFormula With {
                            .Name = t,
                            .Expression = f,
                            .ChartType = type
                        }
                    }

                    ' 3. Invoca la Sub per la generazione UI in modo sincrono
                    Me.Invoke(Sub()
                                  ' Invoke runs the chart creation on the UI thread and waits for
                                  ' it, so the reply below is only sent after the chart control
                                  ' exists.
                                  ApplicaFormuleEGeneraGraficoScottPlot(tempVirtualList)
                              End Sub)

                    ' GeneraReportPDF searches observations for this exact text to pair each one
                    ' with a chart control in FlowLayoutCharts. Changing the text breaks image
                    ' placement in the report.
                    Return "Chart generated."

                Case Else : Return "Tool not found."
            End Select

        Catch ex As Exception
            Return "Error: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Loads a .dat recording through a hidden Form_graphs, keeps its LoggerData, rebuilds the math
    ''' engine and resets the chart, AI context and report view.
    ''' </summary>
    Private Sub OpenDatasetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenDatasetToolStripMenuItem.Click
        Using ofd As New OpenFileDialog()
            ofd.Filter = "Logger Data (*.dat)|*.dat"
            If ofd.ShowDialog() = DialogResult.OK Then
                ' Used only as a parser; it is disposed in Finally while the LoggerData reference
                ' taken from it is kept.
                Dim tempForm As New Form_graphs()

                Me.Cursor = Cursors.WaitCursor
                Try
                    ' Load data into the invisible Graph Form
                    tempForm.ImportaDatiDaFileDat(ofd.FileName, "A")
                    ' A refused file has already been reported by the import and gives no samples:
                    ' the dataset in use stays.
                    If tempForm.Logger_Data_a.Samples.Count = 0 Then Return

                    ' Store reference to the data
                    CurrentLoggerData = tempForm.Logger_Data_a
                    DatasetPath = ofd.FileName

                    ' Initialize Math Engine with the loaded data
                    _MathEngine = New MathEngine(CurrentLoggerData)

                    ' Reset UI
                    TChartAI.Series.Clear()
                    TChartAI.Header.Text = "Dataset: " & System.IO.Path.GetFileName(ofd.FileName)
                    ' Emptying the AI context here means earlier answers about another file cannot
                    ' leak into questions about this one.
                    ConversationHistory.Clear() ' Reset AI Context

                    ' Show Welcome Report in the Report tab
                    Dim htmlReport As String = "<html><body style='font-family: Segoe UI;'>" &
                                               "<h3>📂 Dataset Loaded</h3>" &
                                               $"<ul><li>File: {System.IO.Path.GetFileName(ofd.FileName)}</li>" &
                                               $"<li>Samples: {CurrentLoggerData.Samples.Count}</li>" &
                                               $"<li>Frequency: {CurrentLoggerData.SamplingRate} Hz</li></ul>" &
                                               "<p>The AI is ready. Ask a question!</p></body></html>"

                    WebBrowserReport.NavigateToString(htmlReport)

                    ' Log in debug tab (optional)
                    UpdateDebugView("<h3>📂 New Dataset Loaded</h3><p>Ready for analysis.</p>")

                Catch ex As Exception
                    ' On failure the previous dataset fields may already be partly replaced,
                    ' because the assignments above run before any later step that can throw.
                    MessageBox.Show("Error loading dataset: " & ex.Message)
                Finally
                    tempForm.Dispose()
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' After a confirmed settings dialog the AI service is dropped and built again, so new settings
    ''' apply to the next question.
    ''' </summary>
    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        Using frmSettings As New Form_AI_Settings()
            If frmSettings.ShowDialog(Me) = DialogResult.OK Then
                ' Reset the AI service to force re-initialization with new settings
                _CurrentAIService = Nothing
                InizializzaServizioAI()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Clears the dataset reference, chart and AI context, and shows the welcome page again.
    ''' </summary>
    Private Sub CloseDatasetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseDatasetToolStripMenuItem.Click
        ' Clear data
        CurrentLoggerData = Nothing
        DatasetPath = ""

        ' Clear UI
        TChartAI.Series.Clear()
        ConversationHistory.Clear()

        ' Reset Welcome Message
        VisualizzaMessaggioDiBenvenuto()

        UpdateDebugView("<h3>❌ Dataset Closed</h3>")
    End Sub
    ''' <summary>
    ''' Replays _ChatHistory into a PDF: a header with dataset facts, then queries, tool results
    ''' with their chart images, AI reasoning, tool calls and final answers, flowing across as many
    ''' pages as needed.
    ''' </summary>
    Private Sub GeneraReportPDF()
        If _ChatHistory.Count = 0 Then
            MessageBox.Show("Nessun dato da esportare. Esegui prima un'analisi AI.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Chiede all'utente dove salvare il file
        Using sfd As New SaveFileDialog()
            sfd.Filter = "Document PDF (*.pdf)|*.pdf"
            sfd.Title = "Save Report AI"
            sfd.FileName = "AI_DataAnalystReport.pdf"

            If sfd.ShowDialog() = DialogResult.OK Then
                Try
                    Dim doc As New PdfDocument()
                    doc.Info.Title = "Report Analisys AI"

                    ' Selezione della prima pagina
                    Dim page As PdfPage = doc.AddPage()
                    ' gfx is reassigned after every DrawTextWrapped call, because that helper may
                    ' dispose it and return a graphics object for a new page.
                    Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

                    ' Costanti per il layout
                    Dim margin As Double = 40
                    ' yPos is passed ByRef to DrawTextWrapped, which advances it by one line
                    ' height per drawn line.
                    Dim yPos As Double = margin
                    Dim pageHeight As Double = page.Height.Point
                    Dim pageWidth As Double = page.Width.Point

                    ' Font Setup
                    Dim fontTitle As New XFont("Arial", 16, XFontStyleEx.Bold)
                    Dim fontHeading As New XFont("Arial", 12, XFontStyleEx.Bold)
                    Dim fontText As New XFont("Arial", 10, XFontStyleEx.Regular)
                    Dim fontCode As New XFont("Courier New", 9, XFontStyleEx.Regular)
                    Dim fontItalic As New XFont("Arial", 10, XFontStyleEx.Italic)

                    ' 1. INTESTAZIONE
                    gfx = DrawTextWrapped(gfx, "REPORT DATA ANALISYS AI", fontTitle, XBrushes.DarkBlue, margin, yPos, pageWidth, pageHeight, doc)
                    yPos += 15
                    gfx = DrawTextWrapped(gfx, $"Data Analisi: {DateTime.Now.ToString("g")}", fontText, XBrushes.Black, margin, yPos, pageWidth, pageHeight, doc)
                    gfx = DrawTextWrapped(gfx, $"Dataset: {System.IO.Path.GetFileName(DatasetPath)}", fontText, XBrushes.Black, margin, yPos, pageWidth, pageHeight, doc)
                    If CurrentLoggerData IsNot Nothing Then
                        gfx = DrawTextWrapped(gfx, $"Samples: {CurrentLoggerData.Samples.Count} | Frequency: {CurrentLoggerData.SamplingRate} Hz", fontText, XBrushes.Black, margin, yPos, pageWidth, pageHeight, doc)
                    End If
                    yPos += 30
                    ' After the 30-point gap the rule is drawn 15 points back, halfway between the
                    ' header text and the first entry.
                    gfx.DrawLine(XPens.Gray, margin, yPos - 15, pageWidth - margin, yPos - 15)

                    ' 2. PROCESSING CHAT HISTORY
                    Dim chartCount As Integer = 0

                    For Each msg As ChatMessage In _ChatHistory

                        If msg.Role = "user" Then
                            If msg.Content.StartsWith("QUERY:") Then
                                ' Domanda Utente
                                gfx = DrawTextWrapped(gfx, "USER QUERY:", fontHeading, XBrushes.DarkRed, margin, yPos, pageWidth, pageHeight, doc)
                                gfx = DrawTextWrapped(gfx, msg.Content.Replace("QUERY:", "").Trim(), fontText, XBrushes.Black, margin, yPos, pageWidth, pageHeight, doc)
                                yPos += 15

                            ElseIf msg.Content.StartsWith("OBSERVATION") Then
                                ' Risultato Tool
                                gfx = DrawTextWrapped(gfx, "TOOL RESULT:", fontHeading, XBrushes.DarkSlateGray, margin, yPos, pageWidth, pageHeight, doc)
                                ' The prefix is removed so that only the tool's own output is
                                ' printed under the TOOL RESULT heading.
                                Dim obsContent = msg.Content.Replace("OBSERVATION (Tool Output):", "").Trim()
                                gfx = DrawTextWrapped(gfx, obsContent, fontCode, XBrushes.Black, margin, yPos, pageWidth, pageHeight, doc)
                                yPos += 15

                                ' Check for Chart Generation
                                If obsContent.Contains("Chart generated.") AndAlso chartCount < FlowLayoutCharts.Controls.Count Then
                                    Dim ctrl = FlowLayoutCharts.Controls(chartCount)

                                    ' Cattura il grafico come immagine PNG
                                    Dim bmp As New Bitmap(ctrl.Width, ctrl.Height)
                                    ' Renders the control's current appearance, so the image
                                    ' matches what is on screen at export time.
                                    ctrl.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))

                                    Using ms As New MemoryStream()
                                        bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                                        ms.Position = 0
                                        Dim img As XImage = XImage.FromStream(ms)

                                        ' Ridimensiona immagine per adattarla alla larghezza della pagina (con margini)
                                        Dim imgWidth = pageWidth - (margin * 2)
                                        ' Keeps the aspect ratio at full text width. For example,
                                        ' with pageWidth 600 and margin 40 the width is 520, and
                                        ' an 800×400 bitmap becomes 260 points high.
                                        Dim imgHeight = (img.PixelHeight / img.PixelWidth) * imgWidth

                                        ' Nuova pagina se l'immagine non ci sta
                                        If yPos + imgHeight > pageHeight - margin Then
                                            ' An image is never split: if it does not fit below
                                            ' yPos, it starts at the top margin of a new page.
                                            page = doc.AddPage() : gfx.Dispose() : gfx = XGraphics.FromPdfPage(page) : yPos = margin
                                        End If

                                        gfx.DrawImage(img, margin, yPos, imgWidth, imgHeight)
                                        yPos += imgHeight + 20
                                    End Using
                                    bmp.Dispose()
                                    chartCount += 1
                                End If
                            End If

                        ElseIf msg.Role = "assistant" Then
                            ' Risposta AI (JSON)
                            Try
                                ' Assistant replies may be wrapped in markdown fences, so they are
                                ' cleaned before deserializing. A reply that still fails to parse
                                ' is left out of the report by the empty Catch below.
                                Dim responseObj = JsonConvert.DeserializeObject(Of AgentResponse)(PulisciJsonMarkdown(msg.Content))

                                If responseObj IsNot Nothing Then
                                    ' Ragionamento
                                    If Not String.IsNullOrEmpty(responseObj.thought) Then
                                        gfx = DrawTextWrapped(gfx, "AI REASONING:", fontHeading, XBrushes.DarkBlue, margin, yPos, pageWidth, pageHeight, doc)
                                        gfx = DrawTextWrapped(gfx, responseObj.thought, fontItalic, XBrushes.Black, margin, yPos, pageWidth, pageHeight, doc)
                                        yPos += 10
                                    End If

                                    ' Azione Tool
                                    If Not String.IsNullOrEmpty(responseObj.tool) Then
                                        ' Parameters are shown as key='value' pairs separated by
                                        ' commas, or as "None" when the reply has no params
                                        ' object.
                                        Dim pStr As String = If(responseObj.params Is Nothing, "None", String.Join(", ", responseObj.params.Select(Function(kv) $"{kv.Key}='{kv.Value}'")))
                                        gfx = DrawTextWrapped(gfx, $"-> USE TOOL: {responseObj.tool} ({pStr})", fontCode, XBrushes.DarkOrange, margin, yPos, pageWidth, pageHeight, doc)
                                        yPos += 15
                                    End If

                                    ' Risposta Finale
                                    If Not String.IsNullOrEmpty(responseObj.final_answer) Then
                                        gfx.DrawLine(XPens.Gray, margin, yPos, pageWidth - margin, yPos)
                                        yPos += 10
                                        gfx = DrawTextWrapped(gfx, "FINAL CONCLUSION:", fontHeading, XBrushes.DarkGreen, margin, yPos, pageWidth, pageHeight, doc)
                                        ' The final answer is HTML for the web view, so tags are
                                        ' stripped before drawing it as plain text.
                                        Dim cleanText = StripHTML(responseObj.final_answer)
                                        gfx = DrawTextWrapped(gfx, cleanText, fontText, XBrushes.Black, margin, yPos, pageWidth, pageHeight, doc)
                                        yPos += 20
                                    End If
                                End If
                            Catch

                            End Try
                        End If
                    Next

                    ' Salvataggio e Apertura
                    doc.Save(sfd.FileName)
                    doc.Close()
                    ' UseShellExecute is required in .NET to open a document path with its
                    ' associated viewer instead of trying to run it as a program.
                    Process.Start(New ProcessStartInfo(sfd.FileName) With {.UseShellExecute = True})

                Catch ex As Exception
                    MessageBox.Show($"Error generating PDF: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ' Gestione helper testo a capo nel PDF, include anche la gestione dell'impaginazione (pagine)
    Private Function DrawTextWrapped(gfx As XGraphics, text As String, font As XFont, brush As XBrush,
                                     margin As Double, ByRef yPos As Double, pageWidth As Double, pageHeight As Double,
                                     document As PdfDocument) As XGraphics

        ' Draws text wrapped to the width between the margins, moves yPos down one line height per
        ' line and adds pages as needed. It returns the graphics object the caller must use from
        ' then on.
        If String.IsNullOrEmpty(text) Then Return gfx

        ' Split manuale sul ritorno a capo (CRLF, CR o LF)
        Dim lines As String() = text.Split({vbCrLf, vbCr, vbLf}, StringSplitOptions.None)

        ' Works through each hard line break as its own paragraph. Blank paragraphs draw nothing
        ' and add no vertical space.
        Dim lineHeight As Double = font.GetHeight()

        For Each line As String In lines

            ' Words are split on single spaces only, so runs of spaces produce empty words that
            ' still add a space to the measured line.
            Dim words As String() = line.Split(" "c)
            Dim currentLineText As String = ""

            ' Lavoriamo parola per parola all'interno del paragrafo corrente
            For Each word As String In words
                ' Costruzione linea
                Dim testLine As String = If(currentLineText = "", word, currentLineText & " " & word)

                ' Misura la lunghezza in punti
                If gfx.MeasureString(testLine, font).Width > (pageWidth - (margin * 2)) Then
                    ' La riga è troppo lunga: stampiamo la riga corrente
                    gfx.DrawString(currentLineText, font, brush, margin, yPos)
                    ' If the first word alone is wider than the line, an empty string is drawn
                    ' here and the word is then placed alone on the next line, where it can run
                    ' past the right margin.
                    yPos += lineHeight
                    currentLineText = word ' La nuova riga inizia con la parola corrente

                    ' Controllo cambio pagina
                    If yPos > pageHeight - margin Then
                        ' The page check runs after each advance, so a line is only drawn at a
                        ' yPos that is within pageHeight minus margin.
                        Dim newPage = document.AddPage()
                        gfx.Dispose()
                        ' The old graphics object is disposed before a new one is made for the new
                        ' page; callers must switch to the returned object.
                        gfx = XGraphics.FromPdfPage(newPage)
                        yPos = margin
                    End If
                Else
                    ' Aggiungi parola alla linea corrente
                    currentLineText = testLine
                End If
            Next

            ' Stampa l'ultimo pezzo della riga se contiene qualcosa
            If currentLineText <> "" Then
                ' Prints the text left over when the paragraph ends, which is any line that never
                ' overflowed.
                gfx.DrawString(currentLineText, font, brush, margin, yPos)
                yPos += lineHeight

                ' Controllo cambio pagina dopo la linea finale
                If yPos > pageHeight - margin Then
                    Dim newPage = document.AddPage()
                    gfx.Dispose()
                    gfx = XGraphics.FromPdfPage(newPage)
                    yPos = margin
                End If
            End If

        Next

        Return gfx
    End Function
    ''' <summary>
    ''' Edits the two AI endpoint URLs in a dialog built in code. Blank settings show the built-in
    ''' defaults, and confirmed values are trimmed and saved.
    ''' </summary>
    Private Sub ConfiguraURL_API()
        Dim defaultGemini As String = API_URL
        Dim defaultGPT As String = "https://api.openai.com/v1/chat/completions"

        ' The Gemini default is API_URL. A blank saved value falls back to it again the next time
        ' the dialog opens.
        Dim currentGemini As String = If(String.IsNullOrWhiteSpace(My.Settings.URLChiamataAI_Gemini), defaultGemini, My.Settings.URLChiamataAI_Gemini)

        Dim currentGPT As String = If(String.IsNullOrWhiteSpace(My.Settings.URLChiamataAI_ChatGPT), defaultGPT, My.Settings.URLChiamataAI_ChatGPT)

        Using inputForm As New Form()
            With inputForm
                .Width = 900
                .Height = 450
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .Text = "Configuration Endpoint URL API"
                .StartPosition = FormStartPosition.CenterParent
                .MaximizeBox = False
                .MinimizeBox = False
            End With

            Dim lbl1 As New Label() With {.Left = 20, .Top = 20, .Text = "Endpoint URL Google Gemini:", .Width = 800, .Height = 35}
            Dim txtGemini As New TextBox() With {.Left = 20, .Top = 60, .Width = 800, .Text = currentGemini}

            Dim lbl2 As New Label() With {.Left = 20, .Top = 110, .Text = "Endpoint URL OpenAI (ChatGPT):", .Width = 800, .Height = 35}
            Dim txtGPT As New TextBox() With {.Left = 20, .Top = 150, .Width = 800, .Text = currentGPT}

            ' Buttons
            Dim btnSave As New Button() With {.Text = "Save", .Left = 420, .Top = 260, .Width = 160, .DialogResult = DialogResult.OK, .Height = 60}
            Dim btnCancel As New Button() With {.Text = "Cancel", .Left = 250, .Top = 260, .Width = 160, .DialogResult = DialogResult.Cancel, .Height = 60}

            inputForm.Controls.Add(lbl1)
            inputForm.Controls.Add(txtGemini)
            inputForm.Controls.Add(lbl2)
            inputForm.Controls.Add(txtGPT)
            inputForm.Controls.Add(btnSave)
            inputForm.Controls.Add(btnCancel)

            inputForm.AcceptButton = btnSave
            inputForm.CancelButton = btnCancel

            ' The Save and Cancel buttons set DialogResult, and AcceptButton and CancelButton map
            ' Enter and Esc to them. Settings are written only on OK.
            If inputForm.ShowDialog(Me) = DialogResult.OK Then
                ' Salva entrambi i valori separatamente
                My.Settings.URLChiamataAI_Gemini = txtGemini.Text.Trim()
                My.Settings.URLChiamataAI_ChatGPT = txtGPT.Text.Trim()
                My.Settings.Save()
            End If
        End Using
    End Sub
    Private Sub ChannelInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChannelInfoToolStripMenuItem.Click
        Using newform As New Form_AI_contest
            newform.ShowDialog()

        End Using

        ' Runs after the dialog closes whether or not anything was changed.
        RicaricaImpostazioni()
    End Sub
    ''' <summary>
    ''' Loads the per-channel settings from JSON once and caches them. Missing, malformed or wrongly
    ''' sized data is replaced by 38 default entries.
    ''' </summary>
    Private Sub EnsureChannelSettingsLoaded()
        If _cachedChannelSettings Is Nothing Then
            Try
                Dim json As String = My.Settings.InformazioniDiSupportoAI
                If Not String.IsNullOrEmpty(json) Then
                    ' Deserialization errors are swallowed, so a corrupt setting ends up in the
                    ' default fallback below.
                    _cachedChannelSettings = JsonConvert.DeserializeObject(Of List(Of ChannelAISetting))(json)
                End If
            Catch

            End Try
        End If

        ' Fallback se vuoto o errore
        If _cachedChannelSettings Is Nothing OrElse _cachedChannelSettings.Count <> 38 Then
            _cachedChannelSettings = New List(Of ChannelAISetting)()
            For i As Integer = 0 To 37
                _cachedChannelSettings.Add(New ChannelAISetting())
            Next
        End If
    End Sub

    ''' <summary>
    ''' i must be between 0 and 37; the cache has exactly that many entries.
    ''' </summary>
    Private Function GetUserChannelName(i As Integer) As String
        EnsureChannelSettingsLoaded()
        Return _cachedChannelSettings(i).UserLabel
    End Function

    ' HELPER: Restituisce la descrizione (Descrizione) per il contesto AI
    Private Function GetUserChannelDescription(i As Integer) As String
        EnsureChannelSettingsLoaded()
        Return _cachedChannelSettings(i).Description
    End Function

    ' --- CHANNEL HELPERS ---
    Private Function GetChannelName(index As Integer) As String
        ' Maps an index to its group code with a 1-based number: 0–3 are GPS1–4, 4–9 are IMU1–6,
        ' 10–13 are DIG1–4, 14–21 are AN1–8 and 22 onward are CAN, so 37 gives CAN16.
        If index < 4 Then Return "GPS" & (index + 1)
        If index < 10 Then Return "IMU" & (index - 3)
        If index < 14 Then Return "DIG" & (index - 9)
        If index < 22 Then Return "AN" & (index - 13)
        Return "CAN" & (index - 21)
    End Function
    ''' <summary>
    ''' Uses the same index ranges as GetChannelName: GPS in km/h, IMU in g, digital as bool, analog
    ''' in V and bus channels as raw values.
    ''' </summary>
    Private Function GetChannelUnit(index As Integer) As String
        If index < 4 Then Return "km/h"
        If index < 10 Then Return "g"
        If index < 14 Then Return "bool"
        If index < 22 Then Return "V"
        Return "raw"
    End Function
End Class
