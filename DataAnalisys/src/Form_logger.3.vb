Imports System.IO.Ports
Imports System.Xml.Serialization
Partial Public Class Form_logger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form loads. It fills the channel grids with defaults and stacks them
    ''' vertically, then loads saved memory pages if the configuration file exists. After that it
    ''' restores user preferences from My.Settings and fills the summary grid and status label.
    ''' </summary>
    Private Sub Form_logger_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' Sorting is switched off for the GPS, IMU and CAN grids. Rows therefore stay in the order
        ' added, which is the order SaveLoggerConfiguration later writes them out.
        For Each colonna As DataGridViewColumn In DataGridView1.Columns
            colonna.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        For Each colonna As DataGridViewColumn In DataGridView2.Columns
            colonna.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        For Each colonna As DataGridViewColumn In DataGridView3.Columns
            colonna.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        'GPS
        DataGridView1.Rows.Add(True, "GPS1", "GPS_Latitude", "°", "10")
        ' Values go into the grid's columns in column order. Each row starts with a Boolean for
        ' the first column, and the GPS and IMU rows start as True.
        DataGridView1.Rows.Add(True, "GPS2", "GPS_Longitude", "°", "10")
        DataGridView1.Rows.Add(True, "GPS3", "GPS_Speed", "km/h", "10")
        DataGridView1.Rows.Add(True, "GPS4", "GPS_State", "Nox", "10")

        'IMU
        DataGridView2.Rows.Add(True, "IMU1", "Acc_X", "g", "50")
        DataGridView2.Rows.Add(True, "IMU2", "Acc_Y", "g", "50")
        DataGridView2.Rows.Add(True, "IMU3", "Acc_Z", "g", "50")
        DataGridView2.Rows.Add(True, "IMU4", "Gyro_X", "°/s", "50")
        DataGridView2.Rows.Add(True, "IMU5", "Gyro_Y", "°/s", "50")
        DataGridView2.Rows.Add(True, "IMU6", "Gyro_Z", "°/s", "50")

        'CAN
        DataGridView3.Rows.Add(False, "CAN1", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        ' All sixteen CAN rows get identical defaults and start with False. Their last two values
        ' are strings that a combo box column would need among its items to display without error.
        DataGridView3.Rows.Add(False, "CAN2", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN3", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN4", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN5", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN6", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN7", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN8", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN9", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN10", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN11", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN12", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN13", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN14", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN15", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN16", " ", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")

        'DIGITAL
        DataGridView4.Rows.Add(False, "DIGITAL1", " ", " ", "50", 1.0, 0.0)
        DataGridView4.Rows.Add(False, "DIGITAL2", " ", " ", "50", 1.0, 0.0)
        DataGridView4.Rows.Add(False, "DIGITAL3", " ", " ", "50", 1.0, 0.0)
        DataGridView4.Rows.Add(False, "DIGITAL4", " ", " ", "50", 1.0, 0.0)

        'ANALOG
        DataGridView5.Rows.Add(False, "ANALOG1", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG2", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG3", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG4", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG5", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG6", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG7", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG8", " ", " ", "50", 1.0, 0.0)

        ' Each grid is sized to its content plus 10 px. For example, if the rows total 88 px, the
        ' header is 25 px and the border is FixedSingle (2 px), the height becomes 115 + 10 = 125.
        DataGridView1.Height = CalcolaAltezzaTotaleDGV(DataGridView1) + 10
        DataGridView2.Height = CalcolaAltezzaTotaleDGV(DataGridView2) + 10
        ' The CAN grid also keeps room for its horizontal scrollbar. Under Mono its Fill columns can
        ' overflow by a pixel or two, and without that room the two scrollbars switch each other on
        ' and off, so the grid repaints without end and DoEvents (Send, Receive) never returns.
        DataGridView3.Height = CalcolaAltezzaTotaleDGV(DataGridView3) + 10 + SystemInformation.HorizontalScrollBarHeight
        DataGridView4.Height = CalcolaAltezzaTotaleDGV(DataGridView4) + 10
        DataGridView5.Height = CalcolaAltezzaTotaleDGV(DataGridView5) + 10

        ' The CAN grid's width is copied from the IMU grid after the CAN height has already been
        ' computed above. That height therefore reflects the grid's earlier width.
        DataGridView3.Width = DataGridView2.Width

        ' startX is the common left margin for every stacked label and grid. The initial startY is
        ' replaced before it is read.
        Dim startX As Integer = 20
        Dim startY As Integer = 20

        ' Each label sits 20 px below the previous grid's computed content height, and the next
        ' grid sits 5 px below that label. The content height excludes the extra 10 px added to
        ' Height, so the visible gap is about 10 px. For example, a grid at Y = 40 with content
        ' 115 puts the label at 175, and a 15 px label puts the next grid at 195.
        startY = DataGridView1.Location.Y + CalcolaAltezzaTotaleDGV(DataGridView1) + 20
        Label9.Location = New Point(startX, startY)
        DataGridView2.Location = New Point(startX, startY + Label9.Height + 5)

        ' Stacking order on screen is GPS, IMU, digital, analog, then CAN last. DataGridView1
        ' keeps its designer location as the anchor.
        startY = DataGridView2.Location.Y + CalcolaAltezzaTotaleDGV(DataGridView2) + 20
        Label10.Location = New Point(startX, startY)
        DataGridView4.Location = New Point(startX, startY + Label10.Height + 5)

        startY = DataGridView4.Location.Y + CalcolaAltezzaTotaleDGV(DataGridView4) + 20
        Label11.Location = New Point(startX, startY)
        DataGridView5.Location = New Point(startX, startY + Label11.Height + 5)

        startY = DataGridView5.Location.Y + CalcolaAltezzaTotaleDGV(DataGridView5) + 20
        Label12.Location = New Point(startX, startY)
        DataGridView3.Location = New Point(startX, startY + Label12.Height + 5)

        ' Each row pairs a channel group with a numeric code kept as a string, and every row
        ' starts with False.
        DataGridView7.Rows.Add(False, "GPS LATITUDE - LONGITUDE", "500")
        DataGridView7.Rows.Add(False, "GPS SPEED - STATUS", "501")
        DataGridView7.Rows.Add(False, "ACC_x - ACC_y - ACC_z", "502")
        DataGridView7.Rows.Add(False, "GYRO_x - GYRO_y - GYRO_z", "503")
        DataGridView7.Rows.Add(False, "DIGITAL 1 - 2", "504")
        DataGridView7.Rows.Add(False, "DIGITAL 3 - 4", "505")
        DataGridView7.Rows.Add(False, "ANALOG 1 - 4", "506")
        DataGridView7.Rows.Add(False, "ANALOG 5 - 8", "507")

        ' Called only after every grid has its rows, and with the whole form as the root.
        InizializzaTuttiIComboBox(Me)
        ColoraRigheAlternate(Me)
        ' The page file is loaded into pagina_com before Scarica_pagina_com and
        ' CaricaChannelSettingsXML run, so both run after the saved pages are in place. When the
        ' file is absent, the grids keep the defaults set above.
        If System.IO.File.Exists(filePath) Then
            CaricaConfigurazioneXML(filePath)
            Scarica_pagina_com()
            CaricaChannelSettingsXML()
        End If
        ' These two calls run whether or not a configuration file was found.
        Rileva_COM()
        Ricevi_tipo_ecu()

        ' The setting is compared to a string and then assigned to a Boolean property. Text other
        ' than a Boolean literal would raise a conversion error. CheckBox1 is assigned again from
        ' auto_naming further down, and that later value is what remains.
        If My.Settings.download_date <> "" Then
            CheckBox1.Checked = My.Settings.download_date
        End If

        TextBox2.Text = My.Settings.download_logger_name
        TextBox3.Text = My.Settings.download_event_name
        TextBox4.Text = My.Settings.download_session_name

        ' The same three saved names fill a second set of text boxes, so both start out identical.
        TextBox11.Text = My.Settings.download_logger_name
        TextBox10.Text = My.Settings.download_event_name
        TextBox9.Text = My.Settings.download_session_name


        TextBox1.Focus()

        ' The timestamp contains only digits, hyphens and one underscore, with a 24-hour clock. It
        ' therefore has no spaces or colons.
        TextBox6.Text = Now.ToString("yyyy-MM-dd_HH-mm-ss")
        TextBox8.Text = Now.ToString("yyyy-MM-dd_HH-mm-ss")

        ' csv_export drives two check boxes together, so both always start in the same state.
        If My.Settings.csv_export = True Then
            CheckBox2.Checked = True
            CheckBox5.Checked = True
        Else
            CheckBox2.Checked = False
            CheckBox5.Checked = False
        End If

        ' csv_export_simple is applied to its own pair of check boxes in the same way.
        If My.Settings.csv_export_simple = True Then
            CheckBox3.Checked = True
            CheckBox4.Checked = True
        Else
            CheckBox3.Checked = False
            CheckBox4.Checked = False
        End If

        If My.Settings.auto_naming Then
            CheckBox1.Checked = True
        Else
            CheckBox1.Checked = False
        End If

        ' The summary grid lists all 36 channels in the order GPS, IMU, digital, analog, CAN. GPS
        ' and IMU rows carry four values including a unit. The other rows carry three values, with
        ' "... " in the third column.
        DataGridView6.Rows.Add("GPS1", "GPS_Latitude", "", "°")
        DataGridView6.Rows.Add("GPS2", "GPS_Longitude", "", "°")
        DataGridView6.Rows.Add("GPS3", "GPS_Speed", "", "kmh")
        DataGridView6.Rows.Add("GPS4", "GPS_State", "", "Nox")

        DataGridView6.Rows.Add("IMU1", "Acc_X", "", "g")
        DataGridView6.Rows.Add("IMU2", "Acc_Y", "", "g")
        DataGridView6.Rows.Add("IMU3", "Acc_Z", "", "g")

        DataGridView6.Rows.Add("IMU4", "Gyro_X", "", "°/s")
        DataGridView6.Rows.Add("IMU5", "Gyro_Y", "", "°/s")
        DataGridView6.Rows.Add("IMU6", "Gyro_Z", "", "°/s")

        DataGridView6.Rows.Add("DIGITAL1", " ", "... ")
        DataGridView6.Rows.Add("DIGITAL2", " ", "... ")
        DataGridView6.Rows.Add("DIGITAL3", " ", "... ")
        DataGridView6.Rows.Add("DIGITAL4", " ", "... ")

        DataGridView6.Rows.Add("ANALOG1", " ", "... ")
        DataGridView6.Rows.Add("ANALOG2", " ", "... ")
        DataGridView6.Rows.Add("ANALOG3", " ", "... ")
        DataGridView6.Rows.Add("ANALOG4", " ", "... ")

        DataGridView6.Rows.Add("ANALOG5", " ", "... ")
        DataGridView6.Rows.Add("ANALOG6", " ", "... ")
        DataGridView6.Rows.Add("ANALOG7", " ", "... ")
        DataGridView6.Rows.Add("ANALOG8", " ", "... ")

        DataGridView6.Rows.Add("CAN1", " ", "... ")
        DataGridView6.Rows.Add("CAN2", " ", "... ")
        DataGridView6.Rows.Add("CAN3", " ", "... ")
        DataGridView6.Rows.Add("CAN4", " ", "... ")

        DataGridView6.Rows.Add("CAN5", " ", "... ")
        DataGridView6.Rows.Add("CAN6", " ", "... ")
        DataGridView6.Rows.Add("CAN7", " ", "... ")
        DataGridView6.Rows.Add("CAN8", " ", "... ")

        DataGridView6.Rows.Add("CAN9", " ", "... ")
        DataGridView6.Rows.Add("CAN10", " ", "... ")
        DataGridView6.Rows.Add("CAN11", " ", "... ")
        DataGridView6.Rows.Add("CAN12", " ", "... ")

        DataGridView6.Rows.Add("CAN13", " ", "... ")
        DataGridView6.Rows.Add("CAN14", " ", "... ")
        DataGridView6.Rows.Add("CAN15", " ", "... ")
        DataGridView6.Rows.Add("CAN16", " ", "... ")

        ' The real-time indicator always starts as OFF in red, whatever was loaded above.
        Label29.Text = "Real Time Data: OFF"
        Label29.ForeColor = Color.Red

    End Sub


    ''' <summary>
    ''' Returns the pixel height needed to show every visible row without vertical scrolling. It
    ''' adds the header height, the border thickness and, when needed, a horizontal scrollbar. The
    ''' result depends on dgv.Width at the time of the call.
    ''' </summary>
    Public Function CalcolaAltezzaTotaleDGV(ByVal dgv As DataGridView) As Integer
        Dim totalHeight As Integer = 0

        ' Somma le altezze di tutte le righe visibili
        totalHeight += dgv.Rows.GetRowsHeight(DataGridViewElementStates.Visible)

        ' Aggiungi l'altezza degli header se sono visibili
        If dgv.ColumnHeadersVisible Then
            totalHeight += dgv.ColumnHeadersHeight
        End If

        ' Aggiungi lo spessore dei bordi del DataGridView in base allo stile del bordo
        Select Case dgv.BorderStyle
            ' A single border adds 1 px at top and bottom. A 3D border adds 2 px at each.
            ' BorderStyle.None adds nothing.
            Case BorderStyle.FixedSingle
                totalHeight += 2
            Case BorderStyle.Fixed3D
                totalHeight += 4
        End Select

        ' Aggiungi l'altezza della scrollbar orizzontale se necessaria
        If dgv.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) > dgv.Width Then
            ' For example, visible columns totalling 700 px in a 600 px wide grid add the system
            ' scrollbar height. At 600 px or less, nothing is added.
            totalHeight += SystemInformation.HorizontalScrollBarHeight
        End If

        Return totalHeight
    End Function

    ''' <summary>
    ''' Builds a LoggerData object and serializes it to filePath. It holds the form's extra fields
    ''' in a fixed position order, plus the cell text of grids 1 to 5 in that order. Any reader must
    ''' rely on the same positions, because entries carry no names.
    ''' </summary>
    Public Sub SaveLoggerConfiguration(filePath As String)
        Dim data As New LoggerData With {
        .DataGridViews = New List(Of DataGridViewData),
            .AdditionalVariables = New List(Of String) From {
                ComboBox1.Text,
                ComboBox2.Text,
                TextBox1.Text,
                ComboBox3.Text, ' Logger Hz
                ComboBox4.Text, ' Class
                NumericUpDown1.Value, ' Logger ID dec 
                NumericUpDown2.Value, ' Session ID dec 
                NumericUpDown3.Value, ' Event ID dec 
                NumericUpDown4.Value ' # of sensors
                }
            }

        ' Aggiungi i dati dei DataGridView
        For Each dgv As DataGridView In {DataGridView1, DataGridView2, DataGridView3, DataGridView4, DataGridView5}
            ' One DataGridViewData per grid records the column cell types alongside the row
            ' values.
            Dim dgvData As New DataGridViewData With {
                .Rows = New List(Of List(Of String)),
                .ColumnTypes = New List(Of String)
            }

            ' Aggiungi i tipi delle colonne
            For Each col As DataGridViewColumn In dgv.Columns
                ' CellType.ToString gives the full type name, such as
                ' System.Windows.Forms.DataGridViewCheckBoxCell.
                dgvData.ColumnTypes.Add(col.CellType.ToString())
            Next

            ' Aggiungi ogni riga del DataGridView (escludendo le righe vuote)
            For Each row As DataGridViewRow In dgv.Rows
                ' The placeholder row shown for adding new rows is skipped, so only real rows are
                ' stored.
                If Not row.IsNewRow Then ' Escludi la riga vuota finale
                    Dim rowData As New List(Of String)
                    For Each cell As DataGridViewCell In row.Cells
                        ' A Nothing value and an empty string are both written as "". A checkbox
                        ' value becomes "True" or "False".
                        rowData.Add(If(cell.Value IsNot Nothing, cell.Value.ToString(), ""))
                    Next
                    dgvData.Rows.Add(rowData)
                End If
            Next

            data.DataGridViews.Add(dgvData)
        Next

        ' Serializza e salva il tutto in un file
        Dim xmlSerializer As New XmlSerializer(GetType(LoggerData))
        ' StreamWriter replaces any existing file. Errors from creating or serializing propagate
        ' to the caller, because this method has no Try block.
        Using writer As New System.IO.StreamWriter(filePath)
            xmlSerializer.Serialize(writer, data)
        End Using
    End Sub


    ''' <summary>
    ''' Writes the four 512-byte rows of pagina_com as base64 text in elements Pagina0 to Pagina3
    ''' under one root element. CaricaConfigurazioneXML reads back this exact layout.
    ''' </summary>
    Public Sub SalvaConfigurazioneXML(ByRef nome_file As String)
        Dim filePath As String = nome_file ' Percorso del file XML

        Try
            Dim settings As New Xml.XmlWriterSettings()
            settings.Indent = True

            Using writer As Xml.XmlWriter = Xml.XmlWriter.Create(filePath, settings)
                writer.WriteStartDocument() ' Scrive l'intestazione standard XML

                writer.WriteStartElement("ConfigurazioneLogger") ' Elemento radice

                ' Salva i dati di pagina_com
                For i As Integer = 0 To 3
                    ' The element name is "Pagina" followed by the row index. The loader strips
                    ' the first six characters to recover that index.
                    writer.WriteStartElement("Pagina" & i.ToString())
                    ' Conversione del byte array in stringa base64 prima di scrivere nel file
                    Dim byteArray(511) As Byte
                    ' The array declared above has upper bound 511, so it holds exactly 512 bytes:
                    ' one full row of pagina_com.
                    For j As Integer = 0 To 511
                        byteArray(j) = pagina_com(i, j)
                    Next
                    ' 512 bytes encode to 684 base64 characters (ceil(512 / 3) = 171 groups of 4).
                    Dim base64String As String = Convert.ToBase64String(byteArray)
                    writer.WriteString(base64String)
                    writer.WriteEndElement()
                Next

                writer.WriteEndElement() ' Chiude elemento radice
                writer.WriteEndDocument() ' Scrive la fine del documento XML
            End Using
        Catch ex As Exception
            ' Failures are only shown to the user. The caller gets no signal, and a partly written
            ' file may remain.
            MessageBox.Show("Error saving configuration: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the file for elements named Pagina plus a number and copies each decoded 512-byte
    ''' block into that row of pagina_com. Rows whose element is absent keep their current contents.
    ''' </summary>
    Public Sub CaricaConfigurazioneXML(ByRef nome_file As String)
        Dim filePath As String = nome_file ' Percorso del file XML

        ' A missing file shows a warning and leaves pagina_com untouched.
        If Not IO.File.Exists(filePath) Then
            MessageBox.Show("Configuration file not found.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Try
            Using reader As Xml.XmlReader = Xml.XmlReader.Create(filePath)
                ' Legge il file XML e carica i dati
                While reader.Read()
                    ' Matching is by name prefix only, so the root element and any other element
                    ' not starting with "Pagina" are skipped.
                    If reader.NodeType = Xml.XmlNodeType.Element AndAlso reader.Name.StartsWith("Pagina") Then
                        ' "Pagina2" gives index 2. A non-numeric suffix, or an index beyond
                        ' pagina_com's first dimension, raises an exception that the Catch below
                        ' reports.
                        Dim index As Integer = Integer.Parse(reader.Name.Substring(6)) ' Ottiene l'indice dalla stringa "Pagina" + index
                        ' Moves to the element's content. An empty element yields an end-element
                        ' node instead, so the text branch is skipped and that row is left
                        ' unchanged.
                        reader.Read() ' Avanza al valore

                        If reader.NodeType = Xml.XmlNodeType.Text Then
                            Dim base64String As String = reader.Value
                            Dim byteArray() As Byte = Convert.FromBase64String(base64String) ' Converte la stringa base64 in byte array

                            ' Carica i dati dentro pagina_com
                            For i As Integer = 0 To 511
                                ' Exactly 512 bytes are copied, and any extra decoded bytes are
                                ' ignored. Fewer than 512 bytes raises an index error partway
                                ' through, leaving that row partly overwritten and earlier rows
                                ' already loaded.
                                pagina_com(index, i) = byteArray(i)
                            Next
                        End If
                    End If
                End While
            End Using
        Catch ex As Exception
            ' Stops at the first failure. Pages loaded before the error keep their new values.
            MessageBox.Show("Error loading file: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Offers a default file name. When the dialog is cancelled, nothing is saved and pagina_com is
    ''' not touched.
    ''' </summary>
    Public Sub SaveFileWithDialog()
        Using sfd As New SaveFileDialog()
            sfd.Filter = "XML Files (*.xml)|*.xml"
            sfd.Title = "Save Logger Configuration"
            sfd.FileName = "logger_configuration_setting.xml"

            If sfd.ShowDialog() = DialogResult.OK Then
                ' Runs only after the user confirms and before the write, so whatever it leaves in
                ' pagina_com is what SalvaConfigurazioneXML saves.
                carica_pagina_com()
                SalvaConfigurazioneXML(sfd.FileName)
            End If
        End Using
    End Sub

End Class
