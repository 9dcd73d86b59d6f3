Imports DataAnalisys.Form_graphs
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json
Imports System.Text

Partial Public Class Form_AI_Analist
    Inherits System.Windows.Forms.Form

#Region "VARIABILI DI STATO & PROPRIETÀ"
#End Region

#Region "LOGICA DI INIZIALIZZAZIONE"

    ''' <summary>
    ''' Maps the saved provider number to a service and reads that provider's own key setting. Any
    ''' value other than 1 or 2, including 0 or a negative number, falls back to Gemini, so a
    ''' service object is always created. CInt raises an exception if the setting cannot be
    ''' converted to an integer.
    ''' </summary>
    Private Sub InizializzaServizioAI()
        ' Legge il provider salvato nelle Settings dell'utente
        Dim ProvScelto As Integer = CInt(My.Settings.ProviderScelto)

        Select Case ProvScelto
            Case 1 ' Gemini
                Dim apiKey As String = My.Settings.ChiaveAPI_Gemini
                _CurrentAIService = New GeminiService(apiKey)

            Case 2 ' OpenAI
                Dim apiKey As String = My.Settings.ChiaveAPI_OpenAI
                _CurrentAIService = New OpenAIService(apiKey)

            Case Else
                ' Default
                _CurrentAIService = New GeminiService(My.Settings.ChiaveAPI_Gemini)
        End Select
    End Sub
#End Region

#Region "LOGICA UI & RENDERING"
    ''' <summary>
    ''' Splits the right pane into a debug view above the report. The work runs only when Panel2 has
    ''' a positive height, so a collapsed pane is left as it is.
    ''' </summary>
    Private Sub GestisciLayoutPannelli()
        If SplitContainer1.Panel2.Height > 0 Then
            ' SuspendLayout and ResumeLayout bracket the dock and size changes, so the panel lays
            ' out once instead of after every assignment.
            SplitContainer1.Panel2.SuspendLayout()
            SplitContainer1.Panel1.BorderStyle = BorderStyle.FixedSingle
            SplitContainer1.Panel2.BorderStyle = BorderStyle.FixedSingle
            WebBrowserDebug.Dock = DockStyle.Top
            ' The debug view takes half the pane. For example, a height of 600 gives 300. CInt
            ' rounds halves to even, so 301 gives 150.
            WebBrowserDebug.Height = CInt(SplitContainer1.Panel2.Height / 2)
            WebBrowserReport.Dock = DockStyle.Fill
            ' WinForms lays out docked controls from the back of the z-order to the front. The
            ' Fill control must sit in front so it takes only the space left below the top-docked
            ' debug view instead of overlapping it.
            WebBrowserReport.BringToFront()
            SplitContainer1.Panel2.ResumeLayout()
        End If
    End Sub

    ''' <summary>Funzione helper per il motore di rendering dell'Agente Ibrido.
    ''' Crea il report e pesca dinamicamente i grafici dalla FlowLayoutPanel convertendoli in Base64.</summary>
    Private Sub RenderizzaReportIbrido(audit As AuditData, report As FinalReportStructure)
        ' The whole page is built as one string with inline CSS, so the result does not depend on
        ' external files and can be stored in LastReportHTML. Either argument may be Nothing, and
        ' each section below checks for that on its own. With both Nothing, the page still shows
        ' the default title and an empty intro.
        Dim sb As New System.Text.StringBuilder()

        ' --- CSS POTENZIATO PER GRAFICI E AUDIT ---
        sb.AppendLine("<html><head><style>")
        sb.AppendLine("body { font-family: 'Segoe UI', sans-serif; padding: 20px; color: #2c3e50; background: #fff; line-height: 1.6; }")
        sb.AppendLine("h1 { color: #1abc9c; border-bottom: 3px solid #1abc9c; padding-bottom: 10px; text-transform: uppercase; font-size: 24px; }")
        sb.AppendLine("h2 { color: #2980b9; margin-top: 30px; font-size: 20px; border-left: 5px solid #3498db; padding-left: 10px; }")
        sb.AppendLine("h3 { color: #34495e; font-size: 16px; }")
        sb.AppendLine(".intro { font-size: 16px; margin-bottom: 20px; font-style: italic; color: #555; }")
        ' Stile del box per l'Audit
        sb.AppendLine(".audit-box { background: #fdfefe; border: 1px solid #e5e8e8; border-left: 5px solid #f39c12; padding: 15px; margin: 15px 0; border-radius: 4px; font-size: 14px; }")
        sb.AppendLine(".step-box { background: #ffffff; border: 1px solid #d0d3d4; padding: 20px; margin: 20px 0; border-radius: 8px; box-shadow: 0 4px 6px rgba(0,0,0,0.05); }")
        sb.AppendLine(".formula { font-family: 'Consolas', monospace; background: #ebf5fb; padding: 10px; border: 1px dashed #1abc9c; color: #0e6655; display: block; margin: 15px 0; font-weight: bold; font-size: 15px; text-align: center; }")
        sb.AppendLine(".alarm-box { background: #fdedec; border-left: 5px solid #e74c3c; padding: 15px; margin: 10px 0; font-size: 14px; }")
        ' Stile per i grafici PNG
        sb.AppendLine(".chart-img { width: 100%; max-width: 800px; border: 1px solid #ddd; border-radius: 4px; margin: 15px 0; box-shadow: 0 2px 4px rgba(0,0,0,0.1); }")
        sb.AppendLine("</style></head><body>")

        ' 1. TITOLI E INTRODUZIONE
        Dim titolo As String = If(report IsNot Nothing AndAlso Not String.IsNullOrEmpty(report.TitoloReport), report.TitoloReport, "Analisi Telemetrica AI")
        Dim intro As String = If(report IsNot Nothing AndAlso Not String.IsNullOrEmpty(report.Introduzione), report.Introduzione, "")

        ' Every piece of model-produced text passes through HtmlEncode, so characters such as < or
        ' & appear as literal text instead of being read as markup.
        sb.AppendLine($"<h1>{System.Net.WebUtility.HtmlEncode(titolo)}</h1>")
        sb.AppendLine($"<div class='intro'>{System.Net.WebUtility.HtmlEncode(intro)}</div>")

        ' 2. INSERIMENTO DELL'AUDIT TRAIL (Fase 1)
        If audit IsNot Nothing Then
            ' Shows which channels the audit phase picked and why. The list is joined with ", ",
            ' so ["CH1","CH4"] prints as "CH1, CH4".
            sb.AppendLine("<div class='audit-box'>")
            sb.AppendLine("<h3>🔍 Preliminary Data Audit</h3>")
            sb.AppendLine($"<p><b>Signals used for analysis:</b> {System.Net.WebUtility.HtmlEncode(String.Join(", ", audit.SegnaliUtilizzabili))}</p>")
            sb.AppendLine($"<p><b>Strategic Rationale:</b> {System.Net.WebUtility.HtmlEncode(audit.MotivazioneUtilizzo)}</p>")
            ' The limitations paragraph appears only when at least one missing signal is listed.
            ' ImpattoMancanze is printed only inside that paragraph.
            If audit.SegnaliMancanti IsNot Nothing AndAlso audit.SegnaliMancanti.Count > 0 Then
                sb.AppendLine($"<p style='color:#e67e22;'><b>⚠️ Missing data (Limitations):</b> {System.Net.WebUtility.HtmlEncode(String.Join(", ", audit.SegnaliMancanti))}<br/>")
                sb.AppendLine($"<i>{System.Net.WebUtility.HtmlEncode(audit.ImpattoMancanze)}</i></p>")
            End If
            sb.AppendLine("</div>")
        End If

        ' 3. FASI LOGICHE E GRAFICI DINAMICI
        If report IsNot Nothing AndAlso report.FasiAnalisi IsNot Nothing Then
            ' Each analysis step becomes its own box, in the order the list holds. The printed
            ' step number comes from the model's StepNumber, not from a loop counter.
            For Each fase In report.FasiAnalisi
                sb.AppendLine("<div class='step-box'>")
                sb.AppendLine($"<h2>Fase {fase.StepNumber}: {System.Net.WebUtility.HtmlEncode(fase.Titolo)}</h2>")
                sb.AppendLine($"<p>{System.Net.WebUtility.HtmlEncode(fase.Ragionamento)}</p>")

                ' The formula line is skipped when the field is empty or equals "none" in any
                ' casing. For example, "None" and "NONE" are both skipped.
                If Not String.IsNullOrEmpty(fase.FormulaCitata) AndAlso fase.FormulaCitata.ToLower() <> "none" Then
                    sb.AppendLine($"<div class='formula'>🧮 {System.Net.WebUtility.HtmlEncode(fase.FormulaCitata)}</div>")
                End If

                ' Inserimento del grafico se associato
                If Not String.IsNullOrEmpty(fase.NomeGraficoAssociato) Then
                    Dim base64Img As String = ""
                    ' Ricerca del grafico per TAG all'interno della FlowLayoutPanel
                    For Each ctrl As Control In FlowLayoutCharts.Controls
                        If TypeOf ctrl Is ScottPlot.WinForms.FormsPlot Then
                            ' Il matching è case-insensitive e ignora gli spazi ai bordi per robustezza
                            If ctrl.Tag IsNot Nothing AndAlso ctrl.Tag.ToString().Trim().ToLower() = fase.NomeGraficoAssociato.Trim().ToLower() Then
                                base64Img = CatturaControlloBase64(ctrl)
                                Exit For
                            End If
                        End If
                    Next

                    Dim nomeGraficoHtml As String = System.Net.WebUtility.HtmlEncode(fase.NomeGraficoAssociato)
                    ' A chart goes in only when the capture returned a non-empty string. It is
                    ' embedded as an inline PNG data URI, so the HTML needs no separate image
                    ' files. Otherwise a grey placeholder naming the requested chart is written in
                    ' its place.
                    If Not String.IsNullOrEmpty(base64Img) Then
                        sb.AppendLine($"<div style='text-align: center;'><img class='chart-img' src='data:image/png;base64,{base64Img}' alt='{nomeGraficoHtml}' /></div>")
                        ' The figure number is the step number, so a chart linked to step 3 is
                        ' captioned "Fig. 3" even when earlier steps have no chart.
                        sb.AppendLine($"<p style='text-align: center; color: #7f8c8d; font-size: 12px; margin-top: 0;'>Fig. {fase.StepNumber} - {nomeGraficoHtml}</p>")
                    Else
                        sb.AppendLine($"<p style='color: #95a5a6; font-style: italic;'>[Requested chart '{nomeGraficoHtml}' not available or generation error]</p>")
                    End If
                End If
                sb.AppendLine("</div>") ' Chiusura step-box
            Next
        End If

        ' 4. ALLARMI SUGGERITI
        If report IsNot Nothing AndAlso report.AllarmiSuggeriti IsNot Nothing AndAlso report.AllarmiSuggeriti.Count > 0 Then
            sb.AppendLine("<h2>🔔 Recommendations for Automation (Alarms)</h2>")
            sb.AppendLine("<p>Based on this analysis, we recommend setting up the following alarms on the data logger:</p>")
            For Each alarm In report.AllarmiSuggeriti
                sb.AppendLine("<div class='alarm-box'>")
                ' Canale and Condizione are shown exactly as the model wrote them, for example
                ' "CHx" and "> 2.0". No check is made against the dataset's channels.
                sb.AppendLine($"<b>Sensor:</b> {System.Net.WebUtility.HtmlEncode(alarm.Canale)} | <b>Trigger condition:</b> {System.Net.WebUtility.HtmlEncode(alarm.Condizione)}<br/>")
                sb.AppendLine($"<i style='display:block; margin-top:5px;'>Reasoning: {System.Net.WebUtility.HtmlEncode(alarm.Motivazione)}</i>")
                sb.AppendLine("</div>")
            Next
        End If

        sb.AppendLine("</body></html>")

        ' Salvataggio in memoria e visualizzazione
        LastReportHTML = sb.ToString()
        LastReportText = StripHTML(LastReportHTML)
        VisualizzaReportWebView(LastReportHTML)
    End Sub


#End Region

#Region "PROMPT E CONTEXT MANAGEMENT"
    ''' <summary>
    ''' Builds the sensor list that the audit prompt embeds. Each channel is written as a [CHi]
    ''' token, the same bracket form the math prompt uses in its tool parameters and NCalc formulas,
    ''' so the model can copy the identifiers straight across.
    ''' </summary>
    Private Function GeneraStringaMetadati() As String
        Dim sb As New Text.StringBuilder()
        sb.AppendLine("AVAILABLE SENSORS (METADATA):")

        ' Checks channel slots 0 through 37 inclusive, which is 38 slots, and lists only the
        ' active ones. AttivazioneCanali must therefore hold at least 38 entries.
        For i As Integer = 0 To 37
            If CurrentLoggerData.AttivazioneCanali(i) Then
                Dim nomeUtente As String = GetUserChannelName(i)
                ' A user-assigned name takes priority. An empty name falls back to GetChannelName,
                ' so a channel is never listed without a name.
                If String.IsNullOrEmpty(nomeUtente) Then nomeUtente = GetChannelName(i)

                ' Recupero della descrizione salvata dall'utente
                Dim descrizioneUtente As String = GetUserChannelDescription(i)
                ' The notes suffix is added only when the description has visible characters. An
                ' empty or whitespace-only description leaves the line as just the name and unit.
                Dim chDescrizione As String = If(Not String.IsNullOrWhiteSpace(descrizioneUtente), $" - Description/Notes: {descrizioneUtente}", "")

                ' Le informazioni aggiuntive sono integrate nella riga
                sb.AppendLine($"- [CH{i}]: {nomeUtente} (Unit: {GetChannelUnit(i)}){chDescrizione}")
            End If
        Next

        ' A single sampling-rate line closes the list. The model needs it to read results from
        ' frequency or time tools, such as fft_analysis, in physical units.
        sb.AppendLine($"Sampling Rate: {CurrentLoggerData.SamplingRate} Hz")
        Return sb.ToString()
    End Function

#Region "METODI DI COSTRUZIONE PROMPT"

    ''' <summary>
    ''' Costruisce il System Prompt per il Chief Telemetry Engineer (Fase 1 - Auditor).
    ''' </summary>
    Private Function CostruisciPromptAuditor(userQuery As String) As String
        Dim sb As New Text.StringBuilder()
        ' The same fallback is used in CostruisciPromptRedattore. An empty context setting becomes
        ' "General Telemetry Analysis" in both prompts, so the two phases describe the same
        ' domain.
        Dim ctx As String = If(String.IsNullOrEmpty(My.Settings.ContestoSupportoAI), "General Telemetry Analysis", My.Settings.ContestoSupportoAI)

        ' 1. Iniezione del Contesto nel System Prompt
        sb.AppendLine($"ROLE: You are a Senior Telemetry Data Inspector specialized in: {ctx}.")
        sb.AppendLine($"DOMAIN CONTEXT: Keep in mind that this dataset is about: {ctx}.")
        sb.AppendLine("TASK: Analyze the USER QUERY and the available metadata. Determine which signals are useful and which are missing but would be ideal.")
        sb.AppendLine(GeneraStringaMetadati())
        ' The user's question is inserted exactly as typed. The language rules that follow rely on
        ' it to decide which language the answer is written in.
        sb.AppendLine($"USER QUERY: {userQuery}")
        sb.AppendLine()

        ' 2. Regola di Lingua Allineata all'Output Name (Audit)
        sb.AppendLine("CRITICAL LANGUAGE RULE: You MUST detect the language of the USER QUERY above. ALL your generated text MUST be in that exact same language.")
        ' The schema keys are Italian. The prompt separates key names from value language, so the
        ' keys stay fixed while the values follow the language of the query.
        sb.AppendLine("WARNING: The JSON schema keys below are in Italian (e.g., 'motivazione_utilizzo'). Do NOT let this confuse you. The string VALUES you write inside the JSON MUST be in the language of the USER QUERY.")
        sb.AppendLine()

        ' 3. JSON Schema Auditor
        sb.AppendLine("JSON SCHEMA TO RETURN:")
        sb.AppendLine("{")
        sb.AppendLine("  ""segnali_disponibili"": [""list of all relevant channels present""],")
        sb.AppendLine("  ""segnali_utilizzabili"": [""list of channels you select to answer the query""],")
        sb.AppendLine("  ""motivazione_utilizzo"": ""Why you chose them (in the language of the user query)"",")
        sb.AppendLine("  ""segnali_mancanti"": [""what sensors would make this analysis better?""],")
        sb.AppendLine("  ""impatto_mancanze"": ""How the absence of those signals limits the analysis (in the language of the user query)""")
        sb.AppendLine("}")

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Costruisce il System Prompt per il Matematico (Fase 2 - Tool Calling).
    ''' </summary>
    Private Function CostruisciPromptMatematico(auditJson As String) As String
        Dim sb As New Text.StringBuilder()

        sb.AppendLine("ROLE: You are an expert Data Scientist.")
        sb.AppendLine("TASK: Answer the user's query by iteratively requesting mathematical tools based on the Auditor's plan.")
        sb.AppendLine("RULE: You must return the 'AgentResponse' JSON with thought, tool, params, and final_answer.")
        sb.AppendLine("CRITICAL: When you have finished using tools, your 'final_answer' MUST NOT BE HTML. It must be a DETAILED TEXT LOG of the numerical results you found and the exact names of the charts you generated.")
        sb.AppendLine()
        sb.AppendLine("AUDITOR PLAN (Use these channels):")
        ' The audit reply is pasted in as-is as the plan. Channel selection from phase 1 reaches
        ' this phase only through this text.
        sb.AppendLine(auditJson)
        sb.AppendLine()
        sb.AppendLine("AVAILABLE TOOLS:")
        sb.AppendLine("1. get_stats(channel): Returns Min, Max, Mean, StdDev.")
        sb.AppendLine("2. correlation(channel_1, channel_2): Returns Pearson correlation.")
        sb.AppendLine("3. trend(channel): Returns slope.")
        sb.AppendLine("4. find_peaks(channel, threshold): Counts events.")
        sb.AppendLine("5. fft_analysis(channel): Returns dominant frequency.")
        sb.AppendLine("6. integral(channel): Returns accumulated value.")
        sb.AppendLine("7. check_logic(channel, threshold): Returns time duration.")
        ' plot_chart is the only tool that produces a visual. The title the model gives it is the
        ' name the writer prompt later has to copy exactly.
        sb.AppendLine("8. plot_chart(formula, title, chart_type): Renders engineering plots.")
        sb.AppendLine("   - 'title': Name of the chart.")
        sb.AppendLine("   - 'chart_type': 'line', 'fft', 'histogram', 'scatter', 'integral', 'derivative'.")
        ' Formulas must use the same [CHx] tokens as the metadata list. Scatter pairs two channels
        ' with a colon instead of combining them in one expression.
        sb.AppendLine("   - 'formula': NCalc expression (e.g. '[CH1]*2'). Scatter uses '[CH4]:[CH5]'.")
        sb.AppendLine("   - CRITICAL MATH RULES FOR 'formula':")
        sb.AppendLine("     1. NCalc ONLY supports these exact functions: Abs, Acos, Asin, Atan, Cos, Sin, Tan, Exp, Log, Log10, Max, Min, Pow, Sqrt.")
        sb.AppendLine("     2. NEVER use 'Atan2(y,x)'. Instead, use 'Atan(y/x)'.")
        sb.AppendLine("     3. NEVER use 'INTEGRAL()' or 'DERIVATIVE()'. Instead use chart_type='integral' or 'derivative' and formula='[CHx]'.")
        ' The pipe, not the comma, separates series, because commas already separate the arguments
        ' inside NCalc functions such as Max(a,b) or Pow(x,2).
        sb.AppendLine("     4. To plot MULTIPLE lines on the same chart, separate them with a pipe '|' (e.g. '[CH1] | [CH2]*2'). NEVER use commas.")
        sb.AppendLine()

        ' Aggiunta della regola di lingua per i risultati tecnici
        sb.AppendLine("CRITICAL LANGUAGE RULE: ALL your 'thought', 'title' parameters, and your 'final_answer' MUST strictly match the language of the User Query. If the user spoke English, write your thoughts and final log entirely in English.")
        sb.AppendLine()

        sb.AppendLine("JSON OUTPUT FORMAT (AgentResponse):")
        sb.AppendLine("{")
        sb.AppendLine("  ""thought"": ""Reasoning (in user's language)..."",")
        ' A null tool together with a non-null final_answer marks the end of the tool loop. The
        ' text log in final_answer is what the writer prompt receives.
        sb.AppendLine("  ""tool"": ""tool_name"" (OR null),")
        sb.AppendLine("  ""params"": { ""channel"": ""[CH1]"", ... },")
        sb.AppendLine("  ""final_answer"": null (OR Detailed textual log in the user's language)")
        sb.AppendLine("}")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Costruisce il System Prompt per il Redattore Tecnico (Fase 3 - HTML).
    ''' </summary>
    Private Function CostruisciPromptRedattore(userQuery As String, mathLog As String) As String
        Dim sb As New Text.StringBuilder()
        Dim ctx As String = If(String.IsNullOrEmpty(My.Settings.ContestoSupportoAI), "General Telemetry Analysis", My.Settings.ContestoSupportoAI)

        sb.AppendLine($"ROLE: You are the Chief Telemetry Engineer for a project regarding: {ctx}.")
        sb.AppendLine("TASK: Write a highly professional, structured engineering report based on the Mathematician's findings. Tailor your tone to the specific domain context.")
        sb.AppendLine("RULE: Respond STRICTLY with a valid JSON matching the schema below.")
        sb.AppendLine()
        sb.AppendLine($"USER QUERY TO ANSWER: {userQuery}")
        sb.AppendLine()
        sb.AppendLine("MATHEMATICIAN'S LOG (RAW RESULTS AND CHARTS GENERATED):")
        ' The mathematician's plain-text log is the writer's only source of numbers and chart
        ' titles. The writer does not see the raw data.
        sb.AppendLine(mathLog)
        sb.AppendLine()
        sb.AppendLine("INSTRUCTIONS FOR FASI_ANALISI:")
        sb.AppendLine("- Create logical steps. For each step, cite the physical/mathematical formula used (e.g. 'Roll = atan(AccY / AccZ)').")
        ' The exact title matters because RenderizzaReportIbrido looks up this value against the
        ' chart controls' Tag, after trimming and lowercasing only. Any other difference in
        ' wording leaves the placeholder instead of the image.
        sb.AppendLine("- 'nome_grafico_associato': If the Mathematician generated a chart relevant to this step, write its EXACT 'title' here. Otherwise leave empty string.")
        sb.AppendLine()

        ' 3. Regola di Lingua Rinforzata per Inibire la Lingua Italiana (Redattore)
        sb.AppendLine("CRITICAL LANGUAGE RULE: Look at the USER QUERY. You MUST write the ENTIRE REPORT (values inside the JSON) in the EXACT SAME LANGUAGE as the USER QUERY.")
        sb.AppendLine("WARNING: The JSON schema below uses Italian keys (e.g., 'titolo_report', 'ragionamento'). DO NOT let this force you into writing Italian! If the user query is in English, the string values you assign to those Italian keys MUST BE IN ENGLISH.")
        sb.AppendLine()

        sb.AppendLine("JSON SCHEMA TO RETURN:")
        sb.AppendLine("{")
        sb.AppendLine("  ""titolo_report"": ""Main Title (in user's language)"",")
        sb.AppendLine("  ""introduzione"": ""Brief summary of the findings (in user's language)"",")
        sb.AppendLine("  ""fasi_analisi"": [")
        ' The fields in this example match what the renderer reads: the step number, title,
        ' reasoning, cited formula and linked chart name.
        sb.AppendLine("    { ""step"": 1, ""titolo"": ""..."", ""ragionamento"": ""..."", ""formula_citata"": ""..."", ""nome_grafico_associato"": ""Exact Chart Title"" }")
        sb.AppendLine("  ],")
        sb.AppendLine("  ""allarmi_suggeriti"": [")
        ' The condition is a free-text comparison such as "> 2.0". The renderer prints it
        ' unchanged under "Trigger condition".
        sb.AppendLine("    { ""canale"": ""CHx"", ""condizione"": ""> 2.0"", ""motivazione"": ""Why set this alarm (in user's language)"" }")
        sb.AppendLine("  ]")
        sb.AppendLine("}")
        Return sb.ToString()
    End Function

#End Region

#End Region

End Class
