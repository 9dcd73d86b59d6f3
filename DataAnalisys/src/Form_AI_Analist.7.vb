Imports DataAnalisys.AI
Imports ScottPlot
Imports ScottPlot.WinForms
Imports AxTeeChart
Imports TeeChart
Imports Steema.TeeChart
Imports System.Drawing
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Text
Imports System.Net.Http

Partial Public Class Form_AI_Analist
    Inherits Form

#Region "API Key"

    ''' <summary>
    ''' Posts the chat history and returns the raw response body as text, unparsed; 429 responses
    ''' and every other failure share one retry counter capped at maxRetries.
    ''' </summary>
    Private Async Function ChiamaGeminiAPI(history As JArray) As Task(Of String)
        Dim maxRetries As Integer = 5
        Dim currentRetry As Integer = 0
        Dim delayMilliseconds As Integer = 1000 ' Delay base di 1 secondo

        Dim jsonPayloadObj As New JObject()
        jsonPayloadObj("contents") = history
        Dim generationConfig As New JObject()
        generationConfig("temperature") = 0.2 ' o un valore che preferisci
        jsonPayloadObj("generationConfig") = generationConfig
        ' Serialized once, so every attempt sends the identical body.
        Dim jsonPayload = jsonPayloadObj.ToString()

        While True
            Dim delay As Integer = 0
            Try
                Dim content = New StringContent(jsonPayload, Encoding.UTF8, "application/json")
                ' The key from settings is appended directly to API_URL to form the request
                ' address.
                Dim response = Await Me.HttpClient.PostAsync(API_URL & My.Settings.ChiaveAPI, content)

                If response.IsSuccessStatusCode Then
                    Dim responseBody = Await response.Content.ReadAsStringAsync()
                    Return responseBody
                Else
                    ' A 429 waits 1000 ms after the first attempt, 2000 ms after the second, up to
                    ' 5000 ms after the fifth; a sixth one raises.
                    If response.StatusCode = CType(429, System.Net.HttpStatusCode) Then
                        currentRetry += 1
                        If currentRetry > maxRetries Then
                            Throw New Exception($"API error: Request limit exceeded (429) after several attempts.")
                        End If
                        delay = delayMilliseconds * currentRetry ' Backoff lineare
                    Else
                        ' This throw is caught by the Catch below, so non-429 HTTP errors are also
                        ' retried after the fixed 2-second delay.
                        Throw New Exception($"API Error: {response.StatusCode}")
                    End If
                End If
            Catch ex As Exception
                ' Exceptions thrown inside the Try, including the 429 limit one, land here and
                ' raise the counter again before being rethrown.
                currentRetry += 1
                If currentRetry > maxRetries Then
                    Throw ex ' Rilancia l'eccezione originale
                Else
                    delay = 2000 ' Ritardo fisso per altri errori di rete
                End If
            End Try

            ' Every path that continues the loop has set a positive delay.
            If delay > 0 Then
                Await Task.Delay(delay)
            End If
        End While
    End Function


#End Region

    ''' <summary>
    ''' Implementations send a system prompt with the history and return the reply text; forceJson
    ''' defaults to False.
    ''' </summary>
    Public Interface IAIService
        Function InviaRichiestaAsync(systemPrompt As String, history As List(Of ChatMessage), Optional forceJson As Boolean = False) As Task(Of String)
    End Interface

End Class
