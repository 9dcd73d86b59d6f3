Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.Logging
Partial Public Class Form_logger
    Inherits System.Windows.Forms.Form

    'legge la memoria SD per definire la lista dei dataset salvati e controlla che non ci siano degli errori
    Public Sub Leggi_lista_dataset_da_SD()
        '1)Trovare l'ultimo settore scritto
        Dim err_code
        ' Slot in the dataset arrays for the next entry; it wraps back to 0 after 999.
        Dim cont_dataset_trovati As Integer = 0
        Dim ultimo_settore As Long
        ' Sectors 1200 to 1298 inclusive hold the index, 99 sectors in all.
        Dim settore_partenza As Long = 1200
        Dim settore_fine As Long = 1298
        Dim dataset_indirizzo_buffer(0 To (settore_fine - settore_partenza + 1) * 125 - 1) As Integer
        ' Running count of valid entries over all index sectors; unlike cont_dataset_trovati it
        ' never wraps, so it supplies the dataset numbers and the final quantity.
        Dim indice_indirizzo_buffer As Integer

        ' Clearing the arrays keeps slots from an earlier read from producing entries, because a
        ' zero address is skipped later.
        ListBox2.Items.Clear()
        For i = 0 To 999
            dataset_indirizzo(i) = 0
            dataset_numero(i) = 0
        Next i

        LeggiSettoreSD(settore_partenza)
        ' Sector 1200 must begin with the bytes AA BB CC DD before its long at byte 4 is taken as
        ' the last written sector; without the marker ultimo_settore stays 0.
        If datiSettore(0) = &HAA And datiSettore(1) = &HBB And datiSettore(2) = &HCC And datiSettore(3) = &HDD Then
            ultimo_settore = EstraiLong(datiSettore, 4)
        End If
        cont_dataset_trovati = 0
        ' Each index sector holds 125 four-byte entries starting at byte 12, covering bytes 12 to
        ' 511.
        For i = settore_partenza To settore_fine
            LeggiSettoreSD(i)
            For j = 0 To 124
                If EstraiLong(datiSettore, j * 4 + 12) >= 1300 Then
                    dataset_indirizzo_buffer((i - settore_partenza) * 125 + j) = EstraiLong(datiSettore, j * 4 + 12)
                    dataset_indirizzo(cont_dataset_trovati) = EstraiLong(datiSettore, j * 4 + 12)
                    ' Numbers are 1-based and follow scan order: the third valid entry gets number
                    ' 3, whatever sector or position it came from.
                    dataset_numero(cont_dataset_trovati) = indice_indirizzo_buffer + 1
                    indice_indirizzo_buffer += 1
                    cont_dataset_trovati += 1
                    ' After 1000 entries slot 0 is reused, so the arrays keep the latest 1000; for
                    ' example the 1005th entry goes into slot 4 with number 1005.
                    If cont_dataset_trovati > 999 Then cont_dataset_trovati = 0
                    err_code = 0
                End If
            Next
        Next
        ' This total can exceed 1000 even though the arrays hold at most 1000 entries.
        dataset_quantita = indice_indirizzo_buffer


        dataset_ultimo_settore = CInt(ultimo_settore)

        ' The list is rebuilt from scratch so that its order matches the ListBox2 items added
        ' below.
        listaDataset.Clear()

        ' The listing is built only when err_code was set to 0 by a valid entry and at least one
        ' dataset was counted.
        If (err_code = 0) And dataset_quantita > 0 Then
            For i = 0 To 999
                If dataset_indirizzo(i) >= 1300 Then
                    Dim indirizzoCorrente = i
                    Dim indirizzoSuccessivo = i + 1

                    ' The successor of slot 999 is slot 0, which follows the ring used while
                    ' filling the arrays.
                    If indirizzoSuccessivo > 999 Then
                        indirizzoSuccessivo = 0
                    End If

                    ' When the next slot starts higher, the size is the gap between the two
                    ' starts, e.g. 1300 and 1500 give 200 sectors. Otherwise the dataset runs to
                    ' the last written sector inclusive, e.g. last sector 1799 and start 1500 give
                    ' 300 sectors.
                    If dataset_indirizzo(indirizzoSuccessivo) > dataset_indirizzo(indirizzoCorrente) Then
                        listaDataset.Add(
                        New DatasetInfo(
                             dataset_numero(i),
                             dataset_indirizzo(i),
                             dataset_indirizzo(indirizzoSuccessivo) - dataset_indirizzo(i)
                        ))
                    Else
                        listaDataset.Add(
                        New DatasetInfo(
                             dataset_numero(i),
                             dataset_indirizzo(i),
                             dataset_ultimo_settore + 1 - dataset_indirizzo(i)
                        ))
                    End If
                End If
            Next

            ' A descending sort puts the newest dataset first in both the report and ListBox2.
            listaDataset.Sort(Function(x As DatasetInfo, y As DatasetInfo) y.NumeroDataset.CompareTo(x.NumeroDataset))

            Dim string_report As String = ""
            Dim new_item As String
            ListBox2.Items.Clear()
            string_report = "Datasets found: " + Format(dataset_quantita, "####") + vbNewLine
            string_report = string_report + "Last written sector: " + Format(dataset_ultimo_settore, "####") + vbNewLine + vbNewLine

            ' Half a kilobyte per sector, so 300 sectors are shown as 150.0 Kbyte.
            For Each dataset In listaDataset
                string_report = string_report + "Dataset Nr." + Format(dataset.NumeroDataset, "000000") + ",  Start address: " + Format(dataset.IndirizzoDataset, "000000") + ", Dimension: " + Format(dataset.SettoriDataset * 0.5, "00000.0") + "Kbyte" _
                    + ", Sectors: " + Format(dataset.SettoriDataset, "00000") + vbNewLine
                ' The list box shows only the number, and its position matches the entry in
                ' listaDataset.
                new_item = "Dataset Nr." + Format(dataset.NumeroDataset, "00000")
                ListBox2.Items.Add(new_item)

            Next
            TextBox7.Text = string_report
        End If
        ' This also covers the case where no index entry reached 1300, replacing any earlier
        ' report.
        If dataset_quantita = 0 Then
            TextBox7.Text = "No dataset found."
            ListBox2.Items.Clear()
        End If
    End Sub

    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click

    End Sub

    Private Sub Label28_Click(sender As Object, e As EventArgs) Handles Label28.Click

    End Sub

    ''' <summary>
    ''' Button10 starts the download of a dataset from the SD card.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Download_dataset_da_SD()
    End Sub
    Private Sub ListBox2_RightToLeftChanged(sender As Object, e As EventArgs) Handles ListBox2.RightToLeftChanged

    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        ' SelectedIndex is -1 after the list box is cleared, and the guard also stops reads past
        ' the end of listaDataset.
        If ListBox2.SelectedIndex < 0 OrElse ListBox2.SelectedIndex >= listaDataset.Count Then Exit Sub
        Dim string_report As String
        string_report = "Dataset Nr." + Format(listaDataset(ListBox2.SelectedIndex).NumeroDataset, "00000") + " at address " + Format(listaDataset(ListBox2.SelectedIndex).IndirizzoDataset, "00000") + " - " + Format(listaDataset(ListBox2.SelectedIndex).SettoriDataset * 0.5, "00000.0") + "Kbyte " + Format(listaDataset(ListBox2.SelectedIndex).SettoriDataset, "00000") + vbNewLine
        TextBox7.Text = string_report
    End Sub

    ''' <summary>
    ''' The setting is saved as soon as it changes, and CheckBox2 mirrors CheckBox5.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        My.Settings.csv_export = CheckBox5.Checked
        CheckBox2.Checked = CheckBox5.Checked
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' CheckBox3 and CheckBox4 are two copies of csv_export_simple. Setting Checked to the value it
    ''' already has raises no CheckedChanged event, so the mutual update ends after one round.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        My.Settings.csv_export_simple = CheckBox3.Checked
        CheckBox4.Checked = CheckBox3.Checked
        My.Settings.Save()
    End Sub
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        My.Settings.csv_export_simple = CheckBox4.Checked
        CheckBox3.Checked = CheckBox4.Checked
        My.Settings.Save()
    End Sub


    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged

    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged

    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged

    End Sub

    ''' <summary>
    ''' Buttons 11, 13, 12 and 1 only forward to their menu items.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ConnectToLoggerToolStripMenuItem.PerformClick()
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        SendConfigurationToLoggerToolStripMenuItem.PerformClick()
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ReceiveConfigurationFromLoggerToolStripMenuItem.PerformClick()
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        FirmwareToolStripMenuItem.PerformClick()
    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs) Handles GroupBox2.Enter

    End Sub

    ''' <summary>
    ''' A disabled TabPage can still be selected in Windows Forms, so this handler cancels the
    ''' change to keep disabled tabs unreachable.
    ''' </summary>
    Private Sub TabControl2_Selecting(sender As Object, e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl2.Selecting
        If e.TabPage IsNot Nothing Then
            If Not e.TabPage.Enabled Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged

    End Sub


    ''' <summary>
    ''' Writes ChannelSettings, then one DataGridView element per grid keyed by Name, then one Row
    ''' per row keyed by Index, holding cells 1, 2 and 3 as ID, Label and UM; cell 0 is not saved.
    ''' Errors are shown in a message box and not rethrown.
    ''' </summary>
    Public Sub SalvaChannelSettingsXML()

        Try
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            ' The Using block closes the file even when writing fails partway.
            Using writer As XmlWriter = XmlWriter.Create(channel_details, settings)
                writer.WriteStartDocument()
                writer.WriteStartElement("ChannelSettings")

                ' Elenco ttutti i DataGridview
                Dim gridNames() As DataGridView = {DataGridView1, DataGridView2, DataGridView3, DataGridView4, DataGridView5}

                For Each grid As DataGridView In gridNames
                    writer.WriteStartElement("DataGridView")
                    writer.WriteAttributeString("Name", grid.Name)

                    ' The row position is stored as Index so that loading puts values back into
                    ' the same row; the new-row placeholder is skipped.
                    For rowIndex As Integer = 0 To grid.Rows.Count - 1
                        Dim row As DataGridViewRow = grid.Rows(rowIndex)
                        If Not row.IsNewRow Then
                            writer.WriteStartElement("Row")
                            writer.WriteAttributeString("Index", rowIndex.ToString())

                            ' Empty cells are saved as empty strings, so every Row always has all
                            ' three child elements.
                            Dim ID As String = If(row.Cells(1).Value IsNot Nothing, row.Cells(1).Value.ToString(), "")
                            Dim label As String = If(row.Cells(2).Value IsNot Nothing, row.Cells(2).Value.ToString(), "")
                            Dim um As String = If(row.Cells(3).Value IsNot Nothing, row.Cells(3).Value.ToString(), "")

                            writer.WriteElementString("ID", ID)
                            writer.WriteElementString("Label", label)
                            writer.WriteElementString("UM", um)

                            writer.WriteEndElement()
                        End If
                    Next

                    writer.WriteEndElement()
                Next

                writer.WriteEndElement()
                writer.WriteEndDocument()
            End Using

        Catch ex As Exception
            MessageBox.Show("Error saving channels details: " & ex.Message, "Error XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Does nothing when the file does not exist. Values go only into rows that already exist; rows
    ''' are never added.
    ''' </summary>
    Public Sub CaricaChannelSettingsXML()

        If File.Exists(channel_details) Then
            Try
                Dim doc As New XmlDocument()
                doc.Load(channel_details)

                Dim gridNames() As DataGridView = {DataGridView1, DataGridView2, DataGridView3, DataGridView4, DataGridView5}

                For Each grid As DataGridView In gridNames

                    ' Grids are matched by their Name attribute, so renaming a grid control makes
                    ' its saved values no longer load.
                    Dim gridNode As XmlNode = doc.SelectSingleNode(String.Format("//DataGridView[@Name='{0}']", grid.Name))

                    If gridNode IsNot Nothing Then
                        For Each rowNode As XmlNode In gridNode.SelectNodes("Row")
                            Dim rowIndex As Integer

                            ' Esegui il parsing dell'indice
                            If Integer.TryParse(rowNode.Attributes("Index").Value, rowIndex) Then
                                ' Saved rows beyond the grid's current row count are ignored.
                                If rowIndex < grid.Rows.Count AndAlso Not grid.Rows(rowIndex).IsNewRow Then
                                    Dim ID As XmlNode = rowNode.SelectSingleNode("ID")
                                    Dim label As XmlNode = rowNode.SelectSingleNode("Label")
                                    Dim um As XmlNode = rowNode.SelectSingleNode("UM")

                                    ' A missing child element leaves that cell unchanged.
                                    If ID IsNot Nothing Then grid.Rows(rowIndex).Cells(1).Value = ID.InnerText
                                    If label IsNot Nothing Then grid.Rows(rowIndex).Cells(2).Value = label.InnerText
                                    If um IsNot Nothing Then grid.Rows(rowIndex).Cells(3).Value = um.InnerText
                                End If
                            End If
                        Next
                    End If
                Next

            Catch ex As Exception
                MessageBox.Show("Errorloading channels details: " & ex.Message, "Error XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' DataGridView3 is kept the same width as DataGridView2 whenever the form is resized.
    ''' </summary>
    Private Sub Form_logger_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        DataGridView3.Width = DataGridView2.Width
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click

        ' The box opens with the stored URL; Cancel returns an empty string, which takes the abort
        ' branch.
        Dim url As String = InputBox("Insert the Cloud service URL:", "Servizio Cloud URL", My.Settings.url_cloud_service)

        ' An empty or blank entry leaves the stored URL unchanged.
        If Not String.IsNullOrWhiteSpace(url) Then
            My.Settings.url_cloud_service = url
            My.Settings.Save()

            MessageBox.Show("URL saved", "Save", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Operation aborted.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged

        ' The real-time tab is refreshed only when TabPage4 becomes the selected tab.
        If TabControl1.SelectedTab Is TabPage4 Then
            'esegui il codice
            Aggiorna_tab_real_time()
        End If
    End Sub

    Private Sub SelectSDCardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectSDCardToolStripMenuItem.Click
        ' The menu item forwards to btnSelezionaSD, so both run the same SD card selection
        ' handler.
        btnSelezionaSD.PerformClick()
    End Sub


    ''' <summary>
    ''' Holds grid data as lists of strings together with extra string variables.
    ''' </summary>
    <Serializable()>
    Public Class LoggerData
        Public Property DataGridViews As List(Of DataGridViewData)
        Public Property AdditionalVariables As List(Of String)
    End Class

    ''' <summary>
    ''' Holds each row as a list of strings, along with a list of column type names.
    ''' </summary>
    <Serializable()>
    Public Class DataGridViewData
        Public Property Rows As List(Of List(Of String))
        Public Property ColumnTypes As List(Of String)
    End Class

End Class
