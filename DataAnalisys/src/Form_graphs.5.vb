Imports System.IO
Imports Steema.TeeChart
Imports ScottPlot.WinForms

Partial Public Class Form_graphs
    Inherits System.Windows.Forms.Form

    Private Sub ConfiguraDataGridView()
        ' 460 pixels covers the four column widths set below (45 + 170 + 150 + 90 = 455) plus a
        ' few pixels for the fixed single border.
        Me.DataGridView1.Width = 460
        ' --- Pulizia completa delle righe e delle colonne ---
        ' (Utile se la griglia viene riconfigurata o popolata più volte)
        With Me.DataGridView1
            ' Rows are cleared before columns. Columns.Clear on its own would also drop every row,
            ' but clearing first keeps repeated calls uniform.
            .Rows.Clear()
            .Columns.Clear()
            ' --- Fine Pulizia ---
            .AllowUserToAddRows = False    ' L'utente non può aggiungere righe manualmente
            .RowHeadersVisible = False     ' Nasconde l'intestazione delle righe (la freccia a sinistra)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect ' Seleziona l'intera riga al click
            .BorderStyle = BorderStyle.FixedSingle
            .BackgroundColor = SystemColors.ControlLightLight
            .ScrollBars = ScrollBars.Both
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None ' Le larghezze delle colonne sono impostate manualmente
        End With
        Dim ImageWidth As Integer = 45 ' Larghezza colonna immagine
        ' Rows are as tall as the swatch column is wide, so the colour cell in column 0 draws as a
        ' 45 by 45 square.
        Me.DataGridView1.RowTemplate.Height = ImageWidth ' Altezza riga standard per coerenza con l'immagine
        ' Colonna Immagine
        ' Creiamo la colonna temporaneamente come TextBox (tipo generico)
        Dim imgCol As New DataGridViewTextBoxColumn()
        imgCol.HeaderText = ""
        imgCol.Width = ImageWidth
        imgCol.ReadOnly = True
        imgCol.Resizable = DataGridViewTriState.False ' Larghezza fissa
        ' Column order is fixed: 0 colour swatch, 1 channel name, 2 value, 3 unit.
        ' PopolaGrigliaDati and GestisciVisibilitaAssi address cells by these positions, so
        ' inserting or reordering a column shifts every cell write.
        Me.DataGridView1.Columns.Add(imgCol) ' Aggiungiamo la colonna temporanea alla griglia
        ' Colonna Canale
        Me.DataGridView1.Columns.Add("Nome", "Channel")
        Me.DataGridView1.Columns(1).Width = 170
        Me.DataGridView1.Columns(1).ReadOnly = True
        ' Colonna Valore
        Me.DataGridView1.Columns.Add("Valore", "Value")
        Me.DataGridView1.Columns(2).Width = 150
        Me.DataGridView1.Columns(2).ReadOnly = True
        Me.DataGridView1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Colonna UM
        Me.DataGridView1.Columns.Add("Unita", "U.M.")
        Me.DataGridView1.Columns(3).Width = 90
        Me.DataGridView1.Columns(3).ReadOnly = True
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch as LAP first, then the active channels of the dataset, then
    ''' the visible alarms, then the visible virtual channels. Each row's Tag holds a series
    ''' identifier, and the grid is then resized to fit its rows. When dataset is Nothing the grid
    ''' is only emptied and keeps its old height.
    ''' </summary>
    Private Sub PopolaGrigliaDati(ByVal dataset As LoggerData)
        DataGridView1.Rows.Clear() ' Pulisce sempre prima

        If dataset IsNot Nothing Then ' Aggiunto controllo dataset Nothing

            '1) LAP TIME sempre presente
            Dim rowIndex As Integer
            rowIndex = DataGridView1.Rows.Add()
            Dim row As DataGridViewRow = DataGridView1.Rows(rowIndex)
            row.Cells(1).Value = "LAP"
            ' The LAP row always gets a black swatch, an empty unit and Tag "LAP", whatever the
            ' dataset contains.
            row.Cells(0).Style.BackColor = Color.Black ' Colore per LAP
            row.Cells(0).Style.SelectionBackColor = Color.Black
            row.Cells(3).Value = ""
            row.Tag = "LAP" ' Tag di default
            row.Cells(2).Value = "-"

            ' 2) canali attivi del dataset
            For i = 0 To 37
                ' Channels 0 to 37 are scanned and only those whose activation flag is set get a
                ' row. Each row keeps the channel's position in listaCanali, not in the grid.
                If dataset.AttivazioneCanali(i) Then
                    Dim measDef As Form_channels.DataGridViewRowData = Nothing
                    ' Accediamo a listaCanali usando l'indice per ottenere MeasurementDefId, Label, Color, UM
                    ' Assumiamo che listaCanali sia allineata all'array AttivazioneCanali (indice 0 a 37)
                    If listaCanali IsNot Nothing AndAlso listaCanali.Count > i Then
                        measDef = listaCanali(i)
                    End If
                    ' Aggiungi riga alla griglia
                    Dim newRowIndex As Integer
                    newRowIndex = DataGridView1.Rows.Add()
                    Dim row1 As DataGridViewRow = DataGridView1.Rows(newRowIndex)
                    ' Imposta valori cella Nome
                    If measDef IsNot Nothing Then
                        row1.Cells(1).Value = measDef.Label ' Usa Label recuperata
                    Else
                        ' Fallback label when no definition exists. Channel 5, for example, shows
                        ' "Ch 5" here, while its Tag below is "Ch5" with no space.
                        row1.Cells(1).Value = "Ch " & i
                    End If
                    ' Imposta colore cella
                    Dim channelColor As Color = Color.Gray
                    If measDef IsNot Nothing AndAlso Not String.IsNullOrEmpty(measDef.Color) Then
                        ' A definition whose colour string is empty keeps Color.Gray. A non-empty
                        ' string that cannot be parsed also comes back gray from
                        ' OttieniColoreDaStringa.
                        channelColor = OttieniColoreDaStringa(measDef.Color) ' Usa il colore recuperato
                    End If
                    row1.Cells(0).Style.BackColor = channelColor
                    row1.Cells(0).Style.SelectionBackColor = channelColor
                    ' The unit comes from GetUnitaMisura by channel number, not from measDef.
                    ' Channels 0 to 1 and 3 to 9 therefore always show fixed units, even when the
                    ' definition holds another value.
                    row1.Cells(3).Value = GetUnitaMisura(i)
                    ' *** IMPORTANTE: Assegna MeasurementDefId al tag della riga ***
                    ' Questo tag sarà usato da ConfiguraAssi per trovare la linea giusta
                    If measDef IsNot Nothing Then
                        ' GestisciVisibilitaAssi also reads this Tag and looks up the chart series
                        ' whose title equals it, so series titles must match these IDs exactly for
                        ' their axis to appear.
                        row1.Tag = measDef.ID ' Assegna il MeasurementDefId (es. "RPM")
                    Else
                        row1.Tag = "Ch" & i ' Tag di fallback se non troviamo measDef
                    End If
                    row1.Cells(2).Value = "-"
                End If
            Next

            'allarmi
            For y As Integer = 0 To listaAllarmi.Count - 1 ' Uso For loop con indice per pulizia
                ' Controlla prima dell'accesso per evitare errori se l'elemento diventa Nothing (improbabile qui)
                If listaAllarmi(y).Visible Then
                    Dim canale As Form_channels.DataGridViewRowData = listaAllarmi(y) ' Prendi l'oggetto

                    ' Aggiungi riga alla griglia
                    Dim newRowIndex As Integer
                    newRowIndex = DataGridView1.Rows.Add()
                    Dim row2 As DataGridViewRow = DataGridView1.Rows(newRowIndex)
                    ' Imposta colore cella
                    Dim channelColor2 As Color = Color.Gray
                    If canale IsNot Nothing AndAlso Not String.IsNullOrEmpty(canale.Color) Then
                        channelColor2 = OttieniColoreDaStringa(canale.Color) ' Usa il colore recuperato
                    End If
                    ' Imposta valori cella
                    row2.Cells(1).Value = canale.Label
                    row2.Cells(0).Style.BackColor = channelColor2
                    row2.Cells(0).Style.SelectionBackColor = channelColor2
                    ' Colonna Unità di Misura
                    row2.Cells(3).Value = canale.UM
                    ' Tag della riga (il MeasurementDefId/Alias) - Utile per tenere traccia della serie associata
                    row2.Tag = canale.ID
                    ' Colonna Valore (Inizializzata a un placeholder)
                    row2.Cells(2).Value = "-"
                End If
            Next
            ' Visualizza canali virtuali in base ai check nella lista
            For m As Integer = 0 To listaCanaliVirtuali.Count - 1 ' Uso For loop con indice per pulizia
                ' Controlla prima dell'accesso per evitare errori se l'elemento diventa Nothing (improbabile qui)
                If listaCanaliVirtuali(m).Visible Then
                    Dim canale As Form_channels.DataGridViewRowData = listaCanaliVirtuali(m) ' Prendi l'oggetto

                    ' Aggiungi riga alla griglia
                    Dim newRowIndex As Integer
                    newRowIndex = DataGridView1.Rows.Add()
                    Dim row4 As DataGridViewRow = DataGridView1.Rows(newRowIndex)
                    ' Imposta colore cella
                    Dim channelColor4 As Color = Color.Gray
                    If canale IsNot Nothing AndAlso Not String.IsNullOrEmpty(canale.Color) Then
                        channelColor4 = OttieniColoreDaStringa(canale.Color) ' Usa il colore recuperato
                    End If
                    ' Imposta valori cella
                    row4.Cells(1).Value = canale.Label
                    row4.Cells(0).Style.BackColor = channelColor4
                    row4.Cells(0).Style.SelectionBackColor = channelColor4
                    ' Colonna Unità di Misura
                    row4.Cells(3).Value = canale.UM
                    ' Tag della riga (il MeasurementDefId/Alias) - Utile per tenere traccia della serie associata
                    row4.Tag = canale.ID
                    ' Colonna Valore (Inizializzata a un placeholder)
                    row4.Cells(2).Value = "-"
                End If
            Next
            ' 3) Determina altezza ideale delle righe
            Dim desiredHeight As Integer = DataGridView1.ColumnHeadersHeight
            If DataGridView1.Rows.Count > 0 Then
                ' Example: with a 30 pixel header and 10 rows of 45 pixels, desiredHeight is 30 +
                ' 450 + 2 = 482.
                desiredHeight += (DataGridView1.Rows.Count * DataGridView1.RowTemplate.Height)
            End If
            desiredHeight += 2 ' un po' di margine per il bordo
            ' 4) Limita l'altezza massima per lasciare spazio anche alla progress bar
            Dim maxGridHeight As Integer = Me.ClientSize.Height - DataGridView1.Top - 20
            ' 5) Applica la logica di fitting
            If desiredHeight > maxGridHeight Then
                DataGridView1.Height = maxGridHeight
            Else
                DataGridView1.Height = desiredHeight
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tries three formats in turn: an HTML or named colour, then a signed ARGB integer, then
    ''' comma-separated parts. Each later format is tried only when the earlier one throws or does
    ''' not match, and anything unrecognised returns Color.Gray. Callers therefore always get a
    ''' usable colour.
    ''' </summary>
    Private Function OttieniColoreDaStringa(ByVal coloreStringa As String) As Color
        ' Controllo Input Nullo o Vuoto
        If String.IsNullOrWhiteSpace(coloreStringa) Then
            ' Null, empty and whitespace-only strings all map to gray without trying to parse.
            Return Color.Gray
        End If

        ' Tenta Parsing come Nome Colore Standard o Formato HTML (es. "Red", "#FF0000")
        Try
            Return ColorTranslator.FromHtml(coloreStringa)
        Catch
            ' Ignora e prova il formato successivo
        End Try

        ' Tenta Parsing come Numero Intero (es. Color.Red.ToArgb())
        Try
            Dim colorArgb As Integer
            If Integer.TryParse(coloreStringa, colorArgb) Then
                ' Color.FromArgb with a single integer reads it as packed ARGB. For example,
                ' -65536 is 0xFFFF0000, which is opaque red.
                Return Color.FromArgb(colorArgb)
            End If
        Catch
            ' Ignora e prova il formato successivo
        End Try

        ' Tenta Parsing come Stringa di Tuple "R,G,B" o "R,G,B,A"
        Try
            If coloreStringa.Contains(",") Then
                Dim components As String() = coloreStringa.Split(","c)
                If components.Length = 3 Then ' Formato "R,G,B"
                    ' Three parts are red, green and blue with full opacity. For example,
                    ' "255,128,0" gives orange. CInt accepts surrounding spaces, so "255, 128, 0"
                    ' works as well.
                    Return Color.FromArgb(CInt(components(0)), CInt(components(1)), CInt(components(2)))
                ElseIf components.Length = 4 Then ' Formato "R,G,B,A"
                    ' With four parts, Color.FromArgb takes the first as alpha, so "128,255,0,0"
                    ' is half-transparent red. A part outside 0 to 255 throws, and the Catch turns
                    ' that into gray.
                    Return Color.FromArgb(CInt(components(0)), CInt(components(1)), CInt(components(2)), CInt(components(3)))
                End If
            End If
        Catch
            ' Ignora se lo split o Convert fallisce
        End Try

        ' Fallback: Restituisce Grigio se nessun formato è riconosciuto
        Return Color.Gray
    End Function
    ''' <summary>
    ''' Recomputes the plot widths from the form's current client width and anchors FormsPlot1 to
    ''' match the layout with or without FormsPlot2. It runs on every Resize event.
    ''' </summary>
    Private Sub AdattaLayoutGriglia()
        Dim spaziatura As Integer = 5
        ' The channel grid is hidden every time the layout is adapted.
        DataGridView1.Visible = False

        ' Example: a client width of 1200 with FormsPlot1 starting at 470 gives 1200 - 470 - 5 =
        ' 725 pixels for FormsPlot1, FormsPlot2 and TChart1.
        Dim larghezzaDisponibile As Integer = Me.ClientSize.Width - FormsPlot1.Left - spaziatura

        ' The width never drops below 100, even when the form is narrower than the plot's left
        ' edge.
        If larghezzaDisponibile < 100 Then larghezzaDisponibile = 100
        FormsPlot1.Width = larghezzaDisponibile

        If Not isFormsPlot2Visible Then
            ' Configurazione quando FormsPlot2 NON è visibile:
            ' FormsPlot1 si ancora su tutti i lati e occupa lo spazio disponibile
            FormsPlot1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right

        Else
            ' Configurazione quando FormsPlot2 È visibile:
            ' FormsPlot1 deve ancorarsi a Sinistra, Alto e DESTRA, ma NON IN BASSO.
            FormsPlot1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            ' NON aggiungere AnchorStyles.Bottom qui.

            If FormsPlot2 IsNot Nothing Then ' Controlla se FormsPlot2 è stato inizializzato
                ' FormsPlot2 is a property that stays Nothing until assigned, so this branch is
                ' skipped until a second plot exists.
                FormsPlot2.Width = larghezzaDisponibile ' FormsPlot2 occupa tutta la larghezza orizzontale
                FormsPlot2.Left = FormsPlot1.Left ' FormsPlot2 parte alle X sinistra
            End If
        End If


        If TChart1 IsNot Nothing Then
            TChart1.Width = larghezzaDisponibile
        End If
    End Sub

    ''' <summary>
    ''' Maps a channel number to its unit. Channels 0 to 1 are degrees, 3 is "Nox", 4 to 6 are g and
    ''' 7 to 9 are degrees per second. Channel 2 and channels 10 and above read UM from listaCanali
    ''' at the same index, and negative numbers return an empty string.
    ''' </summary>
    Private Function GetUnitaMisura(index As Integer) As String
        Dim uM As String
        If index >= 0 And index <= 1 Then
            uM = "°"
        ElseIf index = 2 Then
            uM = listaCanali(index).UM
        ElseIf index = 3 Then
            uM = "Nox"
        ElseIf index >= 4 And index <= 6 Then
            uM = "g"
        ElseIf index >= 7 And index <= 9 Then
            uM = "°/s"
        ElseIf index >= 10 And index <= 38 Then
            uM = listaCanali(index).UM

        Else
            uM = ""

        End If
        Return uM
    End Function
    Private Sub Form_graphs_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        AdattaLayoutGriglia()
        ' AdattaDimensioneProgressBar runs after the plot widths have been recomputed for the new
        ' size.
        AdattaDimensioneProgressBar()
    End Sub
    ''' <summary>
    ''' Makes sure a per-dataset channel settings file exists and never overwrites one that is
    ''' already there. It copies the configured template when the template exists, and otherwise
    ''' serializes the current channel list. Any failure is reported as a warning box and not
    ''' rethrown, so the caller carries on.
    ''' </summary>
    Private Sub CreaConfigurazionePerDataset(pathFileDat As String)
        Try
            ' Example: "C:\logs\run1.dat" gives "C:\logs\run1_chsetting.xml", beside the dataset.
            Dim nomeFileChSetting As String = Path.ChangeExtension(pathFileDat, Nothing) & "_chsetting.xml"
            ' Verifica se il file chsetting esiste
            If File.Exists(nomeFileChSetting) Then
                Exit Sub
            End If
            ' Copia configurazione se definita file sorgente
            Dim fileSorgente = My.Settings.file_channels_configuration
            If Not String.IsNullOrEmpty(fileSorgente) AndAlso File.Exists(fileSorgente) Then
                ' File.Copy without overwrite. A file appearing between the check above and this
                ' call raises an IOException, which goes to the warning box.
                File.Copy(fileSorgente, nomeFileChSetting)
            Else 'altrimenti ne crea uno nuovo standard dalla lista delle definizioni creata a startup
                ' Se listaCanali è ancora Nothing o vuota, assicurati che contenga i default.
                If listaCanali Is Nothing OrElse listaCanali.Count = 0 Then
                    ' Defaults are generated only when the list is missing or empty, so that the
                    ' file never records an empty channel set.
                    GeneraCanaliDefault()
                End If

                ' Crea un oggetto ChannelsConfig per la serializzazione
                Dim config As New Form_channels.ChannelsConfiguration()
                ' The serialized list is the live listaCanali object, so the file records whatever
                ' labels, colours and units it holds right now.
                config.Channels = listaCanali ' Usa la lista corrente che include le palette rotate

                ' Serializza in XML
                Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(Form_channels.ChannelsConfiguration))
                Using writer As New StreamWriter(nomeFileChSetting)
                    serializer.Serialize(writer, config)
                End Using
            End If

        Catch ex As Exception
            MessageBox.Show("Error creating file <chsetting>: " & ex.Message, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub Form_graphs_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Empties the shared DatasetCaricato string on Form1 as this window closes.
        Form1.DatasetCaricato = ""
        ' Windows closes the owned windows (values, map, laps) with their owner; Mono leaves them open.
        For Each f In OwnedForms : f.Dispose() : Next

    End Sub
    Private Sub ToolStripButton16_Click(sender As Object, e As EventArgs) Handles ToolStripButton16.Click
        ' The toolbar button forwards to the dataset B menu item, so both share one open routine.
        OpenDatasetBToolStripMenuItem.PerformClick()
    End Sub
    Private Sub ToolStripButton13_Click(sender As Object, e As EventArgs) Handles ToolStripButton13.Click
        ' Dataset A is emptied in place and its object kept, so references held elsewhere stay
        ' valid and the redraw below sees no samples and no active channels.
        Logger_Data_a.Samples.Clear()
        Logger_Data_a.SamplingRate = 0
        For i = 0 To 37
            Logger_Data_a.AttivazioneCanali(i) = False ' Disattiva tutti i canali caricati da file
        Next
        Aggiorna_FormsPlot1(Logger_Data_a)
        lblStato.Text = "Dataset A Unloaded."
    End Sub
    Private Sub ToolStripButton14_Click(sender As Object, e As EventArgs) Handles ToolStripButton14.Click
        Logger_Data_b.Samples.Clear()
        Logger_Data_b.SamplingRate = 0
        For i = 0 To 37
            Logger_Data_b.AttivazioneCanali(i) = False ' Disattiva tutti i canali caricati da file
        Next
        ' After unloading B, dataset A becomes active again and B's horizontal shift is cleared,
        ' so a later load of B starts aligned.
        DatasetAttivo = "A"
        Offset_X_B = 0 ' Resetta l'offset
        Aggiorna_FormsPlot1(Logger_Data_a)
        lblStato.Text = "Dataset B Unloaded."
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        AssiLinkati = False
        DatasetAttivo = "B"
        ' Both toolbar labels are restyled so that B appears bold as the dataset to shift while
        ' the axes are unlinked.
        AggiornaStatoLabelDataset()
        ToolStripButton8.Enabled = False
        ToolStripButton9.Enabled = True
        lblStato.Text = "Datasets Unlinked. Dataset B active for manual shifting."
    End Sub
    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        ' Linking makes A the active dataset again. Enabled is swapped so the Link button is
        ' disabled while linked and Unlink is disabled while unlinked.
        AssiLinkati = True
        DatasetAttivo = "A"
        AggiornaStatoLabelDataset()
        ToolStripButton8.Enabled = True
        ToolStripButton9.Enabled = False
        lblStato.Text = "Datasets Linked. Scrolling synchronized."
    End Sub
    Private Sub ToolStripLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripLabel1.Click
        DatasetAttivo = "A"
        lblStato.Text = "Dataset A active"
        AggiornaStatoLabelDataset() ' Aggiorna l'aspetto delle label
    End Sub
    Private Sub ToolStripLabel2_Click(sender As Object, e As EventArgs) Handles ToolStripLabel2.Click
        DatasetAttivo = "B"
        lblStato.Text = "Dataset B active"
        AggiornaStatoLabelDataset() ' Aggiorna l'aspetto delle label
    End Sub
    ''' <summary>
    ''' Colours the A and B toolbar labels from the colour strings in My.Settings (gray when
    ''' unparseable) and bolds only the one matching DatasetAttivo. Any other value in DatasetAttivo
    ''' leaves both labels regular.
    ''' </summary>
    Public Sub AggiornaStatoLabelDataset()
        Dim coloreA As Color = OttieniColoreDaStringa(My.Settings.colorDatasetA)
        ' Aggiorna Label A
        Me.ToolStripLabel1.ForeColor = coloreA
        ' A new Font is built from the current one because a Font's style cannot be changed in
        ' place.
        Me.ToolStripLabel1.Font = New Font(Me.ToolStripLabel1.Font, If(DatasetAttivo = "A", FontStyle.Bold, FontStyle.Regular))

        Dim coloreB As Color = OttieniColoreDaStringa(My.Settings.colorDatasetB)
        ' Aggiorna Label B
        Me.ToolStripLabel2.ForeColor = coloreB
        Me.ToolStripLabel2.Font = New Font(Me.ToolStripLabel2.Font, If(DatasetAttivo = "B", FontStyle.Bold, FontStyle.Regular))
    End Sub
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click

        ZoomOut_OttantaPerCento()
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        ResetZoom_MostraTutto()
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        PanSinistra_QuattroQuinti()
    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        PanSinistra_UnQuinto()
    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        PanDestra_UnQuinto()
    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        PanDestra_QuattroQuinti()
    End Sub
    ''' <summary>
    ''' Shifts the visible time window by a fraction of its own width. A positive value moves right,
    ''' a negative value moves left, and nothing happens when the chart has no series.
    ''' </summary>
    Private Sub MuoviGraficoOrizzontale(percentuale As Double)

        If TChart1.Series.Count = 0 Then Exit Sub

        Dim bottomAxis As Steema.TeeChart.Axis = TChart1.Axes.Bottom
        Dim range As Double = bottomAxis.Maximum - bottomAxis.Minimum
        ' Example: with the axis at 10 to 60, the range is 50 and a value of 0.2 gives a delta of
        ' 10, so the window becomes 20 to 70.
        Dim delta As Double = range * percentuale

        Dim newMin As Double = bottomAxis.Minimum + delta
        Dim newMax As Double = bottomAxis.Maximum + delta


        ' A window that would start before zero is pinned to start at 0 and keeps its width. From
        ' 5 to 55 with -0.2, the delta is -10, giving -5, so the result is 0 to 50.
        If newMin < 0 Then
            newMin = 0
            newMax = range
        End If
        ' Automatic scaling is switched off first, otherwise the chart would recompute the axis
        ' limits and undo SetMinMax.
        bottomAxis.Automatic = False
        bottomAxis.SetMinMax(newMin, newMax)
        TChart1.Refresh()
    End Sub
    Private Sub ToolStripButton15_Click(sender As Object, e As EventArgs) Handles ToolStripButton15.Click
        ' The toolbar button forwards to the dataset A menu item, so both share one open routine.
        OpenDataset1ToolStripMenuItem.PerformClick()
    End Sub

    Private Sub MoveLeftToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveLeftToolStripMenuItem.Click
        ' The menu items forward to the toolbar buttons with PerformClick, so menu and toolbar
        ' actions always run the same handlers. This one triggers the four-fifths left pan.
        ToolStripButton4.PerformClick()
    End Sub

    Private Sub MoveLeftToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles MoveLeftToolStripMenuItem1.Click
        ' This item triggers the one-fifth left pan on ToolStripButton5.
        ToolStripButton5.PerformClick()
    End Sub

    Private Sub MoveRightToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveRightToolStripMenuItem.Click
        ToolStripButton6.PerformClick()
    End Sub

    Private Sub MoveRightFastToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveRightFastToolStripMenuItem.Click
        ToolStripButton7.PerformClick()
    End Sub

    Private Sub ZoomToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomToolStripMenuItem.Click
        ' Menu zoom goes through ToolStripButton1, while zoom out and reset below go through
        ' buttons 2 and 3.
        ToolStripButton1.PerformClick()
    End Sub

    Private Sub ZoomToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ZoomToolStripMenuItem1.Click
        ToolStripButton2.PerformClick()
    End Sub

    Private Sub ZoomUndoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomUndoToolStripMenuItem.Click
        ToolStripButton3.PerformClick()
    End Sub
    Private Sub ToolStripComboBox1_Click(sender As Object, e As EventArgs) Handles ToolStripComboBox1.Click

    End Sub
    ''' <summary>
    ''' Sets automatic or fixed vertical scaling on the hidden left axis and on every custom axis,
    ''' stretching each custom axis over the full chart height (0 to 100 percent). The branch
    ''' follows the combo box, while the left axis follows ModalitaZoomVerticale.
    ''' </summary>
    Private Sub ApplicaModalitaZoom()
        ' Verifica se ci sono serie visibili prima di applicare le modifiche
        If TChart1.Series.Count = 0 Then Exit Sub

        ' Impostazione della modalità di zoom in base alla selezione

        Dim modalitaAutomatica = (ModalitaZoomVerticale = "Auto")

        ' Repainting is suspended while many axis properties change, and then the chart is
        ' refreshed once at the end.
        TChart1.AutoRepaint = False
        ' Gestione degli assi verticali
        If Me.ToolStripComboBox1.SelectedItem = "Auto" Then

            For Each customAxis In TChart1.Axes.Custom
                customAxis.Automatic = modalitaAutomatica
                customAxis.Automatic = True
                customAxis.StartPosition = 0
                customAxis.EndPosition = 100
            Next
            TChart1.Axes.Left.Automatic = modalitaAutomatica

        Else
            ' Outside "Auto", the custom axes keep fixed limits and still span the whole plot
            ' height.
            For Each customAxis In TChart1.Axes.Custom
                customAxis.Automatic = False
                customAxis.StartPosition = 0
                customAxis.EndPosition = 100
            Next
            TChart1.Axes.Left.Automatic = modalitaAutomatica
        End If

        TChart1.AutoRepaint = True
        ' Aggiorna il grafico
        TChart1.Refresh()
    End Sub
    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If ToolStripComboBox1.SelectedItem IsNot Nothing Then
            ' The choice is stored both in the field and in My.Settings, and Save writes it to
            ' disk, so the mode persists across sessions.
            ModalitaZoomVerticale = ToolStripComboBox1.SelectedItem.ToString()
            ' Applica la nuova modalità di zoom
            My.Settings.ModalitaZoomVerticale = ModalitaZoomVerticale
            My.Settings.Save() ' Salva su disco per persistenza
            If My.Settings.ModalitaZoomVerticale = "Auto" Then

            End If

            ' Both datasets are redrawn so the new vertical mode applies to A and B alike.
            Aggiorna_FormsPlot1(Logger_Data_a)
            Aggiorna_FormsPlot1(Logger_Data_b)

        End If

    End Sub
    Private Sub ConfiguraGraficoBase()
        TChart1.Panel.MarginUnits = PanelMarginUnits.Pixels
        ' Margins are fixed in pixels, 150 on the left, so the plot area stays at the same place
        ' whatever the window size.
        TChart1.Panel.MarginLeft = 150
        TChart1.Panel.MarginRight = 20
        TChart1.Panel.MarginTop = 20
        TChart1.Panel.MarginBottom = 40

        Dim commonBottomAxis As Steema.TeeChart.Axis = TChart1.Axes.Bottom
        With commonBottomAxis

            .Grid.Visible = True
            .Grid.Color = Color.LightGray
            .Grid.Style = Steema.TeeChart.Drawing.DashStyle.Solid
            .Grid.Width = 1
            ' All series share the bottom axis, so time in seconds is the common horizontal scale
            ' for both datasets.
            .Title.Caption = "Time [Sec]"
            .Title.Font.Bold = True
            .Title.Visible = True ' Assicurati che sia visibile
        End With
        ' --- CONFIGURAZIONE ASSI VERTICALI (Nascosti gli originali) ---
        ' Nasconde l'asse Sinistro
        ' Ora le scale verticali verranno gestite dagli Assi Personalizzati collegati
        ' alle singole serie (linee) nella UI.
        TChart1.Axes.Left.Visible = False
        ' Disabilita la griglia dell'asse Sinistro per non confondere
        ' (gli assi personalizzati avranno il loro controllo della griglia)
        TChart1.Axes.Left.Grid.Visible = False
    End Sub
    ''' <summary>
    ''' Hides every custom axis and its grid, then shows only the axis of the series whose title
    ''' matches the Tag of the first selected grid row. That axis is coloured like its series and
    ''' titled with the row's name and unit.
    ''' </summary>
    Private Sub GestisciVisibilitaAssi()
        ' --- 1. Nasconde TUTTI gli Assi Personalizzati di TChart1 ---
        TChart1.AutoRepaint = False
        For Each axis In TChart1.Axes.Custom
            axis.Visible = False ' Rende invisibile l'asse stesso
            axis.Grid.Visible = False ' E la sua griglia
        Next
        ' --- 2. Trova le righe selezionate nella griglia ---
        ' Controlla se c'è almeno una riga selezionata
        If DataGridView1.SelectedRows.Count > 0 Then
            ' Prendi la PRIMA riga selezionata nella collection (assumendo selezione singola)
            Dim selectedRow As DataGridViewRow = DataGridView1.SelectedRows(0)
            Dim selectedDefId As String = CStr(selectedRow.Tag)
            ' The lookup goes through the row Tag set in PopolaGrigliaDati. A row whose Tag
            ' matches no series title, such as a fallback "ChN", leaves every axis hidden.
            Dim selectedSeries As Steema.TeeChart.Styles.Series = TChart1.Series.WithTitle(selectedDefId)
            ' --- 3. Mostra l'Asse Personalizzato della Serie Collegata a questa Riga Selezionata ---
            If selectedSeries IsNot Nothing AndAlso selectedSeries.CustomVertAxis IsNot Nothing Then
                Dim customAxis As Steema.TeeChart.Axis = selectedSeries.CustomVertAxis
                ' Assicura visibilità dell'asse stesso
                customAxis.Visible = True
                customAxis.Grid.Visible = True
                customAxis.Grid.Color = Color.LightGray
                customAxis.Grid.Width = 1

                ' Applica colore all'asse e alle etichette per chiarezza
                customAxis.AxisPen.Color = selectedSeries.Color
                customAxis.Labels.Font.Color = selectedSeries.Color

                ' The title joins the name and unit cells. For example, a row "Speed" with unit
                ' "km/h" gives "Speed [km/h]".
                customAxis.Title.Caption = selectedRow.Cells(1).Value.ToString() & " [" & selectedRow.Cells(3).Value.ToString() & "]"
                customAxis.Title.Angle = 90
                customAxis.Title.Font.Bold = True
                ' Applica colore anche al titolo dell'asse
                customAxis.Title.Font.Color = selectedSeries.Color
                ' RelativePosition 0 places the axis at the edge of the plot area, inside the 150
                ' pixel left margin set in ConfiguraGraficoBase.
                customAxis.RelativePosition = 0
            End If
        End If
        TChart1.AutoRepaint = True
        TChart1.Refresh() ' Forza il ridisegno del grafico
    End Sub
End Class
