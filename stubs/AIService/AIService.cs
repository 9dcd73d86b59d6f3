// Stand-in for the AI service that Form_AI_Analist calls over HTTP: Google Gemini generateContent
// (key appended to the URL) and OpenAI chat completions (Bearer key). A small HTTP program on
// 127.0.0.1 that answers both formats; it checks no key. It has no canned answers: each reply is
// built from the request by the rules the program's prompts set. The phase is told by the first
// message (the system prompt); the audit takes the channels from its "- [CHn]: name (Unit: u)"
// lines and picks those the query names; the calculation phase asks for the local tools on the
// picked channels, one per turn, counting the OBSERVATION messages, then plot_chart, then gives
// the log of results and chart titles; the report phase turns that log into the report JSON,
// naming the charts. One line per request goes to the standard output.
// Usage: mono AIService.exe [port]   (no port or 0: a free one; the first line says which)
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Newtonsoft.Json.Linq;

static class AIService
{
    const string ObservationPrefix = "OBSERVATION (Tool Output):";
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

    static void Main(string[] args)
    {
        int port = args.Length > 0 ? int.Parse(args[0]) : 0;
        if (port == 0)
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
        }
        var listener = new HttpListener();
        listener.Prefixes.Add($"http://127.0.0.1:{port}/");
        listener.Start();
        Console.WriteLine($"AI service stand-in on http://127.0.0.1:{port}/");
        while (true)
        {
            var ctx = listener.GetContext();
            try { Handle(ctx); }
            catch (Exception ex) { Send(ctx, 500, new JObject { ["error"] = new JObject { ["message"] = ex.Message } }); }
        }
    }

    static void Handle(HttpListenerContext ctx)
    {
        string path = ctx.Request.Url.AbsolutePath;
        string body = new StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd();
        var request = JObject.Parse(body);
        // Any path ending in :generateContent or /chat/completions is taken, whatever model or
        // version comes before it, unlike Gemini and OpenAI, which answer only at their full model
        // paths.
        bool gemini = path.EndsWith(":generateContent") && request["contents"] != null;
        bool openAI = path.EndsWith("/chat/completions") && request["messages"] != null;
        Console.WriteLine($"{ctx.Request.HttpMethod} {ctx.Request.RawUrl} auth={ctx.Request.Headers["Authorization"] ?? "-"}");
        if (!gemini && !openAI)
        {
            Send(ctx, 404, new JObject { ["error"] = new JObject { ["message"] = "Neither a generateContent nor a chat/completions request." } });
            return;
        }
        // Only the first part's text of each Gemini content is read, though the Gemini API accepts
        // several parts in one content.
        var messages = gemini
            ? request["contents"].Select(c => (Role: (string)c["role"], Text: (string)c["parts"][0]["text"])).ToList()
            : request["messages"].Select(m => (Role: (string)m["role"], Text: (string)m["content"])).ToList();
        // A Gemini systemInstruction field is never read; the system prompt is taken from the
        // first message, whatever its role.
        string system = messages[0].Text;
        string reply = system.Contains("Senior Telemetry Data Inspector") ? Audit(system)
            : system.Contains("expert Data Scientist") ? Calculation(system, messages.Skip(1).Select(m => m.Text).ToList())
            : system.Contains("Chief Telemetry Engineer") ? Report(system)
            : null;
        if (reply == null)
        {
            Send(ctx, 400, new JObject { ["error"] = new JObject { ["message"] = "The prompt belongs to no known phase." } });
            return;
        }
        // Each reply holds only the answer text, with no id, model, usage counts or Gemini
        // finishReason, all of which the real responses also carry.
        Send(ctx, 200, gemini
            ? new JObject { ["candidates"] = new JArray(new JObject { ["content"] = new JObject { ["role"] = "model", ["parts"] = new JArray(new JObject { ["text"] = reply }) } }) }
            : new JObject { ["object"] = "chat.completion", ["choices"] = new JArray(new JObject { ["index"] = 0, ["message"] = new JObject { ["role"] = "assistant", ["content"] = reply }, ["finish_reason"] = "stop" }) });
    }

    static void Send(HttpListenerContext ctx, int status, JObject answer)
    {
        byte[] bytes = Encoding.UTF8.GetBytes(answer.ToString());
        ctx.Response.StatusCode = status;
        ctx.Response.ContentType = "application/json";
        ctx.Response.ContentLength64 = bytes.Length;
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
        ctx.Response.Close();
    }

    static string Line(string text, string label) => Regex.Match(text, "^" + Regex.Escape(label) + "(.*)$", RegexOptions.Multiline).Groups[1].Value.Trim();

    static string Between(string text, string start, string end)
    {
        int a = text.IndexOf(start), b = text.IndexOf(end);
        return a < 0 || b < a ? "" : text.Substring(a + start.Length, b - a - start.Length).Trim();
    }

    // Phase 1: the channels the query names (by name or CHn), else the first two listed.
    static string Audit(string prompt)
    {
        var channels = Regex.Matches(prompt, @"^- \[CH(\d+)\]: (.*?) \(Unit: ([^)]*)\)", RegexOptions.Multiline).Cast<Match>()
            .Select(m => (Id: int.Parse(m.Groups[1].Value), Name: m.Groups[2].Value, Unit: m.Groups[3].Value)).ToList();
        string query = Line(prompt, "USER QUERY: ");
        var named = channels.Where(c => Regex.IsMatch(query, $@"\b({Regex.Escape(c.Name)}|CH{c.Id})\b", RegexOptions.IgnoreCase)).ToList();
        var used = named.Count > 0 ? named : channels.Take(2).ToList();
        return new JObject
        {
            ["segnali_disponibili"] = new JArray(channels.Select(c => $"[CH{c.Id}] {c.Name} ({c.Unit})")),
            ["segnali_utilizzabili"] = new JArray(used.Select(c => $"[CH{c.Id}] {c.Name}")),
            ["motivazione_utilizzo"] = named.Count > 0
                ? $"The query names {string.Join(", ", used.Select(c => c.Name))}."
                : $"The query names no logged channel, so the first ones logged are taken: {string.Join(", ", used.Select(c => c.Name))}.",
            ["segnali_mancanti"] = new JArray(),
            ["impatto_mancanze"] = ""
        }.ToString();
    }

    // Phase 2: one tool a turn on the audited channels; the turn is the number of observations so far.
    static string Calculation(string prompt, List<string> history)
    {
        var plan = JObject.Parse(Between(prompt, "AUDITOR PLAN (Use these channels):", "AVAILABLE TOOLS:"));
        var channels = plan["segnali_utilizzabili"].Select(s => Regex.Match((string)s, @"\[CH(\d+)\]\s*(.*)"))
            .Where(m => m.Success).Select(m => (Tag: $"[CH{m.Groups[1].Value}]", Name: m.Groups[2].Value.Length > 0 ? m.Groups[2].Value : $"CH{m.Groups[1].Value}")).ToList();
        var observations = history.Where(h => h.StartsWith(ObservationPrefix)).Select(h => h.Substring(ObservationPrefix.Length).Trim()).ToList();
        var steps = Steps(channels, observations);
        if (observations.Count < steps.Count)
        {
            var (tool, parameters, why) = steps[observations.Count];
            return new JObject { ["thought"] = why, ["tool"] = tool, ["params"] = JObject.FromObject(parameters), ["final_answer"] = null }.ToString();
        }
        var log = new StringBuilder("RESULTS:\n");
        for (int i = 0; i < steps.Count; i++)
        {
            var (tool, parameters, _) = steps[i];
            if (tool == "plot_chart")
                log.Append($"- Chart generated: \"{parameters["title"]}\" (chart_type {parameters["chart_type"]}, formula {parameters["formula"]}) -> {observations[i]}\n");
            else
                log.Append($"- {tool}({string.Join(", ", parameters.Values)}) -> {observations[i]}\n");
        }
        return new JObject { ["thought"] = $"All {steps.Count} planned steps have run.", ["tool"] = null, ["params"] = null, ["final_answer"] = log.ToString() }.ToString();
    }

    static List<(string Tool, Dictionary<string, string> Params, string Why)> Steps(List<(string Tag, string Name)> channels, List<string> observations)
    {
        var steps = new List<(string, Dictionary<string, string>, string)>();
        if (channels.Count == 0) return steps;
        var (a, nameA) = channels[0];
        steps.Add(("get_stats", new Dictionary<string, string> { ["channel"] = a }, $"First the range of {nameA}."));
        steps.Add(("fft_analysis", new Dictionary<string, string> { ["channel"] = a }, $"Then the dominant frequency of {nameA}."));
        // The threshold comes from the statistics observed in the first step: mean plus one standard deviation.
        string threshold = "0";
        if (observations.Count > 0)
        {
            var m = Regex.Match(observations[0], @"Mean: (-?[\d.]+).*StdDev: (-?[\d.]+)");
            if (m.Success) threshold = (double.Parse(m.Groups[1].Value, Inv) + double.Parse(m.Groups[2].Value, Inv)).ToString("0.###", Inv);
        }
        steps.Add(("find_peaks", new Dictionary<string, string> { ["channel"] = a, ["threshold"] = threshold }, $"Peaks of {nameA} above mean plus one standard deviation ({threshold})."));
        steps.Add(("check_logic", new Dictionary<string, string> { ["channel"] = a, ["threshold"] = threshold }, $"How long {nameA} stays above {threshold}."));
        string formula = a, title = $"{nameA} over time";
        if (channels.Count > 1)
        {
            var (b, nameB) = channels[1];
            steps.Add(("correlation", new Dictionary<string, string> { ["channel_1"] = a, ["channel_2"] = b }, $"Whether {nameB} follows {nameA}."));
            formula = $"{a} | {b}";
            title = $"{nameA} and {nameB} over time";
        }
        steps.Add(("plot_chart", new Dictionary<string, string> { ["formula"] = formula, ["title"] = title, ["chart_type"] = "line" }, "A chart of the signals over time."));
        steps.Add(("plot_chart", new Dictionary<string, string> { ["formula"] = a, ["title"] = $"Distribution of {nameA}", ["chart_type"] = "histogram" }, $"A histogram of {nameA}."));
        return steps;
    }

    static readonly Dictionary<string, string> Formulas = new Dictionary<string, string>
    {
        ["get_stats"] = "mean = sum(x)/n, std = sqrt(sum((x-mean)^2)/(n-1))",
        ["fft_analysis"] = "X(k) = sum x(n)*exp(-2*pi*i*k*n/N), f = k*fs/N",
        ["find_peaks"] = "peak: x rises above the threshold",
        ["check_logic"] = "t = count(x > threshold)/fs",
        ["correlation"] = "r = cov(x,y)/(sx*sy)",
    };

    // Phase 3: one step per result and per chart of the calculation log; an alarm above each maximum seen.
    static string Report(string prompt)
    {
        string query = Line(prompt, "USER QUERY TO ANSWER: ");
        string log = Between(prompt, "MATHEMATICIAN'S LOG (RAW RESULTS AND CHARTS GENERATED):", "INSTRUCTIONS FOR FASI_ANALISI:");
        var phases = new JArray();
        var alarms = new JArray();
        int charts = 0;
        foreach (Match m in Regex.Matches(log, @"^- (.*?) -> (.*)$", RegexOptions.Multiline))
        {
            string what = m.Groups[1].Value.Trim(), result = m.Groups[2].Value.Trim();
            var chart = Regex.Match(what, "^Chart generated: \"(.*)\" \\(chart_type (.*), formula (.*)\\)$");
            var call = Regex.Match(what, @"^(\w+)\((.*)\)$");
            if (chart.Success)
            {
                charts++;
                phases.Add(Phase(phases.Count + 1, chart.Groups[1].Value, $"A {chart.Groups[2].Value} chart of {chart.Groups[3].Value}.", chart.Groups[3].Value, chart.Groups[1].Value));
            }
            else if (call.Success)
            {
                string tool = call.Groups[1].Value, channel = call.Groups[2].Value.Split(',')[0].Trim();
                phases.Add(Phase(phases.Count + 1, $"{tool} on {channel}", result, Formulas.TryGetValue(tool, out var f) ? f : "none", ""));
                var max = Regex.Match(result, @"Max: (-?[\d.]+)");
                if (tool == "get_stats" && max.Success)
                    alarms.Add(new JObject { ["canale"] = channel, ["condizione"] = $"> {max.Groups[1].Value}", ["motivazione"] = "Above the largest value of this recording." });
            }
        }
        return new JObject
        {
            ["titolo_report"] = $"Report: {query}",
            ["introduzione"] = phases.Count == 0 ? "The calculations gave no results." : $"{phases.Count - charts} calculations and {charts} charts answer the question.",
            ["fasi_analisi"] = phases,
            ["allarmi_suggeriti"] = alarms
        }.ToString();
    }

    static JObject Phase(int step, string title, string reasoning, string formula, string chart) => new JObject
    {
        ["step"] = step, ["titolo"] = title, ["ragionamento"] = reasoning, ["formula_citata"] = formula, ["nome_grafico_associato"] = chart
    };
}
