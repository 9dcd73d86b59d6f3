' Drives the AI Analyst window the way a user would, on the UI thread through Ui.Run, and checks
' what it shows, saves and sends. Each test gets its own temp folder and its own AIService.exe
' process, and the constructor points the shared settings at that process, so every AI call in a
' test is answered locally. The "Jobs" tests go through menus and buttons; the "Rules" tests call
' private methods by reflection or send single requests to a OneRequest listener. Dispose stops
' the service, closes any analyst windows and deletes the folder.
Imports System.Net
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DataAnalisys
Imports Newtonsoft.Json.Linq

''' <summary>
''' The AI Analyst window (Form_AI_Analist) as Form1 opens it, against the AI-service stand-in
''' (stubs/AIService) on 127.0.0.1, on a .dat file the tests write.
''' </summary>
Public Class AIAnalystTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh GUID-named folder per test instance keeps the .dat and .pdf files of parallel or
    ''' repeated runs apart; Dispose deletes it recursively.
    ''' </summary>
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ai-tests-" & Guid.NewGuid().ToString("N"))).FullName
    ''' <summary>The AI-service stand-in on a free port; its first line gives its address.</summary>
    Private ReadOnly service As New StandIn("AIService.exe", {"0"})
    ''' <summary>
    ''' Field initializers run in declaration order, so service is already started when its first
    ''' line is read here; the matched URL keeps its trailing slash, which is why the settings below
    ''' append paths without one.
    ''' </summary>
    Private ReadOnly serviceUrl As String = Regex.Match(service.FirstLine, "http://\S+").Value

    ''' <summary>
    ''' MySettings.Default is one shared object for the whole process, so every test starts from
    ''' these values instead of whatever an earlier test saved.
    ''' </summary>
    Public Sub New()
        Ui.Messages.Clear()
        Ui.FileAnswers.Clear()
        Try
            Dim s = DataAnalisys.My.MySettings.Default
            ' "2" is the value the settings form stores for OpenAI (see the AIApiKey test), so by
            ' default every call goes to the chat/completions URL below with a Bearer key.
            s.ProviderScelto = "2"
            s.ChiaveAPI_OpenAI = "test-key"
            s.URLChiamataAI_ChatGPT = serviceUrl & "v1/chat/completions"
            s.URLChiamataAI_Gemini = serviceUrl & "v1beta/models/gemini-2.0-flash:generateContent?key="
            ' Empty channel info and context keep earlier tests' saved text out of the prompt.
            s.InformazioniDiSupportoAI = ""
            s.ContestoSupportoAI = ""
        Catch
            ' If the constructor throws, no instance exists for xUnit to dispose, so the started
            ' service process would be left running unless it is stopped here before rethrowing.
            service.Dispose()
            Throw
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        service.Dispose()
        Ui.Run(Sub()
                   ' ToList copies the matching forms first, because closing a form removes it
                   ' from Application.OpenForms while it is being enumerated.
                   For Each f In Application.OpenForms.OfType(Of Form_AI_Analist)().ToList()
                       f.Close()
                   Next
               End Sub)
        Directory.Delete(folder, True)
    End Sub

#Region "Jobs"

    <Fact>
    Public Sub OpenDataset_ShowsItsSamplesAndRate_CloseDataset_ShowsTheWelcomePage()
        Dim dat = MadeDataset()
        Ui.Run(Sub()
                   Dim ai = OpenAnalyst(dat)
                   Dim page = ai.WebBrowserReport.CoreWebView2.LastPage
                   Assert.Contains("Dataset Loaded", page)
                   ' MadeDataset writes 600 samples at 100 Hz, which the page reports as these two
                   ' numbers.
                   Assert.Contains("Samples: 600", page)
                   Assert.Contains("Frequency: 100 Hz", page)

                   ai.CloseDatasetToolStripMenuItem.PerformClick()
                   ' Closing the dataset brings back the page shown before any file is loaded.
                   Assert.Contains("Agentic AI Ready", ai.WebBrowserReport.CoreWebView2.LastPage)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenDataset_OfAFileTheImportRefuses_LoadsNothing()
        Dim bad = Path.Combine(folder, "bad.dat")
        ' A header line, one data line, three blank lines and a zero line, so the import rejects
        ' the file.
        File.WriteAllLines(bad, {"DAT", "1,2,3", "", "", "", "0,0,0"})
        Ui.Run(Sub()
                   Dim ai = OpenAnalyst(bad)
                   Assert.DoesNotContain("Dataset Loaded", ai.WebBrowserReport.CoreWebView2.LastPage)
                   ai.TextBoxQuery.Text = "Anything?"
                   ai.ButtonAskAI.PerformClick()
               End Sub)
        ' The load error and the refusal to ask are both reported as messages, the refusal last,
        ' because the question is asked after the failed load.
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Error loading file: "))
        Assert.Equal("No datasets have been uploaded.", Ui.Messages.Last())
    End Sub

    <Fact>
    Public Sub AskAI_GivesAReportThatShowsTheChartsItNames()
        Ask(MadeDataset(), "How does IMU1 vibrate, and does AN1 follow it?")
        Ui.Run(Sub()
                   Dim ai = DataAnalisys.My.MyProject.Forms.Form_AI_Analist
                   ' Each chart control carries its title in Tag, so the list gives the charts in
                   ' the order they were added.
                   Dim titles = ai.FlowLayoutCharts.Controls.Cast(Of Control)().Select(Function(c) CStr(c.Tag)).ToList()
                   Assert.Equal({"IMU1 and AN1 over time", "Distribution of IMU1"}, titles)
                   Dim page = ai.WebBrowserReport.CoreWebView2.LastPage
                   Assert.Contains("Report: How does IMU1 vibrate, and does AN1 follow it?", WebUtility.HtmlDecode(page))
                   Assert.Contains("Dominant Freq: 5.1 Hz", page)
                   ' AN1 is 1 + sin and IMU1 is 2·sin of the same wave, one a linear function of
                   ' the other, so their correlation is exactly 1.
                   Assert.Contains("Correlation: 1.0000", page)
                   For Each t In titles
                       ' Each chart is embedded as a base64 PNG whose alt text is its title;
                       ' Regex.Escape keeps any regex characters in a title literal.
                       Assert.Matches("src='data:image/png;base64,[A-Za-z0-9+/=]{100,}' alt='" & Regex.Escape(t) & "'", page)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportPDF_WritesTheTranscriptAndChartsOnPages()
        Ask(MadeDataset(), "How does IMU1 vibrate?")
        Dim pdf = Path.Combine(folder, "report.pdf")
        ' The queued path answers the save dialog that ExportPDF opens.
        Ui.FileAnswers.Enqueue(pdf)
        Ui.Run(Sub() DataAnalisys.My.MyProject.Forms.Form_AI_Analist.ExportPDFToolStripMenuItem.PerformClick())
        Assert.True(File.Exists(pdf), String.Join(" | ", Ui.Messages))
        ' Reading the bytes as ASCII is enough for matching the PDF's object keywords even though
        ' image streams are binary.
        Dim content = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(pdf))
        Assert.StartsWith("%PDF", content)
        Assert.True(Regex.Matches(content, "/Type\s*/Page\b").Count >= 2)
        Assert.Equal(2, Regex.Matches(content, "/Subtype\s*/Image\b").Count)
    End Sub

    <Fact>
    Public Sub AIApiKey_SavesProviderAndKeys_AndTheNextCallUsesThem()
        ' Starting from "1" proves that the "2" asserted below was written by the settings form
        ' and not left by the constructor.
        DataAnalisys.My.MySettings.Default.ProviderScelto = "1"
        Ui.FormAnswers("Form_AI_Settings") = Sub(f)
                                                 Dim settings = CType(f, Form_AI_Settings)
                                                 settings.radOpenAI.Checked = True
                                                 settings.txtKeyGemini.Text = "gemini-key"
                                                 settings.txtKeyOpenAI.Text = " openai-key "
                                                 settings.btnSalva.PerformClick()
                                             End Sub
        Ui.Run(Sub() OpenAnalyst().SettingsToolStripMenuItem.PerformClick())
        Dim s = DataAnalisys.My.MySettings.Default
        ' The OpenAI key typed with spaces is stored trimmed.
        Assert.Equal({"2", "gemini-key", "openai-key"}, {s.ProviderScelto, s.ChiaveAPI_Gemini, s.ChiaveAPI_OpenAI})

        Ask(MadeDataset(), "How does IMU1 vibrate?")
        ' The first line of service output is its address; each later line records one request, so
        ' all of them must be OpenAI calls with the new key.
        Assert.NotEmpty(service.Lines.Skip(1))
        Assert.All(service.Lines.Skip(1), Sub(l) Assert.Equal("POST /v1/chat/completions auth=Bearer openai-key", l))
    End Sub

    <Fact>
    Public Sub AILink_SavesBothAddresses_AndTheNextCallGoesThere()
        ' The link dialog is a plain Form, so it is answered by that type name; its first text box
        ' is the Gemini address and its second the ChatGPT one.
        Ui.FormAnswers("Form") = Sub(f)
                                     Dim boxes = f.Controls.OfType(Of TextBox)().ToList()
                                     boxes(0).Text = serviceUrl & "g/v1beta/models/m:generateContent?key="
                                     boxes(1).Text = " " & serviceUrl & "o/v1/chat/completions "
                                     CType(f.AcceptButton, Button).PerformClick()
                                 End Sub
        Ui.Run(Sub() OpenAnalyst().AILinkToolStripMenuItem.PerformClick())
        Dim s = DataAnalisys.My.MySettings.Default
        Assert.Equal(serviceUrl & "g/v1beta/models/m:generateContent?key=", s.URLChiamataAI_Gemini)
        ' The surrounding spaces typed into the second box are trimmed before saving.
        Assert.Equal(serviceUrl & "o/v1/chat/completions", s.URLChiamataAI_ChatGPT)

        Ask(MadeDataset(), "How does IMU1 vibrate?")
        ' ElementAt(1) is the first request after the address line, so the new ChatGPT path must
        ' already be in use.
        Assert.StartsWith("POST /o/v1/chat/completions ", service.Lines.ElementAt(1))
    End Sub

    <Fact>
    Public Sub ChannelInfoAndContext_SavesTheChannelGridAsJson_AndReadsItBack()
        ' Clearing the file setting makes the context form start from its default grid and context
        ' list.
        DataAnalisys.My.MySettings.Default.file_AIcontest = ""
        Ui.FormAnswers("Form_AI_contest") = Sub(f)
                                                Dim contest = CType(f, Form_AI_contest)
                                                ' Row 22 is the CAN1 slot, the same index
                                                ' MadeDataset fills with the ramp.
                                                contest.DataGridView1.Rows(22).Cells(1).Value = "Engine speed"
                                                contest.DataGridView1.Rows(22).Cells(2).Value = "rpm from the ECU"
                                                contest.DatagridContest.ClearSelection()
                                                contest.DatagridContest.Rows(1).Selected = True
                                                contest.Button1.PerformClick()
                                            End Sub
        Ui.Run(Sub() OpenAnalyst().ChannelInfoToolStripMenuItem.PerformClick())
        Dim s = DataAnalisys.My.MySettings.Default
        Dim channels = JArray.Parse(s.InformazioniDiSupportoAI)
        ' The grid is saved as one JSON object per channel slot, 38 in all, matching rows 0 to 37
        ' of MadeDataset's array.
        Assert.Equal(38, channels.Count)
        Assert.Equal("Engine speed", CStr(channels(22)("UserLabel")))
        Assert.Equal("rpm from the ECU", CStr(channels(22)("Description")))
        Assert.Equal(1, s.IDContestSupportoAI)
        Dim contexts = XDocument.Load(Path.Combine(Application.StartupPath, "AI_contest.xml")).Descendants("Context").ToList()
        ' The selected context row is saved both as its index and as text that begins with that
        ' context's name from AI_contest.xml.
        Assert.StartsWith($"[Name of context:{contexts(1).Element("Name").Value}] ", s.ContestoSupportoAI)

        ' The second opening only records what the form reloads and closes without saving, so the
        ' tuple checks the saved label, the reselected context and the full context list.
        Dim shown As (Label As Object, Context As Integer, Rows As Integer) = Nothing
        Ui.FormAnswers("Form_AI_contest") = Sub(f)
                                                Dim contest = CType(f, Form_AI_contest)
                                                shown = (contest.DataGridView1.Rows(22).Cells(1).Value, contest.DatagridContest.SelectedRows(0).Index, contest.DatagridContest.Rows.Count)
                                                contest.Close()
                                            End Sub
        Ui.Run(Sub() DataAnalisys.My.MyProject.Forms.Form_AI_Analist.ChannelInfoToolStripMenuItem.PerformClick())
        Assert.Equal(("Engine speed", 1, contexts.Count), shown)
    End Sub

#End Region

#Region "Rules"

    <Fact>
    Public Sub ReplyJson_IsCutFromFencesAndText()
        Ui.Run(Sub()
                   Using ai As New Form_AI_Analist()
                       Dim clean = Function(reply As String) CStr(CallPrivate(ai, "PulisciJsonMarkdown", reply))
                       ' Code fences, with or without a language tag and surrounding spaces, are
                       ' stripped; text around a JSON object is cut off at its outer braces; text
                       ' with no braces comes back trimmed; Nothing becomes "{}".
                       Assert.Equal("{""a"":1}", clean("```json" & vbLf & "{""a"":1}" & vbLf & "```"))
                       Assert.Equal("{""a"":1}", clean(" ```" & vbLf & "{""a"":1}" & vbLf & "``` "))
                       Assert.Equal("{""a"":{""b"":2}}", clean("Here it is: {""a"":{""b"":2}} as asked"))
                       Assert.Equal("no json", clean(" no json "))
                       Assert.Equal("{}", clean(Nothing))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub LocalTools_GiveTheirResultsOnTheMadeDataset()
        Dim dat = MadeDataset()
        Ui.Run(Sub()
                   Dim ai = OpenAnalyst(dat)
                   ' CAN1 holds the integers 1000 to 1599, so the mean is 1299.5; 173.349 is the
                   ' sample standard deviation sqrt(600·601/12) and -1.2 the excess kurtosis of a
                   ' uniform run.
                   Assert.Equal("Mean: 1299.500, Max: 1599.000, Min: 1000.000, StdDev: 173.349, Kurtosis: -1.200", Tool(ai, "get_stats", "channel=[CH22]"))
                   ' 1.5 × 173.35 ≈ 260.02, so the band is about 1039.48 to 1559.52; the 40 values
                   ' 1000 to 1039 and the 40 values 1560 to 1599 lie outside, giving 80.
                   Assert.Equal("Found 80 points outside 1.5 sigma (Mean: 1299.50, StdDev: 173.35)", Tool(ai, "find_outliers", "channel=[CH22]", "sigma=1.5"))
                   Assert.Equal("Correlation: 1.0000", Tool(ai, "correlation", "channel_1=[CH4]", "channel_2=[CH14]"))
                   Assert.StartsWith("Dominant Freq: 5.1 Hz (Mag: ", Tool(ai, "fft_analysis", "channel=[CH4]"))
                   Assert.Equal("Condition met for 2.10 seconds.", Tool(ai, "check_logic", "channel=[CH4]", "threshold=1"))
                   ' A 5 Hz wave over 6 seconds has 30 cycles, one peak above 1 in each, with
                   ' amplitude 2.
                   Assert.Equal("Found 30 peaks > 1. Max Peak: 2.00. First peaks at: 0.02s, 0.22s, 0.42s, 0.62s, 0.82s...", Tool(ai, "find_peaks", "channel=[CH4]", "threshold=1"))
                   Assert.Equal("Error: Invalid threshold format.", Tool(ai, "find_peaks", "channel=[CH4]", "threshold=high"))
                   Assert.StartsWith("Error: ", Tool(ai, "check_logic", "channel=[CH4]"))
                   ' An unknown tool name gets a fixed reply instead of an exception.
                   Assert.Equal("Tool not found.", Tool(ai, "trend", "channel=[CH4]"))
                   Assert.StartsWith("SYSTEM ERROR: 'formula' parameter is missing.", Tool(ai, "plot_chart", "title=No formula"))
               End Sub)
    End Sub

    <Fact>
    Public Sub PlotChart_TakesChannelsByTheirDefaultNames()
        Dim dat = MadeDataset()
        Ui.Run(Sub()
                   Dim ai = OpenAnalyst(dat)
                   ' Default names and bracketed slot names may be mixed in one formula; the
                   ' legend keeps the formula's order, CAN1, AN1, IMU1 as CH22, CH14, CH4.
                   Assert.Equal("Chart generated.", Tool(ai, "plot_chart", "formula=CAN1 | AN1 | [IMU1]", "title=By name"))
                   Dim chart = ai.FlowLayoutCharts.Controls.OfType(Of ScottPlot.WinForms.FormsPlot)().Single()
                   Assert.Equal("By name", chart.Tag)
                   Assert.Equal({"CH22", "CH14", "CH4"}, chart.Plot.GetPlottables().OfType(Of ScottPlot.Plottables.Signal)().Select(Function(p) p.LegendText))
                   Assert.Empty(chart.Plot.GetPlottables().OfType(Of ScottPlot.Plottables.Annotation)())
               End Sub)
    End Sub

    <Fact>
    Public Sub RequestBody_OfEachProvider_CarriesThePromptTheHistoryAndJsonMode()
        Dim history As New List(Of Form_AI_Analist.ChatMessage) From {
            New Form_AI_Analist.ChatMessage With {.Role = "user", .Content = "QUERY: q"},
            New Form_AI_Analist.ChatMessage With {.Role = "assistant", .Content = "{}"}}
        Using gemini As New OneRequest("{""candidates"":[{""content"":{""parts"":[{""text"":""from gemini""}]}}]}")
            DataAnalisys.My.MySettings.Default.URLChiamataAI_Gemini = gemini.Url & "g?key="
            ' Gemini takes the key from the URL ending in "?key=" and has no system role, so the
            ' system prompt goes first as a user turn and the assistant turn is sent as "model".
            Assert.Equal("from gemini", New Form_AI_Analist.GeminiService("k1").InviaRichiestaAsync("SYSTEM", history, True).Result)
            Assert.Equal("/g?key=k1", gemini.Target)
            Dim body = JObject.Parse(gemini.Body)
            Assert.Equal({"user", "user", "model"}, body("contents").Select(Function(c) CStr(c("role"))))
            Assert.Equal({"SYSTEM", "QUERY: q", "{}"}, body("contents").Select(Function(c) CStr(c("parts")(0)("text"))))
            Assert.Equal(0.2, CDbl(body("generationConfig")("temperature")))
            Assert.Equal("application/json", CStr(body("generationConfig")("responseMimeType")))
        End Using
        Using openAI As New OneRequest("{""choices"":[{""message"":{""role"":""assistant"",""content"":""from openai""}}]}")
            DataAnalisys.My.MySettings.Default.URLChiamataAI_ChatGPT = openAI.Url & "o"
            ' OpenAI gets the key as a Bearer header and keeps the system, user and assistant
            ' roles as they are; both providers ask for JSON output at temperature 0.2.
            Assert.Equal("from openai", New Form_AI_Analist.OpenAIService("k2").InviaRichiestaAsync("SYSTEM", history, True).Result)
            Assert.Equal("/o", openAI.Target)
            Assert.Equal("Bearer k2", openAI.Authorization)
            Dim body = JObject.Parse(openAI.Body)
            Assert.Equal("gpt-4o", CStr(body("model")))
            Assert.Equal({"system", "user", "assistant"}, body("messages").Select(Function(c) CStr(c("role"))))
            Assert.Equal({"SYSTEM", "QUERY: q", "{}"}, body("messages").Select(Function(c) CStr(c("content"))))
            Assert.Equal(0.2, CDbl(body("temperature")))
            Assert.Equal("json_object", CStr(body("response_format")("type")))
        End Using
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>600 samples at 100 Hz: IMU1 (slot 4) a 5 Hz sine, AN1 (slot 14) following it, CAN1 (slot 22) a ramp.</summary>
    Private Function MadeDataset() As String
        ' 38 channel slots of 600 samples each; t = i / 100 gives 100 samples per second, so i =
        ' 599 is t = 5.99 and CAN1 ends at 1599.
        Dim ch(37, 599) As Single
        For i = 0 To 599
            Dim t As Double = i / 100
            ch(4, i) = CSng(2 * Math.Sin(2 * Math.PI * 5 * t))
            ch(14, i) = CSng(1 + Math.Sin(2 * Math.PI * 5 * t))
            ch(22, i) = CSng(1000 + 100 * t)
        Next
        ' Only IMU1, ANALOG1 and CAN1 are active (the first bit of masks 97, 99 and 100).
        Return GraphsData.WriteDat("ai-run", ch, 100, New Dictionary(Of Integer, Integer) From {{96, 0}, {97, 1}, {99, 1}, {100, 1}})
    End Function

    ''' <summary>
    ''' Form1's AI Analyst button, then File > Open Dataset on the given file if any; returns the
    ''' window. Runs on the UI thread.
    ''' </summary>
    Private Function OpenAnalyst(Optional dat As String = Nothing) As Form_AI_Analist
        ' The analyst is reached through Form1's button, so Form1 must be shown first.
        DataAnalisys.My.MyProject.Forms.Form1.Show()
        DataAnalisys.My.MyProject.Forms.Form1.Button7.PerformClick()
        Dim ai = DataAnalisys.My.MyProject.Forms.Form_AI_Analist
        If dat IsNot Nothing Then
            ' The path is queued before the click so the Open Dataset file dialog is answered with
            ' it.
            Ui.FileAnswers.Enqueue(dat)
            ai.OpenDatasetToolStripMenuItem.PerformClick()
        End If
        Return ai
    End Function

    ''' <summary>Opens the dataset in the AI Analyst, asks the question and waits for the three phases.</summary>
    Private Sub Ask(dat As String, question As String)
        Dim ai As Form_AI_Analist = Nothing
        Ui.Run(Sub()
                   ai = OpenAnalyst(dat)
                   ai.TextBoxQuery.Text = question
                   ai.ButtonAskAI.PerformClick()
               End Sub)
        ' The button is re-enabled when the ask has finished, so the loop pumps the UI until that
        ' happens or the limit of 60 runs out; Enabled is read through OnUi because it is a
        ' control property of the UI thread.
        Ui.Pump(Function() OnUi(Function() ai.ButtonAskAI.Enabled), 60)
    End Sub

    ''' <summary>Runs a local tool the way the agent loop does; parameters as "name=value".</summary>
    Private Shared Function Tool(ai As Form_AI_Analist, name As String, ParamArray parameters() As String) As String
        ' Each parameter is split at "=", keeping the name before the first one and the text
        ' between the first and any second one as the value.
        Dim p = parameters.ToDictionary(Function(x) x.Split("="c)(0), Function(x) x.Split("="c)(1))
        Return CStr(CallPrivate(ai, "EseguiToolMatematico", name, p))
    End Function

    Private Shared Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        ' Only non-public instance methods of Form_AI_Analist are found; an exception inside the
        ' method reaches the caller wrapped in a TargetInvocationException.
        Return GetType(Form_AI_Analist).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Private Shared Function OnUi(Of T)(f As Func(Of T)) As T
        Dim result As T = Nothing
        ' The result is assigned inside the UI-thread call and returned once Ui.Run has come back.
        Ui.Run(Sub() result = f())
        Return result
    End Function

#End Region

End Class

''' <summary>Answers one HTTP request on 127.0.0.1 with the given body and keeps what was asked.</summary>
Friend Class OneRequest
    Implements IDisposable

    Public ReadOnly Url As String
    Public Target, Authorization, Body As String
    Private ReadOnly listener As New HttpListener()

    Public Sub New(reply As String)
        ' HttpListener prefixes must end with "/", which the URL does, so callers append paths
        ' directly.
        Url = $"http://127.0.0.1:{UpdateSite.Server.FreePort()}/"
        listener.Prefixes.Add(Url)
        listener.Start()
        ' The request is handled on a background task, so the constructor returns while the
        ' listener waits; only one request is answered.
        Task.Run(Sub()
                     Dim ctx = listener.GetContext()
                     ' Target, the header and the body are stored before the reply is written, so
                     ' they are set by the time the client gets its answer.
                     Target = ctx.Request.RawUrl
                     Authorization = ctx.Request.Headers("Authorization")
                     Body = New StreamReader(ctx.Request.InputStream).ReadToEnd()
                     Dim bytes = System.Text.Encoding.UTF8.GetBytes(reply)
                     ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                     ctx.Response.Close()
                 End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the listener frees the port once the test is done with it.
        listener.Close()
    End Sub
End Class
