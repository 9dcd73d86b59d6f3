Imports System.IO
Imports System.Xml.Serialization
Imports System.ComponentModel

''' <summary>
''' Partial half of the channel settings window whose controls come from InitializeComponent. The
''' three grids share one column order (ID, Label, UM, Color, Visible, Top, Bottom, Max, Min,
''' Decimal, Width) but have different column names. Because of this, every call that reads, writes
''' or colours a row must pass or hard-code the names that belong to its grid.
''' </summary>
Public Class Form_channels
    ''' <summary>
    ''' Path used when saving in "DATASET" mode. Load sets it to the global file only when that file
    ''' exists. While it is empty, a DATASET save writes nothing.
    ''' </summary>
    Public destinazioneSalvataggio As String = ""

    ''' <summary>
    ''' Fills the grids with default rows first, so each grid has content even when no saved file is
    ''' found. ApplyDataToGrid keeps these defaults for any section whose saved list is empty.
    ''' </summary>
    Private Sub Form_channels_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' The channel rows are built in this order: 4 GPS, 6 IMU, 4 DIGITAL, 8 ANALOG and 16 CAN,
        ' which gives 38 rows. Only ten values are passed for eleven columns, so Width starts
        ' empty and ExtractDataFromGrid saves it as 0.
        For index As Integer = 1 To 4
            Dim intRowIndex As Integer = DataGridView1.Rows.Add(String.Format("GPS{0}", index), String.Format("GPS{0}", index), "", "", True, 100, 0, 100, 0, 2)
            ' The shade steps with the index. For GPS1 the red part is 240 - 45 = 195, and for
            ' GPS4 it is 60. If a loop bound is raised so that a component leaves 0..255,
            ' Color.FromArgb throws and Load fails.
            DataGridView1.Rows(intRowIndex).Cells("Color_01").Style.BackColor = Color.FromArgb(255, 240 - index * 45, 216, 230)
        Next

        For index As Integer = 1 To 6
            Dim intRowIndex As Integer = DataGridView1.Rows.Add(String.Format("IMU{0}", index), String.Format("IMU{0}", index), "", "", True, 100, 0, 100, 0, 2)
            ' For IMU the red part goes from 165 down to 195 - 6*30 = 15. A seventh IMU row would
            ' give -15 and throw.
            DataGridView1.Rows(intRowIndex).Cells("Color_01").Style.BackColor = Color.FromArgb(255, 195 - index * 30, 238, 144)
        Next


        For index As Integer = 1 To 4
            Dim intRowIndex As Integer = DataGridView1.Rows.Add(String.Format("DIGITAL{0}", index), String.Format("DIGITAL{0}", index), "", "", True, 100, 0, 100, 0, 2)
            ' For DIGITAL the green part rises from 148 to 128 + 4*20 = 208.
            DataGridView1.Rows(intRowIndex).Cells("Color_01").Style.BackColor = Color.FromArgb(255, 240, 128 + index * 20, 128)
        Next

        For index As Integer = 1 To 8
            Dim intRowIndex As Integer = DataGridView1.Rows.Add(String.Format("ANALOG{0}", index), String.Format("ANALOG{0}", index), "", "", True, 100, 0, 100, 0, 2)
            ' For ANALOG the blue part falls from 190 to 210 - 8*20 = 50.
            DataGridView1.Rows(intRowIndex).Cells("Color_01").Style.BackColor = Color.FromArgb(255, 250, 250, 210 - index * 20)
        Next

        For index As Integer = 1 To 16
            Dim intRowIndex As Integer = DataGridView1.Rows.Add(String.Format("CAN{0}", index), String.Format("CAN{0}", index), "", "", True, 100, 0, 100, 0, 2)
            ' For CAN the blue part falls from 240 to 250 - 16*10 = 90.
            DataGridView1.Rows(intRowIndex).Cells("Color_01").Style.BackColor = Color.FromArgb(255, 135, 206, 250 - index * 10)
        Next


        For index As Integer = 1 To 4
            ' Alarm rows pass all eleven values, so they start with Decimal 0 and Width 1, unlike
            ' the channel rows.
            Dim intRowIndex As Integer = DataGridView2.Rows.Add(String.Format("ALARM{0}", index), String.Format("ALARM{0}", index), "", "", True, 100, 0, 100, 0, 0, 1)
            ' For ALARM4, red is 200 - 160 = 40 and blue is 230 - 160 = 70. Both stay in range
            ' only up to index 5.
            DataGridView2.Rows(intRowIndex).Cells("Color_02").Style.BackColor = Color.FromArgb(255, 200 - index * 40, 216, 230 - index * 40)
        Next


        ' Carica configurazione se presente
        Dim configFilePath As String = System.IO.Path.Combine(Application.StartupPath, "channels_setting.xml")
        ' When the global file exists, the load overwrites the defaults and also rebuilds the
        ' virtual channel grid. Without the file, only the virtual channel grid is rebuilt, here
        ' with no saved values.
        If System.IO.File.Exists(configFilePath) Then
            LoadDataGridViewFromInitialFile(configFilePath)
            Label1.Text = "channels_setting.xml"
            destinazioneSalvataggio = configFilePath
        Else
            Label1.Text = "No configuration loaded"
            ApplyVirtualChannelsToGrid(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Root object that XmlSerializer writes and reads. The element names come from the property
    ''' names, so renaming a property makes older files load that section as empty. XmlSerializer
    ''' does not look at the Serializable attribute.
    ''' </summary>
    <Serializable>
    Public Class ChannelsConfiguration
        Public Property Channels As New List(Of DataGridViewRowData)
        Public Property Alarms As New List(Of DataGridViewRowData)
        Public Property VirtualChannels As New List(Of DataGridViewRowData)
    End Class

    ''' <summary>
    ''' One grid row in a form that can be stored. Color holds a string from ColorTranslator.ToHtml.
    ''' AVGFilter holds the value of the column headed "Decimal".
    ''' </summary>
    <Serializable>
    Public Class DataGridViewRowData
        Public Property ID As String
        Public Property Label As String
        Public Property UM As String
        Public Property Color As String
        Public Property Visible As Boolean
        Public Property Top As Integer
        Public Property Bottom As Integer
        Public Property Max As Double
        Public Property Min As Double
        Public Property AVGFilter As Integer
        Public Property Width As Integer
    End Class

    ''' <summary>
    ''' Turns every row of one grid into data, looking up cells by the column names the caller
    ''' passes. Empty cells become "" for text and 0 or False for numbers. A cell holding text that
    ''' is not a number makes Convert throw, and the exception leaves the save that called this
    ''' function.
    ''' </summary>
    Private Function ExtractDataFromGrid(ByVal dgv As DataGridView, ByVal colID As String, ByVal colLabel As String, ByVal colUM As String, ByVal colColor As String, ByVal colVis As String, ByVal colTop As String, ByVal colBot As String, ByVal colMax As String, ByVal colMin As String, ByVal colAvg As String, ByVal colWidth As String) As List(Of DataGridViewRowData)
        Dim list As New List(Of DataGridViewRowData)

        For Each row As DataGridViewRow In dgv.Rows
            If Not row.IsNewRow Then
                Dim item As New DataGridViewRowData()
                item.ID = If(row.Cells(colID).Value?.ToString(), "")
                item.Label = If(row.Cells(colLabel).Value?.ToString(), "")
                item.UM = If(row.Cells(colUM).Value?.ToString(), "")

                ' Salviamo il colore come stringa HTML
                item.Color = ColorTranslator.ToHtml(row.Cells(colColor).Style.BackColor)

                ' Gestione del Cast (Checkbox, Numerici)
                item.Visible = Convert.ToBoolean(row.Cells(colVis).Value)
                item.Top = Convert.ToInt32(row.Cells(colTop).Value)
                item.Bottom = Convert.ToInt32(row.Cells(colBot).Value)
                item.Max = Convert.ToDouble(row.Cells(colMax).Value)
                item.Min = Convert.ToDouble(row.Cells(colMin).Value)
                item.AVGFilter = Convert.ToInt32(row.Cells(colAvg).Value)
                item.Width = Convert.ToInt32(row.Cells(colWidth).Value)

                list.Add(item)
            End If
        Next

        Return list
    End Function

    ''' <summary>
    ''' Replaces all rows of a grid with saved data by adding values by position, so the saved order
    ''' must match the shared column order. A null or empty list leaves the grid untouched, which
    ''' keeps the defaults from Load.
    ''' </summary>
    Private Sub ApplyDataToGrid(ByVal dgv As DataGridView, ByVal data As List(Of DataGridViewRowData), ByVal colorColName As String)
        If data IsNot Nothing AndAlso data.Count > 0 Then
            dgv.Rows.Clear()

            ' Assumiamo che l'ordine delle colonne sia fisso e standardizzato tra i 3 gridview
            For Each item In data
                ' The Color cell text stays empty. The colour lives only in the cell's BackColor,
                ' which is what ExtractDataFromGrid reads.
                Dim rowIndex As Integer = dgv.Rows.Add(item.ID, item.Label, item.UM, "", item.Visible, item.Top, item.Bottom, item.Max, item.Min, item.AVGFilter, item.Width)

                ' Converti la stringa colore di nuovo in Color
                dgv.Rows(rowIndex).Cells(colorColName).Style.BackColor = ConvertiColore(item.Color)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the virtual channel grid from the definitions in virtualchannels.xml. Saved values
    ''' are matched by ID. Saved rows whose ID has no definition are dropped. A definition with no
    ''' saved row gets Orange and default numbers. If the file is missing or cannot be read, the
    ''' grid ends up empty.
    ''' </summary>
    Private Sub ApplyVirtualChannelsToGrid(ByVal savedData As List(Of DataGridViewRowData))
        ' pulizia della griglia
        DataGridView3.Rows.Clear()
        Dim listFilePath As String = System.IO.Path.Combine(Application.StartupPath, "virtualchannels.xml")
        Dim definedChannels As New List(Of VirtualChannelDef)


        '-----------------------------------------------------------------------------
        ' ✅ CARICAMENTO LISTA CANALI VIRTUALI
        '-----------------------------------------------------------------------------     
        If System.IO.File.Exists(listFilePath) Then
            Try
                ' The XmlRoot and XmlElement attributes on VirtualChannelList set the expected
                ' layout: an ArrayOfVirtualChannel root holding VirtualChannel elements.
                Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(VirtualChannelList))
                Using reader As New System.IO.StreamReader(listFilePath)
                    Dim container As VirtualChannelList = DirectCast(serializer.Deserialize(reader), VirtualChannelList)
                    If container IsNot Nothing AndAlso container.Channels IsNot Nothing Then
                        definedChannels = container.Channels

                    End If
                End Using
            Catch ex As Exception
                ' A read error is shown and processing goes on with an empty definition list, so
                ' the clear above leaves the grid empty.
                MessageBox.Show("Error reading virtualchannels.xml: " & ex.Message)
            End Try
        End If

        ' aggiunta alla griglia dei canali virtuali
        For Each channel In definedChannels
            ' verifica se c'è una definizione salvata per questo canale
            Dim savedRow As DataGridViewRowData = Nothing
            If savedData IsNot Nothing Then
                ' With duplicate IDs in the saved data, FirstOrDefault takes the first match.
                savedRow = savedData.FirstOrDefault(Function(x) x.ID = channel.ID)
            End If

            If savedRow IsNot Nothing Then
                ' Se c'è una definizione salvata, applicala (utilizzando i dati salvati)
                Dim rowIndex As Integer = DataGridView3.Rows.Add(savedRow.ID, savedRow.Label, savedRow.UM, "", savedRow.Visible, savedRow.Top, savedRow.Bottom, savedRow.Max, savedRow.Min, savedRow.AVGFilter, savedRow.Width)
                DataGridView3.Rows(rowIndex).Cells("DataGridViewTextBoxColumn14").Style.BackColor = ConvertiColore(savedRow.Color)
            Else
                ' Altrimenti, inserisci solo la riga base con colore default
                Dim defaultColor As Color = Color.Orange

                ' The label comes from the definition's Name. The default Decimal is 2 and the
                ' default Width is 1.
                Dim rowIndex As Integer = DataGridView3.Rows.Add(
                    channel.ID,
                    channel.Name, ' Colonna Label
                    "",        ' Colonna UM
                    "",        ' Colonna Color (testo, lasciato vuoto, si usa il BackColor della cella)
                    True,      ' Colonna Visible
                    100,       ' Top
                    0,         ' Bottom
                    100,       ' Max
                    0,         ' Min
                    2,         ' AVG_filter
                    1          ' Width
                )
                DataGridView3.Rows(rowIndex).Cells("DataGridViewTextBoxColumn14").Style.BackColor = defaultColor
            End If
        Next
    End Sub


    ''' <summary>
    ''' Same as SaveDataGridViewToFile but without the LAYOUT mode. Any other mode value leaves the
    ''' path empty, so nothing is written.
    ''' </summary>
    Sub SaveDataGridViewToFile_old(ByRef salva_come As String) ' Global / Dataset

        ' DataGridView1-> Channels   DataGridView2-> Alarms   DataGridView3   Virtual channels

        Dim destinazioneSalvataggio As String = ""
        ' in base al parametro "salva_come" d'ingresso si sceglie il file di salvataggio
        If salva_come = "DATASET" Then
            ' The local variable hides the field, so "Me." is needed to reach the path stored by
            ' Load.
            destinazioneSalvataggio = Me.destinazioneSalvataggio
        ElseIf salva_come = "GLOBAL" Then
            destinazioneSalvataggio = System.IO.Path.Combine(Application.StartupPath, "channels_setting.xml")
        End If

        If Not String.IsNullOrEmpty(destinazioneSalvataggio) Then
            Dim configToSave As New ChannelsConfiguration With {
            .Channels = ExtractDataFromGrid(DataGridView1, "ID_01", "Label_01", "UM_01", "Color_01", "Visible_01", "Top_01", "Bottom_01", "Max_01", "Min_01", "AVG_filter_01", "Width_01"),
            .Alarms = ExtractDataFromGrid(DataGridView2, "DataGridViewTextBoxColumn1", "DataGridViewTextBoxColumn2", "DataGridViewTextBoxColumn3", "Color_02", "DataGridViewCheckBoxColumn1", "DataGridViewTextBoxColumn5", "DataGridViewTextBoxColumn6", "DataGridViewTextBoxColumn7", "DataGridViewTextBoxColumn8", "DataGridViewTextBoxColumn9", "DataGridViewTextBoxColumn10"),
            .VirtualChannels = ExtractDataFromGrid(DataGridView3, "DataGridViewTextBoxColumn11", "DataGridViewTextBoxColumn12", "DataGridViewTextBoxColumn13", "DataGridViewTextBoxColumn14", "DataGridViewCheckBoxColumn2", "DataGridViewTextBoxColumn15", "DataGridViewTextBoxColumn16", "DataGridViewTextBoxColumn17", "DataGridViewTextBoxColumn18", "DataGridViewTextBoxColumn19", "DataGridViewTextBoxColumn20")
            }

            ' Serializza su disco
            Dim serializer As New XmlSerializer(GetType(ChannelsConfiguration))
            Using writer As New StreamWriter(destinazioneSalvataggio)
                serializer.Serialize(writer, configToSave)
            End Using

        End If


    End Sub

    ''' <summary>
    ''' Writes all three grids to one XML file chosen by the mode: "DATASET" (the stored path),
    ''' "GLOBAL" (channels_setting.xml next to the program) or "LAYOUT" (a file picked by the user).
    ''' Any other value writes nothing. Errors from Convert, StreamWriter and the serializer are not
    ''' caught here.
    ''' </summary>
    Sub SaveDataGridViewToFile(ByRef salva_come As String) ' Global / Dataset / Layout

        ' DataGridView1-> Channels   DataGridView2-> Alarms   DataGridView3   Virtual channels

        Dim destinazioneSalvataggio As String = ""
        ' in base al parametro "salva_come" d'ingresso si sceglie il file di salvataggio
        If salva_come = "DATASET" Then
            destinazioneSalvataggio = Me.destinazioneSalvataggio
        ElseIf salva_come = "GLOBAL" Then
            destinazioneSalvataggio = System.IO.Path.Combine(Application.StartupPath, "channels_setting.xml")
        ElseIf salva_come = "LAYOUT" Then
            Dim layoutDir As String = Path.Combine(Application.StartupPath, "Layouts")
            ' The Layouts folder is created first so the dialog can open in it.
            If Not Directory.Exists(layoutDir) Then Directory.CreateDirectory(layoutDir)

            Using sfd As New SaveFileDialog()
                sfd.InitialDirectory = layoutDir
                sfd.Filter = "File XML (*.xml)|*.xml|Tutti i file (*.*)|*.*"
                sfd.DefaultExt = "xml"
                ' A name typed without an extension gets ".xml" added.
                sfd.AddExtension = True


                If sfd.ShowDialog() = DialogResult.OK Then
                    destinazioneSalvataggio = sfd.FileName
                Else
                    ' Cancelling leaves without writing. Callers that save again afterwards still
                    ' run their own save.
                    Exit Sub
                End If

            End Using
        End If
        ' verifica che la destinazione di salvataggio sia stata definita
        If Not String.IsNullOrEmpty(destinazioneSalvataggio) Then
            ' The column names passed here must match the designer names of each grid. A wrong
            ' name makes the Cells lookup throw.
            Dim configToSave As New ChannelsConfiguration With {
            .Channels = ExtractDataFromGrid(DataGridView1, "ID_01", "Label_01", "UM_01", "Color_01", "Visible_01", "Top_01", "Bottom_01", "Max_01", "Min_01", "AVG_filter_01", "Width_01"),
            .Alarms = ExtractDataFromGrid(DataGridView2, "DataGridViewTextBoxColumn1", "DataGridViewTextBoxColumn2", "DataGridViewTextBoxColumn3", "Color_02", "DataGridViewCheckBoxColumn1", "DataGridViewTextBoxColumn5", "DataGridViewTextBoxColumn6", "DataGridViewTextBoxColumn7", "DataGridViewTextBoxColumn8", "DataGridViewTextBoxColumn9", "DataGridViewTextBoxColumn10"),
            .VirtualChannels = ExtractDataFromGrid(DataGridView3, "DataGridViewTextBoxColumn11", "DataGridViewTextBoxColumn12", "DataGridViewTextBoxColumn13", "DataGridViewTextBoxColumn14", "DataGridViewCheckBoxColumn2", "DataGridViewTextBoxColumn15", "DataGridViewTextBoxColumn16", "DataGridViewTextBoxColumn17", "DataGridViewTextBoxColumn18", "DataGridViewTextBoxColumn19", "DataGridViewTextBoxColumn20")
            }

            ' Serializza su disco
            Dim serializer As New XmlSerializer(GetType(ChannelsConfiguration))
            ' StreamWriter replaces the whole file, so any earlier content at this path is lost.
            Using writer As New StreamWriter(destinazioneSalvataggio)
                serializer.Serialize(writer, configToSave)
            End Using

        End If


    End Sub

    ''' <summary>
    ''' Asks for a file and passes it to LoadDataGridViewFromInitialFile. Cancelling does nothing.
    ''' </summary>
    Sub LoadDataGridViewFromFile()


        Using ofd As New OpenFileDialog()
            ofd.Filter = "XML Files (*.xml)|*.xml"
            ofd.Title = "Open Configuration"

            If ofd.ShowDialog() = DialogResult.OK Then
                ' destinazione continuiamo
                LoadDataGridViewFromInitialFile(ofd.FileName)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Loads a saved configuration into the three grids. It is used both at startup and by
    ''' LoadDataGridViewFromFile.
    ''' </summary>
    Sub LoadDataGridViewFromInitialFile(ByVal file_configurazione As String)

        ' The extension is always forced to ".xml": "cfg.txt" becomes "cfg.xml". If that file does
        ' not exist, the method returns without any message.
        Dim nomeFilePath As String = System.IO.Path.ChangeExtension(file_configurazione, ".xml")

        If System.IO.File.Exists(nomeFilePath) Then

            Dim configLoaded As ChannelsConfiguration = Nothing

            ' deserializza dal file
            Try
                ' The first attempt reads the current format with a ChannelsConfiguration root.
                Dim serializer As New XmlSerializer(GetType(ChannelsConfiguration))
                Using reader As New StreamReader(nomeFilePath)
                    configLoaded = DirectCast(serializer.Deserialize(reader), ChannelsConfiguration)
                End Using
            Catch ex As Exception


                ' Fallback per file vecchi (se si leggesse direttamente una lista piatta se il root fosse differente)
                Try
                    ' The second attempt reads a file whose root is a plain list of rows, which
                    ' fills only Channels. Alarms and VirtualChannels stay empty, so
                    ' ApplyDataToGrid keeps the current rows for those grids.
                    Dim serializerOld As New XmlSerializer(GetType(List(Of DataGridViewRowData)))
                    Using reader As New StreamReader(nomeFilePath)
                        Dim tempList As List(Of DataGridViewRowData) = DirectCast(serializerOld.Deserialize(reader), List(Of DataGridViewRowData))
                        configLoaded = New ChannelsConfiguration()
                        configLoaded.Channels = tempList
                    End Using
                Catch ex2 As Exception
                    MessageBox.Show("Error reading configuration: " & ex2.Message)
                    ' When both formats fail, the message is shown and the grids stay as they
                    ' were.
                    Exit Sub
                End Try
            End Try

            ' Deserializzata la struttura, SPALMO i dati sui tre DataGridView separatamente
            If configLoaded IsNot Nothing Then

                ApplyDataToGrid(DataGridView1, configLoaded.Channels, "Color_01")
                ApplyDataToGrid(DataGridView2, configLoaded.Alarms, "Color_02")
                ' This fills the virtual channel grid, but the call below clears and rebuilds it
                ' at once. The visible result therefore comes from ApplyVirtualChannelsToGrid.
                ApplyDataToGrid(DataGridView3, configLoaded.VirtualChannels, "DataGridViewTextBoxColumn14")

                ' The saved virtual rows act only as values to look up by ID. The rows themselves
                ' follow the current definitions file.
                ApplyVirtualChannelsToGrid(configLoaded.VirtualChannels)

            End If
        End If


    End Sub

    ''' <summary>
    ''' Turns a stored colour string back into a Color. Gray is returned for any input that cannot
    ''' be parsed.
    ''' </summary>
    Private Function ConvertiColore(coloreStringa As String) As Color
        ' Assicuriamoci che la stringa non sia vuota
        If String.IsNullOrWhiteSpace(coloreStringa) Then Return Color.Gray

        ' Every path that does not set a colour keeps Gray, including a list of two or five parts
        ' separated by commas.
        Dim coloreCazzuto As Color = Color.Gray ' Colore di default in caso di errore

        ' 1. Caso "A, R, G, B"
        ' Se la stringa contiene una virgola, tentiamo la via della tupla numerica "A, R, G, B" o "R, G, B"
        If coloreStringa.Contains(",") Then
            Try
                ' Puliamo gli spazi vuoti e separiamo
                Dim parti As String() = coloreStringa.Replace(" ", "").Split(","c)

                ' "255, 10, 20, 30" has its spaces removed and splits into four parts, read as
                ' alpha, red, green and blue. "10,20,30" gives three parts and alpha 255.
                If parti.Length = 4 Then
                    ' Caso ARGB
                    Dim a As Integer = CInt(parti(0))
                    Dim r As Integer = CInt(parti(1))
                    Dim g As Integer = CInt(parti(2))
                    Dim b As Integer = CInt(parti(3))
                    ' A value outside 0..255 makes FromArgb throw an ArgumentException. The Catch
                    ' below turns it into Gray, and the same happens when CInt meets text that is
                    ' not a number.
                    coloreCazzuto = Color.FromArgb(a, r, g, b)

                ElseIf parti.Length = 3 Then
                    ' Caso RGB (assumiamo alpha 255)
                    Dim r As Integer = CInt(parti(0))
                    Dim g As Integer = CInt(parti(1))
                    Dim b As Integer = CInt(parti(2))
                    coloreCazzuto = Color.FromArgb(r, g, b)
                End If
            Catch ex As Exception
                ' Se fallisce il parsing numerico, il colore resta Gray
                coloreCazzuto = Color.Gray
            End Try

            ' 2. Caso Stringa Esadecimale o Nome
        Else
            ' This branch handles the strings written by ToHtml, such as "#FF8000" or a colour
            ' name.
            Try
                ' ColorTranslator.FromHtml gestisce sia "#RRGGBB" che i nomi come "Red", "Blue"
                coloreCazzuto = ColorTranslator.FromHtml(coloreStringa)
            Catch ex As Exception
                ' Se il nome non esiste o l'hex è malformato
                coloreCazzuto = Color.Gray
            End Try
        End If

        Return coloreCazzuto

    End Function

    ''' <summary>
    ''' One handler serves all three grids and finds the colour column by its header "Color" rather
    ''' than by its name. Clicks on the header row have RowIndex -1 and are ignored. The colour
    ''' columns are ReadOnly, so this dialog is the only way to change a colour.
    ''' </summary>
    Private Sub DataGridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick, DataGridView2.CellDoubleClick, DataGridView3.CellDoubleClick
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso dgv.Columns(e.ColumnIndex).HeaderText = "Color" Then
            Using colorDialog As New ColorDialog()
                colorDialog.Color = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor
                If colorDialog.ShowDialog() = DialogResult.OK Then
                    ' Only BackColor changes. It is saved at the next save and not at once.
                    dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = colorDialog.Color
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Writes the current grids to channels_setting.xml, which Load reads at the next start.
    ''' </summary>
    Private Sub SaveConfigurationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveConfigurationToolStripMenuItem.Click

        Dim value As String = "GLOBAL"

        SaveDataGridViewToFile(value)
    End Sub

    Private Sub Form_channels_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
    End Sub

    ''' <summary>
    ''' Saves a named layout, then the global file. The GLOBAL save runs even when the layout dialog
    ''' was cancelled.
    ''' </summary>
    Private Sub SaveLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveLayoutToolStripMenuItem.Click
        Dim value As String = "LAYOUT"
        SaveDataGridViewToFile(value)

        ' Salva anche la configurazione globale per aggiornare channels_setting.xml
        value = "GLOBAL"
        SaveDataGridViewToFile(value)
    End Sub

    ''' <summary>
    ''' Same two-step parsing as LoadDataGridViewFromInitialFile, but the chosen name is used as it
    ''' is, with no change to the extension. Cancelling or an unreadable file leaves the grids
    ''' unchanged.
    ''' </summary>
    Public Sub LoadLayoutFromFile()

        ' Prima di mostrare il dialog, prepariamo la cartella di default "Layouts"
        Dim layoutDir As String = Path.Combine(Application.StartupPath, "Layouts")
        If Not Directory.Exists(layoutDir) Then Directory.CreateDirectory(layoutDir)

        Dim filename As String = ""
        Using ofd As New OpenFileDialog()
            'Apertura apre in automatico la cartella Layouts
            ofd.InitialDirectory = layoutDir
            ofd.Filter = "File XML (*.xml)|*.xml|All file (*.*)|*.*"
            ofd.Title = "Select the layout..."
            If ofd.ShowDialog() = DialogResult.OK Then
                filename = ofd.FileName
            Else
                Exit Sub
            End If
        End Using

        ' destinazione continuiamo
        If Not String.IsNullOrEmpty(filename) Then

            If File.Exists(filename) AndAlso File.Exists(filename) Then

                ' Lettura del File
                Dim configLoaded As ChannelsConfiguration = Nothing

                ' deserializza dal file
                Try
                    Dim serializer As New XmlSerializer(GetType(ChannelsConfiguration))
                    Using reader As New StreamReader(filename)
                        configLoaded = DirectCast(serializer.Deserialize(reader), ChannelsConfiguration)
                    End Using
                Catch ex As Exception
                    ' Fallback per file vecchi (se si leggesse direttamente una lista piatta se il root fosse differente)
                    Try
                        Dim serializerOld As New XmlSerializer(GetType(List(Of DataGridViewRowData)))
                        Using reader As New StreamReader(filename)
                            Dim tempList As List(Of DataGridViewRowData) = DirectCast(serializerOld.Deserialize(reader), List(Of DataGridViewRowData))
                            configLoaded = New ChannelsConfiguration()
                            configLoaded.Channels = tempList
                        End Using
                    Catch ex2 As Exception
                        MessageBox.Show("Error reading configuration: " & ex2.Message)
                        Exit Sub
                    End Try
                End Try

                ' Deserializzata la struttura, SPALMO i dati sui tre DataGridView separatamente
                If configLoaded IsNot Nothing Then

                    ' As in the startup load, the virtual channel grid filled here is rebuilt by
                    ' the next call from the definitions file.
                    ApplyDataToGrid(DataGridView1, configLoaded.Channels, "Color_01")
                    ApplyDataToGrid(DataGridView2, configLoaded.Alarms, "Color_02")
                    ApplyDataToGrid(DataGridView3, configLoaded.VirtualChannels, "DataGridViewTextBoxColumn14")

                    ApplyVirtualChannelsToGrid(configLoaded.VirtualChannels)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' After the load, the current grids are written to channels_setting.xml so the layout comes
    ''' back at the next start. This happens even if the user cancelled or the load failed, and then
    ''' it saves the grids as they were.
    ''' </summary>
    Private Sub OpenLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenLayoutToolStripMenuItem.Click


        ' Carica layout
        LoadLayoutFromFile()

        ' salva l'ultimo setting global
        Dim value As String = "GLOBAL"
        SaveDataGridViewToFile(value)
    End Sub

    Private Sub OpenConfigurationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenConfigurationToolStripMenuItem.Click

    End Sub

    Private Sub SaveConfigurationAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveConfigurationAsToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Closes without saving. Changes made since the last save are lost.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the "Save as Global" menu command through PerformClick, then closes, so the global file
    ''' is written before the window goes away.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        SaveConfigurationToolStripMenuItem.PerformClick()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Container matching the layout of virtualchannels.xml, used only by
    ''' ApplyVirtualChannelsToGrid.
    ''' </summary>
    <System.Xml.Serialization.XmlRoot("ArrayOfVirtualChannel")>
    Public Class VirtualChannelList
        <System.Xml.Serialization.XmlElement("VirtualChannel")>
        Public Property Channels As New List(Of VirtualChannelDef)
    End Class

    ''' <summary>
    ''' One virtual channel definition. ID is matched against saved row IDs, and Name becomes the
    ''' default label.
    ''' </summary>
    Public Class VirtualChannelDef
        Public Property ID As String
        Public Property Name As String
        Public Property Script As String
    End Class

End Class
