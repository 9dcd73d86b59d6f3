Imports System.IO
Imports System.Text

Partial Public Class Form_logger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Downloads the dataset selected in ListBox1 over the serial port inside Task.Run, turns it
    ''' into text and, if the transfer worked, offers to save it and run the optional exports.
    ''' stato_elaborazione holds success (0) or failure (1) through every later step, so each stage
    ''' runs only while it is still 0.
    ''' </summary>
    Public Async Sub Download_dataset3()
        ' ImpostaStatoUI is called with False here and with True after the transfer, so the two
        ' calls bracket the whole download.
        ImpostaStatoUI(Me, False)

        Dim stato_elaborazione As Integer = 0
        Dim numero_bytes_ricevuti As Integer = 0
        Dim num_ricezioni_dati As Integer = 0
        Dim err_test As String = ""
        ' Holds the whole text result: a first line with the click timestamp, then one line per
        ' sector. The save, the file-name rebuild and both exports all read from it.
        Dim data_read_all_notti As New StringBuilder
        ' Cattura il momento esatto del clic sul pulsante
        Dim dataOraInizioClic As DateTime = DateTime.Now
        Dim testo_dataset_ricostruito As String = ""
        ProgressBar1.Visible = True
        ProgressBar1.Value = 0
        Dim dataStringa As String = dataOraInizioClic.ToString("dd/MM/yyyy")
        Dim pilota As String = TextBox3.Text
        Dim pista As String = TextBox4.Text
        ' SelectedIndex is used directly as an index into listaDataset, so the list box order must
        ' match that list.
        Dim PRG_DATASET_selezionato = ListBox1.SelectedIndex
        ' The dataset number is zero-padded to six digits, so 42 becomes "000042" in the file
        ' name.
        Dim number_dataset As String = Format(listaDataset(PRG_DATASET_selezionato).NumeroDataset, "000000")

        Dim indirizzo_dataset As Integer = listaDataset(PRG_DATASET_selezionato).IndirizzoDataset

        Dim numero_settori_dataset As Integer = listaDataset(PRG_DATASET_selezionato).SettoriDataset

        data_read_all_notti.Append(dataOraInizioClic.ToString("dd/MM/yyyy-HH:mm.ss"))
        data_read_all_notti.AppendLine()

        ' If no port is known, detection runs once more. If the name is still empty, the error is
        ' shown and the run is marked as failed.
        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                MessageBox.Show("USB not connected", "USB", MessageBoxButtons.OK)
                stato_elaborazione = 1
            End If
        End If

        If stato_elaborazione = 0 Then
            ' Progress is created here on the UI thread, so Report calls made inside Task.Run are
            ' posted back to updateProgressbar1 on the UI thread.
            Dim progresso As New Progress(Of Integer)(AddressOf updateProgressbar1)

            If porta_com_selezionata <> "" Then
                Dim buffer_AllData As New List(Of Byte)
                ' Capacity is reserved for the full transfer at 512 bytes per sector, so 100
                ' sectors reserve 51200 bytes.
                buffer_AllData.Capacity = numero_settori_dataset * 512
                Await Task.Run(Sub()
                                   Try
                                       Using serialPort1
                                           serialPort1.PortName = porta_com_selezionata
                                           ' ISO-8859-1 maps characters 0-255 to single bytes of
                                           ' the same value, which lets the address bytes below be
                                           ' written as characters with ChrW.
                                           serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                                           ' A Read that waits longer than 1500 ms raises
                                           ' TimeoutException, which drives the per-sector retry
                                           ' below.
                                           serialPort1.ReadTimeout = 1500
                                           serialPort1.ReadBufferSize = 1048576
                                           If Not serialPort1.IsOpen Then
                                               serialPort1.BaudRate = 921600
                                               serialPort1.Open()
                                           End If
                                           ' Old bytes in both buffers are dropped so that the
                                           ' first reply read belongs to this request.
                                           serialPort1.DiscardInBuffer()
                                           serialPort1.DiscardOutBuffer()
                                           ' The request is two "d" characters followed by the
                                           ' four address bytes, most significant first.
                                           serialPort1.Write("d")
                                           serialPort1.Write("d")
                                           ' BitConverter gives the bytes in machine order, which
                                           ' is little-endian on the usual Windows platforms, so
                                           ' index 3 is the high byte. For example, address 74565
                                           ' (0x00012345) is sent as 0, 1, 35, 69.
                                           Dim byteArray() As Byte = BitConverter.GetBytes(indirizzo_dataset)
                                           Dim tx_carattere As String = ""
                                           Dim chr As String = CStr(byteArray(3)) ' byte più significativo
                                           serialPort1.Write(ChrW(chr))
                                           chr = CStr(byteArray(2))
                                           serialPort1.Write(ChrW(chr))
                                           chr = CStr(byteArray(1))
                                           serialPort1.Write(ChrW(chr))
                                           chr = CStr(byteArray(0)) ' byte meno significativo
                                           serialPort1.Write(ChrW(chr))

                                           ' One reply byte is read after the address and kept in
                                           ' err_test as its decimal text.
                                           tx_carattere = CStr(serialPort1.ReadByte)
                                           err_test = tx_carattere

                                           Dim cmd_next() As Byte = {99}
                                           Dim cmd_retry() As Byte = {114}
                                           Dim cmd_end() As Byte = {101}
                                           ' This buffer is reused for every sector. AddRange
                                           ' copies its 512 bytes into buffer_AllData before the
                                           ' next sector overwrites it.
                                           Dim buffer_row_data_received(511) As Byte
                                           Dim indice_byte As Integer
                                           For i As Integer = 0 To numero_settori_dataset - 1
                                               Dim n As Integer = 0
                                               Dim tentativi As Integer = 0
                                               ' Read can return fewer bytes than asked for, so the
                                               ' loop keeps reading at offset n until the 512-byte
                                               ' sector is complete.
                                               While n < 512
                                                   Try
                                                       Dim ricevuti As Integer = serialPort1.Read(buffer_row_data_received, n, 512 - n)
                                                       n += ricevuti
                                                   Catch exTimeout As TimeoutException
                                                       ' The fourth timeout on the same sector aborts the
                                                       ' whole download. Each of the first three asks for a
                                                       ' resend.
                                                       tentativi += 1
                                                       If tentativi > 3 Then
                                                           Throw New Exception("Impossibile recuperare i dati. Troppi timeout sul settore " & i)
                                                       End If
                                                       ' Partial data is discarded, the retry command is
                                                       ' sent and its one reply byte is consumed, then the
                                                       ' sector is read again from offset 0.
                                                       serialPort1.DiscardInBuffer()
                                                       serialPort1.Write(cmd_retry, 0, 1)
                                                       serialPort1.ReadByte()
                                                       n = 0
                                                   End Try
                                               End While
                                               buffer_AllData.AddRange(buffer_row_data_received)
                                               numero_bytes_ricevuti += 512

                                               ' Progress is reported only every 20 sectors. With
                                               ' 100 sectors, i = 40 reports CInt(0.4 * 100) = 40,
                                               ' and the last sector always reports 100.
                                               If i Mod 20 = 0 Then
                                                   Dim percentuale As Integer = CInt((i / numero_settori_dataset) * 100)
                                                   DirectCast(progresso, IProgress(Of Integer)).Report(percentuale)
                                               End If

                                               ' Every sector except the last is answered with the
                                               ' next command and its one-byte reply. The last gets
                                               ' the end command instead, so num_ricezioni_dati
                                               ' ends at the sector count minus one.
                                               If i < numero_settori_dataset - 1 Then
                                                   serialPort1.Write(cmd_next, 0, 1)
                                                   serialPort1.ReadByte()
                                                   num_ricezioni_dati += 1
                                               Else
                                                   serialPort1.Write(cmd_end, 0, 1)
                                                   DirectCast(progresso, IProgress(Of Integer)).Report(100)
                                               End If

                                           Next
                                           serialPort1.Close()

                                           ' Each sector becomes one text line of 512 decimal
                                           ' values separated by commas, with no comma after the
                                           ' last. A sector starting with bytes 7 and 255 begins
                                           ' "7,255,".
                                           indice_byte = 0
                                           For settore As Integer = 0 To numero_settori_dataset - 1
                                               For riga As Integer = 0 To 511
                                                   data_read_all_notti.Append(buffer_AllData(indice_byte).ToString)
                                                   If riga < 511 Then
                                                       data_read_all_notti.Append(","c)
                                                   End If
                                                   indice_byte += 1
                                               Next
                                               data_read_all_notti.AppendLine()
                                           Next
                                       End Using
                                   Catch ex As Exception
                                       ' Any failure inside the task, including the timeout abort,
                                       ' is recorded here and reported on the UI thread after the
                                       ' Await.
                                       stato_elaborazione = 1
                                       err_test = ex.Message
                                   End Try
                               End Sub)
            Else
                'errore comunicazione
                MessageBox.Show("USB communication error", "DOWNLOAD", MessageBoxButtons.OK)
                stato_elaborazione = 1
            End If
        End If

        If stato_elaborazione = 0 Then
            ' Adding 1 to num_ricezioni_dati gives the sector count, because the last sector is
            ' not counted in the loop. With 10 sectors the message shows 10.
            MessageBox.Show("Configuration received succesfully " & vbCrLf &
                            "Downloaded sectors: " & num_ricezioni_dati + 1 & vbCrLf, "DOWNLOAD", MessageBoxButtons.OK)
        ElseIf stato_elaborazione = 1 And err_test <> "" Then
            ' This shows only when err_test has text, so the "USB not connected" path, which
            ' leaves it empty, shows just its own message.
            MessageBox.Show("USB communication error: " & numero_bytes_ricevuti & ", " & num_ricezioni_dati & vbCrLf & err_test, "DOWNLOAD", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ProgressBar1.Text = "DOWNLOAD DATASET"
        ProgressBar1.Visible = False
        ImpostaStatoUI(Me, True)

        If stato_elaborazione = 0 Then
            Using salvaFile As New SaveFileDialog()
                salvaFile.Filter = "Data file (*.dat)|*.dat|Tutti i file (*.*)|*.*"
                salvaFile.Title = "Save dataset as..."
                ' Without CheckBox1, the suggested name uses the dataset number and the current
                ' time.
                If Not CheckBox1.Checked Then
                    salvaFile.FileName = "DataSet_" & number_dataset & "_" & DateTime.Now.ToString("yyyyMMdd_HHmm") & ".dat"
                Else
                    ' Splitting on vbLf finds the line end AppendLine writes on any system (CRLF on
                    ' Windows, LF under Mono). Element 1 is the first sector line, because element
                    ' 0 is the timestamp.
                    Dim vet_data_array_txt() As String = Split(Split(data_read_all_notti.ToString, vbLf)(1), ",")
                    testo_dataset_ricostruito = ""
                    For n As Integer = 0 To 15
                        ' Only the first 16 values are used, and only those in the printable range
                        ' 32-126 are kept, so values such as 0 or 200 are dropped from the name.
                        If CInt(vet_data_array_txt(n)) >= 32 And CInt(vet_data_array_txt(n)) <= 126 Then
                            testo_dataset_ricostruito &= Chr(CInt(vet_data_array_txt(n)))
                        End If
                    Next
                    TextBox2.Text = testo_dataset_ricostruito
                    dataStringa = DateTime.Now.ToString("yyyyMMdd_HHmm")
                    salvaFile.FileName = testo_dataset_ricostruito & "_" & dataStringa & "_" & pilota & "_" & pista & "_" & number_dataset & ".dat"
                End If

                If salvaFile.ShowDialog() = DialogResult.OK Then
                    Try
                        ' The .dat file is exactly the text built above: the timestamp line, then
                        ' one comma-separated line per sector.
                        IO.File.WriteAllText(salvaFile.FileName, data_read_all_notti.ToString)
                        CreaCartellaEConfigurazione(salvaFile.FileName)
                        If CheckBox2.Checked Then
                            ' Both exports read the same text and each follows its own checkbox. A
                            ' failure in either is caught below together with write errors.
                            Esporta_dati_csv_motec(data_read_all_notti.ToString, Path.ChangeExtension(salvaFile.FileName, Nothing) & "_Motec.csv")
                        End If
                        If CheckBox3.Checked Then
                            Esporta_dati_AEM(data_read_all_notti.ToString, Path.ChangeExtension(salvaFile.FileName, Nothing) & "_AEM.csv")
                        End If
                    Catch ex As Exception
                        MessageBox.Show("Error in saving: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End Using
        End If

    End Sub

    Private Sub updateProgressbar1(percentuale As Integer)
        ProgressBar1.Value = percentuale
    End Sub

End Class
