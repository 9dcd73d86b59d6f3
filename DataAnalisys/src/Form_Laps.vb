Option Strict On
Imports System.Linq
Imports System.Xml.Serialization
Imports System.IO
Imports System.Drawing

''' <summary>
''' Lists the lap times of datasets A and B, taken from each dataset's LapTimeIndex.xml and the
''' sample counts and frequencies held by the parent chart form, and turns a double-click into a
''' zoom and B-offset request on that form.
''' </summary>
Public Class Form_Laps
    ' Riferimento al form principale dei grafici (Form_graphs)
    Private parentGrafici As Form_graphs

    ' Struttura dati interna per gestire correttamente Lap Time A e B indipendentemente
    Private Class LapData
        ''' <summary>
        ''' Zero-based lap number; it always equals this entry's index in ListaLaps and its row
        ''' index in the grid.
        ''' </summary>
        Public NumeroLap As Integer
        ''' <summary>
        ''' Lap duration in seconds, from a sample-index difference divided by the sampling
        ''' frequency; meaningful only when ValidoA is True.
        ''' </summary>
        Public TempoA As Double
        Public TempoB As Double
        ''' <summary>
        ''' True only when dataset A has an index entry for this lap; when False the grid shows "-"
        ''' and the double-click ignores A.
        ''' </summary>
        Public ValidoA As Boolean
        Public ValidoB As Boolean
        ''' <summary>
        ''' Shared by both columns, so a lap that is last in only one dataset is greyed out for
        ''' both.
        ''' </summary>
        Public IsIncompleto As Boolean
    End Class

    ''' <summary>
    ''' Rebuilt by CaricaDatiLaps and read by PopolaGriglia and the double-click handler, which
    ''' index it by grid row.
    ''' </summary>
    Private ListaLaps As New List(Of LapData)

    ' === COSTRUTTORE ===
    Public Sub New(parent As Form_graphs)
        ' The parent reference must be set before anything else, because every data step reads its
        ' globals.
        parentGrafici = parent
        ' Layout is applied here and again in Load; the Load call runs after the form is created,
        ' so the restored position is not overridden.
        ConfiguraFinestra()
        InizializzaControlli()
        RipristinaLayout()
    End Sub

    ' === FASE 1: AUTODIMENSIONE ===
    Private Sub ConfiguraFinestra()
        Me.Text = "Lap Times Analysis"
        Me.Size = New Size(450, 600)
        ' Manual start position makes the Location set by RipristinaLayout take effect; 450x600
        ' stays the size until a saved layout exists.
        Me.StartPosition = FormStartPosition.Manual
        Me.ShowIcon = False
        Me.TopMost = True
    End Sub

    Private Sub InizializzaControlli()
        ' Column order Lap, A, B matters: PopolaGriglia and the double-click handler address cells
        ' by the indexes 0, 1 and 2.
        dgvLaps = New DataGridView()
        dgvLaps.Dock = DockStyle.Fill
        ' With no new-row line and read-only cells, the grid row count always equals
        ' ListaLaps.Count.
        dgvLaps.AllowUserToAddRows = False
        dgvLaps.ReadOnly = True
        dgvLaps.RowHeadersVisible = False
        dgvLaps.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgvLaps.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvLaps.BackgroundColor = Color.White

        ' Colonne principali per DATASET A e DATASET B
        dgvLaps.Columns.Add("ColLap", "Lap")
        dgvLaps.Columns.Add("ColTimeA", "Lap Time A")
        dgvLaps.Columns.Add("ColTimeB", "Lap Time B")

        ' Gestione del doppio click sulla cella
        AddHandler dgvLaps.CellDoubleClick, AddressOf dgvLaps_CellDoubleClick

        Me.Controls.Add(dgvLaps)
    End Sub

    ' === LETTURA E SCRITTURA SETTINGS ===
    Private Sub RipristinaLayout()
        ' Saved values are applied only when the stored height exceeds 100; width is not restored,
        ' since AdattaLarghezzaFinestra recomputes it when the form is shown.
        If My.Settings.FormLaps_Height > 100 Then
            Me.Location = New Point(My.Settings.FormLaps_X, My.Settings.FormLaps_Y)
            Me.Height = My.Settings.FormLaps_Height
        End If
    End Sub


    Private Sub AdattaLarghezzaFinestra()
        ' Columns are fitted to their content first, so the sum below reflects the current lap
        ' values.
        dgvLaps.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

        Dim totalColWidth As Integer = 0
        For Each col As DataGridViewColumn In dgvLaps.Columns
            totalColWidth += col.Width
        Next

        If dgvLaps.RowHeadersVisible Then
            totalColWidth += dgvLaps.RowHeadersWidth
        End If

        ' The difference between outer and client width is the frame thickness; for example,
        ' columns of 40+90+90 with a 16-pixel frame give 220+16+10 = 246, plus the scrollbar width
        ' whenever rows exist.
        Dim borderWidth As Integer = Me.Width - Me.ClientSize.Width
        Dim targetWidth As Integer = totalColWidth + borderWidth + 10

        If dgvLaps.Rows.Count > 0 Then
            targetWidth += SystemInformation.VerticalScrollBarWidth
        End If

        Me.Width = targetWidth
    End Sub

    Private Sub Form_Laps_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Salva posizione e dimensione generale
        My.Settings.FormLaps_X = Me.Location.X
        My.Settings.FormLaps_Y = Me.Location.Y
        ' Width is stored, but RipristinaLayout reads back only X, Y and Height.
        My.Settings.FormLaps_Width = Me.Size.Width
        My.Settings.FormLaps_Height = Me.Size.Height

        ' Salva le larghezze delle colonne (trasformate in comma-separated)
        Dim colWidths As New List(Of String)
        For Each col As DataGridViewColumn In dgvLaps.Columns
            colWidths.Add(col.Width.ToString())
        Next
        ' Widths are written in column order, for example "40,90,90".
        My.Settings.FormLaps_ColWidths = String.Join(",", colWidths)

        ' Forza il salvataggio su file
        My.Settings.Save()
    End Sub

    Private Sub Form_Laps_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Data loading and grid filling happen in Load, and width fitting waits for Shown, when
        ' the rows and their auto-sized widths exist.
        RipristinaLayout()
        CaricaDatiLaps()
        PopolaGriglia()
    End Sub

    Private Sub Form_Laps_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        AdattaLarghezzaFinestra()
    End Sub

    ' === FASE 2: CARICAMENTO DATI ===
    Private Sub CaricaDatiLaps()
        ListaLaps.Clear()

        ' 1. Carica i dati Lap Time Index dai due dataset
        Dim lapIndexA As Integer() = CaricaArrayDaXML("A")
        Dim lapIndexB As Integer() = CaricaArrayDaXML("B")

        Dim numLapsA As Integer = 0
        If lapIndexA IsNot Nothing Then
            ' Counts laps by scanning until the first -1 entry, examining at most 200 entries.
            Do While numLapsA < 200 AndAlso lapIndexA(numLapsA) <> -1
                numLapsA += 1
            Loop
        End If

        Dim numLapsB As Integer = 0
        If lapIndexB IsNot Nothing Then
            Do While numLapsB < 200 AndAlso lapIndexB(numLapsB) <> -1
                numLapsB += 1
            Loop
        End If

        ' Determiniamo il massimo numero di giri per popolare la lista
        ' (calcoliamo i tempi effettivi per ogni dataset separatamente)
        Dim maxLaps As Integer = Math.Max(numLapsA, numLapsB)

        ' Runs to the longer dataset, so the shorter one has no valid entry in the extra rows.
        For i As Integer = 0 To maxLaps - 1
            Dim currentLap As New LapData()
            currentLap.NumeroLap = i
            currentLap.ValidoA = False
            currentLap.ValidoB = False

            ' Un lap è incompleto se: è il primo, o l'ultimo di A, o l'ultimo di B
            Dim isLastA As Boolean = (i = numLapsA - 1)
            Dim isLastB As Boolean = (i = numLapsB - 1)
            ' Example: A has 5 laps and B has 3, so laps 0, 2 and 4 are incomplete; the first lap
            ' starts wherever the log started, and the last one ends with the recording.
            currentLap.IsIncompleto = (i = 0 OrElse isLastA OrElse isLastB)

            ' Elaborazione Dataset A
            If lapIndexA IsNot Nothing AndAlso i < numLapsA Then
                Dim startA As Integer = lapIndexA(i)
                Dim endA As Integer
                ' Se è l'ultimo lap di A, usiamo la fine dell'intero campione del log
                If i = numLapsA - 1 Then
                    ' The last lap ends at the final sample. With indexes 0, 1500 and 3200, 4000
                    ' samples and 100 Hz, the laps are 15.000, 17.000 and 7.990 s.
                    endA = parentGrafici.Global_total_samples_A - 1
                Else
                    endA = lapIndexA(i + 1)
                End If
                currentLap.TempoA = CDbl(endA - startA) / parentGrafici.Global_frequency_A
                currentLap.ValidoA = True
            End If

            ' Elaborazione Dataset B
            If lapIndexB IsNot Nothing AndAlso i < numLapsB Then
                Dim startB As Integer = lapIndexB(i)
                Dim endB As Integer
                ' Se è l'ultimo lap di B, usiamo la fine dell'intero campione del log
                If i = numLapsB - 1 Then
                    endB = parentGrafici.Global_total_samples_B - 1
                Else
                    endB = lapIndexB(i + 1)
                End If
                currentLap.TempoB = CDbl(endB - startB) / parentGrafici.Global_frequency_B
                currentLap.ValidoB = True
            End If

            ListaLaps.Add(currentLap)
        Next
    End Sub

    ''' <summary>
    ''' Returns the saved lap start indexes for dataset "A" or for any other value as B, or Nothing.
    ''' The caller treats Nothing as zero laps.
    ''' </summary>
    Private Function CaricaArrayDaXML(qualeDataset As String) As Integer()
        Dim folder As String = ""
        Dim hasData As Boolean = False

        If qualeDataset = "A" Then
            folder = parentGrafici.Global_foldername_dataset_A
            hasData = (parentGrafici.Logger_Data_a IsNot Nothing AndAlso parentGrafici.Logger_Data_a.Samples.Count > 0)
        Else
            folder = parentGrafici.Global_foldername_dataset_B
            hasData = (parentGrafici.Logger_Data_b IsNot Nothing AndAlso parentGrafici.Logger_Data_b.Samples.Count > 0)
        End If

        ' A dataset with no samples or no folder yields no laps, without touching the disk.
        If Not hasData OrElse String.IsNullOrEmpty(folder) Then Return Nothing

        Dim filePath As String = Path.Combine(folder, "LapTimeIndex.xml")

        ' Tenta di calcolare il file se non esiste sul disco
        If Not File.Exists(filePath) Then
            ' Gives the parent one chance to create the file from GPS data before giving up.
            parentGrafici.CalcolaLapDaGPS(qualeDataset)
        End If

        ' Se alla fine non c'è, utilizza un default (vuoto) ma non genera MBOX.
        If Not File.Exists(filePath) Then
            Return Nothing
        End If

        Try
            Dim serializer As New XmlSerializer(GetType(Integer()))
            Using reader As New StreamReader(filePath)
                Return DirectCast(serializer.Deserialize(reader), Integer())
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    ' === FASE 3: COLORAZIONE E POPOLAMENTO ===
    Private Sub PopolaGriglia()
        dgvLaps.Rows.Clear()
        If ListaLaps.Count = 0 Then Return

        ' Starting from Double.MaxValue means that, if a dataset has no complete valid lap, no
        ' cell can equal its best and nothing is highlighted.
        Dim bestA As Double = Double.MaxValue
        Dim bestB As Double = Double.MaxValue

        ' 1. Trova il tempo più veloce indipendentemente per A ed indipendentemente per B
        For Each lap In ListaLaps
            If Not lap.IsIncompleto Then
                ' Only complete laps compete, so the partial first and last laps can never be
                ' marked best.
                If lap.ValidoA AndAlso lap.TempoA < bestA Then bestA = lap.TempoA
                If lap.ValidoB AndAlso lap.TempoB < bestB Then bestB = lap.TempoB
            End If
        Next

        ' 2. Popola la griglia
        For Each lap In ListaLaps
            Dim rowIndex As Integer = dgvLaps.Rows.Add()
            Dim row As DataGridViewRow = dgvLaps.Rows(rowIndex)

            row.Cells(0).Value = lap.NumeroLap.ToString()
            row.Cells(1).Value = If(lap.ValidoA, lap.TempoA.ToString("F3"), "-")
            row.Cells(2).Value = If(lap.ValidoB, lap.TempoB.ToString("F3"), "-")

            ' Applicazione stili
            If lap.IsIncompleto Then
                row.DefaultCellStyle.BackColor = Color.LightGray
                row.DefaultCellStyle.ForeColor = Color.DimGray
            Else
                ' Colora Best Lap A
                If lap.ValidoA AndAlso lap.TempoA = bestA Then
                    row.Cells(1).Style.BackColor = Color.LightGreen
                    row.Cells(1).Style.Font = New Font(dgvLaps.Font, FontStyle.Bold)
                End If

                ' Colora Best Lap B
                If lap.ValidoB AndAlso lap.TempoB = bestB Then
                    row.Cells(2).Style.BackColor = Color.LightGreen
                    row.Cells(2).Style.Font = New Font(dgvLaps.Font, FontStyle.Bold)
                End If
            End If
        Next
    End Sub

    Private Sub dgvLaps_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Rejects header clicks (row -1); the row index is then used directly as the ListaLaps
        ' index.
        If e.RowIndex < 0 OrElse e.RowIndex >= ListaLaps.Count Then Return

        Dim lap As LapData = ListaLaps(e.RowIndex)
        ' The current visible X range and B offset are the reference points for the alignment
        ' arithmetic below.
        Dim currentXMin As Double = parentGrafici.FormsPlot1.Plot.Axes.Bottom.Min
        Dim currentXMax As Double = parentGrafici.FormsPlot1.Plot.Axes.Bottom.Max
        Dim currentOffsetB As Double = parentGrafici.Offset_X_B

        ' Estrai da parentGrafici tutte le variabili globali necessarie per A e B
        Dim startA_Sec As Double = 0, endA_Sec As Double = 0
        Dim startB_Sec As Double = 0, endB_Sec As Double = 0

        Dim lapTimeA_idx() As Integer = parentGrafici.Global_LapTime_A
        Dim lapTimeB_idx() As Integer = parentGrafici.Global_LapTime_B

        ' Calcola tempi A
        If lap.ValidoA AndAlso lapTimeA_idx IsNot Nothing Then
            If lap.NumeroLap = 0 Then
                ' Primo giro: parte dall'inizio
                startA_Sec = 0
                endA_Sec = CDbl(If(ListaLaps.Count > 1 AndAlso ListaLaps(1).ValidoA, lapTimeA_idx(1), parentGrafici.Global_total_samples_A)) / parentGrafici.Global_frequency_A
            Else
                Dim startIdx As Integer = lapTimeA_idx(lap.NumeroLap)
                ' The end index falls back to the last sample when the lap number equals
                ' LapNumner_A; otherwise the next lap's start index is used.
                Dim endIdx As Integer = If(lap.NumeroLap = parentGrafici.LapNumner_A, parentGrafici.Global_total_samples_A - 1, lapTimeA_idx(lap.NumeroLap + 1))
                ' Sample indexes become seconds on the chart's X axis; for example, index 3200 at
                ' 100 Hz is 32 s.
                startA_Sec = CDbl(startIdx) / parentGrafici.Global_frequency_A
                endA_Sec = CDbl(endIdx) / parentGrafici.Global_frequency_A
            End If
        End If

        ' Calcola tempi B
        If lap.ValidoB AndAlso lapTimeB_idx IsNot Nothing Then
            If lap.NumeroLap = 0 Then
                ' Primo giro: parte dall'inizio
                startB_Sec = 0
                endB_Sec = CDbl(If(ListaLaps.Count > 1 AndAlso ListaLaps(1).ValidoB, lapTimeB_idx(1), parentGrafici.Global_total_samples_B)) / parentGrafici.Global_frequency_B
            Else
                Dim startIdx As Integer = lapTimeB_idx(lap.NumeroLap)
                Dim endIdx As Integer = If(lap.NumeroLap = parentGrafici.LapNumner_B, parentGrafici.Global_total_samples_B - 1, lapTimeB_idx(lap.NumeroLap + 1))
                startB_Sec = CDbl(startIdx) / parentGrafici.Global_frequency_B
                endB_Sec = CDbl(endIdx) / parentGrafici.Global_frequency_B
            End If
        End If

        ' Determina su quale colonna ha cliccato l'utente
        Dim colIndex As Integer = e.ColumnIndex
        ' A click on the Lap column acts on the dataset the parent reports as active: column 2 for
        ' "B", otherwise column 1.
        If colIndex = 0 AndAlso parentGrafici.DatasetAttivo = "B" Then colIndex = 2
        If colIndex = 0 Then colIndex = 1

        ' Prepara i nuovi valori di zoom e offset per il grafico
        Dim newXMin As Double = 0
        Dim newXMax As Double = 0
        Dim newOffset As Double = currentOffsetB
        Dim canZoom As Boolean = False

        If colIndex = 1 Then
            ' Click su Dataset A
            If lap.ValidoA Then
                newXMin = startA_Sec
                newXMax = endA_Sec

                ' OFFSET AUTOMATICO PER A:
                ' Facciamo "scorrere" il grafico B in modo da farlo coincidere con la posizione del grafico A.
                ' Nuovo_Offset = Offset_Attuale + (Inizio_A - Inizio_A_Attuale)
                newOffset = currentOffsetB + (startA_Sec - currentXMin)

                canZoom = True
            End If
        ElseIf colIndex = 2 Then
            ' Click su Dataset B
            If lap.ValidoB Then
                ' Zoomiamo su B spostandoci alle stesse coordinate X di A.
                newXMin = currentXMin
                Dim lapDuration As Double = endB_Sec - startB_Sec
                newXMax = currentXMin + lapDuration

                ' OFFSET AUTOMATICO PER B:
                ' Calcoliamo l'esatta traslazione X che serve a B per allinearsi esattamente con l'inizio del giro A
                newOffset = currentXMin - startB_Sec

                canZoom = True
            End If
        End If

        ' Nothing is sent when the clicked column's dataset has no data for this lap.
        If canZoom Then
            ' Chiama il metodo pubblico del form grafici, che applica zoom e Offset
            parentGrafici.ApplicaZoomEOffsetDaLap(newXMin, newXMax, newOffset)
        End If
    End Sub
End Class
