Imports System.IO
Imports System.IO.Ports
Imports System.Linq
Imports System.Text
Imports System.Windows.Forms


Partial Public Class Form_logger
	Inherits System.Windows.Forms.Form


	'-----------------------------------------------------------
	Public Sub Ricevi_pagina_logger()
		Dim errore

		Dim stringa As String = ""
		Dim stringa2 As String = ""

		'------------ SE PORTA SERIALE NON è ANCORA STATA DEFINITA -> RILEVA PORTA
		If porta_com_selezionata = "" Then
			Rileva_COM()
			' If Rileva_COM leaves the name empty, no transfer is tried and control jumps straight
			' to closing the port.
			If porta_com_selezionata = "" Then
				errore = 1
				MessageBox.Show("USB not connected", "USB")
				GoTo chiudi_porta
			End If
		End If
		errore = 0

		'------------ LEGGI DATI ECU
		If porta_com_selezionata = "" Then
			MessageBox.Show("USB communication error", "USB")
			errore = 1
		Else
			' The Using block disposes serialPort1 when it ends, whether the reads finish or
			' throw.
			Using serialPort1
				Try
					With serialPort1
						.PortName = porta_com_selezionata    'COM port selected
						.Encoding = Encoding.GetEncoding("ISO-8859-1")
						' If a byte does not arrive within 3 seconds, ReadByte throws, and the
						' Catch turns that into the "USB communication error" message.
						.ReadTimeout = 3000 'communication timeout
						' In a single-line If, both statements after Then are conditional, so a
						' port that is already open keeps its current baud rate and is not opened
						' again.
						If .IsOpen = False Then .BaudRate = 921600 : .Open()    'apre porta
					End With

					'Legge pagina configurazione
					For y As Integer = 0 To 99
						' Lets pending UI messages run between pages, so the form keeps responding
						' across the 100 requests.
						My.Application.DoEvents()

						'Invia r Request configuration
						serialPort1.Write("r")

						' Each "r" request is answered with exactly 1024 bytes, read one at a
						' time, for 102400 bytes over the whole loop; each byte is appended as
						' decimal text with no separator, so 7 followed by 42 becomes "742".
						For k As Integer = 0 To 1023
							stringa2 = serialPort1.ReadByte()
							stringa = stringa & stringa2
						Next

					Next


				Catch ex As Exception
					errore = 1
					MessageBox.Show("USB communication error", "USB")

				End Try
			End Using
		End If

chiudi_porta:
		' Runs on every path, including the jump taken when no port was found.
		serialPort1.Close()
		If errore = 0 Then MessageBox.Show("Configuration sent succesfully", "Firmware")

	End Sub


	'---------------------------------------------------------------------------------------------------------------------------
	'       TOOL STRIP MENU' CONFIGURAZIONE LOGGER
	'---------------------------------------------------------------------------------------------------------------------------

	Private Sub SendConfigurationToLoggerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendConfigurationToLoggerToolStripMenuItem.Click
		TabControl1.SelectedTab = TabPage1

		' carica_pagina_com runs before Invia_configurazione; the receive handler below uses the
		' opposite order, with Scarica_pagina_com after Ricevi_configurazione.
		carica_pagina_com()
		Invia_configurazione()

	End Sub

	Private Sub ReceiveConfigurationFromLoggerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReceiveConfigurationFromLoggerToolStripMenuItem.Click
		TabControl1.SelectedTab = TabPage1
		Ricevi_configurazione()
		Scarica_pagina_com()

	End Sub

	Private Sub SaveConfigurationAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveConfigurationAsToolStripMenuItem.Click
		SaveFileWithDialog()
	End Sub


	'----- SALVA parametri conf canali sul percorso file setting quando esce da applicazione o carica nuova pagina dati
	Private Sub Form_logger_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

		' The download preferences are saved to application settings before the XML saves, so they
		' are stored even if those later calls throw.
		My.Settings.download_date = CheckBox1.Checked
		My.Settings.download_logger_name = TextBox2.Text
		My.Settings.download_event_name = TextBox3.Text
		My.Settings.download_session_name = TextBox4.Text
		My.Settings.Save()

		' carica_pagina_com runs first, so both XML saves below see whatever state it leaves
		' behind.
		carica_pagina_com()
		'------------ SALVA CONFIGURAZIONE su FILE SETTING SELEZIONATO
		SalvaConfigurazioneXML(filePath)

		'------------ SALVA CONFIGURAZIONE su FILE CHANNELS
		SalvaChannelSettingsXML()

	End Sub

	'---------------------------------------------------------------------------------------
	'----------------- ricevi configurazione reale del firmware
	Public Sub Ricevi_lista_dataset()
		Dim errore

		Dim stringa As String = ""
		Dim pos As Integer
		Dim i As Integer

		pos = 0
		' Results from any earlier listing are cleared first; slots that are not filled then stay
		' 0, which the list building below treats as empty.
		ListBox1.Items.Clear()
		For i = 0 To 999
			dataset_indirizzo(i) = 0
			dataset_numero(i) = 0
		Next

		'------------ SE PORTA SERIALE NON è ANCORA STATA DEFINITA -> RILEVA PORTA
		If porta_com_selezionata = "" Then
			Rileva_COM()
			If porta_com_selezionata = "" Then
				errore = 1
				MessageBox.Show("USB not connected", "USB")
				GoTo chiudi_porta
			End If
		End If


		errore = 0

		'------------ LEGGI DATASET BIN FIRMWARE
		If porta_com_selezionata = "" Then
			errore = 1

		Else
			Using serialPort1
				Try
					With serialPort1
						.PortName = porta_com_selezionata    'COM port selected
						.Encoding = Encoding.GetEncoding("ISO-8859-1")
						.ReadTimeout = 3000 'communication timeout
						If .IsOpen = False Then .BaudRate = 921600 : .Open()    'apre porta
					End With

					' "S" is written twice before the reply is read; the reply starts with the
					' dataset count (2 bytes) and the last written sector (4 bytes), each with the
					' most significant byte first.
					serialPort1.Write("S")    'Send configuration structure using the binary protocol
					serialPort1.Write("S")    'Send configuration structure using the binary protocol
					dataset_quantita = 0
					stringa = serialPort1.ReadByte()
					' Each step shifts the total left by one byte: bytes 0x01 and 0x2C give 1*256
					' + 44 = 300.
					dataset_quantita = dataset_quantita * 256
					dataset_quantita += stringa

					stringa = serialPort1.ReadByte()
					dataset_quantita = dataset_quantita * 256
					dataset_quantita += stringa

					dataset_ultimo_settore = 0
					' Four bytes are shifted in the same way: 0x00 0x00 0x07 0x08 give 7*256 + 8 =
					' 1800.
					stringa = serialPort1.ReadByte()
					dataset_ultimo_settore = dataset_ultimo_settore * 256
					dataset_ultimo_settore += stringa

					stringa = serialPort1.ReadByte()
					dataset_ultimo_settore = dataset_ultimo_settore * 256
					dataset_ultimo_settore += stringa

					stringa = serialPort1.ReadByte()
					dataset_ultimo_settore = dataset_ultimo_settore * 256
					dataset_ultimo_settore += stringa

					stringa = serialPort1.ReadByte()
					dataset_ultimo_settore = dataset_ultimo_settore * 256
					dataset_ultimo_settore += stringa

					' The rest of the "S" reply is 1000 dataset numbers, 2 bytes each, one per
					' slot.
					For i = 0 To 999
						Dim numeroDataset As Integer = 0

						stringa = serialPort1.ReadByte()
						numeroDataset = numeroDataset * 256
						numeroDataset += stringa

						stringa = serialPort1.ReadByte()
						numeroDataset = numeroDataset * 256
						numeroDataset += stringa

						If numeroDataset > 0 Then
							pos += 1
						End If

						dataset_numero(i) = numeroDataset

						My.Application.DoEvents()

					Next


					' "N" requests the start sectors: 1000 values of 4 bytes each, most
					' significant byte first, and each is stored in the slot with the same index.
					serialPort1.Write("N")    'Send configuration structure using the binary protocol

					pos = 0
					For i = 0 To 999
						Dim numeroDataset As Integer = 0

						stringa = serialPort1.ReadByte()
						numeroDataset = numeroDataset * 256
						numeroDataset += stringa

						stringa = serialPort1.ReadByte()
						numeroDataset = numeroDataset * 256
						numeroDataset += stringa

						stringa = serialPort1.ReadByte()
						numeroDataset = numeroDataset * 256
						numeroDataset += stringa

						stringa = serialPort1.ReadByte()
						numeroDataset = numeroDataset * 256
						numeroDataset += stringa

						' Only positive addresses are stored; every other slot keeps the 0 set at
						' the start.
						If numeroDataset > 0 Then
							dataset_indirizzo(i) = numeroDataset
							pos += 1
						End If

						My.Application.DoEvents()

					Next

					' "I" is sent after both tables have been read; no reply to it is read here.
					serialPort1.Write("I")    'Send configuration structure using the binary protocol

				Catch ex As Exception
					errore = 1

				End Try
			End Using
		End If

chiudi_porta:
		serialPort1.Close()
		If errore = 1 Then
			MessageBox.Show("USB communication error", "Firmware")
		End If

		' The old list is cleared on every call, including after a failed read.
		listaDataset.Clear()


		If errore = 0 And dataset_quantita > 0 Then

			For j = 0 To 999

				' Slots whose start is below sector 1300 are not listed as datasets.
				If dataset_indirizzo(j) >= 1300 Then
					Dim index1 As Integer = j
					Dim index2 As Integer = j + 1

					' The slot after the last one wraps around to slot 0.
					If index2 > 999 Then index2 = 0

					' When the next slot starts higher, the size in sectors is the gap between the
					' two starts: starts of 1300 and 1500 give 200 sectors.
					If dataset_indirizzo(index2) > dataset_indirizzo(index1) Then
						listaDataset.Add(New DatasetInfo(dataset_numero(j), dataset_indirizzo(j), dataset_indirizzo(index2) - dataset_indirizzo(j)))
					Else
						' Otherwise the dataset runs to the last written sector: a start of 1300
						' with a last sector of 1800 gives 1 + 1800 - 1300 = 501 sectors.
						listaDataset.Add(New DatasetInfo(dataset_numero(j), dataset_indirizzo(j), 1 + dataset_ultimo_settore - dataset_indirizzo(j)))
					End If

				End If
			Next
			' Sorts by dataset number, highest first; both the summary text and ListBox1 follow
			' this order.
			listaDataset.Sort(Function(x, y) y.NumeroDataset.CompareTo(x.NumeroDataset))

			Dim messaggio As String = ""
			Dim contenuto As String

			ListBox1.Items.Clear()

			contenuto = "Datasets found: " & Format$(dataset_quantita, "####") & vbCrLf
			contenuto = contenuto & "Last written sector: " & Format$(dataset_ultimo_settore, "####") & vbCrLf & vbCrLf

			For Each dataset As DatasetInfo In listaDataset
				' The size shown is sectors times 0.5 Kbyte, which matches 512-byte sectors: 200
				' sectors shows as 00100.0 Kbyte.
				contenuto = contenuto & "Dataset Nr." & Format$(dataset.NumeroDataset, "000000") & $",  Start address: " & Format$(dataset.IndirizzoDataset, "000000") & ", Dimension: " & Format$(dataset.SettoriDataset * 0.5, "00000.0") & " Kbyte, Sectors: " & Format$(dataset.SettoriDataset, "00000") & vbCrLf
				ListBox1.Items.Add("Dataset Nr." & Format$(dataset.NumeroDataset, "00000"))

			Next

			TextBox5.Text = contenuto

		End If

		' When the count is zero, the summary text is replaced with "No dataset found." and
		' ListBox1 is emptied.
		If dataset_quantita = 0 Then
			TextBox5.Text = "No dataset found."
			ListBox1.Items.Clear()
		End If
	End Sub

	'-----------------------------------------------------------------------
	'----------- REAL TIME MONITORING
	'-----------------------------------------------------------------------
	Public Sub Ricevi_dati_real_time()
		Dim errore

		Dim stringa As String = ""

		' Holds the 38 channel values of the real-time reply, at indices 0 to 37.
		Dim valore_eng(38) As Single
		' Only bytes 0 to 3 are used, as the four bytes of one Single.
		Dim valore_bin(4) As Byte

		' After a communication error, every later call skips the whole exchange while
		' errore_com_real_time stays set.
		If errore_com_real_time = 0 Then

			'------------ SE PORTA SERIALE NON è ANCORA STATA DEFINITA -> RILEVA PORTA
			If porta_com_selezionata = "" Then
				Rileva_COM()
				If porta_com_selezionata = "" Then
					errore = 1
					MessageBox.Show("USB not connected", "USB")
					GoTo chiudi_porta
				End If
			End If

			errore = 0

			'------------ LEGGI DATI CANALI SCHEDA DAQ

			If porta_com_selezionata = "" Then
				errore = 1


			Else

				Using serialPort1
					Try
						With serialPort1
							.PortName = porta_com_selezionata    'COM port selected
							.Encoding = Encoding.GetEncoding("ISO-8859-1")
							.ReadTimeout = 3000 'communication timeout
							If .IsOpen = False Then .BaudRate = 921600 : .Open()    'apre porta
						End With

						' "M" requests one snapshot of 38 values, 4 bytes each, most significant
						' byte first.
						serialPort1.Write("M")    'Send configuration structure using the binary protocol

						For i = 0 To 37

							stringa = serialPort1.ReadByte()
							' The bytes are stored in reverse because BitConverter.ToSingle reads
							' in the machine's byte order, which is little-endian on usual Windows
							' hardware; received bytes 0x3F 0x80 0x00 0x00 decode to 1.0.
							valore_bin(3) = stringa

							stringa = serialPort1.ReadByte()
							valore_bin(2) = stringa

							stringa = serialPort1.ReadByte()
							valore_bin(1) = stringa

							stringa = serialPort1.ReadByte()
							valore_bin(0) = stringa

							valore_eng(i) = BitConverter.ToSingle(valore_bin, 0)

						Next
						errore_com_real_time = 0


					Catch ex As Exception
						errore = 1

					End Try
				End Using
			End If

			If errore = 0 Then
				For i = 0 To 37
					' DataGridView6 must already have at least 38 rows; each value goes into
					' column 2 with six decimals.
					DataGridView6.Rows(i).Cells(2).Value = Format$(valore_eng(i), "0.000000")

				Next

			End If

			' Lets pending UI events run between polls.
			My.Application.DoEvents()

chiudi_porta:
			serialPort1.Close()
			If errore = 1 Then
				errore_com_real_time = 1
				MessageBox.Show("USB communication error", "Real-time monitoring ")
				' On error, monitoring is also stopped by clicking Button8 and stopping Timer1.
				Button8.PerformClick()
				Timer1.Stop()

			End If

		End If
	End Sub

	'---------------------------------------------------------------------------------------
	'----------------- REAL TIME MONITOR: mette colori alterati su tutti datagrid view nel contenitore pagina
	Public Sub ColoraRigheAlternate(contenitore As Control)
		' Loops over the direct children only; grids nested deeper are reached through the
		' recursive call at the end of the loop.
		For Each controllo As Control In contenitore.Controls
			' Se il controllo è un DataGridView, applica immediatamente lo stile
			If TypeOf controllo Is DataGridView Then
				Dim dgv As DataGridView = CType(controllo, DataGridView)
				' Rows alternate between white and light yellow.
				dgv.RowsDefaultCellStyle.BackColor = Color.White
				dgv.AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow


				' Applica lo stile intelligente alle colonne di combobox.
				For Each column As DataGridViewColumn In dgv.Columns
					If TypeOf column Is DataGridViewComboBoxColumn Then
						With CType(column, DataGridViewComboBoxColumn)
							' The flat style is applied only to combo box columns; all other
							' columns keep their look.
							.FlatStyle = FlatStyle.Flat
						End With
					End If
				Next
			End If

			' Applica ricorsivamente ai controlli figli per trovare DataGridView annidati
			If controllo.HasChildren Then
				ColoraRigheAlternate(controllo)
			End If
		Next
	End Sub

	'---------------------------------------------------------------------------------------
	'----------------- ABILITA e DISABILITA comandi e controlli in form logger

	Private Sub ImpostaStatoUI(contenitore As Control, stato As Boolean)
		For Each controllo As Control In contenitore.Controls
			' ProgressBar1 is matched by name and always keeps its Enabled state, while every
			' other control gets the new state.
			If Not controllo.Name = "ProgressBar1" Then controllo.Enabled = stato
			' Children are visited whether or not their parent was just disabled, so the new state
			' reaches every nested control.
			If controllo.Controls.Count > 0 Then
				' Richiamo ricorsivo per i controlli figli
				ImpostaStatoUI(controllo, stato)
			End If
		Next
	End Sub

	'----------------------------------------------------------------------
	'----------------- DOWNLOAD DATASET DA SD
	'----------------------------------------------------------------------

	Public Sub Download_dataset_da_SD()

		Dim errore
		Dim stringa As String = ""

		Dim contatore_byte As Integer = 0
		Dim csvBuilderMotec As StringBuilder = New StringBuilder()
		Dim csvBuilderAEM As StringBuilder = New StringBuilder()
		Dim logger_file_settings_date = DateTime.Now

		ProgressBar2.Visible = True
		ProgressBar2.Value = 0

		Dim logger_file_settings_calibration As String = DateTime.Now.ToString("dd/MM/yyyy")
		Dim logger_file_settings_tuner As String = TextBox10.Text
		' ListBox2.SelectedIndex is used directly as an index into listaDataset, so an item must
		' be selected and ListBox2 must list the datasets in the same order as listaDataset.
		Dim logger_file_settings_dataset_number As String = Format$(listaDataset(ListBox2.SelectedIndex).NumeroDataset, "000000")
		Dim logger_file_settings_comment As String = TextBox9.Text

		csvBuilderMotec.Append(logger_file_settings_date.ToString("dd/MM/yyyy-HH:mm.ss"))
		csvBuilderMotec.AppendLine()

		errore = 0

		'------------ LEGGI CONFIGURAZIONE binaria ED ESPORTA in csv
		My.Application.DoEvents()
		'----------- Leggi settore per settore
		Dim indirizzoInizioDataset As Integer = listaDataset(ListBox2.SelectedIndex).IndirizzoDataset
		Dim numeroSettoriDaLeggere As Integer = listaDataset(ListBox2.SelectedIndex).SettoriDataset

		' Reads sectors start, start+1, up to start+count-1; a start of 1300 with 200 sectors ends
		' at sector 1499.
		For u = 0 To numeroSettoriDaLeggere - 1

			' Each call refills the shared datiSettore buffer, which is fully read before the next
			' call overwrites it.
			LeggiSettoreSD(indirizzoInizioDataset + u)

			' Each sector becomes one CSV line of 512 decimal byte values separated by commas,
			' with no comma after the last value.
			For y As Integer = 0 To 511
				stringa = datiSettore(y)
				csvBuilderMotec.Append(stringa)
				If y < 511 Then csvBuilderMotec.Append(","c)
				contatore_byte += 1
			Next
			csvBuilderMotec.AppendLine()

			' Progress shows the fraction done before this sector: at u = 100 of 200 it shows 50%,
			' and the loop never reaches 100%, which is set after the loop.
			ProgressBar2.Text = "DOWNLOADING: " & CInt(u / numeroSettoriDaLeggere * 100) & "%"
			ProgressBar2.Value = (u / numeroSettoriDaLeggere * 100)
			ProgressBar2.Invalidate()
			My.Application.DoEvents()

		Next

		ProgressBar2.Text = "DOWNLOADING: 100%"
		ProgressBar2.Invalidate()

		If errore = 0 Then
			MessageBox.Show("Configuration received succesfully " & vbCrLf & "Downloaded sectors: " & numeroSettoriDaLeggere, "DOWNLOAD")

		End If
		ProgressBar2.Text = "DOWNLOAD DATASET"
		ProgressBar2.Invalidate()
		ProgressBar2.Visible = False

		If errore = 1 Then
			MessageBox.Show("USB communication error", "Download Dataset")
			Exit Sub
		End If

		' The data is held only in memory until this point; cancelling the dialog discards it.
		Using saveFileDialog As New SaveFileDialog()
			' Imposta il filtro per mostrare solo file DAT
			saveFileDialog.Filter = "Data file (*.dat)|*.dat|Tutti i file (*.*)|*.*"
			saveFileDialog.Title = "Save dataset as..."

			'-------------- Se il checkbox di formattazione automatica conf canali è disabilitato
			'-------------- suggerisce un nome predefinito con data-ora
			If CheckBox6.Checked = False Then
				saveFileDialog.FileName = "DataSet_" & DateTime.Now.ToString("yyyyMMdd_HHmm") & ".dat"

			Else
				'-------------- Se il checkbox di formattazione automatica conf canali è ABILITATO
				'-------------- suggerisce un nome predefinito con NOME ECU_ data-ora
				Dim temp() As String
				Dim nome_CPU As String
				Dim num_byte As Integer

				temp = Split(Split(csvBuilderMotec.ToString, vbLf)(1), ",")
				nome_CPU = ""

				' The first 16 byte values of that sector form the name, keeping only printable
				' ASCII from 32 to 126: values 65, 66, 0, 67 give "ABC".
				For u = 0 To 15
					num_byte = temp(u)
					If num_byte >= 32 And num_byte <= 126 Then
						nome_CPU = nome_CPU & Chr(num_byte)
					End If
				Next
				TextBox11.Text = nome_CPU
				logger_file_settings_calibration = DateTime.Now.ToString("yyyyMMdd_HHmm")
				' The suggested name joins, with underscores, the name read from the sector, the
				' current time, TextBox10, TextBox9 and the six-digit dataset number, so dataset
				' 42 ends in _000042.dat.
				saveFileDialog.FileName = nome_CPU & "_" & logger_file_settings_calibration & "_" & logger_file_settings_tuner & "_" & logger_file_settings_comment & "_" & logger_file_settings_dataset_number & ".dat"


			End If


			' Mostra SaveFileDialog e attendi la scelta dell'utente
			If saveFileDialog.ShowDialog() = DialogResult.OK Then


				' Salvataggio su percorso scelto
				Try
					' Salvataggio del file con StringBuilder
					IO.File.WriteAllText(saveFileDialog.FileName, csvBuilderMotec.ToString())

					'--------- Creazione 'ora cartella settings e salvataggio configurazione canali
					CreaCartellaEConfigurazione(saveFileDialog.FileName)


					'---- export csv su file Mtec se richiesto
					If CheckBox5.Checked = True Then
						' Salvataggio del file con StringBuilder
						Esporta_dati_csv_motec(csvBuilderMotec.ToString(), Path.ChangeExtension(saveFileDialog.FileName, Nothing) & "_Motec.csv")
					End If

					'---- export csv su file AEM se richiesto
					If CheckBox4.Checked = True Then
						' Salvataggio del file con StringBuilder
						Esporta_dati_AEM(csvBuilderMotec.ToString(), Path.ChangeExtension(saveFileDialog.FileName, Nothing) & "_AEM.csv")
					End If

				Catch ex As Exception
					' Any failure while writing the data file or the exports ends up here, and
					' files already written stay on disk; the suffix is appended to the name
					' without its extension, so Run.dat gives Run_Motec.csv and Run_AEM.csv.
					MessageBox.Show("Error in saving: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
				End Try

			End If

		End Using

	End Sub

	'--------------------------------------------------------------
	' CREA cartella e copia file di settings associato
	'--------------------------------------------------------------
	Private Sub CreaCartellaEConfigurazione(pathFileDatSalvato As String)
		Try
			' 1. Prende il path del file setting attualmente associato al logger.
			Dim sourceFolder As String = My.Settings.file_channels_configuration

			' 2. Controlla che il setting non sia vuoto e che il file esista.
			If String.IsNullOrEmpty(sourceFolder) OrElse Not IO.File.Exists(sourceFolder) Then
				' If no settings file is associated or the file does not exist, nothing is
				' created, not even the subfolder.
				Return ' Torna solo se non ci sono configurazioni associate.
			End If

			' 3. Ricava la cartella e il nome del file dati salvato.
			Dim destinationFolder As String = IO.Path.GetDirectoryName(pathFileDatSalvato)
			' The subfolder is placed next to the data file and takes its name without the
			' extension: Logs\Run.dat gives Logs\Run.
			Dim nuovoNome As String = Path.GetFileNameWithoutExtension(pathFileDatSalvato)
			' Crea il nuovo percorso della sottocartella.
			Dim newSubfolderPath As String = IO.Path.Combine(destinationFolder, nuovoNome)

			' Crea la nuova sottocartella
			IO.Directory.CreateDirectory(newSubfolderPath)

			' Copia il file nella nuova sottocartella con un nuovo nome
			Dim newFilePath As String = IO.Path.Combine(newSubfolderPath, "Channels_setting.xml")
			' Copia il file, sovrascrivendo se esiste già
			IO.File.Copy(sourceFolder, newFilePath, True)


			'---- se esiste canali temporneamente definiti, salvali
			If IO.File.Exists(channel_details) Then sourceFolder = channel_details

			'---- copia file popolato nella nuova sottocartella con un nuovo nome
			newFilePath = IO.Path.Combine(newSubfolderPath, "Channels_details.xml")
			' Copia il file, sovrascrivendo se esiste già
			IO.File.Copy(sourceFolder, newFilePath, True)

		Catch ex As Exception
			' Errors here only show a warning; the data file written before this call is kept.
			MessageBox.Show("Error creating settings forder: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
	End Sub


End Class
