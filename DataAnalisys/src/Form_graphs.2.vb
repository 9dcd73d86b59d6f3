Imports System.IO
Imports System.Xml.Serialization

Partial Public Class Form_graphs
    Inherits System.Windows.Forms.Form

    ' Variables used

    Private WithEvents FormsPlot2 As ScottPlot.WinForms.FormsPlot



    ''' <summary>
    ''' Startup order matters: the channel lists are loaded before the grid is configured, and the
    ''' toolstrip height is fixed before the layout is used.
    ''' </summary>
    Private Sub Form_graphs_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Set StatusLabel to Ready
        lblStato.Text = "GRAPHS Ready..."

        ' 1. Correggi il taglio della toolstrip
        CorreggiTaglioToolStrip()

        ' Imposta il valore iniziale della progress bar
        pbProgresso.Value = 0

        ' Controlla se esiste un file XML di canali. Se non lo trova, apre una finestra.
        Dim percorsoFile As String = System.IO.Path.Combine(Application.StartupPath, "channels_setting.xml")

        If System.IO.File.Exists(percorsoFile) Then
            ' Clearing first means that a file that fails to parse leaves the lists empty rather
            ' than holding stale channels, since the loader only shows a message on error.
            If Not listaCanali Is Nothing Then
                listaCanali.Clear()
                listaAllarmi.Clear()
                listaCanaliVirtuali.Clear()
            End If

            ' The loader re-checks that the file exists and replaces each list only when the XML
            ' supplies it.
            CaricaConfigurazioneCanaliAutomatica(percorsoFile)

        Else
            ' Modal, so loading waits here until channel setup closes.
            Dim FinestraCanali As New Form_channels()
            FinestraCanali.ShowDialog(Me)
        End If

        ' 2. Configura e adatta la griglia
        ConfiguraDataGridView()
        AdattaLayoutGriglia()

        ' 3. valuto la scelta dello zoom verticale Auto/Manual
        If Not String.IsNullOrEmpty(My.Settings.ModalitaZoomVerticale) Then
            ' When the stored text matches no combo item, SelectedItem does not change, but the
            ' field still takes the stored text.
            ToolStripComboBox1.SelectedItem = My.Settings.ModalitaZoomVerticale
            ModalitaZoomVerticale = My.Settings.ModalitaZoomVerticale
        Else
            ToolStripComboBox1.SelectedIndex = 0 ' Default a "Auto"
            ModalitaZoomVerticale = "Auto"
        End If

        ' 4. Configura il grafico
        configuraGraficoScottPlot()


        ' 6. Aggiorna lo stato "No Dataset A/B" in base ai dati passati
        AggiornaStatoLabelDataset()

        ' 7. Esegui subito l'import
        ToolStripButton9.PerformClick()

        ' Clicks on the dataset name boxes (info popups) come from the hosted text boxes: Mono's
        ' ToolStripTextBox does not pass them on as its own Click.
        AddHandler ToolStripTextBox1.TextBox.Click, AddressOf ToolStripTextBox1_Click
        AddHandler ToolStripTextBox2.TextBox.Click, AddressOf ToolStripTextBox2_Click

    End Sub

    ''' <summary>
    ''' AutoSize is switched off first. While it is on, WinForms computes the height itself and the
    ''' values set below would not stick.
    ''' </summary>
    Private Sub CorreggiTaglioToolStrip()
        ' Svincola la toolstrip dalle regole automatiche
        ToolStrip1.AutoSize = False

        ' Calcola un'altezza sicura: Riga principale + 14 pixel di margine di sicurezza
        Dim altezzaSicura As Integer = ToolStrip1.ImageScalingSize.Height + 14
        ' Example: with a 16-pixel image scaling height the strip becomes 30 pixels high, and
        ' MinimumSize keeps it from shrinking below that.
        ToolStrip1.Height = altezzaSicura
        ToolStrip1.MinimumSize = New Size(0, altezzaSicura)
        ToolStrip1.CanOverflow = True
        ToolStrip1.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow

        ' Letting every item overflow and scale its image to fit means buttons that do not fit
        ' move into the overflow menu instead of being cut off.
        For Each item As ToolStripItem In ToolStrip1.Items
            item.Overflow = ToolStripItemOverflow.AsNeeded
            ' Forza l'adattamento ai controlli contenitori standard
            If TypeOf item Is ToolStripButton Then
                DirectCast(item, ToolStripButton).ImageScaling = ToolStripItemImageScaling.SizeToFit
            End If
        Next
    End Sub

    ''' <summary>
    ''' Example: an 800-pixel status strip with a 200-pixel label leaves 800 - 200 - 35 = 565 pixels
    ''' for the bar; any result of 50 or less is raised to 50.
    ''' </summary>
    Private Sub AdattaDimensioneProgressBar()
        ' Controllo di sicurezza per evitare errori se i controlli sono nulli
        If StatusStrip1 IsNot Nothing AndAlso pbProgresso IsNot Nothing AndAlso lblStato IsNot Nothing Then
            pbProgresso.AutoSize = False
            ' Calcola lo spazio disponibile per la progress bar
            ' (larghezza totale dello StatusStrip - larghezza label stato - spazio per il bottone di resize)
            Dim larghezzaDisponibile As Integer = StatusStrip1.ClientSize.Width - lblStato.Width - 35
            If larghezzaDisponibile > 50 Then
                pbProgresso.Width = larghezzaDisponibile
            Else
                pbProgresso.Width = 50 ' Larghezza minima di sicurezza
            End If
        End If
    End Sub


    ''' <summary>
    ''' Builds 4 + 6 + 4 + 8 + 16 = 38 channels, named by prefix plus a 1-based counter (GPS1..GPS4,
    ''' IMU1..IMU6 and so on), all visible on a 0 to 100 scale. listaCanali must already exist,
    ''' since Add is called on it directly.
    ''' </summary>
    Private Sub GeneraCanaliDefault()
        ' Prepariamo l'elenco delle configurazioni per i tipi di canale
        ' Struttura: (Prefisso, Conteggio, Colore ARGB)
        Dim configurazioni = {
        New With {.Prefisso = "GPS", .Conteggio = 4, .Colore = "255, 173, 216, 230"},
        New With {.Prefisso = "IMU", .Conteggio = 6, .Colore = "255, 144, 238, 144"},
        New With {.Prefisso = "DIGITAL", .Conteggio = 4, .Colore = "255, 240, 128, 128"},
        New With {.Prefisso = "ANALOG", .Conteggio = 8, .Colore = "255, 250, 250, 210"},
        New With {.Prefisso = "CAN", .Conteggio = 16, .Colore = "255, 135, 206, 250"}
    }

        ' The order of the configuration array sets the order of the rows in listaCanali.
        For Each config In configurazioni
            For i As Integer = 1 To config.Conteggio
                Dim nuovoCanale As New Form_channels.DataGridViewRowData With {
                .ID = config.Prefisso & i,
                .Label = config.Prefisso & i,
                .UM = config.Prefisso & i,
                .Color = config.Colore,
                .Visible = True,
                .Top = 100,
                .Bottom = 0,
                .Max = 100.0,
                .Min = 0.0,
                .AVGFilter = 0,
                .Width = 2
            }

                ' Qui usiamo la lista globale usata dall'applicazione
                listaCanali.Add(nuovoCanale)
            Next
        Next

        ' Una volta creati i canali, procediamo al salvataggio
        SalvaCanaliDefaultSuFile()

    End Sub


    Private Sub SalvaCanaliDefaultSuFile()
        ' Blocco Try/Catch per gestire errori di permessi o spazio su disco
        Try
            ' 1. Verifica se ci sono canali da salvare
            If listaCanali Is Nothing OrElse listaCanali.Count = 0 Then
                ' Returning early leaves any existing file and the stored setting untouched.
                Return
            End If

            ' 2. Definisce il percorso nella cartella dell'eseguibile 
            Dim nomeFile As String = "channels_setting.xml"
            Dim percorsoCompleto As String = Path.Combine(Application.StartupPath, nomeFile)

            ' 3. Crea il serializzatore specifico per la lista di canali
            Dim serializer As New XmlSerializer(GetType(List(Of DataGridViewRowData)))

            ' 4. Scrittura fisica su disco
            Using writer As New StreamWriter(percorsoCompleto)
                ' StreamWriter overwrites an existing file. The list is written bare, with no
                ' alarms or virtual channels.
                serializer.Serialize(writer, listaCanali)
            End Using

            ' 5. Salva il percorso nelle impostazioni persistenti
            My.Settings.file_channels_configuration = percorsoCompleto
            ' Runs only after a successful write, so the setting never points to a file that
            ' failed to save.
            My.Settings.Save()

        Catch ex As Exception
            MessageBox.Show("Error saving Channels Configuration File: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Sets 20-point tick labels on both axes, labels the X axis in seconds, leaves the Y axis
    ''' label empty, and redraws.
    ''' </summary>
    Sub configuraGraficoScottPlot()

        ' 1. Configura lo stile del grafico
        FormsPlot1.Plot.Axes.Left.TickLabelStyle.FontSize = 20
        FormsPlot1.Plot.Axes.Bottom.TickLabelStyle.FontSize = 20
        FormsPlot1.Plot.XLabel("Time (s)")
        FormsPlot1.Plot.YLabel("")

        ' 4. Render
        FormsPlot1.Refresh()

    End Sub

    ''' <summary>
    ''' With forzaApertura set, the window is always shown, brought to the front and reloaded.
    ''' Without it, each call toggles visibility and reloads rows only when showing.
    ''' </summary>
    Sub ApriFormValori(Optional forzaApertura As Boolean = False)
        ' A window closed by the user is disposed, so it is recreated here instead of being shown
        ' again.
        If (FinestraValoriMobile Is Nothing OrElse FinestraValoriMobile.IsDisposed) Then
            FinestraValoriMobile = New Form_Valori(Me)
            FinestraValoriMobile.Show(Me)
        Else
            If forzaApertura Then
                FinestraValoriMobile.Visible = True
                FinestraValoriMobile.BringToFront()
                ' Ricarica i dati sulla form Valori già aperta
                FinestraValoriMobile.InizializzaRighe()
            Else
                ' Comportamento toggle 
                If FinestraValoriMobile.Visible Then
                    ' Hiding keeps the instance, so the next toggle shows the same window again.
                    FinestraValoriMobile.Hide()
                Else
                    FinestraValoriMobile.Show(Me)
                    ' Ricarica i dati sulla form Valori già aperta
                    FinestraValoriMobile.InizializzaRighe()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Tries two XML shapes in turn: the full configuration object first, then a bare channel list,
    ''' which is wrapped into a new configuration with only Channels set. Any failure ends in one
    ''' error message box, and the lists already in memory stay unchanged.
    ''' </summary>
    Public Sub CaricaConfigurazioneCanaliAutomatica(percorsoFile As String)
        ' Controlla se il percorso è nullo o vuoto
        If Not String.IsNullOrEmpty(percorsoFile) AndAlso File.Exists(percorsoFile) Then
            Try
                Dim configurazione As Form_channels.ChannelsConfiguration = Nothing

                ' 1. TENTATIVO: Formato Nuovo (Classe completa ChannelsConfiguration)
                Try
                    Dim serializerNuovo As New XmlSerializer(GetType(Form_channels.ChannelsConfiguration))
                    ' The Using block closes the file before the fallback reopens it, so the
                    ' second FileStream is not blocked by the first.
                    Using fs As New FileStream(percorsoFile, FileMode.Open)
                        configurazione = DirectCast(serializerNuovo.Deserialize(fs), Form_channels.ChannelsConfiguration)
                    End Using
                Catch exNuovo As Exception
                    ' 2. TENTATIVO: Formato Vecchio (Solo lista di canali o altro formato datato)
                    Try
                        ' Reached for any exception from the first attempt, including one caused
                        ' by I/O.
                        Dim serializerVecchio As New XmlSerializer(GetType(List(Of Form_channels.DataGridViewRowData)))
                        Using fs As New FileStream(percorsoFile, FileMode.Open)
                            Dim vecchiaLista As List(Of Form_channels.DataGridViewRowData) = DirectCast(serializerVecchio.Deserialize(fs), List(Of Form_channels.DataGridViewRowData))
                            configurazione = New Form_channels.ChannelsConfiguration()
                            configurazione.Channels = vecchiaLista
                        End Using
                    Catch exVecchio As Exception
                        ' Se fallisce anche la vecchia lettura, il file è strutturato in modo ignoto
                        Throw New Exception("File format not recognized. Impossibile leggere channels_setting.xml.")
                    End Try
                End Try

                ' Ripristino dei dati nelle variabili globali PER TUTTE LE FINESTRE
                If configurazione IsNot Nothing Then
                    ' A bare-list file sets only the channels, so the alarm and virtual-channel
                    ' lists keep whatever they held before.
                    If configurazione.Channels IsNot Nothing Then listaCanali = configurazione.Channels
                    If configurazione.Alarms IsNot Nothing Then listaAllarmi = configurazione.Alarms
                    If configurazione.VirtualChannels IsNot Nothing Then listaCanaliVirtuali = configurazione.VirtualChannels
                End If

            Catch ex As Exception
                ' Also reports the "format not recognized" exception thrown by the inner fallback.
                MessageBox.Show("Error reading Channel File XML: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            ' Nessun file trovato: MAI duplicare un'istanza di ShowDialog()
            MessageBox.Show("Channels_setting.xml not found.", "Missing file", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub


    Public Sub ImportaDatiDaFileDat(path_file As String, quale_dataset As String)
        Try
            ' Apri il file e leggilo come stringa
            Dim lines As String() = IO.File.ReadAllLines(path_file)

            ' Definisci la array per salvare le frequenze
            Dim channel_freq(0 To 38) As Double
            ' Activation flags per channel, filled from the bit masks in header fields 96 to 101;
            ' the filters below read indices 0, 1 and 2.
            Dim channel_setting(0 To 38) As Boolean 'Attivazione canali  su file
            Dim channel_id(0 To 38) As String 'Label canali
            Dim channel_um(0 To 38) As String ' Um canali

            ' Starting at 1 means the fractional values that codes 251 to 254 are turned into
            ' below can never become the maximum.
            Dim max_freq As Double = 1

            ' Fewer than six lines means there is no data line after the five header lines, so
            ' nothing is imported.
            If lines.Length < 6 Then Return

            ' Calcola esattamente quanti campioni verranno inseriti
            ' (Righe totali - 5 righe di intestazione) * 3 campioni per riga

            Dim numero_righe As Integer = lines.Length - 5
            ' Sized for three samples on every data line. Lines that are skipped leave trailing
            ' zero samples, which index_timestamp excludes.
            Dim total_samples As Integer = numero_righe * 3

            Dim CANvData(0 To 38, 0 To total_samples - 1) As Single
            Dim CANtimestamp(0 To total_samples - 1) As Single
            Dim ALLARMI(0 To 4, 0 To total_samples - 1) As Single
            Dim lap(0 To total_samples - 1) As Single


            ' Leggi la riga 2 del file CSV, split and Ottieni la frequenza per ogni canale
            Dim headRow As String() = lines(1).Split(New Char() {","c})

            'Carico le frequenze canali
            For index_channel As Integer = 0 To 37 Step 1
                ' Each of the 38 channels reads its rate from header field 20 + index; CInt throws
                ' on a non-numeric field.
                channel_freq(index_channel) = CInt(headRow(20 + index_channel))
                ' The special codes are remapped in turn. Example: codes 100 and 250 give max_freq
                ' = 400, so each timestamp tick is 1/400 s.
                If channel_freq(index_channel) = 250 Then
                    channel_freq(index_channel) = 400 'per il CAN
                End If
                If channel_freq(index_channel) = 251 Then
                    channel_freq(index_channel) = 1 / 10 'per allarmi 0,1sec ovvero 10 Hz
                End If
                If channel_freq(index_channel) = 252 Then
                    channel_freq(index_channel) = 1 / 100 'per allarmi 0,01sec ovvero 100 Hz
                End If
                If channel_freq(index_channel) = 253 Then
                    channel_freq(index_channel) = 1 / 200 'per allarmi 0,005sec ovvero 200 Hz
                End If
                If channel_freq(index_channel) = 254 Then
                    channel_freq(index_channel) = 1 / 1000 'per allarmi 0,001sec ovvero 1000 Hz
                End If
                ' max_freq is the fastest channel rate and serves as the time base for every
                ' timestamp and for the filters.
                If max_freq < channel_freq(index_channel) Then
                    max_freq = channel_freq(index_channel)
                End If
            Next

            'Carico le attivazioni interruttore canali definite su file
            'Prima sono CAN , leggendo i bit di DEF LOG ID=96
            For bit As Integer = 0 To 3 Step 1
                ' Option Strict is off, so the mask is converted to Long and any nonzero result
                ' becomes True. Example: a field value of 5 sets flags 0 and 2.
                channel_setting(bit) = (CInt(headRow(96)) And (2 ^ bit))
            Next

            'Poi IMU , leggendo i bit di DEF_LOG ID=97
            For bit As Integer = 0 To 5 Step 1
                channel_setting(4 + bit) = (CInt(headRow(97)) And (2 ^ bit))
            Next

            'Poi GPS , leggendo i bit di DEF_LOG) ID=98
            For bit As Integer = 0 To 3 Step 1
                channel_setting(10 + bit) = (CInt(headRow(98)) And (2 ^ bit))
            Next

            'Poi ANALOG,0.4, leggendo i bit di DEF_LOG) ID=99
            For bit As Integer = 0 To 7 Step 1
                channel_setting(14 + bit) = (CInt(headRow(99)) And (2 ^ bit))
            Next

            'Poi DIGITAL,0.4, leggendo i bit di DEF_LOG) ID=100
            For bit As Integer = 0 To 7 Step 1
                channel_setting(22 + bit) = (CInt(headRow(100)) And (2 ^ bit))
            Next

            'Poi ALARM,0.4, leggendo i bit di DEF_LOG) ID=101
            For bit As Integer = 0 To 7 Step 1
                channel_setting(30 + bit) = (CInt(headRow(101)) And (2 ^ bit))
            Next




            'Carico nella matrice
            Dim index_timestamp As Integer = 0
            ' Data starts at index 5, right after the five header lines.
            For bloque As Integer = 5 To lines.Length - 1

                ' Divide la riga in una lista di sottostringhe usando ',' come separatore
                Dim datiRiga As String() = lines(bloque).Split(New Char() {","c})

                ' Lines with fewer than 512 fields are skipped without producing any samples.
                If datiRiga.Length >= (256 * 2) Then 'Versione 0.4 o 0.4.A

                    ' Assicuratevi di controllare quante sottostringhe sono disponibili prima di accedere all'indice N
                    For data As Integer = 0 To 2
                        'timestamp
                        Dim byteArray As Byte() = {
                     CInt(datiRiga(data * 162 + 11)),
                     CInt(datiRiga(data * 162 + 10)),
                     CInt(datiRiga(data * 162 + 9)),
                     CInt(datiRiga(data * 162 + 8))
                     }
                        ' Each sample occupies a 162-field stride, and its timestamp sits in
                        ' fields 8 to 11. The bytes are fed in reverse, which suits a big-endian
                        ' word on little-endian BitConverter. Tick count times 1/max_freq gives
                        ' seconds.
                        CANtimestamp(index_timestamp) = BitConverter.ToInt32(byteArray, 0) * (1 / max_freq)

                        For index_channel As Integer = 0 To 37 Step 1
                            ' Channel c of sample d uses fields d*162 + 18 + 4c to + 21, also
                            ' reversed. Example: sample 1, channel 0 reads fields 183, 182, 181,
                            ' 180.
                            Dim byteArray_a As Byte() = {CByte(datiRiga(data * 162 + index_channel * 4 + 21)),
                                                         CByte(datiRiga(data * 162 + index_channel * 4 + 20)),
                                                         CByte(datiRiga(data * 162 + index_channel * 4 + 19)),
                                                         CByte(datiRiga(data * 162 + index_channel * 4 + 18))}
                            CANvData(index_channel, index_timestamp) = BitConverter.ToSingle(byteArray_a, 0)
                        Next

                        'Valori allarmi
                        For index_channel = 0 To 3 Step 1
                            ' Alarm flags are not in the 162-field strides; they sit in a shared
                            ' tail at field 494 + channel + 4*sample.
                            ALLARMI(index_channel, index_timestamp) = CSng(datiRiga(494 + index_channel + data * 4))
                        Next

                        'valore lap
                        lap(index_timestamp) = CSng(datiRiga(506 + data))

                        ' Counts only decoded samples, so every later loop is bounded by it rather
                        ' than by total_samples.
                        index_timestamp = index_timestamp + 1
                    Next data
                End If

            Next bloque

            ' Filtraggio dati del GPS

            'Value 1: Latitude max 180 Nord 90, Sud -90, East -180 West 180
            'Value 2: Longitude 90 Nord 90, Sud -90, East -180 West 180
            'Value 3: Altitude Int32 x/10
            'Value 4: Speed Km/H

            If channel_setting(2) Then
                lblStato.Text = "Verifying GPS speed consistency..."
                ' Example: max_freq 10 gives delta_t 0.1 s. With a 10 m/s² limit, speed can change
                ' by at most 10 * 0.1 * 3.6 = 3.6 km/h per sample.
                Dim delta_t = 1 / max_freq
                Dim max_accel = My.Settings.GPS_accelerazione_di_coerenza

                ' The loop runs forward and each corrected value becomes the reference for the
                ' next sample, so a single spike is ramped toward, not simply dropped.
                For canale_prog As Integer = 1 To index_timestamp - 1
                    'Verifica incoerenza
                    Dim value_actual As Double = CANvData(2, canale_prog) / 3.6 'm/s da Km/h
                    Dim value_prior As Double = CANvData(2, canale_prog - 1) / 3.6
                    Dim accel = (value_actual - value_prior) / delta_t

                    ' Example: 50 km/h followed by 60 km/h gives (16.67 - 13.89) / 0.1 = 27.8 m/s²
                    ' > 10, so the value becomes 50 + 3.6 = 53.6 km/h.
                    If (accel > max_accel) Then
                        CANvData(2, canale_prog) = CANvData(2, canale_prog - 1) + max_accel * delta_t * 3.6
                    End If
                    If (accel < -max_accel) Then
                        CANvData(2, canale_prog) = CANvData(2, canale_prog - 1) - max_accel * delta_t * 3.6
                    End If
                Next

            End If


            ' Correzione GPS: si elimina la media con un filtro adattivo piu selettivo
            If channel_setting(0) OrElse channel_setting(1) Then ' Check Lat (0) e Lon (1)
                ' Pre-calcolo della media
                Dim sum_lat As Double = 0
                Dim sum_lon As Double = 0
                ' Samples that are zero or outside the range checks are not counted. When none
                ' remain, the average falls back to 0.
                Dim count_lat As Integer = 0
                Dim count_lon As Integer = 0
                Dim i As Integer

                lblStato.Text = "Verifying GPS data consistency..."

                ' 1. Calcolo della media robusto (escludendo a priori gli zeri) 
                For i = 1 To index_timestamp - 2 'penultimo

                    ' --- GESTIONE CANALE 0 (LAT) ---
                    If channel_setting(0) Then
                        ' Controllo rigoroso anti-zero e anti-null-island per la media iniziale
                        If CANvData(0, i) <> 0 And CANvData(0, i) <= 90 And CANvData(0, i) > -90 Then
                            sum_lat += CANvData(0, i)
                            count_lat += 1
                        End If
                    End If

                    ' --- GESTIONE CANALE 1 (LON) ---
                    If channel_setting(1) Then
                        If CANvData(1, i) <> 0 And CANvData(1, i) <= 180 And CANvData(1, i) > -180 Then
                            sum_lon += CANvData(1, i)
                            count_lon += 1
                        End If
                    End If
                Next

                ' Calcolo delle medie finali da usare come "ancora"
                Dim avg_lat As Double = If(count_lat > 0, sum_lat / count_lat, 0)
                ' The mean runs over samples 1 to index_timestamp - 2, leaving out the first and
                ' last sample.
                Dim avg_lon As Double = If(count_lon > 0, sum_lon / count_lon, 0)

                lblStato.Text = "Fixing GPS data consistency..."

                ' Parametri di soglia adattivi
                ' 111.32 è la conversione di un grado di latitudine in km
                Dim max_dist_lat As Double = My.Settings.GPS_distanza_di_coerenza / 111.32

                ' GPS_sequenza_di_coerenza is divided by 1000
                ' this case work with fix step
                Dim max_step_lat As Double = My.Settings.GPS_sequenza_di_coerenza / 1000

                ' Conversione della distanza die gradi 
                ' take the central latitude from the mean of all values
                Dim latRad As Double = avg_Lat * Math.PI / 180 ' Converti la latitudine tipica in radianti
                ' Longitude degrees shrink by the cosine of the latitude. Example: 5 km at a mean
                ' of 45° gives 5 / (111.32 * 0.7071) ≈ 0.0635°, against 5 / 111.32 ≈ 0.0449° for
                ' latitude.
                Dim max_dist_lon As Double = If(Math.Cos(latRad) <> 0, My.Settings.GPS_distanza_di_coerenza / (111.32 * Math.Cos(latRad)), max_dist_lat)

                ' this case work with fix step
                Dim max_step_lon As Double = My.Settings.GPS_sequenza_di_coerenza / 1000

                ' 2. Fase di filtraggio sequenziale e sostituzione 
                Dim last_valid_lat As Double = 0      ' Salvutaggio dell'ultimo valore latitude
                ' Zero means no valid value has been seen yet. Until a sample passes the distance
                ' check, any replacement writes 0.
                Dim last_valid_lon As Double = 0     ' Salvutaggio dell'ultimo valore longitude

                ' Works in place, so value_prior reads the previous sample after its own
                ' correction.
                For i = 0 To index_timestamp - 1

                    ' --- FILTRO ADATTIVO CANALE 0 (LAT) ---
                    If channel_setting(0) Then
                        Dim value_actual_lat As Double = CANvData(0, i)
                        ' A sample is replaced if it lies farther from the mean than max_dist or
                        ' jumps more than the step limit from the previous sample.
                        Dim is_coherence_lat As Boolean = True

                        ' FASE 1: Controllo gross (Distanza dalla media globale) 
                        If Math.Abs(value_actual_lat - avg_lat) > max_dist_lat Then
                            is_coherence_lat = False
                        Else
                            ' Se passa il gross, lo facciamo diventare il nuovo "last_valid"
                            If last_valid_lat = 0 Then last_valid_lat = value_actual_lat
                        End If

                        ' The first sample is never replaced, even when it fails the distance
                        ' check.
                        If i = 0 Then
                            ' Primo campione: nessuna sostituzione
                        Else
                            Dim value_prior_lat As Double = CANvData(0, i - 1)
                            Dim current_max_step_lat As Double = max_step_lat

                            If channel_setting(2) Then 'check GPS_speed
                                ' Allowed step grows with speed. Example: 72 km/h gives 72 / 3.6 /
                                ' 1000 * 0.3 = 0.006 added to max_step_lat.
                                current_max_step_lat = max_step_lat + CANvData(2, i) / 3.6 / 1000 * 0.3 'GPS is in Km/h so move to km/sec
                            Else
                                current_max_step_lat = max_step_lat * 1.1
                            End If

                            ' FASE 2: Controllo fine (Variazione rispetto al campione precedente)
                            If Math.Abs(value_actual_lat - value_prior_lat) > current_max_step_lat Then
                                is_coherence_lat = False
                            End If

                            ' AZIONE: Sostituzione
                            If is_coherence_lat = False Then
                                ' The rejected reading is overwritten by the last accepted
                                ' latitude, so the next step check compares against that value.
                                CANvData(0, i) = last_valid_lat
                            Else
                                last_valid_lat = value_actual_lat
                            End If
                        End If
                    End If


                    ' --- FILTRO ADATTIVO CANALE 1 (LON) ---
                    If channel_setting(1) Then
                        ' Same two-stage check as latitude, using the longitude mean, distance and
                        ' step limits; it reads CANvData(2) as speed in the same way.
                        Dim value_actual_lon As Double = CANvData(1, i)
                        Dim is_coherence_lon As Boolean = True

                        ' FASE 1: Controllo gross (Distanza dalla media) 
                        If Math.Abs(value_actual_lon - avg_Lon) > max_dist_Lon Then
                            is_coherence_lon = False
                        Else
                            ' Se passa il gross, lo facciamo diventare il nuovo "last_valid"
                            If last_valid_lon = 0 Then last_valid_lon = value_actual_lon
                        End If

                        If i = 0 Then
                            ' Primo campione: nessuna sostituzione
                        Else
                            Dim value_prior_lon As Double = CANvData(1, i - 1)
                            Dim current_max_step_lon As Double = max_step_lon

                            If channel_setting(2) Then 'check GPS_speed
                                current_max_step_lon = max_step_lon + CANvData(2, i) / 3.6 / 1000 * 0.3 'GPS is in Km/h so move to km/sec
                            Else
                                current_max_step_lon = max_step_lon * 1.1
                            End If

                            ' FASE 2: Controllo fine (Variazione rispetto al campione precedente)
                            If Math.Abs(value_actual_lon - value_prior_lon) > current_max_step_lon Then
                                is_coherence_lon = False
                            End If

                            ' AZIONE: Sostituzione
                            If is_coherence_lon = False Then
                                CANvData(1, i) = last_valid_lon
                            Else
                                last_valid_lon = value_actual_lon
                            End If
                        End If
                    End If

                Next

            End If

            ' Salva l'import in memoria globale usando la funzione esistente
            SalvaDatiInArrayGlobali(index_timestamp, max_freq, CANtimestamp, CANvData, ALLARMI, lap, quale_dataset)

            ' Se stiamo caricando su A, salviamo in LoggerA
            If quale_dataset = "A" Then

                ' The LoggerData is only replaced here, after decoding and filtering have
                ' finished, so a failed import leaves the previous dataset A intact.
                Logger_Data_a.Samples.Clear() ' Svuota il vecchio dataset A in modo sicuro
                Logger_Data_a.SamplingRate = max_freq
                For c As Integer = 0 To 37
                    Logger_Data_a.AttivazioneCanali(c) = channel_setting(c)
                    Logger_Data_a.FrequenzeCanali(c) = CInt(channel_freq(c))
                Next

                ' Matrix rows map to groups as 0-3 GPS, 4-9 IMU, 10-13 DIGITAL, 14-21 ANALOG and
                ' 22-37 CAN; alarms and lap come from their own arrays.
                For i As Integer = 0 To index_timestamp - 1
                    Dim s As New LoggerSample()

                    ' ORDINAMENTO STANDARD: GPS, IMU, DIGITAL, ANALOG, CAN, ALARM

                    ' 1. GPS (4 canali: Lat, Lon, Alt, Speed)
                    For g As Integer = 0 To 3 : s.GPS(g) = CANvData(g, i) : Next

                    ' 2. IMU (6 canali: Accel X,Y,Z  e Gyro X,Y,Z)
                    For im As Integer = 0 To 5 : s.IMU(im) = CANvData(im + 4, i) : Next

                    ' 3. DIGITAL (4 canali)
                    For d As Integer = 0 To 3 : s.DIGITAL(d) = CANvData(d + 10, i) : Next

                    ' 4. ANALOG (8 canali)
                    For a As Integer = 0 To 7 : s.ANALOG(a) = CANvData(a + 14, i) : Next

                    ' 5. CAN (16 canali)
                    For cn As Integer = 0 To 15 : s.CAN(cn) = CANvData(cn + 22, i) : Next

                    ' 6. ALARM (4 flag degli stati delle soglie / allarmi)
                    For al As Integer = 0 To 3 : s.ALARM(al) = ALLARMI(al, i) : Next

                    s.LAP = lap(i)

                    Logger_Data_a.Samples.Add(s)
                Next
            End If

            ' Se stiamo caricando su B, salviamo in LoggerB
            If quale_dataset = "B" Then

                ' Any quale_dataset other than "A" or "B" fills neither LoggerData, although the
                ' data has still been passed to SalvaDatiInArrayGlobali.
                Logger_Data_b.Samples.Clear() ' Svuota il vecchio dataset B in modo sicuro
                Logger_Data_b.SamplingRate = max_freq
                ' Only activation flags are copied into dataset B; the per-channel rates are not.
                For c As Integer = 0 To 37
                    Logger_Data_b.AttivazioneCanali(c) = channel_setting(c)
                Next

                ' Uses the same row-to-group mapping as dataset A.
                For i As Integer = 0 To index_timestamp - 1
                    Dim s As New LoggerSample()

                    ' 1. GPS (4 canali: Lat, Lon, Alt, Speed)
                    For g As Integer = 0 To 3 : s.GPS(g) = CANvData(g, i) : Next

                    ' 2. IMU (6 canali: Accel X,Y,Z  e Gyro X,Y,Z)
                    For im As Integer = 0 To 5 : s.IMU(im) = CANvData(im + 4, i) : Next

                    ' 3. DIGITAL (4 canali)
                    For d As Integer = 0 To 3 : s.DIGITAL(d) = CANvData(d + 10, i) : Next

                    ' 4. ANALOG (8 canali)
                    For a As Integer = 0 To 7 : s.ANALOG(a) = CANvData(a + 14, i) : Next

                    ' 5. CAN (16 canali)
                    For cn As Integer = 0 To 15 : s.CAN(cn) = CANvData(cn + 22, i) : Next

                    ' 6. ALARM (4 flag degli stati delle soglie / allarmi)
                    For al As Integer = 0 To 3 : s.ALARM(al) = ALLARMI(al, i) : Next

                    s.LAP = lap(i)

                    Logger_Data_b.Samples.Add(s)
                Next
            End If

        Catch ex As Exception
            ' Errors from any stage, including the filters and the dataset copy, are reported
            ' here.
            MessageBox.Show("Error loading file: " & ex.Message)
        End Try
    End Sub


    ' Scrive su file fisico CSV un test sui canali virtuali 

    Public Sub EsportaVerificaCSV(VChannelsList As List(Of VirtualChannel))
        ' Writes one tab-separated row per sample to test_canali_virtuali.csv beside the
        ' executable, overwriting any previous file. Column k is taken from Global_vData_A(k, i),
        ' so the list order must match the first index of that array. An index beyond its bounds
        ' is caught and reported.
        Try
            ' Salviamo il file nella cartella dell'eseguibile
            Dim nomeFile As String = Path.Combine(Application.StartupPath, "test_canali_virtuali.csv")
            ' Single division by zero does not throw, so with a zero frequency the times print as
            ' non-finite values.
            Dim passoTempo As Single = 1.0F / Global_frequency_A

            Using writer As New StreamWriter(nomeFile, False, System.Text.Encoding.UTF8)

                ' 1. Riga dell'intestazione (Header) con i nomi di tutti i canali virtuali
                Dim header As String = "Time[s]"
                ' Example header: "Time[s]", then a tab and "V1 (Speed)" for a channel with ID V1
                ' and Name Speed.
                For Each canale In VChannelsList
                    header &= vbTab & canale.ID & " (" & canale.Name & ")"
                Next
                writer.WriteLine(header)


                ' 2. Ciclo sui campioni per stampare le righe
                For i As Integer = 0 To Global_total_samples_A - 1
                    ' Example: at 100 Hz, sample 250 prints 2.5000. Formatting follows the current
                    ' culture's decimal separator.
                    Dim tempoAttuale As String = (i * passoTempo).ToString("F4")
                    Dim riga As String = tempoAttuale

                    ' Concatena i valori di ogni canale per questo timestamp
                    For canIdx As Integer = 0 To VChannelsList.Count - 1
                        Dim valoreCanale As Single = Global_vData_A(canIdx, i)
                        riga &= vbTab & valoreCanale.ToString("F6")
                    Next

                    writer.WriteLine(riga)
                Next
            End Using

            MessageBox.Show("File di verifica generato con successo!" & vbCrLf & nomeFile, "Esportazione Completata", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("Errore durante l'esportazione: " & ex.Message, "Errore CSV", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


End Class
