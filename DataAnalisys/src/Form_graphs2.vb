Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Holds two loaded recordings, "A" and "B", twice over: as raw time and channel arrays in the
''' Global_* fields and as per-sample LoggerSample lists. Plotting, the mouse readout and the
''' channel grid all use the raw arrays, and the shared listaCanali supplies channel labels,
''' colours, ranges and units by channel index 0 to 37.
''' </summary>
Public Class Form_graphs2
    ' --- DEFINIZIONE CLASSI ---

    Public Class DataGridViewRowData
        ''' <summary>
        ''' Channel setup row as stored in the XML file; its position in listaCanali, not ID,
        ''' decides which logger channel it describes.
        ''' </summary>
        Public Property ID As String
        Public Property Label As String
        Public Property Color As String
        Public Property Visible As Boolean
        ''' <summary>
        ''' Top, Bottom and AVGFilter are set by GeneraCanaliDefault but are not read by the
        ''' plotting code in this class.
        ''' </summary>
        Public Property Top As Double
        Public Property Bottom As Double
        ''' <summary>
        ''' Max and Min become the fixed limits of the channel's own Y axis, but only when they
        ''' differ; equal values leave the axis to scale itself.
        ''' </summary>
        Public Property Max As Double
        Public Property Min As Double
        Public Property AVGFilter As Integer
        ''' <summary>
        ''' Base line width used by the double-click highlight; 0 or less is treated as 1.5.
        ''' </summary>
        Public Property Width As Integer
        ''' <summary>
        ''' Starts as an empty string so that a setup file without a Unit element still fills the
        ''' grid with "" rather than Nothing.
        ''' </summary>
        Public Property Unit As String = ""
    End Class
    ''' <summary>
    ''' The root and element names must match the setup file exactly, or XmlSerializer throws and
    ''' the load falls into the catch in CaricaConfigurazioneCanaliAutomatica.
    ''' </summary>
    <XmlRoot("ArrayOfDataGridViewRowData")>
    Public Class ChannelsConfig
        <XmlElement("DataGridViewRowData")>
        Public Property Canali As List(Of DataGridViewRowData)
    End Class
    ''' <summary>
    ''' One time step of all 38 channels split by group: 4 GPS, 6 IMU, 4 DIGITAL, 8 ANALOG and 16
    ''' CAN, in that channel-index order.
    ''' </summary>
    Public Class LoggerSample
        Public GPS(3) As Double
        Public IMU(5) As Double
        Public DIGITAL(3) As Double
        Public ANALOG(7) As Double
        Public CAN(15) As Double
    End Class
    ''' <summary>
    ''' Per-recording metadata plus the sample list; both channel arrays have 38 slots indexed like
    ''' the raw data rows.
    ''' </summary>
    Public Class LoggerData
        Public Samples As New List(Of LoggerSample)
        ''' <summary>
        ''' Highest per-channel rate found in the file header; the time axis and cursor lookup
        ''' assume sample i sits at i / SamplingRate seconds.
        ''' </summary>
        Public SamplingRate As Double
        Public AttivazioneCanali(37) As Boolean
        Public FrequenzeCanali(37) As Integer
    End Class
    ' --- VARIABILI GLOBALI ---
    Public Logger_Data As New LoggerData()
    ''' <summary>
    ''' Logger_Data_a and Logger_Data_b are compared by reference elsewhere to pick the matching
    ''' Global_*_A or Global_*_B arrays, so they must not be replaced by new instances.
    ''' </summary>
    Public Logger_Data_a As New LoggerData()
    Public Logger_Data_b As New LoggerData()
    ''' <summary>
    ''' Channel setup list, expected to hold 38 entries in channel order; code that reads it checks
    ''' Count before indexing, except TracciaCanale.
    ''' </summary>
    Public listaCanali As List(Of DataGridViewRowData)
    ''' <summary>
    ''' Last dataset drawn by Aggiungi_dataset_al_grafico_cartesiano_2; the mouse readout only works
    ''' while this is set.
    ''' </summary>
    Private CurrentDataset As LoggerData = Nothing
    ''' <summary>
    ''' Time of each raw sample in seconds, one entry per column of Global_Data_A.
    ''' </summary>
    Public Global_Time_A() As Single
    ''' <summary>
    ''' Raw values laid out as (channel 0..37, sample index).
    ''' </summary>
    Public Global_Data_A(,) As Single
    Public Global_Time_B() As Single
    Public Global_Data_B(,) As Single

    ' --- EVENTI DI AVVIO E CARICAMENTO ---

    Private Sub Form_graphs2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' CONTROLLO DI SICUREZZA: Verifica se il file configurazione salvato nei settings esiste sul disco
        If File.Exists(My.Settings.file_channels_configuration) Then
            ' Caso 1: il file configurazione automatico viene trovato correttamente
            If listaCanali IsNot Nothing Then listaCanali.Clear()
            ' The existence check is repeated inside the called method, which also shows a warning
            ' when the path is missing.
            CaricaConfigurazioneCanaliAutomatica()
        Else
            ' Caso 2: il file configurazione automatico NON viene trovato (io faccio in modo che torno ai valori default)
            If listaCanali IsNot Nothing Then listaCanali.Clear()
            ' Falls back to 38 generated rows so later code that indexes listaCanali by channel
            ' still finds entries.
            GeneraCanaliDefault()
        End If
        ' Abilitazione Double Buffering (fondamentale per fluidità griglia)
        DataGridView1.GetType().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Me.DataGridView1, True, Nothing)
    End Sub
    ''' <summary>
    ''' Builds one setup row per logger channel in the same group order as LoggerSample, for 4 + 6 +
    ''' 4 + 8 + 16 = 38 rows. Names are 1-based within each group, so channel index 4 becomes "IMU1"
    ''' and index 22 becomes "CAN1".
    ''' </summary>
    Private Sub GeneraCanaliDefault()
        Dim struttura = {
            New With {.Prefisso = "GPS", .Conteggio = 4, .Colore = "LightBlue"},
            New With {.Prefisso = "IMU", .Conteggio = 6, .Colore = "LightGreen"},
            New With {.Prefisso = "DIGITAL", .Conteggio = 4, .Colore = "LightCoral"},
            New With {.Prefisso = "ANALOG", .Conteggio = 8, .Colore = "LightGoldenrodYellow"},
            New With {.Prefisso = "CAN", .Conteggio = 16, .Colore = "LightSkyBlue"}
        }

        ' When the list already exists the rows are appended, which is why the Load handler clears
        ' it first.
        If listaCanali Is Nothing Then listaCanali = New List(Of DataGridViewRowData)

        For Each grp In struttura
            For i As Integer = 1 To grp.Conteggio
                Dim nuovaRiga As New Form_graphs2.DataGridViewRowData With {
                .ID = grp.Prefisso & i,
                .Label = grp.Prefisso & i,
                .Color = grp.Colore,
                .Visible = True,
                .Top = 100.0,
                .Bottom = 0.0,
                .Max = 100.0,
                .Min = 0.0,
                .AVGFilter = 0,
                .Width = 0
            }
                listaCanali.Add(nuovaRiga)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Replaces listaCanali with the deserialized list; on any read or parse error a message is
    ''' shown and the previous list stays in place.
    ''' </summary>
    Public Sub CaricaConfigurazioneCanaliAutomatica()
        ' Richiamo il percorso specificato in My.Settings
        Dim percorsoFile As String = My.Settings.file_channels_configuration

        ' Verifica preventiva: se il percorso non è vuoto ed esiste effettivamente il file sul disco
        If Not String.IsNullOrEmpty(percorsoFile) AndAlso File.Exists(percorsoFile) Then
            Try
                ' Eseguo la deserializzazione dell'XML verso l'oggetto ChannelsConfig
                Dim serializer As New XmlSerializer(GetType(ChannelsConfig))

                ' The Using block closes the file even when Deserialize throws.
                Using reader As New StreamReader(percorsoFile)
                    Dim config As ChannelsConfig = CType(serializer.Deserialize(reader), ChannelsConfig)

                    ' Carica i dati deserializzati all'interno della lista globale dei canali
                    listaCanali = config.Canali
                End Using

            Catch ex As Exception
                ' Reports the exception text only; the caller goes on with whatever listaCanali
                ' held before.
                MessageBox.Show("Errore durante la lettura automatica del file XML: " & ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            ' Avviso non invasivo se il file configurazione manca nella cartella prevista
            MessageBox.Show("Il file di configurazione canali non è stato trovato al percorso specificato nelle impostazioni.", "File mancante", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ' --- IMPORTAZIONE DATI (DISPATCHER) ---

    Public Sub SalvaDatiInArrayGlobali(ByVal tempi() As Single, ByVal dati(,) As Single, ByVal quale_dataset As String)
        ' Stores the references without copying; any value other than "A" or "B" is silently
        ' ignored.
        If quale_dataset = "A" Then
            Global_Time_A = tempi
            Global_Data_A = dati
        ElseIf quale_dataset = "B" Then
            Global_Time_B = tempi
            Global_Data_B = dati
        End If
    End Sub

    ''' <summary>
    ''' Reads a comma-separated logger file. Row 1 is a header with channel rate codes and
    ''' activation bitmasks. Rows from index 5 on each hold three samples of 162 fields. Results go
    ''' to the global raw arrays and to the matching LoggerData.
    ''' </summary>
    Public Sub ImportaDatiDaFileDat(ByVal path_file As String, ByVal quale_dataset As String)
        Try
            ' The whole file is read into memory at once; any exception here or below is caught at
            ' the end of this method.
            Dim righe As String() = File.ReadAllLines(path_file)
            ' These arrays have 39 slots, but only indices 0 to 37 are filled and used.
            Dim frequenze(38) As Double
            Dim attivazioni(38) As Boolean
            Dim nomi_canali(38) As String
            Dim tipo_aux(38) As String
            ' Starts at 1 and is raised to the largest channel rate, so a file whose codes map
            ' only to fractional rates keeps a rate of 1.
            Dim frequenza As Integer = 1
            ' At least one data row after the five leading rows is needed; shorter files return
            ' with nothing loaded and no message.
            If righe.Length < 6 Then Return

            ' The first five rows are not samples, so 10 lines give 5 data rows and 15 sample
            ' slots.
            Dim righeDati As Integer = righe.Length - 5
            ' Each data row carries three consecutive samples, hence three columns per row.
            Dim fattore_espansione As Integer = 3
            Dim campioni_totali As Integer = righeDati * fattore_espansione
            ' These arrays are sized for every row and are cut back to the T decoded samples
            ' before being published.
            Dim Array_fill(38, campioni_totali - 1) As Single
            Dim campionamento(campioni_totali - 1) As Single
            ' Header fields 20 to 57 are the 38 channel rate codes and fields 96 to 101 are the
            ' activation bitmasks.
            Dim valori = righe(1).Split(","c)

            For i As Integer = 0 To 37
                ' The string field is converted implicitly to Double.
                frequenze(i) = valori(20 + i)

                ' Codes 250 to 254 are replaced by the rates written here; other values are used
                ' as the rate directly.
                If frequenze(i) = 250 Then frequenze(i) = 400
                If frequenze(i) = 251 Then frequenze(i) = 0.1
                If frequenze(i) = 252 Then frequenze(i) = 0.01
                If frequenze(i) = 253 Then frequenze(i) = 0.005
                If frequenze(i) = 254 Then frequenze(i) = 0.001
                ' Assigning to the Integer frequenza rounds the value, so only codes that map to
                ' rates above 1 can raise it.
                If frequenza < frequenze(i) Then frequenza = frequenze(i)
            Next
            ' Each mask bit i switches on one channel of its group: field 96 covers channels 0-3,
            ' 97 covers 4-9, 98 covers 10-13, 99 covers 14-21, 100 covers 22-29 and 101 covers
            ' 30-37. For example, "5" in field 97 sets bits 0 and 2, which turns on channels 4 and
            ' 6.
            For i As Integer = 0 To 3 : attivazioni(i) = (CInt(valori(96)) And CInt(2 ^ i)) <> 0 : Next
            For i As Integer = 0 To 5 : attivazioni(4 + i) = (CInt(valori(97)) And CInt(2 ^ i)) <> 0 : Next
            For i As Integer = 0 To 3 : attivazioni(10 + i) = (CInt(valori(98)) And CInt(2 ^ i)) <> 0 : Next
            For i As Integer = 0 To 7 : attivazioni(14 + i) = (CInt(valori(99)) And CInt(2 ^ i)) <> 0 : Next
            For i As Integer = 0 To 7 : attivazioni(22 + i) = (CInt(valori(100)) And CInt(2 ^ i)) <> 0 : Next
            For i As Integer = 0 To 7 : attivazioni(30 + i) = (CInt(valori(101)) And CInt(2 ^ i)) <> 0 : Next

            ' T counts samples written so far and is the column index into Array_fill and
            ' campionamento.
            Dim T As Integer = 0
            For l As Integer = 5 To righe.Length - 1
                valori = righe(l).Split(","c)
                ' A row needs 512 fields because the third sample's last channel byte sits at
                ' field 2*162 + 37*4 + 21 = 493.
                If valori.Length < 512 Then Continue For
                For i As Integer = 0 To 2
                    ' The four time bytes at block offsets 8 to 11 are placed in reverse order, so
                    ' field 8 becomes the most significant byte on a little-endian machine.
                    Dim byteArrayTempo As Byte() = {CByte(CInt(valori((i * 162) + 11))), CByte(CInt(valori((i * 162) + 10))), CByte(CInt(valori((i * 162) + 9))), CByte(CInt(valori((i * 162) + 8)))}
                    ' The counter is scaled by the highest rate: a counter of 1000 with frequenza
                    ' 400 gives 2.5 s.
                    campionamento(T) = BitConverter.ToInt32(byteArrayTempo, 0) * (1.0F / frequenza)
                    For j As Integer = 0 To 37
                        ' Channel j uses block fields 18+4j to 21+4j, also reversed. The string
                        ' fields are converted implicitly to Byte, so a value above 255 throws and
                        ' stops the load.
                        Dim byteArrayCanale As Byte() = {valori((i * 162) + (j * 4 + 21)), valori((i * 162) + (j * 4 + 20)), valori((i * 162) + (j * 4 + 19)), valori((i * 162) + (j * 4 + 18))}
                        ' Each channel value is read as a 32-bit float from those four bytes.
                        Array_fill(j, T) = BitConverter.ToSingle(byteArrayCanale, 0)
                    Next
                    T += 1
                Next
            Next
            ' Published before LoggerData is rebuilt, so the plot and cursor code see the raw
            ' arrays, trimmed to the T decoded samples when any were decoded.
            If T > 0 AndAlso T < campioni_totali Then
                ReDim Preserve Array_fill(38, T - 1)
                ReDim Preserve campionamento(T - 1)
            End If
            SalvaDatiInArrayGlobali(campionamento, Array_fill, quale_dataset)
            If quale_dataset = "A" Then
                Logger_Data_a.Samples.Clear()
                ' SamplingRate is the single highest rate, not the per-channel one.
                Logger_Data_a.SamplingRate = frequenza
                For j As Integer = 0 To 37
                    Logger_Data_a.AttivazioneCanali(j) = attivazioni(j)
                    ' FrequenzeCanali is Integer, so fractional rates such as 0.1 are stored as 0.
                    Logger_Data_a.FrequenzeCanali(j) = frequenze(j)
                Next
                ' Only the T samples actually decoded are copied, splitting the 38 rows into the
                ' LoggerSample groups by the same index ranges as EstraiValoreCanale.
                For i As Integer = 0 To T - 1
                    Dim s As New LoggerSample()
                    For k As Integer = 0 To 3 : s.GPS(k) = Array_fill(k, i) : Next
                    For k As Integer = 0 To 5 : s.IMU(k) = Array_fill(k + 4, i) : Next
                    For k As Integer = 0 To 3 : s.DIGITAL(k) = Array_fill(k + 10, i) : Next
                    For k As Integer = 0 To 7 : s.ANALOG(k) = Array_fill(k + 14, i) : Next
                    For k As Integer = 0 To 15 : s.CAN(k) = Array_fill(k + 22, i) : Next
                    Logger_Data_a.Samples.Add(s)
                Next
            End If
            If quale_dataset = "B" Then
                ' The B branch repeats the A copy into Logger_Data_b but does not fill
                ' FrequenzeCanali.
                Logger_Data_b.Samples.Clear()
                Logger_Data_b.SamplingRate = frequenza
                For j As Integer = 0 To 37
                    Logger_Data_b.AttivazioneCanali(j) = attivazioni(j)
                Next
                For i As Integer = 0 To T - 1
                    Dim s As New LoggerSample()
                    For k As Integer = 0 To 3 : s.GPS(k) = Array_fill(k, i) : Next
                    For k As Integer = 0 To 5 : s.IMU(k) = Array_fill(k + 4, i) : Next
                    For k As Integer = 0 To 3 : s.DIGITAL(k) = Array_fill(k + 10, i) : Next
                    For k As Integer = 0 To 7 : s.ANALOG(k) = Array_fill(k + 14, i) : Next
                    For k As Integer = 0 To 15 : s.CAN(k) = Array_fill(k + 22, i) : Next
                    Logger_Data_b.Samples.Add(s)
                Next
            End If
            campioni_totali = campioni_totali
        Catch ex As Exception
            ' Any parse or index error lands here. Arrays already published by
            ' SalvaDatiInArrayGlobali stay in place, even if the sample copy did not finish.
            MessageBox.Show("Error loading file: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a flat channel index 0 to 37 onto the group arrays of a sample; indices outside that
    ''' range return 0.
    ''' </summary>
    Private Function EstraiValoreCanale(ByVal sample As LoggerSample, ByVal indiceCanale As Integer) As Double
        Select Case indiceCanale
            Case 0 To 3 : Return sample.GPS(indiceCanale)
            Case 4 To 9 : Return sample.IMU(indiceCanale - 4)
            Case 10 To 13 : Return sample.DIGITAL(indiceCanale - 10)
            Case 14 To 21 : Return sample.ANALOG(indiceCanale - 14)
            Case 22 To 37 : Return sample.CAN(indiceCanale - 22)
        End Select
        Return 0.0
    End Function

    ''' <summary>
    ''' Draws one channel alone on the default axes, timing sample i at i / SamplingRate; it needs
    ''' listaCanali to hold an entry at indiceCanale for the axis label.
    ''' </summary>
    Public Sub TracciaCanale(ByVal datiLogger As LoggerData, ByVal indiceCanale As Integer, ByVal nomeCanale As String)
        If datiLogger.Samples Is Nothing OrElse datiLogger.Samples.Count = 0 Then
            MessageBox.Show("No dataset loaded")
            Return
        End If
        ' Clearing first means this replaces every channel drawn before.
        Me.FormsPlot1.Plot.Clear()
        Dim n As Integer = datiLogger.Samples.Count
        Dim timeArray(n - 1) As Double
        Dim valueArray(n - 1) As Double
        Dim tStep As Double = 1.0 / datiLogger.SamplingRate
        For i As Integer = 0 To n - 1
            timeArray(i) = i * tStep
            valueArray(i) = EstraiValoreCanale(datiLogger.Samples(i), indiceCanale)
        Next
        ' Time and value arrays are built fresh on every call, so the plot holds no reference to
        ' the LoggerSample list.
        Dim scatter As ScottPlot.Plottables.Scatter = Me.FormsPlot1.Plot.Add.Scatter(timeArray, valueArray)
        scatter.LineWidth = 1.5
        Me.FormsPlot1.Plot.Title($"Andamento: {nomeCanale}")
        Me.FormsPlot1.Plot.Axes.Bottom.Label.Text = "Sec."
        Me.FormsPlot1.Plot.Axes.Left.Label.Text = listaCanali(indiceCanale).Label
        ' Both axes are fitted to the data, ignoring any Min/Max stored in listaCanali.
        Me.FormsPlot1.Plot.Axes.AutoScale()
        Me.FormsPlot1.Refresh()
    End Sub

    ''' <summary>
    ''' Loads a file into dataset A, shows its bare file name in the toolbar and redraws A.
    ''' </summary>
    Private Sub OpenDataset1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenDataset1ToolStripMenuItem.Click
        Using ofd As New OpenFileDialog()
            ofd.Title = "Select Dataset A"
            ofd.Filter = "File Dataset (*.dat)|*.dat|Tutti i file (*.*)|*.*"
            ' RestoreDirectory puts the working directory back after the dialog closes.
            ofd.InitialDirectory = Application.StartupPath
            ofd.RestoreDirectory = True
            If ofd.ShowDialog() = DialogResult.OK Then
                Try
                    Dim percorso_file = ofd.FileName
                    Dim nome_file_solo As String = System.IO.Path.GetFileNameWithoutExtension(percorso_file)
                    Me.ToolStripTextBox1.Text = nome_file_solo
                    ' ImportaDatiDaFileDat catches and reports its own errors, so this catch only
                    ' sees failures from the lines before it.
                    ImportaDatiDaFileDat(percorso_file, "A")
                Catch ex As Exception
                    MessageBox.Show("Error loading file: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            ' Runs even when the dialog is cancelled: it redraws the previously loaded A data, or
            ' shows the "no raw data" message when nothing was ever loaded.
            Aggiungi_dataset_al_grafico_cartesiano_2(Logger_Data_a)
        End Using
    End Sub

    ' --- GESTIONE GRAFICO E INTERAZIONE ---

    Private Sub Aggiungi_dataset_al_grafico_cartesiano_2(ByVal datiLogger As LoggerData)
        ' Overlays every active channel of the chosen dataset on a shared time axis. Each channel
        ' gets its own hidden left axis, so channels with very different ranges fill the same plot
        ' height. The raw global arrays are used instead of the sample list.
        If datiLogger IsNot Nothing Then
            Dim srcArray(,) As Single
            Dim srcTime() As Single
            ' Selection is by object identity, which is why only Logger_Data_a and Logger_Data_b
            ' are accepted.
            If datiLogger Is Logger_Data_a Then
                srcArray = Global_Data_A
                srcTime = Global_Time_A
            ElseIf datiLogger Is Logger_Data_b Then
                srcArray = Global_Data_B
                srcTime = Global_Time_B
            Else
                MessageBox.Show("Dataset non riconosciuto o non caricato in memoria globale.")
                Exit Sub
            End If

            ' Either array stays Nothing until a file has been imported for that dataset.
            If srcArray Is Nothing OrElse srcTime Is Nothing Then
                MessageBox.Show("Nessun dato grezzo presente in memoria.")
                Exit Sub
            End If


            ' Set only after the checks pass, so the mouse readout never points at a dataset
            ' without raw arrays.
            CurrentDataset = datiLogger
            ' --------------------------------------------------------
            Me.FormsPlot1.Plot.Clear()
            Dim n As Integer = srcTime.Length
            ' The Single times are widened into one Double array that all scatters of this dataset
            ' share.
            Dim scientificTime(n - 1) As Double

            ' ASSEGNAZIONE DIRETTA: OVERHEAD ZERO
            For i As Integer = 0 To n - 1
                scientificTime(i) = srcTime(i)
            Next
            ' --------------------------------------------------------
            For ch As Integer = 0 To 37
                ' Inactive channels are skipped, so a channel with no bit set in the header gets
                ' no trace and no axis.
                If datiLogger.AttivazioneCanali(ch) Then
                    Dim valueArray(n - 1) As Double
                    For i As Integer = 0 To n - 1
                        valueArray(i) = srcArray(ch, i)
                    Next

                    Dim scatter = Me.FormsPlot1.Plot.Add.Scatter(scientificTime, valueArray)

                    ' 2. ASSEGNIAMO I PARAMETRI DA DATAVIEW
                    Dim targetRow As DataGridViewRowData = Nothing ' Variabile temporanea per la riga

                    ' Without a setup row for this channel the trace gets the "Ch n" legend and
                    ' keeps the automatic colour and axis range.
                    If listaCanali IsNot Nothing AndAlso listaCanali.Count > ch Then
                        targetRow = listaCanali(ch) ' Recuperiamo i dati della riga

                        ' Colore e Label
                        scatter.LegendText = targetRow.Label
                        ' If FromHex throws for the stored string, the colour is read the same
                        ' way as in the channel grid, so colour names also work.
                        Try
                            scatter.Color = ScottPlot.Color.FromHex(targetRow.Color)
                        Catch
                            Dim coloreGriglia As System.Drawing.Color = GetColorFromString(targetRow.Color)
                            scatter.Color = New ScottPlot.Color(coloreGriglia.R, coloreGriglia.G, coloreGriglia.B, coloreGriglia.A)
                        End Try
                    Else
                        scatter.LegendText = "Ch " & CStr(ch)
                    End If

                    ' --- ISOLAMENTO ASSE Y CON LIMITI PERSONALIZZATI ---
                    Dim customYAxis As New ScottPlot.AxisPanels.LeftAxis()
                    ' One extra left axis per channel; after Plot.Clear these are rebuilt on every
                    ' redraw.
                    Me.FormsPlot1.Plot.Axes.AddLeftAxis(customYAxis)
                    scatter.Axes.YAxis = customYAxis


                    ' ORA ma senza estendere mai i limiti automaticamente
                    If targetRow IsNot Nothing AndAlso targetRow.Max <> targetRow.Min Then
                        customYAxis.Min = targetRow.Min
                        customYAxis.Max = targetRow.Max
                    End If

                    ' ==============================================================
                    ' --- NASCONDIAMO COMPLETAMENTE ---
                    customYAxis.TickLabelStyle.IsVisible = False
                    customYAxis.FrameLineStyle.IsVisible = False
                    customYAxis.IsVisible = False
                End If
            Next
            ' The title and X label are set once after all channels are added, since Plot.Clear
            ' removed the earlier ones.
            Me.FormsPlot1.Plot.Title("Data Logger Graph")
            Me.FormsPlot1.Plot.Axes.Bottom.Label.Text = "Time (s)"
            Me.FormsPlot1.Plot.ShowLegend()
            ' RICHIAMO LA NUOVA SUBROUTINE PER IL TRACCIAMENTO DELLO ZOOM
            ResettaZoomGrafico(datiLogger)
        End If


    End Sub
    ''' <summary>
    ''' Calcola e resetta lo zoom in base al Sampling Rate del dataset appena caricato
    ''' </summary>
    Private Sub ResettaZoomGrafico(ByVal datiLogger As LoggerData)
        ' Returns without changing the view when there are no samples or the rate is not positive,
        ' which also avoids a division by zero below.
        If datiLogger Is Nothing OrElse datiLogger.Samples.Count = 0 OrElse datiLogger.SamplingRate <= 0 Then Exit Sub

        ' Calcoliamo la durata in secondi totali: (Numero Campioni - 1) / Frequenza
        Dim maxTimeSeconds As Double = (datiLogger.Samples.Count - 1) / datiLogger.SamplingRate

        ' Forziamo l'asse X a coprire SOLO la durata effettiva
        Me.FormsPlot1.Plot.Axes.SetLimitsX(0, maxTimeSeconds)
        ' Only the X range is set here; the per-channel Y axes keep the limits set while drawing.
        Me.FormsPlot1.Refresh()
    End Sub


    ''' <summary>
    ''' Builds the same overlay as Aggiungi_dataset_al_grafico_cartesiano_2 from the LoggerSample
    ''' list instead of the raw arrays, with times of i / SamplingRate and visible custom axes. It
    ''' does not set the colour and ends with AutoScale instead of the X-range reset.
    ''' </summary>
    Private Sub Aggiungi_dataset_al_grafico_cartesiano(ByVal datiLogger As LoggerData)
        ' --- CONTROLLO E MEMORIZZAZIONE DELLO STATO ATTIVO ---
        If datiLogger Is Nothing OrElse datiLogger.Samples.Count = 0 Then
            MessageBox.Show("Nessun dato da visualizzare.")
            Exit Sub
        End If
        CurrentDataset = datiLogger
        ' --------------------------------------------------------
        Me.FormsPlot1.Plot.Clear()
        Dim n As Integer = datiLogger.Samples.Count
        Dim timeArray(n - 1) As Double
        ' A SamplingRate of 0 makes tStep infinite, since the sample count is the only thing
        ' checked above.
        Dim tStep As Double = 1.0 / datiLogger.SamplingRate
        For i As Integer = 0 To n - 1
            timeArray(i) = i * tStep
        Next
        ' --------------------------------------------------------
        For ch As Integer = 0 To 37
            If datiLogger.AttivazioneCanali(ch) Then
                Dim valueArray() As Double = EstraiArrayCanale(datiLogger.Samples, ch)

                ' 1. AGGIUNGIAMO LO SCATTER
                Dim scatter = Me.FormsPlot1.Plot.Add.Scatter(timeArray, valueArray)
                Dim seriesLabel As String = "Ch " & CStr(ch)

                ' 2. ASSEGNIAMO I PARAMETRI DA DATAVIEW
                Dim targetRow As DataGridViewRowData = Nothing ' Variabile temporanea per la riga

                If listaCanali IsNot Nothing AndAlso listaCanali.Count > ch Then
                    targetRow = listaCanali(ch) ' Recuperiamo i dati della riga

                    ' Label
                    seriesLabel = targetRow.Label
                    ' This uses Label instead of LegendText; the double-click handler matches
                    ' traces through Label.
                    scatter.Label = seriesLabel

                End If

                ' --- ISOLAMENTO ASSE Y CON LIMITI PERSONALIZZATI ---
                Dim customYAxis As New ScottPlot.AxisPanels.LeftAxis()
                Me.FormsPlot1.Plot.Axes.AddLeftAxis(customYAxis)
                scatter.Axes.YAxis = customYAxis

                ' **************************************************************
                ' QUI ASSEGNIAMO I VALORI MAX/MIN DALLA RIGA
                If targetRow IsNot Nothing AndAlso targetRow.Max <> targetRow.Min Then
                    ' ORA usiamo Min e Max qui. Lo Scatter non può estendere l'asse.
                    customYAxis.Min = targetRow.Min
                    customYAxis.Max = targetRow.Max
                End If
                ' **************************************************************

                ' ==============================================================
                ' --- NASCONDI COMPLETAMENTE ---
                customYAxis.TickLabelStyle.IsVisible = False
                customYAxis.FrameLineStyle.IsVisible = False

            End If
        Next
        Me.FormsPlot1.Plot.Title("Data Logger Graph")
        Me.FormsPlot1.Plot.Axes.Bottom.Label.Text = "Time (s)"
        Me.FormsPlot1.Plot.ShowLegend()
        ' AutoScale runs after the custom Min/Max have been set on each axis.
        Me.FormsPlot1.Plot.Axes.AutoScale()
        Me.FormsPlot1.Refresh()
    End Sub

    ''' <summary>
    ''' Copies one channel across all samples with the same group mapping as EstraiValoreCanale; an
    ''' index outside 0 to 37 returns an array of zeros.
    ''' </summary>
    Private Function EstraiArrayCanale(ByVal samples As List(Of LoggerSample), ByVal indiceCanale As Integer) As Double()
        Dim n As Integer = samples.Count
        Dim result(n - 1) As Double
        For i As Integer = 0 To n - 1
            Dim sample As LoggerSample = samples(i)
            Select Case indiceCanale
                Case 0 To 3 : result(i) = sample.GPS(indiceCanale)
                Case 4 To 9 : result(i) = sample.IMU(indiceCanale - 4)
                Case 10 To 13 : result(i) = sample.DIGITAL(indiceCanale - 10)
                Case 14 To 21 : result(i) = sample.ANALOG(indiceCanale - 14)
                Case 22 To 37 : result(i) = sample.CAN(indiceCanale - 22)
            End Select
        Next
        Return result
    End Function

    Private Sub ShowGraphEditorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowGraphEditorToolStripMenuItem.Click
    End Sub

    Private Sub ToolStripButton15_Click(sender As Object, e As EventArgs) Handles ToolStripButton15.Click
    End Sub

    ''' <summary>
    ''' Reads the plot time under the mouse, turns it into a sample index and writes every channel's
    ''' raw value at that index into the grid's Value column.
    ''' </summary>
    Private Sub FormsPlot1_MouseMove(sender As Object, e As MouseEventArgs) Handles FormsPlot1.MouseMove
        ' 1. Controllo di sicurezza: niente mappatura se nessun dataset è attivo
        If CurrentDataset Is Nothing Then Exit Sub

        ' 2. Recuperiamo i puntatori dei dati grezzi dalla memoria globale
        Dim srcArray(,) As Single
        Dim srcTime() As Single

        ' The same identity test as the drawing method keeps the readout on the arrays that were
        ' actually plotted.
        If CurrentDataset Is Logger_Data_a Then
            srcArray = Global_Data_A
            srcTime = Global_Time_A
        ElseIf CurrentDataset Is Logger_Data_b Then
            srcArray = Global_Data_B
            srcTime = Global_Time_B
        Else
            Exit Sub
        End If

        If srcArray Is Nothing OrElse srcTime Is Nothing Then Exit Sub

        ' 3. ARCHITETTURA ZERO-ALLOCATION: Calcolo della coordinata spaziale
        Dim pixel As New ScottPlot.Pixel(e.X, e.Y)
        ' Converts the mouse pixel to plot units on the bottom axis; only X is used, because every
        ' channel shares the time axis.
        Dim coords As ScottPlot.Coordinates = Me.FormsPlot1.Plot.GetCoordinates(pixel)
        Dim currentTimeValue As Double = coords.X

        ' 4. Calcolo dell'indice di ricerca matematica diretto sulla griglia temporale
        Dim n As Integer = srcTime.Length - 1
        ' CInt rounds to the nearest index: 2.5012 s at 400 gives 1000.48, which is index 1000.
        ' This assumes evenly spaced samples at SamplingRate.
        Dim targetIndex As Integer = CInt(currentTimeValue * CurrentDataset.SamplingRate)

        ' Clamp sui limiti fisici dell'array
        If targetIndex < 0 Then targetIndex = 0
        ' Clamping keeps a cursor left of 0 or past the end on the first or last raw column.
        If targetIndex > n Then targetIndex = n

        ' 5. Iterazione sulla DataGridView aggiornando esclusivamente la colonna "Value" (dt.Columns.Item(1))
        If DataGridView1.Rows.Count >= 38 Then
            For ch As Integer = 0 To 37
                ' Accesso diretto zero-manipolazione al buffer di memoria multidimensionale
                Dim rawSample As Single = srcArray(ch, targetIndex)

                ' Aggiornamento diretto della cella (Riga ch, Colonna 1: "Value")
                DataGridView1.Rows(ch).Cells(1).Value = rawSample.ToString("F2")
            Next

            ' Aggiornamento label Time
            Label1.Text = $"Time cursor: {srcTime(targetIndex):F3} s"
        End If
    End Sub
    ' --- NUOVA FUNZIONE: Calcola il valore del canale in un istante preciso ---
    Private Function EstraiValoreSingolo(ByVal s As LoggerSample, ByVal indiceCanale As Integer) As Double
        ' Same mapping and out-of-range result as EstraiValoreCanale.
        Select Case indiceCanale
            Case 0 To 3 : Return s.GPS(indiceCanale)
            Case 4 To 9 : Return s.IMU(indiceCanale - 4)
            Case 10 To 13 : Return s.DIGITAL(indiceCanale - 10)
            Case 14 To 21 : Return s.ANALOG(indiceCanale - 14)
            Case 22 To 37 : Return s.CAN(indiceCanale - 22)
        End Select
        Return 0.0
    End Function
    ' --- GESTIONE LISTA CANALI AVANZATA (DATAGRIDVIEW + TOOLTIP) ---
    Private fontCanaleGrassetto As Drawing.Font = Nothing
    Public Sub PopolaGrigliaCanali(ByVal quale_dataset As String)
        ' Rebuilds the side table with one row per channel, showing the first raw sample of the
        ' chosen dataset, or "-" when that dataset is not loaded. Values are later updated in
        ' place by the mouse handler.
        Dim srcArray(,) As Single
        ' Mappatura sul puntatore in memoria principale
        If quale_dataset = "A" Then
            srcArray = Global_Data_A
        ElseIf quale_dataset = "B" Then
            srcArray = Global_Data_B
        Else
            Exit Sub
        End If
        Dim datasetCaricato As Boolean = (srcArray IsNot Nothing)


        Dim dg As DataGridView = Me.DataGridView1
        ' Removing the designer columns and adding new ones means the value column is always index
        ' 1, which the mouse handler writes to.
        dg.Rows.Clear()
        dg.Columns.Clear()

        dg.Columns.Add("colChannel", "Channel")
        dg.Columns.Add("colValue", "Value")
        dg.Columns.Add("colUnit", "Unit")

        dg.Columns(0).ReadOnly = True
        dg.Columns(1).ReadOnly = True
        dg.Columns(2).ReadOnly = True

        dg.RowHeadersVisible = False
        dg.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' With scroll bars off, all 38 rows stay visible only because AdattaAltezzaDataGridView
        ' grows the grid to fit them.
        dg.ScrollBars = ScrollBars.None

        For i As Integer = 0 To 37
            Dim chLabel As String = "Ch " & CStr(i)
            Dim chUnit As String = ""
            Dim chColorStr As String = "Black"

            ' Channels without a setup row keep "Ch n", no unit and black text.
            If listaCanali IsNot Nothing AndAlso listaCanali.Count > i Then
                chLabel = listaCanali(i).Label
                chUnit = listaCanali(i).Unit
                chColorStr = listaCanali(i).Color
            End If

            Dim defaultValue As String = "-" ' Manteniamo un valore vuoto/trattino se nessun dataset è attivo
            If datasetCaricato Then
                ' Inserimento Diretto del dato grezzo Single dal buffer globale
                defaultValue = srcArray(i, 0).ToString("F2")
            End If

            Dim r As Integer = DataGridView1.Rows.Add(chLabel, defaultValue, chUnit)
            ' The colour string is parsed as an HTML colour or a known name; anything unreadable
            ' gives black.
            Dim chColorDraw As System.Drawing.Color = GetColorFromString(chColorStr)
            DataGridView1.Rows(r).Cells(0).Style.ForeColor = chColorDraw
            ' One bold Font is created once and shared by all rows on every rebuild.
            If fontCanaleGrassetto Is Nothing Then fontCanaleGrassetto = New Drawing.Font(DataGridView1.Font, FontStyle.Bold)
            DataGridView1.Rows(r).Cells(0).Style.Font = fontCanaleGrassetto
        Next

        AdattaAltezzaDataGridView(DataGridView1)
        DataGridView1.ClearSelection()
    End Sub

    ''' <summary>
    ''' Returns black for empty, blank or unparseable input, so a bad colour in the setup never
    ''' stops the grid from filling.
    ''' </summary>
    Private Function GetColorFromString(ByVal colorStr As String) As System.Drawing.Color
    ' 1. Controllo di sicurezza
    If String.IsNullOrEmpty(colorStr) OrElse colorStr.Trim() = "" Then
        Return Color.Black
    End If
    Try
        ' ColorTranslator.FromHtml accepts "#RRGGBB" forms and named colours such as "LightBlue".
        Return System.Drawing.ColorTranslator.FromHtml(colorStr)
    Catch ex As Exception

    Return Color.Black
        End Try

    End Function
    ''' <summary>
    ''' Sets the grid height to the header plus every row plus 2 pixels; a 40-pixel header and 38
    ''' rows of 30 give 1182. Any exception is swallowed and the height is left as it was.
    ''' </summary>
    Private Sub AdattaAltezzaDataGridView(dgv As DataGridView)
        Try
            ' 1. Parti dall'altezza dell'intestazione (Header)
            Dim totalHeight As Integer = dgv.ColumnHeadersHeight

            ' 2. Scorri tutte le righe e somma le loro altezze
            For Each row As DataGridViewRow In dgv.Rows
                totalHeight += row.Height
            Next

            ' 3. Aggiungi un piccolo margine di sicurezza (es. 2 pixel) e applica l'altezza
            dgv.Height = totalHeight + 2

        Catch ex As Exception
            ' In caso di errore silenziamo l'eccezione
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a channel name toggles that channel's trace between its base width and twice
    ''' that width.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Determiniamo a quale canale corrisponde la riga cliccata
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = 0 Then
            ' The row index is used as the channel index, relying on the grid rows being in
            ' listaCanali order.
            Dim channelIdx = e.RowIndex

            If listaCanali IsNot Nothing AndAlso channelIdx < listaCanali.Count Then
                ' 1. Recupero dei parametri dal DataView
                Dim targetRow As Form_graphs2.DataGridViewRowData = listaCanali(channelIdx)
                Dim targetLabel As String = targetRow.Label
                Dim baseWidth As Single = targetRow.Width
                ' Width is an Integer, so the smallest set base width is 1; a 0 or negative value
                ' becomes 1.5.
                If baseWidth <= 0 Then baseWidth = 1.5F

                Dim plottableFound As Boolean = False

                ' 2. Iterazione zero-allocation tra gli elementi plottati
                For Each p In Me.FormsPlot1.Plot.GetPlottables()
                    If TypeOf p Is ScottPlot.Plottables.Scatter Then
                        Dim sc = DirectCast(p, ScottPlot.Plottables.Scatter)

                        ' Traces are matched by the setup label, so two channels sharing a label
                        ' both resolve to the first matching scatter.
                        If sc.Label = targetLabel Then
                            ' The 1.9 threshold leaves room for rounding when checking if the
                            ' width was doubled: base 1.5 gives 3.0 on the first click, and 3.0 ≥
                            ' 2.85 sets it back to 1.5 on the next.
                            If sc.LineWidth >= baseWidth * 1.9 Then
                                sc.LineWidth = baseWidth
                            Else
                                sc.LineWidth = baseWidth * 2.0F
                            End If
                            plottableFound = True
                            ' Only the first matching scatter is changed.
                            Exit For
                        End If
                    End If
                Next

                ' Aggiorniamo l'immagine del grafico SOLO se c'è stata una modifica
                If plottableFound Then
                    ' Refreshing only when a trace changed avoids redrawing the plot when no trace
                    ' matched.
                    Me.FormsPlot1.Refresh()
                End If
            End If
        End If
    End Sub


End Class
