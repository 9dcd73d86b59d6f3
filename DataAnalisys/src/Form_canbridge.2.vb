Imports System.IO
Imports System.Xml.Serialization

Partial Public Class Form_canbridge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the defaults before anything else, so a configuration file read afterwards replaces
    ''' them, because loading clears every grid first.
    ''' </summary>
    Private Sub Form_canbridge_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Header clicks cannot sort these grids, so the GPS and IMU rows keep the order in which
        ' they are added here.
        For Each column As DataGridViewColumn In DataGridView1.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        For Each column As DataGridViewColumn In DataGridView2.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        DataGridView1.Rows.Add(True, "GPS1", "GPS_Latitude", "°", "10")
        DataGridView1.Rows.Add(True, "GPS2", "GPS_Longitude", "°", "10")
        DataGridView1.Rows.Add(True, "GPS3", "GPS_Speed", "km/h", "10")
        DataGridView1.Rows.Add(True, "GPS4", "GPS_State", "Nox", "10")
        DataGridView2.Rows.Add(True, "IMU1", "Acc_X", "g", "50")
        DataGridView2.Rows.Add(True, "IMU2", "Acc_Y", "g", "50")
        DataGridView2.Rows.Add(True, "IMU3", "Acc_Z", "g", "50")
        DataGridView2.Rows.Add(True, "IMU4", "Gyro_X", "°/s", "50")
        DataGridView2.Rows.Add(True, "IMU5", "Gyro_Y", "°/s", "50")
        DataGridView2.Rows.Add(True, "IMU6", "Gyro_Z", "°/s", "50")
        ' All sixteen CAN rows start unchecked with identical settings; only their channel names
        ' differ.
        DataGridView3.Rows.Add(False, "CAN1", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN2", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN3", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN4", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN5", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN6", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN7", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN8", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN9", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN10", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN11", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN12", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN13", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN14", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN15", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView3.Rows.Add(False, "CAN16", "ANALOG1", " ", "10", 1.0, 0.0, "CUSTOM", 1000, 8, 2, 2, "unsigned word", "little endian")
        DataGridView4.Rows.Add(False, "DIGITAL1", " ", " ", "50", 1.0, 0.0)
        DataGridView4.Rows.Add(False, "DIGITAL2", " ", " ", "50", 1.0, 0.0)
        DataGridView4.Rows.Add(False, "DIGITAL3", " ", " ", "50", 1.0, 0.0)
        DataGridView4.Rows.Add(False, "DIGITAL4", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG1", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG2", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG3", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG4", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG5", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG6", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG7", " ", " ", "50", 1.0, 0.0)
        DataGridView5.Rows.Add(False, "ANALOG8", " ", " ", "50", 1.0, 0.0)
        ' A saved configuration is read only when this path names an existing file; File.Exists
        ' returns False for an empty or Nothing path, so the defaults then stay.
        If File.Exists(filePath) Then
            LoadLoggerConfiguration(filePath)
        End If
        Rileva_COM()
        ' The setting is stored as text, so an empty value is skipped rather than passed to CBool,
        ' which would throw on it; "True" or "False" converts directly.
        If My.Settings.download_date <> "" Then
            CheckBox1.Checked = CBool(My.Settings.download_date)
        End If
        TextBox2.Text = My.Settings.download_logger_name
        TextBox3.Text = My.Settings.download_event_name
        TextBox4.Text = My.Settings.download_session_name

        TextBox1.Focus()

        ' Stretches the progress bar over the width the label leaves free on the tool strip, less
        ' a fixed margin.
        ToolStripProgressBar1.Width = ToolStrip1.Width - ToolStripLabel1.Width - 50
    End Sub

    ' Funzione per salvare la configurazione in un file XML
    Public Sub SaveLoggerConfiguration(filePath As String)
        ' The position of each value in this list is the contract with LoadLoggerConfiguration:
        ' indexes 0 to 4 hold the combo and text boxes, 5 to 8 the four numeric values.
        Dim loggerData As New LoggerData With {
        .DataGridViews = New List(Of DataGridViewData),
        .AdditionalVariables = New List(Of String) From {
            ComboBox1.Text,
            ComboBox2.Text,
            TextBox1.Text,
            ComboBox3.Text,
            ComboBox4.Text,
            CStr(NumericUpDown1.Value),
            CStr(NumericUpDown2.Value),
            CStr(NumericUpDown3.Value),
            CStr(NumericUpDown4.Value)
        }
    }

        ' This array order sets the order of the saved tables, and the loader pairs them back to
        ' grids by the same index.
        Dim dataGridViews() As DataGridView = {DataGridView1, DataGridView2, DataGridView3, DataGridView4, DataGridView5}

        For Each dgv As DataGridView In dataGridViews
            Dim dgvData As New DataGridViewData With {.Rows = New List(Of List(Of String)), .ColumnTypes = New List(Of String)}

            For Each col As DataGridViewColumn In dgv.Columns
                ' Records each column's cell type name alongside the rows, one entry per column.
                dgvData.ColumnTypes.Add(col.CellType.ToString())
            Next

            For Each row As DataGridViewRow In dgv.Rows
                ' Skips the blank entry row the grid shows for user input, so only real channels
                ' are saved.
                If Not row.IsNewRow Then
                    Dim rowData As New List(Of String)
                    For Each cell As DataGridViewCell In row.Cells
                        ' An empty cell is written as "", so every saved row has one string per
                        ' column and positions stay aligned on load; a check box value is saved as
                        ' the text "True" or "False".
                        rowData.Add(If(cell.Value IsNot Nothing, cell.Value.ToString(), ""))
                    Next
                    dgvData.Rows.Add(rowData)
                End If
            Next

            loggerData.DataGridViews.Add(dgvData)
        Next

        Dim serializer As New XmlSerializer(GetType(LoggerData))
        ' StreamWriter creates the file or overwrites an existing one, and Using closes it even if
        ' serialization throws.
        Using writer As New StreamWriter(filePath)
            serializer.Serialize(writer, loggerData)
        End Using
    End Sub


    ' Funzione per salvare la configurazione in un file XML usando una finestra di dialogo
    Public Sub SaveFileWithDialog()
        ' Suggests a default file name; nothing is written unless the user confirms with OK.
        Using saveFileDialog As New SaveFileDialog()
            saveFileDialog.Filter = "XML Files (*.xml)|*.xml"
            saveFileDialog.Title = "Save Logger Configuration"
            saveFileDialog.FileName = "logger_configuration_setting.xml"

            If saveFileDialog.ShowDialog() = DialogResult.OK Then
                SaveLoggerConfiguration(saveFileDialog.FileName)
            End If
        End Using
    End Sub


    ' Funzione per caricare la configurazione da un file XML
    Public Sub LoadLoggerConfiguration(filePath As String)
        ' A missing file leaves the form unchanged; a file that is present but not valid XML for
        ' LoggerData makes Deserialize throw.
        If File.Exists(filePath) Then
            Dim serializer As New XmlSerializer(GetType(LoggerData))
            Dim loggerData As LoggerData

            Using reader As New StreamReader(filePath)
                loggerData = DirectCast(serializer.Deserialize(reader), LoggerData)
            End Using

            ' Carica le variabili aggiuntive
            Dim additionalVariables As List(Of String) = loggerData.AdditionalVariables
            ' Fewer than five entries leaves all controls as they are; at least five restores the
            ' text controls. For example, a list of seven entries sets the five texts but leaves
            ' the numeric values untouched, since those need all nine.
            If additionalVariables.Count >= 5 Then
                ComboBox1.Text = additionalVariables(0)
                ComboBox2.Text = additionalVariables(1)
                TextBox1.Text = additionalVariables(2)
                ComboBox3.Text = additionalVariables(3)
                ComboBox4.Text = additionalVariables(4)

                If additionalVariables.Count >= 9 Then
                    ' CDec throws on text that is not a number, and NumericUpDown.Value throws
                    ' when the number lies outside the control's Minimum to Maximum range.
                    NumericUpDown1.Value = CDec(additionalVariables(5))
                    NumericUpDown2.Value = CDec(additionalVariables(6))
                    NumericUpDown3.Value = CDec(additionalVariables(7))
                    NumericUpDown4.Value = CDec(additionalVariables(8))
                End If
            End If

            Dim dataGridViews() As DataGridView = {DataGridView1, DataGridView2, DataGridView3, DataGridView4, DataGridView5}

            ' Carica i dati delle DataGridView
            For i As Integer = 0 To dataGridViews.Length - 1
                ' Every grid is cleared, even one with no saved table; a file holding three tables
                ' leaves DataGridView4 and DataGridView5 empty.
                dataGridViews(i).Rows.Clear()
                If i < loggerData.DataGridViews.Count Then
                    Dim dgvData As DataGridViewData = loggerData.DataGridViews(i)

                    For Each rowData As List(Of String) In dgvData.Rows
                        ' Rows.Add() with no arguments appends a blank row and returns its index,
                        ' which the loop below fills cell by cell.
                        Dim rowIndex As Integer = dataGridViews(i).Rows.Add()

                        For j As Integer = 0 To rowData.Count - 1
                            ' Values are put back as strings, so cells get text rather than the
                            ' original Boolean or numeric types; a saved row with more entries
                            ' than the grid has columns makes Cells(j) throw.
                            dataGridViews(i).Rows(rowIndex).Cells(j).Value = rowData(j)
                        Next
                    Next
                End If
            Next
        End If
    End Sub

    ' Funzione per caricare la configurazione da un file XML usando una finestra di dialogo
    Public Sub LoadFileWithDialog()
        ' Loading happens only when the user picks a file and confirms with OK.
        Using openFileDialog As New OpenFileDialog()
            openFileDialog.Filter = "XML Files (*.xml)|*.xml"
            openFileDialog.Title = "Load Logger Configuration"

            If openFileDialog.ShowDialog() = DialogResult.OK Then
                LoadLoggerConfiguration(openFileDialog.FileName)
            End If
        End Using
    End Sub


End Class
