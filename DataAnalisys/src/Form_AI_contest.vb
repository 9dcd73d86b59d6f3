Imports Newtonsoft.Json
Imports System.ComponentModel.Design
Imports System.Data
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Collects a name and note for each logger channel, plus one analysis context, and stores them in
''' user settings. The channel rows go to InformazioniDiSupportoAI as JSON, the chosen context's
''' composed text goes to ContestoSupportoAI, and its row position goes to IDContestSupportoAI. Both
''' grids are rebuilt in code on every load, so the column layout set in the designer is replaced.
''' </summary>
Public Class Form_AI_contest

    ''' <summary>
    ''' One entry of the JSON array saved per channel row. The property names are the JSON keys, so
    ''' renaming one leaves values saved under the old name unread on the next load. The
    ''' empty-string defaults mean a key absent from the JSON still gives an empty cell.
    ''' </summary>
    Public Class ChannelAISetting
        Public Property UserLabel As String = ""
        Public Property Description As String = ""
    End Class

    Private Sub Form_AI_contest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order matters: the 38 channel rows must exist before CaricaDatiEsistenti writes
        ' saved labels into them by row index, and that call also overwrites the placeholder text
        ' set here with the saved context.
        ConfiguraInterfaccia()
        CaricaDatiEsistenti()

        ' Builds the context grid and restores the saved selection on its own; it may open a file
        ' dialog during Load when no XML file can be found.
        CaricaContestiXML()


    End Sub
    ''' <summary>
    ''' Rebuilds the channel grid from scratch with one read-only identifier column and two editable
    ''' text columns, then adds exactly 38 rows whose identifiers come from fixed index ranges.
    ''' </summary>
    Private Sub ConfiguraInterfaccia()
        ' ---------------------------------------------------------
        ' CONFIGURAZIONE TESTI (Labels)
        ' ---------------------------------------------------------
        TextBox1.Text = "Generic Context for AI Analysis"

        ' ---------------------------------------------------------
        ' CONFIGURAZIONE DATAGRID
        ' ---------------------------------------------------------

        ' 1. Pulizia
        DataGridView1.Columns.Clear()
        DataGridView1.Rows.Clear()

        ' 2. Opzioni Generali
        DataGridView1.AllowUserToAddRows = False ' Niente riga fantasma in fondo
        DataGridView1.RowHeadersVisible = False  ' Niente pallino rosso a sx
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill ' Riempi tutto lo spazio

        ' 3. Colonna 1: ID CANALE (Non modificabile)
        Dim colId As New DataGridViewTextBoxColumn
        colId.HeaderText = "ID Channel"
        ' Identifiers are generated here and never written to the saved JSON, which relies on row
        ' order alone to match channels.
        colId.ReadOnly = True ' <--- IMPORTANTE: Sola lettura
        colId.Width = 40      ' Stretta
        colId.DefaultCellStyle.BackColor = Color.LightGray ' Grigia per indicare che è bloccata
        DataGridView1.Columns.Add(colId)

        ' 4. Colonna 2: ETICHETTA (Editabile)
        Dim colLabel As New DataGridViewTextBoxColumn
        colLabel.HeaderText = "Name (ex. Water Temperature)"
        ' Non mettiamo ReadOnly, quindi è editabile di default
        DataGridView1.Columns.Add(colLabel)

        ' 5. Colonna 3: DESCRIZIONE (Editabile, larghezza restante)
        Dim colDesc As New DataGridViewTextBoxColumn
        colDesc.HeaderText = "Description / Note to help the AI"
        ' Editabile di default
        DataGridView1.Columns.Add(colDesc)

        ' ---------------------------------------------------------
        ' POPOLAMENTO CANALI
        ' ---------------------------------------------------------
        ' 38 canali (0 a 37)
        For i As Integer = 0 To 37
            ' Index ranges map to names: 0-3 give GPS0-GPS3 with no offset, 4-9 give IMU1-IMU6,
            ' 10-13 give DI1-DI4, 14-21 give AN1-AN8, and 22-37 give CAN1-CAN16. For example, i =
            ' 15 gives AN2 and i = 30 gives CAN9.
            Dim nomeCanale As String = ""

            ' Logica per generare il nome descrittivo iniziale
            If i >= 0 And i < 4 Then
                nomeCanale = $"GPS{i}"
            End If

            If i >= 4 And i < 10 Then
                nomeCanale = $"IMU{i - 3}"
            End If

            If i >= 10 And i < 14 Then
                nomeCanale = $"DI{i - 9}" ' Digital Input
            End If

            If i >= 14 And i < 22 Then
                nomeCanale = $"AN{i - 13}" ' Analog Input
            End If

            ' No upper bound is needed here because the loop stops at 37, the last CAN channel.
            If i >= 22 Then
                nomeCanale = $"CAN{i - 21}"
            End If

            ' Aggiungiamo la riga: [ID, Nome Descrittivo, Nota Vuota]
            ' La nota parte vuota, l'utente pensa alle descrizioni
            DataGridView1.Rows.Add(nomeCanale, $"", $"")
        Next
    End Sub

    ''' <summary>
    ''' Resets the context grid to four named columns. EstraiDatiContestoSelezionato looks up the
    ''' cells by the names Name, PromptText and SubTopics, so renaming a column breaks that lookup.
    ''' </summary>
    Private Sub ConfiguraDataGrid()
        ' Pulisci la griglia esistente
        DatagridContest.Columns.Clear()
        DatagridContest.Rows.Clear()

        ' Opzioni Generali della tabella
        DatagridContest.AllowUserToAddRows = False
        ' Whole-row, single selection on a read-only grid turns the grid into a picker, so
        ' SelectedRows(0) is the one chosen context.
        DatagridContest.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DatagridContest.MultiSelect = False
        DatagridContest.ReadOnly = True
        DatagridContest.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' This is only the starting height; AutoResizeRows after loading grows rows to fit wrapped
        ' text.
        DatagridContest.RowTemplate.Height = 40 ' Un po' più alta per leggere bene

        ' Definizione Colonne
        DatagridContest.Columns.Add("ID", "ID")
        ' The fill weights 5/20/55/20 add up to 100, so they read as shares of the width; for
        ' example, the prompt column gets about 55%.
        DatagridContest.Columns(0).FillWeight = 5

        DatagridContest.Columns.Add("Name", "Context Name")
        DatagridContest.Columns(1).FillWeight = 20

        DatagridContest.Columns.Add("PromptText", "System Prompt")
        DatagridContest.Columns(2).FillWeight = 55 ' Molto spazio per il prompt
        DatagridContest.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True ' Testo a capo automatico

        DatagridContest.Columns.Add("SubTopics", "Focus Topics")
        DatagridContest.Columns(3).FillWeight = 20
        DatagridContest.Columns(3).DefaultCellStyle.WrapMode = DataGridViewTriState.True
    End Sub

    ''' <summary>
    ''' Resolves the XML path in order: the saved setting, then AI_contest.xml beside the
    ''' executable, then a file dialog. It stores that path, loads every Context element into the
    ''' grid and reselects the row at index IDContestSupportoAI. The selection is restored by
    ''' position, not by the ID attribute, so reordering the XML moves it to another context. An
    ''' index outside the loaded rows, such as 5 with three contexts, is ignored.
    ''' </summary>
    Private Sub CaricaContestiXML()

        ' ---------------------------------------------------------------------
        ' PRIMO PASSO: Determinare il percorso del file XML
        ' ---------------------------------------------------------------------
        Dim xmlPath As String = My.Settings.file_AIcontest

        ' Logica di fallback se il percorso non è valido o il file non esiste:
        If String.IsNullOrWhiteSpace(xmlPath) OrElse Not IO.File.Exists(xmlPath) Then

            ' 1. Controlla la cartella di installazione (root dove si trova l'.exe)
            Dim installationPath As String = Path.Combine(Application.StartupPath, "AI_contest.xml")

            If File.Exists(installationPath) Then
                xmlPath = installationPath
            Else
                ' 2. Se non è nella cartella di installazione, chiedi la selezione (Dialog)

                Using openFileDialog1 As New OpenFileDialog()
                    openFileDialog1.Title = "Seleziona il database dei contesti (AI_contest.xml)"
                    openFileDialog1.Filter = "XML Files (*.xml)|*.xml|Tutti i file (*.*)|*.*"

                    If openFileDialog1.ShowDialog() = DialogResult.OK Then
                        xmlPath = openFileDialog1.FileName
                    Else
                        ' Se l'utente annulla, non carica nulla e termina.
                        MessageBox.Show("Nessun file selezionato. La lista dei contesti sarà vuota.", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Returning here skips ConfiguraDataGrid, so the context grid gets no
                        ' columns or rows; pressing Ok then shows the no-selection warning.
                        Return
                    End If
                End Using

            End If

            ' Il percorso trovato o selezionato viene salvato nelle settings
            My.Settings.file_AIcontest = xmlPath
            ' The path is stored before the file is parsed; if parsing fails, the catch block
            ' clears it again, so the next load repeats the search.
            My.Settings.Save()

        End If

        ' ---------------------------------------------------------------------
        ' SECONDO PASSO: Caricamento e Parsing dei Dati dal percorso definitivo
        ' ---------------------------------------------------------------------

        ' Inizializza la griglia
        ConfiguraDataGrid()

        ' Context elements are matched at any depth, by local name and ignoring case. Rows added
        ' before an exception stay in the grid; only the saved path is reset.
        Try
            ' Carica il file XML come Oggetto XDocument
            Dim xdoc As XDocument = XDocument.Load(xmlPath) ' Usiamo xmlPath che ora contiene il percorso definitivo

            ' La struttura nel file è: <Contexts><Context ID="...">...</Context></Contexts>
            ' Quindi cerchiamo tutti i nodi chiamati "Context"

            Dim contestsList = xdoc.Descendants().Where(Function(n) n.Name.LocalName.Equals("Context", StringComparison.OrdinalIgnoreCase)).ToList()

            ' Itera su ogni nodo trovato
            For Each contestNode As XElement In contestsList

                ' Leggi l'attributo ID
                Dim idValue As String = If(contestNode.Attribute("ID") IsNot Nothing, contestNode.Attribute("ID").Value, "")

                ' Leggi gli elementi figli e prendi il loro valore testuale
                Dim nameNode = contestNode.Elements().FirstOrDefault(Function(e) e.Name.LocalName.Equals("Name", StringComparison.OrdinalIgnoreCase))
                ' Child elements are matched by local name ignoring case, so namespaced or
                ' differently cased tags still load. Only direct children are searched, and the
                ' first match wins.
                Dim promptNode = contestNode.Elements().FirstOrDefault(Function(e) e.Name.LocalName.Equals("PromptText", StringComparison.OrdinalIgnoreCase))
                Dim topicsNode = contestNode.Elements().FirstOrDefault(Function(e) e.Name.LocalName.Equals("SubTopics", StringComparison.OrdinalIgnoreCase))

                ' Mappa i valori, gestisce null
                Dim nameValue As String = If(nameNode IsNot Nothing, nameNode.Value, "")
                Dim promptValue As String = If(promptNode IsNot Nothing, promptNode.Value, "")
                ' A missing child element yields an empty cell rather than an error, so a Context
                ' with only an ID still becomes a row.
                Dim topicsValue As String = If(topicsNode IsNot Nothing, topicsNode.Value, "")

                ' 4. Aggiungi la riga al DataGridView
                ' L'ordine deve corrispondere agli indici delle colonne nel ConfiguraDataGrid:
                ' 0: ID, 1: Name, 2: PromptText, 3: SubTopics
                DatagridContest.Rows.Add(idValue, nameValue, promptValue, topicsValue)

            Next

            ' Ricalcola l'altezza delle righe per mostrare il testo lungo correttamente
            DatagridContest.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

            ' --- Ripristino della Selezione ---
            ' Recuperiamo l'indice salvato dalle settings
            Dim savedIndex As Integer = My.Settings.IDContestSupportoAI

            ' Verifichiamo che l'indice sia valido e che l'indice esista nella griglia appena caricata
            If savedIndex >= 0 AndAlso savedIndex < DatagridContest.Rows.Count Then

                ' Deseleziona tutto per sicurezza
                DatagridContest.ClearSelection()

                ' Seleziona la riga corrispondente all'indice salvato
                DatagridContest.Rows(savedIndex).Selected = True

                ' Assicura che la riga selezionata sia visibile (scroll automatico)
                DatagridContest.FirstDisplayedScrollingRowIndex = savedIndex

            End If

        Catch ex As Exception
            ' Any failure, such as a missing file or malformed XML, ends here, and the path
            ' setting is then cleared so the next opening falls back to the installation folder or
            ' the dialog.
            MessageBox.Show($"Error reading XML file: {ex.Message}", "Error File", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' Pulizia di sicurezza: resetta il percorso salvato se è corrotto
            My.Settings.file_AIcontest = ""
            My.Settings.Save()
        End Try
    End Sub
    ''' <summary>
    ''' Restores the hidden context text and the saved channel labels and notes. The JSON list is
    ''' applied by position, with row i taking element i.
    ''' </summary>
    Private Sub CaricaDatiEsistenti()
        ' -------------------------------------------------------
        ' 1. Caricamento Contesto Generico (Stringa semplice)
        ' -------------------------------------------------------
        ' Recuperiamo il testo dalle settings.
        Dim testoContesto As String = My.Settings.ContestoSupportoAI

        ' IsNullOrEmpty here, unlike the whitespace check below, keeps a saved text that is only
        ' whitespace.
        If Not String.IsNullOrEmpty(testoContesto) Then
            TextBox1.Text = testoContesto
        Else
            ' Se è la prima volta o la settings è vuota, mettiamo un placeholder
            TextBox1.Text = "Generic Context for AI Analysis"
        End If

        ' -------------------------------------------------------
        ' 2. Caricamento Tabella Canali (Deserializzazione Json)
        ' -------------------------------------------------------

        Dim json As String = My.Settings.InformazioniDiSupportoAI

        ' Controllo: se il json è vuoto, esce subito
        If String.IsNullOrWhiteSpace(json) Then
            ' With nothing saved yet, the 38 rows keep empty label and note columns.
            Return
        End If

        Try

            ' Deserializzazione: Convertiamo il testo in una "List(Of ChannelAISetting)"
            Dim lista As List(Of ChannelAISetting) = JsonConvert.DeserializeObject(Of List(Of ChannelAISetting))(json)

            ' A JSON literal null deserializes to Nothing, so this check skips it instead of
            ' failing.
            If lista IsNot Nothing Then
                ' Itera sulla lista e popola la DataGridView
                ' Assumiamo che la griglia sia già stata inizializzata (es. ConfiguraInterfaccia)
                For i As Integer = 0 To Math.Min(lista.Count - 1, 37) ' Max 38 canali
                    ' The bound Math.Min(Count - 1, 37) copies at most 38 entries: an empty list
                    ' gives -1 and no iterations, and entries beyond the 38th are ignored.
                    Dim row = DataGridView1.Rows(i)

                    ' Colonna 0 è ID (già fisso o generato automaticamente)
                    row.Cells(1).Value = lista(i).UserLabel 'etichetta estesa
                    row.Cells(2).Value = lista(i).Description ' Descrizione / nota all'AI
                Next
            End If

        Catch ex As Exception
            ' Possibile errore se cambia la struttura dell'oggetto, segnaliamo.
            MessageBox.Show("Error loading AI channels descriptions: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the selected row's position and a three-line text built from its Name, PromptText and
    ''' SubTopics cells; the ID cell is not included. For example, name "Kart", prompt "P" and
    ''' topics "T" give "[Name of context:Kart] ", "Description of context and suggestions: P" and
    ''' "Focus: T", joined by CRLF. These settings reach disk only through the Save in
    ''' Button1_Click.
    ''' </summary>
    Private Sub EstraiDatiContestoSelezionato()
        ' Controllo preliminare: se non c'è nulla selezionato, esce subito
        If DatagridContest.SelectedRows.Count = 0 Then
            MessageBox.Show("Please select a context first.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Returning here leaves both context settings unchanged, but the caller still goes on
            ' to save the channel table and close.
            Return
        End If

        ' Recuperiamo la riga attiva
        Dim selectedRow As DataGridViewRow = DatagridContest.SelectedRows(0)

        ' --- Salvataggio dell'indice ---
        ' Otteniamo l'indice della riga (0, 1, 2...)
        Dim rowIndex As Integer = selectedRow.Index

        ' Salviamo l'indice nelle impostazioni
        My.Settings.IDContestSupportoAI = rowIndex
        ' ---------------------------------------------

        ' Estraiamo i dati GREZZI (RAW) dalle celle
        Dim rawName As String = If(selectedRow.Cells("Name").Value IsNot Nothing, selectedRow.Cells("Name").Value.ToString(), "")
        ' A cell holding Nothing becomes an empty string, so the composed text always keeps all
        ' three labels.
        Dim rawPrompt As String = If(selectedRow.Cells("PromptText").Value IsNot Nothing, selectedRow.Cells("PromptText").Value.ToString(), "")
        Dim rawTopics As String = If(selectedRow.Cells("SubTopics").Value IsNot Nothing, selectedRow.Cells("SubTopics").Value.ToString(), "")

        ' Costruzione della stringa contestuale
        ' Ogni argomento del prompt su una riga separata, così l'AI li distingue meglio.
        Dim contestoFinale As String = $"[Name of context:{rawName}] " & vbCrLf &
                                       $"Description of context and suggestions: {rawPrompt}" & vbCrLf &
                                       $"Focus: {rawTopics}"

        ' Salvataggio nelle impostazioni
        My.Settings.ContestoSupportoAI = contestoFinale
    End Sub
    ''' <summary>
    ''' Saves in a fixed order: the context first, then the channels as indented JSON, with a single
    ''' Save persisting everything. If serializing or saving throws, the form stays open with the
    ''' edits.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' 1. Recupera il contesto generico selezionato nella tabella context
        '   e lo salva nel campo My.Settings.ContestoSupportoAI
        EstraiDatiContestoSelezionato()

        ' 2. Prepara la lista per il salvataggio
        Dim lista As New List(Of ChannelAISetting)

        ' Itera su ogni riga della DataGridView
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' Salta eventuali righe nuove non complete (se AllowUserToAddRows fosse true)
            If row.IsNewRow Then Continue For

            ' One entry per row in grid order, always 38 because rows cannot be added or deleted.
            ' CaricaDatiEsistenti relies on that order.
            Dim item As New ChannelAISetting()

            ' Mappa i valori dalle celle alle proprietà dell'oggetto
            ' Colonna 1 = UserLabel, Colonna 2 = Description
            item.UserLabel = If(row.Cells(1).Value Is Nothing, "", row.Cells(1).Value.ToString())
            item.Description = If(row.Cells(2).Value Is Nothing, "", row.Cells(2).Value.ToString())

            lista.Add(item)
        Next

        ' 3. Serializza in Json
        Try
            ' The output is an array with one object per channel, for example [ { "UserLabel":
            ' "Water Temperature", "Description": "" }, ... ].
            Dim jsonString As String = JsonConvert.SerializeObject(lista, Newtonsoft.Json.Formatting.Indented)
            My.Settings.InformazioniDiSupportoAI = jsonString
            My.Settings.Save()
            ' The form closes only after Save returns without throwing.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Error saving AI context: " & ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

End Class
