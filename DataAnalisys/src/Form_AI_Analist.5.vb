Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports System.Text
Imports PdfSharp.Fonts 'Libreria per il PDF (Assicurati di aver importato la Nuget)


Partial Public Class Form_AI_Analist
    Inherits System.Windows.Forms.Form

#Region "CLASSI INTERNE E ENUMERATORI"

    ' --- CLASSI GESTIONE AI & CHANNELS ---
    ' --- STRUTTURE DATI PER REACT (AGENT) ---
    Public Class AgentResponse
        ''' <summary>
        ''' Holds one parsed agent step; the property names are lowercase with underscores, as in
        ''' the JSON keys a deserializer would match against.
        ''' </summary>
        Public Property thought As String
        Public Property tool As String
        Public Property params As Dictionary(Of String, String)
        Public Property final_answer As String
    End Class

    Public Class ChannelAISetting
        ''' <summary>
        ''' Both properties start as empty strings, so code reading a freshly created setting never
        ''' sees Nothing unless it is set that way explicitly.
        ''' </summary>
        Public Property UserLabel As String = ""
        Public Property Description As String = "" ' Contesto aggiuntivo per l'AI
    End Class

    Public Class VirtualChannelFormula
        Public Property Name As String
        Public Property Expression As String ' Es: "(Ch1 + Ch2) / 2"
        ''' <summary>
        ''' Defaults to "line" when a formula does not name a chart type.
        ''' </summary>
        Public Property ChartType As String = "line"
    End Class

    ' Struttura per la memoria della chat
    Public Class ChatMessage
        ''' <summary>
        ''' Either "model" or "assistant" works here, because GeminiService maps "assistant" to
        ''' "model" and OpenAIService maps "model" to "assistant" before sending.
        ''' </summary>
        Public Property Role As String ' "user" o "model"
        Public Property Content As String
    End Class
    Public Class GeminiService
        Implements IAIService

        Private _apiKey As String
        ''' <summary>
        ''' Each service instance creates and keeps its own HttpClient for every request it sends.
        ''' </summary>
        Private _client As HttpClient

        Sub New(apiKey As String)
            _apiKey = apiKey
            _client = New HttpClient()
        End Sub

        Public Async Function InviaRichiestaAsync(systemPrompt As String, history As List(Of ChatMessage), Optional forceJson As Boolean = False) As Task(Of String) Implements IAIService.InviaRichiestaAsync
            ' Gemini Logic
            Dim contentsArr As New JArray()

            'messaggi iniziali
            Dim initialUserMsg As New JObject()
            ' Gemini receives the system prompt as the first turn with role "user", placed before
            ' the whole chat history.
            initialUserMsg("text") = systemPrompt
            Dim initialUserTurn As New JObject()
            initialUserTurn("role") = "user"
            initialUserTurn("parts") = New JArray(initialUserMsg)
            contentsArr.Add(initialUserTurn)

            ' Chat History
            For Each msg In history
                Dim m As New JObject()
                m("text") = msg.Content
                Dim turn As New JObject()
                ' Only "assistant" is renamed; "user", "model" and any other role string are
                ' passed through unchanged.
                turn("role") = If(msg.Role = "assistant", "model", msg.Role)
                turn("parts") = New JArray(m)
                contentsArr.Add(turn)
            Next

            Dim body As New JObject()
            body("contents") = contentsArr

            ' Configurazione Gemini (JSON Mode)
            Dim genConfig As New JObject()
            ' A low temperature of 0.2 keeps the replies close to deterministic, and both services
            ' use the same value.
            genConfig("temperature") = 0.2
            ' When forceJson is set, responseMimeType asks the service to return the text part as
            ' JSON; otherwise the setting is omitted entirely.
            If forceJson Then genConfig("responseMimeType") = "application/json"
            body("generationConfig") = genConfig

            Dim Url As String = API_URL
            ' A non-blank URL in settings replaces API_URL, and the key is appended directly to
            ' whichever URL is chosen, so that URL must end exactly where the key belongs.
            Dim finalUrl As String = If(String.IsNullOrWhiteSpace(My.Settings.URLChiamataAI_Gemini), Url, My.Settings.URLChiamataAI_Gemini) + _apiKey
            Dim stringContent As New StringContent(body.ToString(), Encoding.UTF8, "application/json")
            Dim response As HttpResponseMessage = Await _client.PostAsync(finalUrl, stringContent)

            If response.IsSuccessStatusCode Then
                Dim jsonResp = Await response.Content.ReadAsStringAsync()
                Dim jRes As JObject = JObject.Parse(jsonResp)
                ' Only the text of the first part of the first candidate is returned; any other
                ' candidates or parts are discarded.
                Return jRes("candidates")(0)("content")("parts")(0)("text").ToString()
            Else
                ' Only the status code goes into the message; the response body is not read on
                ' failure.
                Throw New Exception($"Gemini Error: {response.StatusCode}")
            End If
        End Function

    End Class
    Public Class OpenAIService
        Implements IAIService

        Private _apiKey As String
        Private _client As HttpClient

        Sub New(apiKey As String)
            _apiKey = apiKey
            _client = New HttpClient()
            ' The key travels in a Bearer Authorization header added once to the client's default
            ' headers, so it is never part of the URL.
            _client.DefaultRequestHeaders.Add("Authorization", "Bearer " & _apiKey)
        End Sub

        Public Async Function InviaRichiestaAsync(systemPrompt As String, history As List(Of ChatMessage), Optional forceJson As Boolean = False) As Task(Of String) Implements IAIService.InviaRichiestaAsync
            ' OpenAI Logic (JSON Format)
            Dim messagesArr As New JArray()

            ' System Prompt
            Dim sysMsg As New JObject()
            sysMsg("role") = "system"
            sysMsg("content") = systemPrompt
            messagesArr.Add(sysMsg)

            ' Chat History
            For Each msg In history
                Dim m As New JObject()
                ' This is the reverse of the Gemini mapping, so the same history list can be sent
                ' to either service.
                m("role") = If(msg.Role = "model", "assistant", msg.Role)
                m("content") = msg.Content
                messagesArr.Add(m)
            Next

            Dim body As New JObject()
            ' The model is fixed in the body and does not come from settings.
            body("model") = "gpt-4o"
            body("messages") = messagesArr
            body("temperature") = 0.2

            ' Configurazione OpenAI (JSON Mode)
            If forceJson Then
                Dim respFormat As New JObject()
                respFormat("type") = "json_object"
                ' response_format of type json_object asks for the message content to be a JSON
                ' object.
                body("response_format") = respFormat
            End If

            Dim Url As String = "https://api.openai.com/v1/chat/completions"
            ' Qui sta la differenza chiave della configurazione dell'URL
            Dim finalUrl As String = If(String.IsNullOrWhiteSpace(My.Settings.URLChiamataAI_ChatGPT), Url, My.Settings.URLChiamataAI_ChatGPT)

            Dim stringContent As New StringContent(body.ToString(), Encoding.UTF8, "application/json")
            Dim response As HttpResponseMessage = Await _client.PostAsync(finalUrl, stringContent)

            If response.IsSuccessStatusCode Then
                Dim jsonResp = Await response.Content.ReadAsStringAsync()
                Dim jRes As JObject = JObject.Parse(jsonResp)
                ' Returns the content of the first choice's message only.
                Return jRes("choices")(0)("message")("content").ToString()
            Else
                Dim errContent = Await response.Content.ReadAsStringAsync()
                ' Unlike the Gemini path, the error body is read and included in the exception
                ' message to help with diagnosis.
                Throw New Exception($"OpenAI Error {response.StatusCode}: {errContent}")
            End If
        End Function


    End Class

#End Region


    Public Class WindowsFontResolver
        Implements PdfSharp.Fonts.IFontResolver

        Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
            ' Logica semplice per mappare i nomi
            Dim nameKey As String = familyName
            If isBold AndAlso isItalic Then
                nameKey &= " Bold Italic"
            ElseIf isBold Then
                nameKey &= " Bold"
            ElseIf isItalic Then
                nameKey &= " Italic"
            End If
            ' For Arial the returned face name carries the style, so GetFont loads the matching
            ' style file; other families keep familyName and simulated styling.
            If familyName.ToLower().Contains("arial") Then Return New PdfSharp.Fonts.FontResolverInfo(nameKey)
            Return New PdfSharp.Fonts.FontResolverInfo(familyName, isBold, isItalic)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
            ' Cerca il file nella cartella Fonts di Windows
            Dim fontDirectory As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Fonts)
            Dim fontFileName As String = GetFontFileName(faceName)
            Dim fontPath As String = System.IO.Path.Combine(fontDirectory, fontFileName)
            ' Outside Windows that folder holds no arial*.ttf or cour.ttf: the Liberation fonts of the
            ' same metrics (Debian package fonts-liberation), style for style, stand for them.
            Dim stile As String = If(fontFileName = "arialbi.ttf", "BoldItalic", If(fontFileName = "arialbd.ttf", "Bold", If(fontFileName = "ariali.ttf", "Italic", "Regular")))
            If Not System.IO.File.Exists(fontPath) Then fontPath = System.IO.Path.Combine("/usr/share/fonts/truetype/liberation", If(fontFileName.StartsWith("cour"), "LiberationMono-Regular.ttf", "LiberationSans-" & stile & ".ttf"))
            ' Reads the whole font file; if it is missing, the exception from ReadAllBytes
            ' propagates to PdfSharp.
            Return System.IO.File.ReadAllBytes(fontPath)
        End Function

        Private Function GetFontFileName(faceName As String) As String
            ' Mapping manuale per i font standard di Windows
            Dim lowerName As String = faceName.ToLower()
            If lowerName.Contains("arial") Then
                If lowerName.Contains("bold") AndAlso lowerName.Contains("italic") Then
                    Return "arialbi.ttf"
                ElseIf lowerName.Contains("bold") Then
                    Return "arialbd.ttf"
                ElseIf lowerName.Contains("italic") Then
                    Return "ariali.ttf"
                Else
                    Return "arial.ttf"
                End If
            ElseIf lowerName.Contains("courier") Then
                ' Every Courier style maps to the same regular file.
                Return "cour.ttf" ' Semplificazione
            Else
                ' Any family not matched above falls back to Arial.
                Return "arial.ttf" ' Fallback
            End If
        End Function
    End Class

    Public Class MathEngine
        ''' <summary>
        ''' The cache is keyed only by channel index, so one engine must only ever serve one logger;
        ''' a different LoggerData passed to GetChannelData would still get the cached array.
        ''' </summary>
        Private _dataCache As New Dictionary(Of Integer, Double())
        Private _timeArray As Double()
        Private _samplingRate As Double

        Public Function GetTimeArray() As Double()
            Return _timeArray
        End Function

        Public Sub New(loggerData As Form_graphs.LoggerData)
            _samplingRate = loggerData.SamplingRate
            ' Pre-calcolo asse X (Tempo secondi)
            Dim count As Integer = loggerData.Samples.Count
            ReDim _timeArray(count - 1)
            For i As Integer = 0 To count - 1
                ' Time is the sample index divided by the rate, so at 50 Hz sample 10 falls at 0.2
                ' s; with no samples the array is empty.
                _timeArray(i) = i / _samplingRate
            Next
        End Sub

        ' --- EXTRACT CHANNEL DATA ---
        Public Function GetChannelData(loggerData As Form_graphs.LoggerData, chIndex As Integer) As Double()
            ' On a cache hit the same array instance is returned, so a caller that modifies it
            ' also changes the cached data.
            If _dataCache.ContainsKey(chIndex) Then Return _dataCache(chIndex)

            Dim count As Integer = loggerData.Samples.Count
            Dim data(count - 1) As Double

            ' Estrazione valore appiattito
            For i As Integer = 0 To count - 1
                ' Each sample is reduced to one double through the flat index mapping in
                ' GetValoreCanaleHelper.
                data(i) = GetValoreCanaleHelper(loggerData.Samples(i), chIndex)
            Next

            _dataCache.Add(chIndex, data)
            Return data
        End Function

        ' --- STATISTICS HELPER (Math.NET) ---
        Public Function GetStats(data As Double()) As String
            Dim stats = New MathNet.Numerics.Statistics.DescriptiveStatistics(data)
            ' Values are formatted to three decimals for use in prompts or reports rather than for
            ' further calculation.
            Return $"Mean: {stats.Mean:F3}, Max: {stats.Maximum:F3}, Min: {stats.Minimum:F3}, StdDev: {stats.StandardDeviation:F3}, Kurtosis: {stats.Kurtosis:F3}"
        End Function

        ' --- CORRELATION (Pearson) ---
        Public Function GetCorrelation(data1 As Double(), data2 As Double()) As Double
            ' Returns the Pearson coefficient, in the range -1 to 1, of two series paired index by
            ' index.
            Return MathNet.Numerics.Statistics.Correlation.Pearson(data1, data2)
        End Function

        ' --- FFT DATA (Math.NET) ---
        Public Function GetFFTData(data As Double()) As (Frequencies As Double(), Magnitudes As Double())
            Dim mean As Double = data.Average()
            Dim len As Integer = data.Length
            ' Math.NET richiede potenza di 2 per l'efficienza
            Dim nextPow2 As Integer = 2 ^ Math.Floor(Math.Log(len, 2))
            ' Fewer than 64 usable points returns two empty arrays, so callers must handle an
            ' empty spectrum.
            If nextPow2 < 64 Then Return (New Double() {}, New Double() {}) ' Dati insufficienti

            Dim complexSignal(nextPow2 - 1) As System.Numerics.Complex
            For i As Integer = 0 To nextPow2 - 1
                ' The mean of the whole series, not just of the truncated window, is subtracted
                ' from each point.
                complexSignal(i) = New System.Numerics.Complex(data(i) - mean, 0) ' Rimuove DC offset
            Next

            MathNet.Numerics.IntegralTransforms.Fourier.Forward(complexSignal, MathNet.Numerics.IntegralTransforms.FourierOptions.NoScaling)

            ' Only the bins below Nyquist are kept; with 512 points that leaves 256.
            Dim harmonics As Integer = nextPow2 \ 2
            Dim freqs(harmonics - 1) As Double
            Dim mags(harmonics - 1) As Double

            ' Calcolo frequenze e magnitudini
            For i As Integer = 1 To harmonics - 1 ' Salta DC (indice 0)
                ' Bin spacing is rate/N; at 100 Hz with 512 points, bin 10 is about 1.95 Hz. Index
                ' 0 is skipped, so freqs(0) and mags(0) stay 0.
                freqs(i) = i * _samplingRate / nextPow2
                mags(i) = complexSignal(i).Magnitude
            Next

            Return (freqs, mags)
        End Function

        ' --- HISTOGRAM DATA (Binning manuale) ---
        Public Function GetHistogramData(data As Double(), binsCount As Integer) As (BinCenters As Double(), Counts As Double())
            If data.Length = 0 Then Return (New Double() {}, New Double() {})

            Dim minVal As Double = data.Min()
            Dim maxVal As Double = data.Max()
            Dim range As Double = maxVal - minVal
            ' For a constant series the range becomes 1, so every value has offset 0 and falls
            ' into the first bin.
            If range = 0 Then range = 1 ' Evita div/0

            ' binsCount must be at least 1, because both arrays are sized from it and it is the
            ' divisor here.
            Dim binSize As Double = range / binsCount
            Dim counts(binsCount - 1) As Double
            Dim centers(binsCount - 1) As Double

            For i As Integer = 0 To binsCount - 1
                ' Each center is the midpoint of its bin; with min 0, max 10 and 5 bins the
                ' centers are 1, 3, 5, 7 and 9.
                centers(i) = minVal + (i * binSize) + (binSize / 2)
            Next

            For Each val As Double In data
                Dim binIndex As Integer = Math.Floor((val - minVal) / binSize)
                ' The maximum value computes to index binsCount (10 gives 5 in the example above),
                ' so it is clamped into the last bin.
                If binIndex >= binsCount Then binIndex = binsCount - 1
                If binIndex < 0 Then binIndex = 0
                counts(binIndex) += 1
            Next

            Return (centers, counts)
        End Function

        ' --- DERIVATIVE (Velocity/Acceleration) ---
        Public Function GetDerivative(data As Double()) As Double()
            Dim deriv(data.Length - 1) As Double
            ' The first point has no predecessor, so its derivative is set to 0 and the output
            ' keeps the input length.
            deriv(0) = 0 ' Primo punto
            For i As Integer = 1 To data.Length - 1
                ' This is a backward difference divided by the sample interval, done by
                ' multiplying by the rate; 2.0 followed by 2.5 at 100 Hz gives 50 units per
                ' second.
                deriv(i) = (data(i) - data(i - 1)) * _samplingRate ' Approx differenza finita
            Next
            Return deriv
        End Function

        ' --- OUTLIER DETECTION (Sigma) ---
        Public Function FindOutliers(data As Double(), sigma As Double) As String
            Dim avg As Double = data.Average()
            ' Math.NET computes the sample standard deviation here, using n-1 as the divisor.
            Dim std As Double = MathNet.Numerics.Statistics.Statistics.StandardDeviation(data)
            Dim thresh As Double = sigma * std
            ' Only points strictly beyond the threshold are counted; with mean 10, std 2 and sigma
            ' 3, values below 4 or above 16 count.
            Dim count As Integer = data.Count(Function(x) Math.Abs(x - avg) > thresh)
            Return $"Found {count} points outside {sigma} sigma (Mean: {avg:F2}, StdDev: {std:F2})"
        End Function

        ' --- FFT DOMINANT (Solo la frequenza max) ---
        Public Function GetFFT_Dominant(data As Double()) As String
            Dim mean As Double = data.Average()
            Dim len As Integer = data.Length
            Dim nextPow2 As Integer = 2 ^ Math.Floor(Math.Log(len, 2))
            ' The minimum length here is 32, lower than the 64 that GetFFTData needs.
            If nextPow2 < 32 Then Return "Insufficient data for FFT"

            Dim complexSignal(nextPow2 - 1) As System.Numerics.Complex
            For i As Integer = 0 To nextPow2 - 1
                complexSignal(i) = New System.Numerics.Complex(data(i) - mean, 0) ' Rimuove DC offset
            Next

            MathNet.Numerics.IntegralTransforms.Fourier.Forward(complexSignal, MathNet.Numerics.IntegralTransforms.FourierOptions.NoScaling)

            ' The peak starts at 0, so if all bins are zero maxIdx stays 0 and the noise check
            ' below returns the no-vibration message.
            Dim maxMag As Double = 0
            Dim maxIdx As Integer = 0

            ' Salta DC (indice 0) e cerca picco
            For i As Integer = 1 To nextPow2 / 2 - 1
                Dim mag As Double = complexSignal(i).Magnitude
                If mag > maxMag Then
                    maxMag = mag
                    maxIdx = i
                End If
            Next

            ' Same bin-to-Hz conversion as GetFFTData: index times rate divided by the number of
            ' points used.
            Dim dominantFreq As Double = maxIdx * _samplingRate / nextPow2

            ' Soglia minima per rumore (opzionale, dipende dalla scala dati)
            If maxMag < 0.1 Then Return "No significant vibration detected"

            Return $"{dominantFreq:F1} Hz (Mag: {maxMag:F2})"
        End Function

        ' --- HELPER VALORE CANALE ---
        Public Function GetValoreCanaleHelper(sample As Form_graphs.LoggerSample, index As Integer) As Double
            ' GPS 0-3
            If index >= 0 And index <= 3 Then Return sample.GPS(index)
            ' IMU 4-9
            If index >= 4 And index <= 9 Then Return sample.IMU(index - 4)
            ' Digital 10-13
            If index >= 10 And index <= 13 Then Return sample.DIGITAL(index - 10)
            ' Analog 14-21
            If index >= 14 And index <= 21 Then Return sample.ANALOG(index - 14)
            ' CAN 22-37
            If index >= 22 And index <= 37 Then Return sample.CAN(index - 22)

            ' Indexes outside 0 to 37 yield 0 instead of an error; index 15, for example, reads
            ' ANALOG(1).
            Return 0
        End Function
    End Class
#Region "SETTINGS E INIT"

    Public Sub RicaricaImpostazioni()
        Try
            ' 1. Reset Cache Canali
            _cachedChannelSettings = Nothing
            EnsureChannelSettingsLoaded()

            ' 2. Aggiorna riferimenti API

            If Not String.IsNullOrEmpty(My.Settings.ContestoSupportoAI) Then
                Dim expert As String = My.Settings.ContestoSupportoAI
            End If

        Catch ex As Exception
            ' Any failure while reloading is shown to the user and is not rethrown to the caller.
            MessageBox.Show("Error while reloading settings: " & ex.Message)
        End Try


    End Sub
#End Region

#Region "AZIONI MENU E BOTTONI"

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        GeneraReportPDF()
    End Sub

    Private Sub AILinkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AILinkToolStripMenuItem.Click
        ConfiguraURL_API()
    End Sub

    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click
        ' The menu item triggers the button, so both run the same PDF export handler.
        Button1.PerformClick()
    End Sub

#End Region

#Region "LAYOUT RESPONSIVE"
    Private Sub Form_AI_Analist_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The panel layout is recalculated on every size change, including each step of a resize
        ' drag.
        GestisciLayoutPannelli()
    End Sub


#End Region


#Region "API CHIAMATE GEMINI/CHATGPT"


    ' Classe Helper per Audit delle Dipendenze
    Partial Public Class AuditData

    End Class

#End Region


End Class
