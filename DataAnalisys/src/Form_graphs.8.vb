Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Partial Public Class Form_graphs
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' VB array bounds are inclusive, so both per-channel arrays declared with 37 hold 38 entries,
    ''' indices 0 to 37. That is the same range the export loop walks.
    ''' </summary>
    Class LoggerData
        Public Samples As New List(Of LoggerSample)
        Public SamplingRate As Double
        ''' <summary>
        ''' Entry i switches channel i on or off for export. Channel i is read from row i of
        ''' Global_Data_A, so the order of these flags must match the row order of that matrix.
        ''' </summary>
        Public AttivazioneCanali(37) As Boolean
        Public FrequenzeCanali(37) As Integer
    End Class

    ''' <summary>
    ''' Each group has a fixed length because VB bounds are inclusive: GPS 4 values, IMU 6, DIGITAL
    ''' 4, ANALOG 8, CAN 16 and ALARM 4. Every new sample starts with all values at 0.
    ''' </summary>
    Class LoggerSample
        Public GPS As Double() = New Double(3) {}
        Public IMU As Double() = New Double(5) {}
        Public DIGITAL As Double() = New Double(3) {}
        Public ANALOG As Double() = New Double(7) {}
        Public CAN As Double() = New Double(15) {}
        Public ALARM As Double() = New Double(3) {}  ' = 4 Bytes = 32 bit
        Public LAP As Double
    End Class

#Region "Canali"
    ''' <summary>
    ''' Contiene tutte le impostazioni di display per i canali
    ''' </summary>
    <XmlRoot("ArrayOfDataGridViewRowData")>
    Public Class ChannelsConfig
        ''' <summary>
        ''' With this attribute each list item is written as a repeated DataGridViewRowData element
        ''' directly under the root, with no wrapping Canali element. This gives the same layout
        ''' XmlSerializer produces for a plain list of these rows.
        ''' </summary>
        <XmlElement("DataGridViewRowData")>
        Public Property Canali As List(Of DataGridViewRowData)
    End Class

    ''' <summary>
    ''' Classe per contenere i riferimenti ai singoli canali/allarmi
    ''' </summary>
    Public Class DataGridViewRowData
        ''' <summary>
        ''' All members are public read-write properties, so XmlSerializer can read and write them.
        ''' A property missing from the XML keeps its default: Nothing, False or 0.
        ''' </summary>
        Public Property ID As String
        Public Property Label As String
        Public Property UM As String ' Campo per l'unità di misura
        Public Property Color As String
        Public Property Visible As Boolean
        Public Property Top As Double
        Public Property Bottom As Double
        Public Property Max As Double
        Public Property Min As Double
        Public Property AVGFilter As Integer
        Public Property Width As Integer ' Nuova proprietà per la larghezza della linea
    End Class

#Region "Scrittura su file CSV"

    ''' <summary>
    ''' Scrive i dati dal form su un file CSV con delimitatore a scelta, escludendo canali inattivi e senza accorpamento degli allarmi.
    ''' </summary>
    ''' <param name="percorsoFile">Il percorso del file CSV da creare.</param>
    ''' <param name="separatoreCampi">Il carattere da usare come delimitatore (es. "," o ";").</param>
    ''' <param name="formatoNumero">Le impostazioni del formato numerico (es. virgola o punto come separatore decimale).</param>
    Private Sub EseguiScritturaSuFileCSV(ByVal percorsoFile As String, ByVal separatoreCampi As String, ByVal formatoNumero As Globalization.NumberFormatInfo)
        ' One CSV row is written for each sample, from index 0 to this count minus 1. With zero
        ' samples only the header line is written, and the progress division never runs.
        Dim stepSize As Integer = Me.Global_total_samples_A
        ' The time step is the reciprocal of this frequency. At 100 Hz it is 0.01 s, so sample 250
        ' is written as 2.5000.
        Dim frequency As Single = Me.Global_frequency_A

        ' Calcolo del tempo trascorso tra i campioni
        Dim timestep As Double = 1.0 / frequency

        ' Passing False overwrites any existing file. Encoding.UTF8 makes the writer emit a byte
        ' order mark first. Using closes and flushes the file even when an exception leaves the
        ' block.
        Using writer As New StreamWriter(percorsoFile, False, Encoding.UTF8)

            ' --- 1. SCRITTURA DELL'INTESTAZIONE ---
            Dim intestazione As New List(Of String)
            ' Column order is time, active main channels, visible alarms, then visible virtual
            ' channels. The index lists collected here are reused for every data row, so each
            ' value lands under its own header.
            intestazione.Add("Time[s]")

            ' Canali Analogici Attivi
            Dim indiciAnalogiciAttivi As New List(Of Integer)
            ' Index i is used three ways: as the activation flag, as the position in listaCanali
            ' and as the row of Global_Data_A. All three must stay aligned.
            For i As Integer = 0 To 37
                If Me.Logger_Data_a.AttivazioneCanali(i) Then
                    indiciAnalogiciAttivi.Add(i)

                    ' NUOVO: Lettura e aggiunta dell'unità di misura
                    Dim etichetta As String = "CH_" & i
                    ' If listaCanali is Nothing or shorter than i, the header falls back to CH_
                    ' plus the index. For example, with 30 entries, channel 32 is headed CH_32
                    ' with its unit in brackets.
                    If Me.listaCanali IsNot Nothing AndAlso i < Me.listaCanali.Count Then
                        etichetta = Me.listaCanali(i).Label
                    End If
                    ' Aggiunge un'unità di misura usando la funzione helper
                    intestazione.Add($"{etichetta}[{GetUnitaMisura(i)}]")
                End If
            Next

            ' Allarmi Binari
            Dim indiciAllarmi As New List(Of Integer)
            ' Alarms are picked by the Visible flag of listaAllarmi, not by activation. The
            ' position i in that list is also the row read from Global_Alarm_A.
            If Me.listaAllarmi IsNot Nothing Then
                For i As Integer = 0 To Me.listaAllarmi.Count - 1
                    If Me.listaAllarmi(i).Visible Then
                        indiciAllarmi.Add(i)
                        intestazione.Add(Me.listaAllarmi(i).Label)
                    End If
                Next
            End If

            ' Canali Virtuali Visibili
            Dim indiciVirtuali As New List(Of Integer)
            ' A visible virtual channel at position i is read from row i of Global_vData_A. Its UM
            ' value goes in brackets after the label.
            If Me.listaCanaliVirtuali IsNot Nothing Then
                For i As Integer = 0 To Me.listaCanaliVirtuali.Count - 1
                    If Me.listaCanaliVirtuali(i).Visible Then
                        indiciVirtuali.Add(i)
                        ' NUOVO: Aggiunge l'unità di misura del canale virtuale
                        intestazione.Add($"{Me.listaCanaliVirtuali(i).Label}[{Me.listaCanaliVirtuali(i).UM}]")
                    End If
                Next
            End If

            ' Scrive la riga di intestazione nel file
            writer.WriteLine(String.Join(separatoreCampi, intestazione))

            ' --- 2. SCRITTURA DEI DATI CAMPIONE PER CAMPIONE ---
            Dim rigaDati As New List(Of String)
            ' Starting at -1 guarantees that the first computed percentage, 0, differs and
            ' triggers a progress update.
            Dim percentualeProgresso As Integer = -1

            For i As Integer = 0 To stepSize - 1

                ' NUOVO: Calcolo del tempo per il campione corrente
                Dim tempoCampione As Double = i * timestep

                ' One list is cleared and refilled for each row instead of allocating a new one
                ' per sample.
                rigaDati.Clear()

                ' Aggiunge lo slot temporale come primo elemento della riga
                ' Lo formattiamo con 4 decimali per precisione e corretta separazione decimale.
                rigaDati.Add(tempoCampione.ToString("F4", formatoNumero))

                ' Aggiunge i canali analogici visibili
                For Each indiceCanale As Integer In indiciAnalogiciAttivi
                    ' The main data matrix is indexed by channel first and sample second.
                    Dim valore As Single = Me.Global_Data_A(indiceCanale, i)
                    ' When the channel has no settings entry the value gets 2 decimals. Otherwise
                    ' the entry's AVGFilter is used as the decimal count: with AVGFilter 3,
                    ' 12.3456 becomes 12.346, with the decimal mark chosen by formatoNumero.
                    Dim decimali As Integer = 2
                    If Me.listaCanali IsNot Nothing AndAlso indiceCanale < Me.listaCanali.Count Then
                        decimali = Me.listaCanali(indiceCanale).AVGFilter
                    End If
                    rigaDati.Add(valore.ToString("F" & decimali, formatoNumero))
                Next

                ' Aggiunge gli allarmi visibili
                For Each indiceAllarme As Integer In indiciAllarmi
                    ' Alarm values are written with no decimals, so 1 becomes "1".
                    Dim valore As Single = Me.Global_Alarm_A(indiceAllarme, i)
                    rigaDati.Add(valore.ToString("F0", formatoNumero))
                Next

                ' Aggiunge i canali virtuali visibili
                For Each indiceVirtuale As Integer In indiciVirtuali
                    ' A virtual value stays 0 when the virtual matrix is Nothing or either index
                    ' is out of its bounds. For example, the matrix has 100 rows, so a virtual
                    ' channel at position 100 or beyond always exports 0.
                    Dim valore As Single = 0.0
                    If Me.Global_vData_A IsNot Nothing AndAlso indiceVirtuale < Me.Global_vData_A.GetLength(0) AndAlso i < Me.Global_vData_A.GetLength(1) Then
                        valore = Me.Global_vData_A(indiceVirtuale, i)
                    End If
                    ' No Nothing check is needed here, because indiciVirtuali is filled only when
                    ' listaCanaliVirtuali exists.
                    Dim decimali As Integer = Me.listaCanaliVirtuali(indiceVirtuale).AVGFilter
                    rigaDati.Add(valore.ToString("F" & decimali, formatoNumero))
                Next

                ' Scrive la riga completa nel file
                writer.WriteLine(String.Join(separatoreCampi, rigaDati))

                ' AGGIORNAMENTO PROGRESS BAR SU UI THREAD
                Dim percentualeCorrente As Integer = CInt((i / stepSize) * 100)
                ' The percentage uses floating division before CInt rounds it. With 1000 samples,
                ' i = 499 gives 49.9 and rounds to 50. Posting only when the value changes caps
                ' the UI calls at about 101 instead of one per sample.
                If percentualeCorrente <> percentualeProgresso Then
                    percentualeProgresso = percentualeCorrente
                    ' BeginInvoke queues the assignment on the form's thread without waiting, so
                    ' writing is not held up. The lambda captures percentualeCorrente, which is a
                    ' new variable on each iteration, so every queued call sets its own value.
                    Me.BeginInvoke(New Action(Sub() Me.pbProgresso.Value = percentualeCorrente))
                End If
            Next

        End Using
    End Sub

#End Region

#End Region



#Region "Canali virtuali"
    ' Variabili globali da aggiornare nella sub leggi_file_binario_channels

#End Region


    ''' <summary>
    ''' The handler imports file B and stores its folder and paths. It then works out laps and
    ''' awaits the virtual channel calculation for B. Finally it clears the B offset and refreshes
    ''' the plot, grid and value window. Any exception inside the Try only shows a message box.
    ''' </summary>
    Private Async Sub OpenDatasetBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenDatasetBToolStripMenuItem.Click

        ' Any open map window is closed, disposed and set to Nothing before a new dataset is
        ' chosen. This way it is not left showing data that is about to be replaced.
        If FinestraMappa IsNot Nothing Then
            FinestraMappa.Close()
            FinestraMappa.Dispose()
            FinestraMappa = Nothing
        End If

        ' Utilizza un OpenFileDialog per consentire all'utente di selezionare un file
        Using fileDialog As New OpenFileDialog
            fileDialog.Title = "Select Dataset B"
            fileDialog.Filter = "File Dataset (*.dat)|*.dat|Tutti i file (*.*)|*.*"

            ' The dialog opens in the saved folder if it still exists, otherwise in the
            ' application folder.
            If System.IO.Directory.Exists(My.Settings.dataset_default_folder_b) Then
                fileDialog.InitialDirectory = My.Settings.dataset_default_folder_b
            Else
                fileDialog.InitialDirectory = Application.StartupPath
            End If

            If fileDialog.ShowDialog() = DialogResult.OK Then
                Try
                    Dim filePath As String = fileDialog.FileName
                    lblStato.Text = $"Loading Dataset B: {Path.GetFileName(filePath)}..."
                    ImportaDatiDaFileDat(filePath, "B")
                    ' The last-used file and its folder are stored in the settings only when the
                    ' path still exists after the import.
                    If File.Exists(filePath) Then
                        ' Memorizza nelle impostazioni il file selezionato come ultimo utilizzato
                        Form1.DatasetCaricato_B = filePath
                        My.Settings.dataset_default_folder_b = Path.GetDirectoryName(filePath)
                        My.Settings.Save()
                    End If
                    ' Acquisisce il nome del dataset caricato e lo inserisce nella casella di testo (Toolstrip.Textbox)
                    Dim datasetName As String = Path.GetFileNameWithoutExtension(filePath)
                    ToolStripTextBox2.Text = datasetName
                    ' Calcola i percorsi delle impostazioni canali qui
                    Dim percorso = Path.GetDirectoryName(filePath)
                    Dim filename = Path.GetFileNameWithoutExtension(filePath)
                    ' The per-dataset folder sits beside the file and takes its name without
                    ' extension: logs\run2.dat maps to logs\run2.
                    Dim folderpath = Path.Combine(percorso, filename)
                    Dim impostazioni_default_path As String = Path.Combine(Application.StartupPath, "channels_setting.xml")
                    Dim impostazioni_salvate_path As String = Path.Combine(folderpath, "channels_details.xml")
                    ' Aggiorna le variabili globali dei percorsi DOPO il caricamento
                    Me.Global_filename_dataset_B = filePath
                    Me.Global_foldername_dataset_B = folderpath
                    ' Calcola la colonna Lap e Tempo derivato dalla geolocalizzazione, se due dataset GPS sono disponibili
                    CalcolaLapDaGPS("B")
                    lblStato.Text = "Calculating virtual channels for B..." ' <-- NUOVO
                    lblStato.Text = "Calculating virtual channels..." ' <-- NUOVO

                    AdattaDimensioneProgressBar() ' <-- AGGIORNAMENTO DINAMICO PROGRESS BAR
                    ' Await hands control back to the message loop while the calculation runs.
                    ' Windows Forms then resumes here on the UI thread, so the refresh calls below
                    ' can touch controls.
                    Await CalcolaCanaliVirtualiAsync(Global_Data_B, Global_total_samples_B, Global_frequency_B, "B") ' <-- CHIAMATA ASINCRONA (DATASET B)

                    Me.Offset_X_B = 0 ' resettiamo l'offset perché solo se è maggiore di 0 siamo in modalità offset
                    ' The refresh is always given Logger_Data_a, even though dataset B was just
                    ' loaded.
                    Aggiorna_FormsPlot1(Logger_Data_a)   ' aggiorna il grafico in sub interna
                    PopolaGrigliaDati(Logger_Data_a) ' popola la tabella con i valori delle misure
                    ' Richiamiamo ApriFormValori per refreshare i dati in griglia
                    ApriFormValori(True)

                    lblStato.Text = "Dataset B loaded!"
                Catch ex As Exception
                    MessageBox.Show("Error loading Dataset B: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
        ' These lines run whether the dialog was cancelled, loading failed or loading succeeded.
        ' The left axis is hidden each time.
        pbProgresso.Value = 0
        FormsPlot1.Plot.Axes.Left.IsVisible = False

    End Sub

    ''' <summary>
    ''' This is the callback of the Progress object created in CalcolaCanaliVirtualiAsync. The
    ''' reported values must stay inside the bar's Minimum and Maximum, or setting Value throws.
    ''' </summary>
    Private Sub ShowProgress(percentuale As Integer)
        pbProgresso.Value = percentuale
    End Sub


#Region "Canali Virtuali _ R190 22: asicrono per evitare freezing"

    ''' <summary>
    ''' Calcola i valori dei canali virtuali definiti nel file XML
    ''' (Modificata per essere ASINCRONA in R1901)
    ''' </summary>
    Public Async Function CalcolaCanaliVirtualiAsync(ByVal DatiGrezzi(,) As Single,
                                        ByVal NumeroCampioni As Integer,
                                        ByVal Frequenza As Single, dataset As String) As Task


#Region "Step 1: Caricamento XML (Sincrono, Veloce)"

        ' One definitions file in the application folder serves both datasets. When it is missing,
        ' the function returns without touching Global_vData_A or Global_vData_B, so their earlier
        ' contents remain.
        Dim xmlFilePath As String = Path.Combine(Application.StartupPath, "virtualchannels.xml")

        If Not File.Exists(xmlFilePath) Then
            Exit Function ' Nessun canale virtuale definito
        End If

        Dim Canali_virtuali As New List(Of VirtualChannel)

        ' 1. Lettura e Deserializzazione del file XML
        Dim xmlSerializer As New XmlSerializer(GetType(List(Of VirtualChannel)))
        Using reader As New StreamReader(xmlFilePath)
            ' Malformed XML makes Deserialize throw InvalidOperationException, which reaches the
            ' awaiting caller.
            Canali_virtuali = CType(xmlSerializer.Deserialize(reader), List(Of VirtualChannel))
        End Using

        ' An empty definition list also returns early and leaves the stored virtual data
        ' unchanged.
        If Canali_virtuali.Count = 0 Then
            Exit Function
        End If


#End Region


        ' --- Step 2: Inizializzazione Centralizzata ---
        Dim vData = New Single(99, NumeroCampioni - 1) {}
        ' vData has 100 rows and exactly NumeroCampioni columns, because bounds are inclusive:
        ' 5000 samples give 100 by 5000. At 50 Hz the sampling time is 0.02 s.
        Dim samplingTime As Single = 1 / Frequenza

        ' The Progress object is built before Task.Run, on the calling thread. Its ShowProgress
        ' callbacks are therefore posted back to that thread's context.
        Dim progress_bar = New Progress(Of Integer)(AddressOf ShowProgress) ' <-- NUOVO: Progresso

#Region "Step 3: Esecuzione"

        ' --- Step 3: Esecuzione canali Virtuali _ R190 21 ---
        Await Task.Run(Function()
                           ' Creazione della matrice del DataContext (Nome, Descrizione, Dati, Lunghezza)
                           Dim vDataContext = New VirtualChannelDataContext With {
                           .SampleCount = NumeroCampioni,
                           .Dati = DatiGrezzi,
                           .sampleRange = NumeroCampioni - 1,
                           .Data = vData,
                           .SamplingTime = samplingTime
                           }

                           ' Creazione istanza della Classe con la logica R190
                           Dim executor = New VirtualChannelExecutor(vDataContext)

                           ' Assegnazione istanza della Classe con la logica R190
                           executor.ProgressReporter = progress_bar

                           ' Caricamento delle definizioni dei canali virtuali dal file XML
                           executor.CanaliVirtuali = Canali_virtuali

                           ' Task.Run unwraps the returned Task, so the outer Await ends only when
                           ' ExecuteAsync completes. The context holds the same array object as
                           ' vData, so what the executor stores in its elements is what Step 4
                           ' publishes.
                           Return executor.ExecuteAsync() ' Esecuzione
                       End Function)

        ' --- Step 4: Assegnazione Global_vData_... 
        If dataset = "A" Then
            ' The global is replaced only after the work has finished, so other code never sees a
            ' half-filled matrix. A dataset value other than "A" or "B" discards the result.
            Me.Global_vData_A = vData
        ElseIf dataset = "B" Then
            Me.Global_vData_B = vData
        End If


#End Region


    End Function


#End Region

    ''' <summary>
    ''' Dataset A is loaded the same way as B. In addition, this handler updates
    ''' CurrentChannelSettingsPath, resets the zoom and selects the first grid row.
    ''' </summary>
    Private Async Sub OpenDataset1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenDataset1ToolStripMenuItem.Click

        If FinestraMappa IsNot Nothing Then
            FinestraMappa.Close()
            FinestraMappa.Dispose()
            FinestraMappa = Nothing
        End If

        ' Utilizza un OpenFileDialog per consentire all'utente di selezionare un file
        Using fileDialog As New OpenFileDialog
            fileDialog.Title = "Select Dataset"
            fileDialog.Filter = "File Dataset (*.dat)|*.dat|Tutti i file (*.*)|*.*"

            If System.IO.Directory.Exists(My.Settings.dataset_default_folder) Then
                fileDialog.InitialDirectory = My.Settings.dataset_default_folder
            Else
                fileDialog.InitialDirectory = Application.StartupPath
            End If

            ' With RestoreDirectory set, the dialog puts the process's current directory back
            ' after it closes.
            fileDialog.RestoreDirectory = True
            If fileDialog.ShowDialog() = DialogResult.OK Then

                Try

                    Dim filePath As String = fileDialog.FileName
                    Dim datasetName As String = Path.GetFileNameWithoutExtension(filePath)
                    lblStato.Text = $"Loading file: {filePath}..."
                    ImportaDatiDaFileDat(filePath, "A")

                    If File.Exists(filePath) Then
                        ' Memorizza nelle impostazioni il file selezionato come ultimo utilizzato
                        Form1.DatasetCaricato = filePath
                        My.Settings.dataset_default_folder = Path.GetDirectoryName(filePath)
                        My.Settings.Save()
                    End If

                    ' Acquisisce il nome del dataset caricato e lo inserisce nella casella di testo (Toolstrip.Textbox)
                    ToolStripTextBox1.Text = datasetName
                    ' Calcola i percorsi delle impostazioni canali qui
                    Dim percorso = Path.GetDirectoryName(filePath)
                    Dim filename = Path.GetFileNameWithoutExtension(filePath)
                    Dim folderpath = Path.Combine(percorso, filename)
                    Dim impostazioni_default_path As String = Path.Combine(Application.StartupPath, "channels_setting.xml")
                    Dim impostazioni_salvate_path As String = Path.Combine(folderpath, "channels_details.xml")
                    ' Aggiorna a percorso delle impostazioni da leggere
                    CurrentChannelSettingsPath = Path.Combine(folderpath, "channels_setting.xml") ' AGGIORNAMENTO percorso allo stato attuale
                    ' Aggiorna le variabili globali dei percorsi DOPO il caricamento
                    Me.Global_filename_dataset_A = filePath
                    ' The paths for A are recorded only after ImportaDatiDaFileDat returns without
                    ' throwing. An exception skips them and also skips the lap calculation.
                    Me.Global_foldername_dataset_A = folderpath
                    ' Calcola la colonna Lap e Tempo derivato dalla geolocalizzazione, se due dataset GPS sono disponibili
                    CalcolaLapDaGPS("A")

            ' Qui è il caso di aggiornare il ciclo asincrono
            lblStato.Text = "Calculating virtual channels..."
            ' The calculation and refreshes run only after a successful import, inside the Try,
            ' as for dataset B.
            AdattaDimensioneProgressBar() ' <-- AGGIORNAMENTO DINAMICO PROGRESS BAR
            Await CalcolaCanaliVirtualiAsync(Global_Data_A, Global_total_samples_A, Global_frequency_A, "A") ' <-- CHIAMATA ASINCRONA (DATASET A)
            Aggiorna_FormsPlot1(Logger_Data_a)   ' aggiorna il grafico in sub interna
            ' The zoom is reset only on this path, after the plot has been rebuilt with the new
            ' data.
            ResetZoom_MostraTutto() ' Applichiamo il corretto zoom iniziale ai grafici, su tutti i canali, finestra temporale completa
            PopolaGrigliaDati(Logger_Data_a) ' popola la tabella con i valori delle misure
            ApriFormValori(True)

            ' Axis visibility is updated only when the grid has at least one row, using the first
            ' row as the selection.
            If DataGridView1.Rows.Count > 0 Then
                DataGridView1.Rows(0).Selected = True
                GestisciVisibilitaAssi_ScottPlot() ' Usa la nuova sub
            End If
            lblStato.Text = "Dataset loaded! "

                Catch ex As Exception
                    MessageBox.Show("Error loading file: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If
        End Using

        ' The progress bar is reset and resized on every exit from the dialog, including a cancel.
        pbProgresso.Value = 0
        AdattaDimensioneProgressBar()

    End Sub


End Class
