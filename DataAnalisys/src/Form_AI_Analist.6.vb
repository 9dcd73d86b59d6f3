Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports PdfSharp.Fonts


Partial Public Class Form_AI_Analist
    Inherits System.Windows.Forms.Form

    ' =================================================================================
    ' MODULO 2: EVENTI NEL FORM
    ' =================================================================================

    ''' <summary>
    ''' Evento Load del Form. Inizializza entrambi i WebView e imposta il layout.
    ''' </summary>
    Private Async Sub Form_AI_analist_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' 1. Configurazione grafica TChart
        Me.TChartAI.Aspect.View3D = False
        Me.TChartAI.Legend.Visible = True
        Me.TChartAI.Header.Visible = True
        Me.TChartAI.Header.Text = "AI Analysis Chart"
        ' Docking to Fill makes the chart take the whole client area of its parent container, so
        ' its size follows that container when the layout is rearranged.
        Me.TChartAI.Dock = DockStyle.Fill
        Me.TChartAI.BackColor = Color.White

        ' 2. Inizializzazione WebView2 (Report e Debug)
        ' Inizializziamo entrambi i motori insieme
        Try
            ' Both WebView2 cores start together, and the welcome page and debug text are written
            ' only after both are ready; if either start fails, both writes are skipped and a
            ' message box shows the error instead.
            Await Task.WhenAll(
                WebBrowserReport.EnsureCoreWebView2Async(),
                WebBrowserDebug.EnsureCoreWebView2Async()
            )

            VisualizzaMessaggioDiBenvenuto()
            UpdateDebugView("<h3>🤖 Agent System Initialized</h3><p>Waiting for query...</p>")
        Catch ex As Exception
            MessageBox.Show("Errore WebView2: " & ex.Message)
        End Try
        Try
            ' The font resolver is set once for the whole process and only if none exists yet, so
            ' a resolver assigned elsewhere is kept; any exception here is swallowed and loading
            ' goes on.
            If GlobalFontSettings.FontResolver Is Nothing Then
                GlobalFontSettings.FontResolver = New WindowsFontResolver()
            End If
        Catch ex As Exception

        End Try


        ' Layout iniziale forzato
        GestisciLayoutPannelli()

        ' Verifica rapida per avvisare l'utente se manca la chiave
        Dim provider As Integer = CInt(My.Settings.ProviderScelto)
        ' Provider 1 is checked against the Gemini key and provider 2 against the OpenAI key; a
        ' missing key only raises a warning and never stops the form from loading.
        If provider = 1 AndAlso String.IsNullOrEmpty(My.Settings.ChiaveAPI_Gemini) Then
            MessageBox.Show("Please note: Gemini API key not configured. Go to Settings > AI API Key.")
        ElseIf provider = 2 AndAlso String.IsNullOrEmpty(My.Settings.ChiaveAPI_OpenAI) Then
            MessageBox.Show("Please note: OpenAI API key not configured. Go to Settings > AI API Key.")
        End If
    End Sub

    Partial Public Class AuditData
        ''' <summary>
        ''' AuditData receives the JSON from the first stage; each JsonProperty name must match the
        ''' key in the model's reply, and a key that is absent leaves its property Nothing.
        ''' </summary>
        <JsonProperty("segnali_disponibili")>
        Public Property SegnaliDisponibili As List(Of String)

        <JsonProperty("segnali_utilizzabili")>
        Public Property SegnaliUtilizzabili As List(Of String)

        <JsonProperty("motivazione_utilizzo")>
        Public Property MotivazioneUtilizzo As String

        <JsonProperty("segnali_mancanti")>
        Public Property SegnaliMancanti As List(Of String)

        <JsonProperty("impatto_mancanze")>
        Public Property ImpattoMancanze As String
    End Class

    ''' <summary>
    ''' AnalysisStep is one numbered phase of the final report, carrying the reasoning, any quoted
    ''' formula and a chart name string.
    ''' </summary>
    Public Class AnalysisStep
        <JsonProperty("step")>
        Public Property StepNumber As Integer

        <JsonProperty("titolo")>
        Public Property Titolo As String

        <JsonProperty("ragionamento")>
        Public Property Ragionamento As String

        <JsonProperty("formula_citata")>
        Public Property FormulaCitata As String

        <JsonProperty("nome_grafico_associato")>
        Public Property NomeGraficoAssociato As String
    End Class

    ''' <summary>
    ''' AlarmRecommendation holds one suggested alarm as free text: a channel, a condition and the
    ''' reason for it.
    ''' </summary>
    Public Class AlarmRecommendation
        <JsonProperty("canale")>
        Public Property Canale As String

        <JsonProperty("condizione")>
        Public Property Condizione As String

        <JsonProperty("motivazione")>
        Public Property Motivazione As String
    End Class

    ''' <summary>
    ''' FinalReportStructure is the root of the editor stage's JSON; either list is Nothing if the
    ''' model leaves its key out.
    ''' </summary>
    Public Class FinalReportStructure
        <JsonProperty("titolo_report")>
        Public Property TitoloReport As String

        <JsonProperty("introduzione")>
        Public Property Introduzione As String

        <JsonProperty("fasi_analisi")>
        Public Property FasiAnalisi As List(Of AnalysisStep)

        <JsonProperty("allarmi_suggeriti")>
        Public Property AllarmiSuggeriti As List(Of AlarmRecommendation)
    End Class

#Region "Servizio AI: SISTEMA MULTI-AGENT (Emulazione Auto-GPT)"

    ''' <summary>
    ''' Orchestratore del processo Multi-Agent a 3 fasi.
    ''' </summary>
    Private Async Sub ButtonAskAI_Click(sender As Object, e As EventArgs) Handles ButtonAskAI.Click
        If CurrentLoggerData Is Nothing Then
            MessageBox.Show("No datasets have been uploaded.")
            Return
        End If

        Dim query As String = TextBoxQuery.Text
        If String.IsNullOrWhiteSpace(query) Then
            MessageBox.Show("Ask a question.")
            Return
        End If

        ' The AI service is created lazily on the first question and reused for later ones.
        If _CurrentAIService Is Nothing Then
            InizializzaServizioAI()
        End If

        ' The button stays disabled for the whole run and is re-enabled in Finally, even after an
        ' error; charts from the previous question are removed first.
        ButtonAskAI.Enabled = False
        FlowLayoutCharts.Controls.Clear()

        ' debugLog keeps the whole HTML history of the run, and each UpdateDebugView call redraws
        ' all of it, so earlier steps stay visible.
        Dim debugLog As New StringBuilder()
        debugLog.Append("<h3>🎬 Start Multi-Agent Analysis</h3>")
        UpdateDebugView(debugLog.ToString())
        WebBrowserReport.NavigateToString("<html><body style='font-family:Segoe UI;'><h3>🕵️ AI agents are currently working...</h3><p>Look at the Debug panel to follow the steps.</p></body></html>")

        Try
            ' FASE 1: L'Ispettore (Audit dei dati)
            debugLog.Append("<div class='turn'><b>STEP 1: The Inspector (Data Audit)</b></div>")
            UpdateDebugView(debugLog.ToString())
            Dim promptAuditor As String = CostruisciPromptAuditor(query)
            ' The audit stage uses its own one-message history, so it sees neither _ChatHistory
            ' nor earlier runs.
            Dim auditHistory As New List(Of ChatMessage) From {New ChatMessage() With {.Role = "user", .Content = promptAuditor}}
            Dim auditRaw As String = Await _CurrentAIService.InviaRichiestaAsync(promptAuditor, auditHistory, True)
            Dim auditJson As String = PulisciJsonMarkdown(auditRaw)
            Dim audit As AuditData = JsonConvert.DeserializeObject(Of AuditData)(auditJson)
            ' A reply that deserializes to Nothing or has no usable-signal list throws here, and
            ' the run ends in the Catch block before stage 2 starts.
            debugLog.Append(String.Format("<div class='success'>✅ Audit completed. Channels selected: {0}</div>", WebUtility.HtmlEncode(String.Join(", ", audit.SegnaliUtilizzabili))))
            UpdateDebugView(debugLog.ToString())

            ' FASE 2: Il Matematico (ciclo di ragionamento con tool)
            debugLog.Append("<div class='turn'><b>STEP 2: The Mathematician (Calculations and Graphs)</b></div>")
            UpdateDebugView(debugLog.ToString())
            ' The mathematician prompt is built from the cleaned audit JSON, and the user's
            ' question goes in separately as the first history message.
            Dim promptMatematico As String = CostruisciPromptMatematico(auditJson)
            ' _ChatHistory is a shared field, so it is cleared here to keep turns from an earlier
            ' question out of this run.
            _ChatHistory.Clear()
            _ChatHistory.Add(New ChatMessage() With {.Role = "user", .Content = "QUERY: " & query})

            ' The loop is capped at 10 requests; if no final answer arrives by then, finalData
            ' stays empty and the editor stage still runs with it.
            Dim maxTurns As Integer = 10
            Dim finished As Boolean = False
            Dim finalData As String = ""
            Dim turn As Integer = 0

            While turn < maxTurns AndAlso Not finished
                turn += 1
                ' Each request, the first included, is preceded by a pause: 200 ms when
                ' ProviderScelto is 2 and 2000 ms for any other value, so ten turns with provider
                ' 1 wait at least 20 s in total.
                Await Task.Delay(If(CDbl(My.Settings.ProviderScelto) = 2, 200, 2000))

                Dim rawResponse As String = Await _CurrentAIService.InviaRichiestaAsync(promptMatematico, _ChatHistory, True)
                Dim jsonClean As String = PulisciJsonMarkdown(rawResponse)
                ' A reply that fills both fields counts as a final answer, because final_answer is
                ' checked first; a reply with neither uses up a turn and adds nothing, so the next
                ' request sends the same history again.
                Dim agentResp As AgentResponse = JsonConvert.DeserializeObject(Of AgentResponse)(jsonClean)

                If Not String.IsNullOrEmpty(agentResp.thought) Then
                    debugLog.Append(String.Format("<div class='thought'>🧠 <i>{0}</i></div>", WebUtility.HtmlEncode(agentResp.thought)))
                End If

                ' On a final answer the assistant JSON is still added to the history, and finished
                ' stops the loop before the next delay.
                If Not String.IsNullOrEmpty(agentResp.final_answer) Then
                    finished = True
                    finalData = agentResp.final_answer
                    _ChatHistory.Add(New ChatMessage() With {.Role = "assistant", .Content = jsonClean})
                    debugLog.Append("<div class='success'>✅ Calculations completed.</div>")
                ElseIf Not String.IsNullOrEmpty(agentResp.tool) Then
                    ' Parameters are shown as key='value' pairs joined by commas, or as "Nessuno"
                    ' when the model sent no params object.
                    Dim paramsText As String = If(agentResp.params Is Nothing, "Nessuno", String.Join(", ", agentResp.params.Select(Function(kv) String.Format("{0}='{1}'", kv.Key, kv.Value))))
                    debugLog.Append(String.Format("<div class='tool'>🔧 Run Tool: <b>{0}</b> [{1}]</div>", WebUtility.HtmlEncode(agentResp.tool), WebUtility.HtmlEncode(paramsText)))
                    UpdateDebugView(debugLog.ToString())
                    _ChatHistory.Add(New ChatMessage() With {.Role = "assistant", .Content = jsonClean})
                    Dim toolResult As String = EseguiToolMatematico(agentResp.tool, agentResp.params)
                    debugLog.Append(String.Format("<div class='result'>📊 Result: {0}</div>", WebUtility.HtmlEncode(toolResult)))
                    ' The tool output goes back to the model as a user message, which is how the
                    ' next turn learns the result of its calculation.
                    _ChatHistory.Add(New ChatMessage() With {.Role = "user", .Content = "OBSERVATION (Tool Output): " & toolResult})
                End If

                UpdateDebugView(debugLog.ToString())
            End While

            ' FASE 3: Il Redattore (stesura del documento)
            debugLog.Append("<div class='turn'><b>STEP 3: The Editor (Document Drafting)</b></div>")
            UpdateDebugView(debugLog.ToString())
            ' The editor gets only the original question and the mathematician's final answer, not
            ' the tool-by-tool history.
            Dim promptRedattore As String = CostruisciPromptRedattore(query, finalData)
            Dim editorHistory As New List(Of ChatMessage) From {New ChatMessage() With {.Role = "user", .Content = promptRedattore}}
            Dim reportRaw As String = Await _CurrentAIService.InviaRichiestaAsync(promptRedattore, editorHistory, True)
            Dim report As FinalReportStructure = JsonConvert.DeserializeObject(Of FinalReportStructure)(PulisciJsonMarkdown(reportRaw))
            debugLog.Append("<div class='success'>✅ Report generated successfully!</div>")
            UpdateDebugView(debugLog.ToString())
            ' The report is drawn only after all three stages succeed, and it combines the audit
            ' result with the editor's structure.
            RenderizzaReportIbrido(audit, report)

        Catch ex As Exception
            ' An exception from any stage, including a JSON parse failure, lands here: the report
            ' pane shows the encoded message, and the debug log keeps the steps that finished
            ' before the error.
            WebBrowserReport.NavigateToString(String.Format("<h3 style='color:red'>Critical Multi-Agent Error</h3><p>{0}</p>", WebUtility.HtmlEncode(ex.Message)))
            debugLog.Append(String.Format("<div class='error'>Error: {0}</div>", WebUtility.HtmlEncode(ex.Message)))
            UpdateDebugView(debugLog.ToString())
        Finally
            ButtonAskAI.Enabled = True
        End Try
    End Sub
#End Region

End Class
