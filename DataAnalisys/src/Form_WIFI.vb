Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets

''' <summary>
''' Form that reads newline-terminated lines from the logger over TCP and parses each one into the
''' channel grid and the alarm labels. It keeps the latest value per cloud key and sends all of them
''' in one HTTP request. All of this state is touched only on the UI thread: the read loop, the form
''' timer and the invoked parser all run there.
''' </summary>
Public Class Form_WIFI

    ''' <summary>
    ''' Shared, so every instance of the form reuses one HttpClient for every push instead of
    ''' creating one per request.
    ''' </summary>
    Private Shared ReadOnly clientHTTP As New HttpClient()
    Private clientTCP As TcpClient ' Gestisce la connessione TCP
    Private reader As StreamReader
    ''' <summary>
    ''' True from a successful connect until Disconnetti; the read loop checks it on each pass and
    ''' the timer pushes only while it is true.
    ''' </summary>
    Private inAscolto As Boolean = False
    ''' <summary>
    ''' Started in Load and left running; ticks while disconnected or with the cloud unchecked do
    ''' nothing.
    ''' </summary>
    Private WithEvents TimerCloud As New Timer
    Private UltimaStringaRicevuta As String = ""
    ''' <summary>
    ''' Alarm state of the previous parsed line, used for rising-edge detection; it is updated only
    ''' while the cloud box is checked.
    ''' </summary>
    Private AllarmePrecedente As Boolean = False
    ''' <summary>
    ''' Keys 1–38 hold channel values and keys 51–54 hold alarm states as "1"/"0". Entries are
    ''' overwritten but never removed, so each push sends the last known value of every key seen
    ''' since the form opened.
    ''' </summary>
    Private ValoriDaInviareCloud As New Dictionary(Of Integer, String)

    Private Sub Form_WIFI_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Controllo se è salvato l'ultimo indirizzo ip utilizzato
        If Not String.IsNullOrEmpty(My.Settings.wifiIPaddress) Then
            ' Se c'è carica il valore salvato nelle impostazioni
            txtIP.Text = My.Settings.wifiIPaddress
        End If

        ' Carica la porta : if (Conditions = True, then ... , else ...)
        Dim portBackup As Integer = My.Settings.wifiTCPport
        ' numPorta accepts 0–65535, so a stored value outside that range falls back to 9000.
        If portBackup >= numPorta.Minimum AndAlso portBackup <= numPorta.Maximum Then
            numPorta.Value = portBackup
        Else
            numPorta.Value = 9000 ' Default value in case of error
        End If

        ' Carica l'ultimo periodo utilizzato (default 60 sec)
        Dim periodBackup As Integer = My.Settings.cloudPeriod
        If periodBackup >= 0 AndAlso periodBackup <= 3 Then
            ' Setting SelectedIndex raises SelectedIndexChanged, whose handler already applies the
            ' matching timer interval.
            CmbPeriod.SelectedIndex = periodBackup
        Else
            CmbPeriod.SelectedIndex = 1 ' Default value - Change [0] for 10 sec, [1] for 60 sec, [2] for 10 min, [3] for 60 min
        End If

        ' --- IMPOSTAZIONE TIMER CLOUD ---
        ' Imposta subito l'intervallo corretto
        AggiornaIntervalloCloud()
        ' Avvia il timer (invia solo quando connesso al logger)
        TimerCloud.Start()

        ' Carica il token salvato
        If Not String.IsNullOrEmpty(My.Settings.cloudToken) Then txtTokenBlynk.Text = My.Settings.cloudToken

        ' Prepara grid
        InizializzaGriglia()
    End Sub

    Private Function OttieniBaseIPLocale() As String
        Dim host As String = Dns.GetHostName()
        Dim indirizziIP As IPAddress() = Dns.GetHostEntry(host).AddressList

        ' Cerca la prima scheda di rete IPv4 valida (che non sia localhost)
        For Each ip As IPAddress In indirizziIP
            If ip.AddressFamily = AddressFamily.InterNetwork AndAlso Not IPAddress.IsLoopback(ip) Then
                ' Estrae la base, es: "192.168.1."
                Dim parti() As String = ip.ToString.Split("."c)
                Return parti(0) & "." & parti(1) & "." & parti(2) & "."
            End If
        Next

        ' btnCercaLogger_Click treats this empty result as "no local network".
        Return "" ' Nessuna rete trovata
    End Function

    ''' <summary>
    ''' Builds the three columns and exactly 38 fixed rows, where row k holds channel CH(k+1);
    ''' ElaboraStringa indexes rows on that basis. It runs once, from Load.
    ''' </summary>
    Private Sub InizializzaGriglia()
        datagridRealTime.Columns.Add("ID", "ID")
        datagridRealTime.Columns.Add("NAME", "Name")
        datagridRealTime.Columns.Add("VALUE", "Value")
        ' Removes the editable blank row so the row count stays at exactly 38.
        datagridRealTime.AllowUserToAddRows = False
        datagridRealTime.RowHeadersVisible = False 'nasconde la colonna vuota a sinistra di default
        datagridRealTime.Columns("ID").Width = 150
        datagridRealTime.Columns("NAME").Width = 250
        datagridRealTime.Columns("VALUE").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Lista canali
        Dim listaID As New List(Of String)
        ' 4 + 6 + 4 + 8 + 16 = 38 names in this order, so CH5 lands on index 4, "IMU 1", and CH23
        ' lands on "CAN 1".
        For i As Integer = 1 To 4
            listaID.Add("GPS " & i)
        Next
        For i As Integer = 1 To 6
            listaID.Add("IMU " & i)
        Next
        For i As Integer = 1 To 4
            listaID.Add("DIGITAL " & i)
        Next
        For i As Integer = 1 To 8
            listaID.Add("ANALOG " & i)
        Next
        For i As Integer = 1 To 16
            listaID.Add("CAN " & i)
        Next
        ' Needs listaID to hold at least 38 entries; a shorter list throws here.
        For k As Integer = 0 To 37
            datagridRealTime.Rows.Add(k + 1, listaID(k), "0.0000000")
        Next
    End Sub

    ''' <summary>
    ''' Parses one line such as "CH1=10,5;ALARM2=ON". That line sets grid row 0 to "10.5", stores
    ''' key 1 = "10.5" and key 52 = "1", and turns lblAlarm2 red; keys such as MILLIS or TIME match
    ''' neither branch and are ignored.
    ''' </summary>
    Private Sub ElaboraStringa(dati As String)
        ' 1. LOG A VIDEO PER CONTROLLO (Es: "CH1=10.5; CH2=5.0...")
        txtRawData.AppendText(dati & vbCrLf)

        ' 2. PARSING DELLE VARIABILI
        ' La struttura è: CH1=Val;CH2=Val...; ALARM1=ON... e alla fine MILLIS=... TIME=...
        ' Dividiamo usando il punto e virgola come separatore
        Dim coppie() As String = dati.Split(";"c)

        For Each coppia As String In coppie
            ' A trailing ";" leaves an empty last element, which is skipped here.
            If String.IsNullOrWhiteSpace(coppia) Then Continue For

            ' Dividiamo la coppia usando l'uguale come separatore: es "CH1" e "10.5"
            Dim parti() As String = coppia.Split("="c)
            ' Pieces with no "=" or more than one "=" are dropped silently.
            If parti.Length = 2 Then
                Dim chiave As String = parti(0).Trim()
                Dim valore As String = parti(1).Trim()
                ' A decimal comma becomes a dot; values stay strings and are never parsed as
                ' numbers.
                valore = valore.Replace(",", ".")

                ' --- GESTIONE CANALI (CH1 ... CH38) ---
                ' Mapping DataGrid - ID passati dal logger
                If chiave.StartsWith("CH") Then
                    Dim numCh As Integer
                    ' Estraiamo il numero dopo "CH" (es. "CH10" -> 10)
                    If Integer.TryParse(chiave.Substring(2), numCh) Then
                        ' Non-numeric suffixes and channels outside 1–38 are dropped, which keeps
                        ' numCh - 1 inside the 38 grid rows; CH10 goes to row 9.
                        If numCh >= 1 AndAlso numCh <= 38 Then
                            ' Aggiorna la griglia UI (la riga 0 corrisponde a CH1)
                            datagridRealTime.Rows(numCh - 1).Cells("VALUE").Value = valore
                            ' Accumula il valore per l'invio cloud (ID da 1 a 38)
                            ValoriDaInviareCloud(numCh) = valore
                        End If
                    End If

                    ' --- GESTIONE ALLARMI (ALARM1 ... ALARM4) ---
                Else
                    Dim numAlm As Integer
                    ' Any numeric suffix is stored at 50 + n, so ALARM7 would go to key 57, but
                    ' only alarms 1–4 have a label.
                    If chiave.StartsWith("ALARM") AndAlso Integer.TryParse(chiave.Substring(5), numAlm) Then
                        ' Accumula allarme per cloud (da 51 a 54)
                        ' Convertiamo "ON" / "OFF" in "1" / "0" per Blynk
                        Dim valBlynk As String = If(valore = "ON", "1", "0")
                        ' Only the exact text "ON" becomes "1"; any other value, lowercase
                        ' included, becomes "0".
                        ValoriDaInviareCloud(50 + numAlm) = valBlynk

                        ' Aggiorna i Label colorati sulla UI
                        Dim targetLabel As Label = Nothing
                        Select Case numAlm
                            Case 1
                                targetLabel = lblAlarm1
                            Case 2
                                targetLabel = lblAlarm2
                            Case 3
                                targetLabel = lblAlarm3
                            Case 4
                                targetLabel = lblAlarm4
                        End Select

                        ' Alarm numbers outside 1–4 leave targetLabel as Nothing, so no label
                        ' changes.
                        If targetLabel IsNot Nothing Then
                            If valore = "ON" Then
                                targetLabel.Text = "ON"
                                targetLabel.BackColor = Color.Red
                                targetLabel.ForeColor = Color.White
                            Else
                                targetLabel.Text = "OFF"
                                targetLabel.BackColor = Color.Green
                                targetLabel.ForeColor = Color.White
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' 3. INVIO IMMEDIATO SE ALLARME
        If checkCloud.Checked Then
            ' Verifichiamo lo stato attuale degli allarmi
            Dim AllarmeAttuale As Boolean = (dati.Contains("ALARM1=ON") OrElse dati.Contains("ALARM2=ON") OrElse dati.Contains("ALARM3=ON") OrElse dati.Contains("ALARM4=ON"))

            ' SCATTO ALLARME:  se prima non c'era e ora c'è -> Invia subito
            If AllarmeAttuale AndAlso Not AllarmePrecedente Then
                ' Pushes only on a rising edge, when this line has an alarm on and the previous
                ' one had none, so an ongoing alarm does not push on every line; later pushes come
                ' from the timer. Detection searches the raw line for the literal "ALARMn=ON" text
                ' rather than using the parsed values.
                InviaDatiABlynk()
            End If

            ' Aggiorniamo lo stato per il prossimo pacchetto
            AllarmePrecedente = AllarmeAttuale
        End If

    End Sub

    ''' <summary>
    ''' Maps the combo index to milliseconds, for example index 2 gives 10 × 60 × 1000 = 600000. No
    ''' selection (-1) and any other index fall back to 10 s.
    ''' </summary>
    Private Sub AggiornaIntervalloCloud()
        Select Case CmbPeriod.SelectedIndex
            Case 0
                TimerCloud.Interval = 10000 ' 10 sec
            Case 1
                TimerCloud.Interval = 60000 ' 1 min
            Case 2
                TimerCloud.Interval = 600000 ' 10 min
            Case 3
                TimerCloud.Interval = 3600000 ' 60 min
            Case Else
                TimerCloud.Interval = 10000
        End Select
    End Sub

    ''' <summary>
    ''' Also fires when Load sets SelectedIndex from the saved setting.
    ''' </summary>
    Private Sub CmbPeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbPeriod.SelectedIndexChanged
        AggiornaIntervalloCloud()

    End Sub

    ' --- VIGILE DEL CLOUD ---
    ' Sveglia ogni N secondi/minuti e spara tutto ciò che c'è dentro il dizionario
    Private Sub TimerCloud_Tick(sender As Object, e As EventArgs) Handles TimerCloud.Tick
        ' Spara i dati ogni tot minuti solo se il cloud è abilitato e il WiFi è connesso
        If checkCloud.Checked AndAlso inAscolto Then
            ' Pushes the whole dictionary; InviaDatiABlynk returns without sending if nothing has
            ' been parsed yet.
            InviaDatiABlynk()
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so callers do not wait for it and two pushes can overlap. It builds one GET
    ''' request, for example token abc with {1:"10.5", 52:"1"} gives
    ''' "...?token=abc&amp;V1=10.5&amp;V52=1", with keys in dictionary enumeration order. Failures
    ''' are only written to the console.
    ''' </summary>
    Private Async Sub InviaDatiABlynk()
        Dim token As String = txtTokenBlynk.Text.Trim()

        ' Sends no request without a token or before the first value has been parsed.
        If Not String.IsNullOrEmpty(token) AndAlso ValoriDaInviareCloud.Count > 0 Then
            ' Prepariamo una sola Stringa
            Dim url As String = $"{My.Settings.cloudServer}/external/api/batch/update?token={token}"

            ' Aggiungiamo tutti i canali accumulati alla stringa
            For Each coppia In ValoriDaInviareCloud
                url &= $"&V{coppia.Key}={coppia.Value}"
            Next

            ' Il token non viene scritto nei log
            Dim urlLog As String = url.Replace(token, "***")

            Try
                ' FARE SOLO PER DEBUG IN CONNEXIONE BLYNK
                Console.WriteLine("Invio MULTIPLO a Blynk: " & urlLog)
                ' The masked URL goes into the same box that collects every received line.
                txtRawData.AppendText(urlLog & vbCrLf) 'Comandare solo Log su Grglia (NO MESSAGEBOX)

                ' UNICA MANDATA ASINCRONA CHE ATTENDE RISPOSTA
                Dim response = Await clientHTTP.GetAsync(url)

                ' Controllo non bloccante
                If Not response.IsSuccessStatusCode Then
                    ' A non-success status is only logged; the values stay in the dictionary and
                    ' the next push sends them again.
                    Console.WriteLine($"Errore Cloud: {response.StatusCode} - {response.ReasonPhrase}")
                End If
            Catch ex As Exception
                Console.WriteLine("Impossibile connettersi al Cloud: " + ex.Message)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Connects to the address and port in the form and sets inAscolto before starting the read
    ''' loop, which needs it true to enter. The button is disabled so a second connect cannot
    ''' replace clientTCP and reader while the loop uses them. If the connect fails, only a message
    ''' is shown.
    ''' </summary>
    Private Async Sub btnConnetti_Click(sender As Object, e As EventArgs) Handles btnConnetti.Click
        Try
            ' Creazione connessione TCP - e effettiva connessione al device WiFi
            clientTCP = New TcpClient()
            Await clientTCP.ConnectAsync(txtIP.Text, Convert.ToInt32(numPorta.Value))

            Dim stream As NetworkStream = clientTCP.GetStream()
            reader = New StreamReader(stream)
            inAscolto = True

            lblStatus.Text = "Connected"
            lblStatus.ForeColor = Color.Green
            btnConnetti.Enabled = False
            ' Not awaited: the handler returns while the loop goes on through its own awaits.
            AscoltaDati()

        Catch ex As Exception
            MessageBox.Show("Impossible connect to the WIFI module: " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads lines until inAscolto turns false or the socket closes. The awaits resume on the UI
    ''' thread, so the Invoke calls run ElaboraStringa and Disconnetti there in receive order.
    ''' </summary>
    Private Async Sub AscoltaDati()
        Try
            While inAscolto AndAlso clientTCP.Connected
                ' Il logger invia "\n" alla fine della stringa, quindi ReadLine attenderà fino ad arrivare all'"a capo"
                Dim dati As String = Await reader.ReadLineAsync()
                If dati IsNot Nothing Then
                    ' Esegue il codice sul thread della form per evitare conflitti
                    ' Prima aggiorna la form con tutti i dati ricevuti, poi carica i dati se allarmi scattati
                    Me.Invoke(Sub() ElaboraStringa(dati))
                Else
                    ' ReadLineAsync returns Nothing at end of stream, meaning the logger closed
                    ' the connection; Disconnetti clears inAscolto, so the loop ends.
                    Disconnetti() 'Se dati non letti, disconnette
                End If
            End While
        Catch ex As Exception
            ' Also reached when Disconnetti closes the reader during a pending read, so
            ' Disconnetti can run twice; it only clears the flag, closes the objects and resets
            ' the UI, so the second call ends in the same state.
            If Not Me.IsDisposed AndAlso Me.IsHandleCreated Then Me.Invoke(Sub() Disconnetti())
        End Try
    End Sub

    Private Sub btnDisconnetti_Click(sender As Object, e As EventArgs) Handles btnDisconnetti.Click
        Disconnetti()
    End Sub

    ''' <summary>
    ''' Clears the flag first so the read loop stops at its next check; closing the reader and
    ''' socket makes a pending read fail into the Catch in AscoltaDati. The closed objects stay in
    ''' the fields until the next connect replaces them.
    ''' </summary>
    Private Sub Disconnetti()
        inAscolto = False
        If reader IsNot Nothing Then reader.Close()
        If clientTCP IsNot Nothing Then clientTCP.Close()

        lblStatus.Text = "Disconnected"
        lblStatus.ForeColor = Color.Red
        btnConnetti.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves address, port, period index and token to user settings before closing any open
    ''' session.
    ''' </summary>
    Private Sub Form_WIFI_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        ' Salviamo l'ultimo IP
        My.Settings.wifiIPaddress = txtIP.Text
        ' Salviamo l'ultima porta utilizzata
        My.Settings.wifiTCPport = Convert.ToInt32(numPorta.Value)
        ' Salva Periodo cloud
        My.Settings.cloudPeriod = CmbPeriod.SelectedIndex
        ' Salviamo l'ultimo Token
        My.Settings.cloudToken = txtTokenBlynk.Text.Trim()
        ' Scriviamo fisicamente le impostazioni sul disco
        My.Settings.Save()

        ' Disconnects only if a session may still be open.
        If inAscolto OrElse (clientTCP IsNot Nothing AndAlso clientTCP.Connected) Then
            Disconnetti()
        End If

    End Sub

    ' ==========================================
    '          IP ADDRESS SCANNER
    ' ==========================================
    Private Async Sub btnCercaLogger_Click(sender As Object, e As EventArgs) Handles btnCercaLogger.Click

        ' 1. CONTROLLO DI SICUREZZA: LOCAL NETWORT CHECK
        Dim baseIP As String = OttieniBaseIPLocale() 'restituisce i primi 3 ottetti dell'IP del PC
        ' Empty means no non-loopback IPv4 address was found, so there is no subnet to scan.
        If baseIP = "" Then
            MessageBox.Show("Unable to determine the local network. Are you connected to WiFi?", "Network error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' 2. PREPARAZIONE UI
        lblStatus.Text = "Searching logger..."
        lblStatus.ForeColor = Color.Orange
        ' Both buttons stay disabled for the whole scan, so neither a connect nor a second scan
        ' can start; both are re-enabled at the end whatever the result.
        btnCercaLogger.Enabled = False
        btnConnetti.Enabled = False

        ' The port is read once, so editing numPorta during the scan has no effect on it.
        Dim portaDaTestare As Integer = Convert.ToInt32(numPorta.Value)

        ' 3. SCANSIONE DI TUTTA LA SOTTORETE
        Dim ipTrovato As String = Await ScansionaReteAsync(baseIP, portaDaTestare)

        ' 4. ESITO
        If ipTrovato <> "" Then
            txtIP.Text = ipTrovato
            lblStatus.Text = "Logger found!"
            lblStatus.ForeColor = Color.Green
            MessageBox.Show("Logger found at address: " & ipTrovato, "Research completed", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            lblStatus.Text = "Logger not found"
            lblStatus.ForeColor = Color.Red
            MessageBox.Show("No logger found on the port " & portaDaTestare & "." & vbCrLf & "Ensure that the logger is switched on and connected to the same WiFi network as your PC.", "Search failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        ' 5. RIPRISTINO UI
        btnCercaLogger.Enabled = True
        btnConnetti.Enabled = True
    End Sub

    ' Prova i 254 test in parallelo
    Private Async Function ScansionaReteAsync(baseIP As String, porta As Integer) As Task(Of String)
        ' Starts probes to hosts .1 through .254 at once (0 and 255 are skipped) and waits for all
        ' of them. Each probe is capped at about 500 ms, so the whole scan takes about that long.
        Dim listaTask As New List(Of Task(Of String))()

        ' Creiamo 254 task che partono insieme (Fire all together)
        For i As Integer = 1 To 254
            Dim ipDaTestare As String = baseIP & i.ToString()
            listaTask.Add(TestaConnessioneAsync(ipDaTestare, porta))
        Next

        ' Attendiamo che tutti i task abbiano terminato
        Dim risultati() As String = Await Task.WhenAll(listaTask)

        ' Cerchiamo tra i risultati se uno ha restituito un IP valido
        For Each ip As String In risultati
            ' Results are in creation order, so the lowest host number wins. For example, with
            ' listeners at .5 and .20, ".5" is returned even if ".20" answered first.
            If ip <> "" Then Return ip 'STOP appena trovato la prima risposta (Fast and Hard)
        Next

        Return "" ' Se arriviamo qui, nessun dispositivo ha risposto
    End Function

    ' PING FAST TO IP TARGET (Fire && Forget)
    Private Async Function TestaConnessioneAsync(ip As String, porta As Integer) As Task(Of String)
        ' Races the connect against a 500 ms delay and returns ip only if the connect finished
        ' first and the socket is connected. Refusal, unreachable hosts and timeouts all give "".
        ' When the delay wins, leaving the Using block disposes the client that is still
        ' connecting.
        Try
            Using tempClient As New TcpClient()
                ' Diamo a ogni dispositivo un massimo di 500 millisecondi
                ' Creiamo una "linea traguardo" (timeout di 500ms)
                Dim timeoutTask As Task = Task.Delay(500)

                ' Un task che tenta la vera connessione al dispositivo
                Dim connectTask As Task = tempClient.ConnectAsync(ip, porta)

                ' QUALE FINISCE PRIMA???
                ' Lasciamo competere i due task, vince il primo a tagliare il traguardo
                Dim taskVincente As Task = Await Task.WhenAny(connectTask, timeoutTask)

                ' CONCLUSIONE: DISPOOSITIVO TROVATO O MENO ???
                ' Se a vincere è stata la connessione, e ci siamo collegati davvero:
                If taskVincente Is connectTask AndAlso tempClient.Connected Then
                    ' Closes at once because the probe only checks that the port accepts
                    ' connections; no data is exchanged.
                    tempClient.Close() ' Chiudiamo subito. Ci serviva solo sapere se c'era!
                    Return ip
                End If
            End Using
        Catch
            ' Se la rete rifiuta la connessione o va in timeout, questo IP non è il logger.
        End Try
        ' Empty string is the "not here" result that ScansionaReteAsync filters out.
        Return ""
    End Function
End Class
