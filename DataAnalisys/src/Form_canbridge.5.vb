Imports System.IO.Ports

Partial Public Class Form_canbridge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Queries WMI for all Plug and Play devices and keeps those whose caption contains "COM" and
    ''' whose manufacturer is "FTDI". It takes the port name from between the parentheses of the
    ''' device name, selects the last match and updates the two status labels.
    ''' </summary>
    Public Sub Rileva_COM()
        ' Any failing statement, such as a WMI error or an index past the array, is skipped and
        ' execution goes on with the next one, so the scan never raises an exception to the
        ' caller.
        On Error Resume Next 'attiva gestione degli errori
        Dim porta As String
        Dim i As Integer '''''''''''''''''''''''''''''''''indice dell'array
        Dim colDispositivi_COM As Object
        Dim objDispositivo_COM As Object
        Dim objWMIService As Object
        objWMIService = GetObject("winmgmts:")
        colDispositivi_COM = objWMIService.ExecQuery("Select * from Win32_PnPEntity") 'array che contiene l'elenco di tutte le porte COM
        ' Clearing the array first keeps names from an earlier scan from remaining after a rescan.
        For i = 0 To 9
            porte_COM(i) = "" 'ripulisce array, per evitare rilevamenti multipli
        Next i
        i = 0
        ' The WMI objects are late bound, so Caption, Manufacturer and Name are resolved at run
        ' time.
        For Each objDispositivo_COM In colDispositivi_COM
            If InStr(objDispositivo_COM.Caption, "COM") > 0 Then
                If objDispositivo_COM.Manufacturer = "FTDI" Then
                    porta = objDispositivo_COM.Name
                    If porta IsNot Nothing Then
                        ' For a name like "USB Serial Port (COM5)", splitting on "(" and taking
                        ' index 1 gives "COM5)". Splitting that on ")" and taking index 0 gives
                        ' "COM5".
                        porta = porta.Split("(")(1)
                        porta = porta.Split(")")(0)
                        porte_COM(i) = porta
                        i = i + 1
                    End If
                End If
            End If
        Next
        ' i counts the ports found, and the last one wins. For example, if COM3 and then COM7
        ' match, i is 2 and porte_COM(1) = "COM7" is selected.
        If i > 0 Then 'almeno una porta com presente
            porta_com_selezionata = porte_COM(i - 1)
            Label4.Text = "CONNECTED"
            Label4.ForeColor = Color.Green
            Label3.Text = porta_com_selezionata
        Else 'nessuna porta com presente
            porta_com_selezionata = ""
            Label4.Text = "DISCONNECTED"
            Label4.ForeColor = Color.Red()
            Label3.Text = "***" 'aggiorna label di output della porta com selezionata
        End If
    End Sub

    Private Sub SaveConfigurationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveConfigurationToolStripMenuItem.Click
        SaveLoggerConfiguration(filePath)
    End Sub

    Private Sub CToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CToolStripMenuItem.Click
        LoadFileWithDialog()
    End Sub

    Private Sub ConnectToLoggerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConnectToLoggerToolStripMenuItem.Click
        TabControl1.SelectedTab = TabPage1
        Rileva_COM() 'cerca porte com
    End Sub

    Private Sub FirmwareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FirmwareToolStripMenuItem.Click
        TabControl1.SelectedTab = TabPage1
        Ricevi_firmware()
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Setting Text raises TextChanged again, but that second pass sees exactly 16 characters
        ' and stops, so the field never holds more than 16.
        If TextBox1.TextLength > 16 Then TextBox1.Text = Mid(TextBox1.Text, 1, 16)
    End Sub

    ''' <summary>
    ''' Sends "v" and reads one reply byte, whose decimal value is shown as the version padded to
    ''' four digits. Like the other transfer routines, it tries detection once if no port is known
    ''' and reaches uscita_1 with errore set to 0 or 1.
    ''' </summary>
    Public Sub Ricevi_firmware()
        Dim risultato As String = ""
        Dim firmware As String
        ' Untyped flag: 0 means success and 1 means failure. It alone decides whether the result
        ' dialog is shown after uscita_1.
        Dim errore
        ToolStripLabel1.Text = "Receiving firmware..."
        ToolStripProgressBar1.Value = 0
        If porta_com_selezionata = "" Then 'NON è connesso
            Rileva_COM() 'prova a connettersi
            If porta_com_selezionata = "" Then 'sempre non connesso
                errore = 1
                MessageBox.Show("USB not connected", "USB")
                ' Skips the whole port block. The code after uscita_1 still runs, but errore = 1
                ' suppresses the result.
                GoTo uscita_1
            End If
        End If
        errore = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                With serialPort1
                    Try
                        .PortName = porta_com_selezionata
                        ' If the logger does not answer within 2 seconds, ReadByte throws a
                        ' TimeoutException. The Catch then sets errore and shows the communication
                        ' error.
                        .ReadTimeout = 2000
                        ' The baud rate is applied only while the port is closed, because it is
                        ' set just before Open.
                        If .IsOpen = False Then
                            .BaudRate = 921600
                            .Open()
                        End If
                        .Write("v")   'richiede la firmware del device
                        ToolStripProgressBar1.Value = 50
                        ' ReadByte returns an Integer from 0 to 255, which is stored as its
                        ' decimal text. For example, byte 7 becomes "7".
                        risultato = .ReadByte
                    Catch ex As Exception
                        errore = 1
                        MessageBox.Show("USB communication error", "USB")
                    End Try
                End With
            End Using
        Else
            MessageBox.Show("USB communication error", "USB")
            errore = 1
        End If
uscita_1:
        serialPort1.Close()  'chiude la porta seriale
        If errore = 0 Then
            firmware = risultato
            ' The three checks pad to four characters: "7" becomes "0007", "42" becomes "0042" and
            ' "123" becomes "0123". A byte never has more than three digits.
            If Len(firmware) = 1 Then firmware = "000" & firmware
            If Len(firmware) = 2 Then firmware = "00" & firmware
            If Len(firmware) = 3 Then firmware = "0" & firmware
            ToolStripProgressBar1.Value = 100
            MessageBox.Show("Datalogger's firmware version: " & firmware, "Firmware", MessageBoxButtons.OK)
        End If
    End Sub
    ''' <summary>
    ''' Sends "D" and reads ten single bytes, shown as decimal values one per line in the order
    ''' received. Per the existing comments these are the units and tens digits of year, month, day,
    ''' hour and minute.
    ''' </summary>
    Public Sub Ricevi_debug()
        Dim risultato As String = ""
        Dim debug As String
        Dim errore
        debug = ""
        ToolStripLabel1.Text = "Receiving ..."
        ToolStripProgressBar1.Value = 0
        If porta_com_selezionata = "" Then 'NON è connesso
            Rileva_COM() 'prova a connettersi
            If porta_com_selezionata = "" Then 'sempre non connesso
                errore = 1
                MessageBox.Show("USB not connected", "USB")
                GoTo uscita_1
            End If
        End If
        errore = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                With serialPort1
                    Try
                        .PortName = porta_com_selezionata
                        .ReadTimeout = 2000
                        If .IsOpen = False Then
                            .BaudRate = 921600
                            .Open()
                        End If
                        ' Ten ReadByte calls follow, each with its own 2-second timeout. If any
                        ' byte is missing, a TimeoutException discards everything read so far and
                        ' no data is shown.
                        .Write("D")
                        ToolStripProgressBar1.Value = 50
                        risultato = .ReadByte 'riceve anno unità
                        debug = risultato & vbCrLf
                        risultato = .ReadByte 'riceve anno decina
                        debug = debug & risultato & vbCrLf
                        risultato = .ReadByte 'riceve mese unità
                        debug = debug & risultato & vbCrLf
                        risultato = .ReadByte 'riceve mese decina
                        debug = debug & risultato & vbCrLf
                        risultato = .ReadByte 'riceve giorno unità
                        debug = debug & risultato & vbCrLf
                        risultato = .ReadByte 'ricevegiorno decina
                        debug = debug & risultato & vbCrLf
                        risultato = .ReadByte 'riceve ora unità
                        debug = debug & risultato & vbCrLf
                        risultato = .ReadByte 'riceve ora decina
                        debug = debug & risultato & vbCrLf
                        risultato = .ReadByte 'riceve minuti unità
                        debug = debug & risultato & vbCrLf
                        risultato = .ReadByte 'riceve minuti decina
                        debug = debug & risultato
                    Catch ex As Exception
                        errore = 1
                        MessageBox.Show("USB communication error", "USB")
                    End Try
                End With
            End Using
        Else
            MessageBox.Show("USB communication error", "USB")
            errore = 1
        End If
uscita_1:
        serialPort1.Close()  'chiude la porta seriale
        If errore = 0 Then
            ToolStripProgressBar1.Value = 100
            MessageBox.Show("Datalogger's debug data: " & debug, "Debug", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Sends "R" and then "S" as two separate writes, then waits for one acknowledgement byte. When
    ''' it arrives, the "SD memory empty" message is shown.
    ''' </summary>
    Public Sub Reset_memory_SD()
        Dim risultato As String = ""
        Dim debug As String = ""
        Dim errore
        ToolStripLabel1.Text = "Receiving ..."
        ToolStripProgressBar1.Value = 0
        If porta_com_selezionata = "" Then 'NON è connesso
            Rileva_COM() 'prova a connettersi
            If porta_com_selezionata = "" Then 'sempre non connesso
                errore = 1
                MessageBox.Show("USB not connected", "USB")
                GoTo uscita_1
            End If
        End If
        errore = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                With serialPort1
                    Try
                        .PortName = porta_com_selezionata
                        .ReadTimeout = 2000
                        If .IsOpen = False Then
                            .BaudRate = 921600
                            .Open()
                        End If
                        .Write("R")
                        .Write("S")
                        ' The byte's value is not used. The read only waits for the logger's
                        ' reply, and a timeout counts as failure.
                        risultato = .ReadByte
                    Catch ex As Exception
                        errore = 1
                        MessageBox.Show("USB communication error", "USB")
                    End Try
                End With
            End Using
        Else
            MessageBox.Show("USB communication error", "USB")
            errore = 1
        End If
uscita_1:
        serialPort1.Close()  'chiude la porta seriale
        If errore = 0 Then
            ToolStripProgressBar1.Value = 100
            MessageBox.Show("SD memory empty" & debug, "SD memory", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Sends the single command "z" and waits for one reply byte, whose value is ignored, before
    ''' reporting the complete reset.
    ''' </summary>
    Public Sub Reset_complete_SD()
        Dim risultato As String = ""
        ToolStripLabel1.Text = "Receiving firmware..."
        ToolStripProgressBar1.Value = 0
        Dim errore
        If porta_com_selezionata = "" Then 'NON è connesso
            Rileva_COM() 'prova a connettersi
            If porta_com_selezionata = "" Then 'sempre non connesso
                errore = 1
                MessageBox.Show("USB not connected", "USB")
                GoTo uscita_1
            End If
        End If
        errore = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                With serialPort1
                    Try
                        .PortName = porta_com_selezionata
                        .ReadTimeout = 2000
                        If .IsOpen = False Then
                            .BaudRate = 921600
                            .Open()
                        End If
                        .Write("z")
                        ToolStripProgressBar1.Value = 50
                        ' Waiting here means the success message appears only after the logger has
                        ' answered, or the error message after a 2-second timeout.
                        risultato = .ReadByte
                    Catch ex As Exception
                        errore = 1
                        MessageBox.Show("USB communication error", "USB")
                    End Try
                End With
            End Using
        Else
            MessageBox.Show("USB communication error", "USB")
            errore = 1
        End If
uscita_1:
        serialPort1.Close()  'chiude la porta seriale
        If errore = 0 Then
            ToolStripProgressBar1.Value = 100
            MessageBox.Show("Reset SD completely...", "Firmware", MessageBoxButtons.OK)
        End If
    End Sub


    ''' <summary>
    ''' For each of the four parts, it sends "s", "c" and the part digit, waits for one byte from
    ''' the logger, then streams the 512 bytes of that row of pagina_com. That makes 2048 data bytes
    ''' in total.
    ''' </summary>
    Public Sub Invia_configurazione()
        Dim i As Integer
        Dim dato_da_scrivere() As Byte
        ' Here errore = 1 from any path ends with the single communication error dialog after
        ' uscita_1. When no port is found, that dialog follows the "USB not connected" message.
        Dim errore
        If porta_com_selezionata = "" Then 'NON è connesso
            Rileva_COM() 'prova a connettersi
            If porta_com_selezionata = "" Then 'sempre non connesso
                errore = 1
                MessageBox.Show("USB not connected", "USB")
                GoTo uscita_1
            End If
        End If
        errore = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                With serialPort1
                    Try
                        .PortName = porta_com_selezionata
                        ' A 3-second timeout applies to the wait for the handshake byte before
                        ' each part.
                        .ReadTimeout = 3000
                        If .IsOpen = False Then
                            .BaudRate = 921600
                            .Open()
                        End If
                        ToolStripProgressBar1.Value = 0
                        ToolStripLabel1.Text = "Sending configuration..."
                        Me.Enabled = False
                        For i = 0 To 3
                            ' The bar moves in steps of 25: i = 0 gives 100 - 3*25 = 25, i = 1
                            ' gives 50, i = 2 gives 75 and i = 3 gives 100.
                            ToolStripProgressBar1.Value = 100 - (4 - (i + 1)) * 25
                            ' The transfer runs on the UI thread, so DoEvents lets the form
                            ' repaint between parts. It also lets other queued UI events run in
                            ' the meantime.
                            My.Application.DoEvents()
                            .Write("s")   'comando da inviare per scaricare una parte della pagina dati
                            .Write("c")
                            ' Chr(48 + i) yields the characters "0" to "3", which select the page
                            ' part.
                            .Write(Chr(48 + i)) 'parte da inviare
                            ' The logger's byte is discarded. Data is streamed only after it
                            ' arrives, and a missing reply times out into the Catch.
                            Call .ReadByte() 'sblocca il ciclo
                            For j As Integer = 0 To 511
                                ' Each byte goes in a one-element array because Write(Byte(),
                                ' offset, count) sends raw bytes, while Write(String) would pass
                                ' through the port's text encoding.
                                dato_da_scrivere = {pagina_com(i, j)}
                                .Write(dato_da_scrivere, 0, 1)
                            Next
                        Next
                        ToolStripProgressBar1.Value = 100
                    Catch ex As Exception
                        errore = 1
                    End Try
                End With
            End Using
        Else
            errore = 1
        End If
uscita_1:
        serialPort1.Close()  'chiude la porta seriale
        Me.Enabled = True
        If errore = 0 Then
            MessageBox.Show("Configuration sent succesfully", "Firmware", MessageBoxButtons.OK)
        Else
            MessageBox.Show("USB communication error", "Firmware", MessageBoxButtons.OK)
        End If
        ToolStripProgressBar1.Value = 0
        ToolStripLabel1.Text = ""
    End Sub

    ''' <summary>
    ''' Mirrors Invia_configurazione: for each part it sends "r", "c" and the part digit, then reads
    ''' 512 bytes into row i of pagina_com. No handshake byte comes before the data.
    ''' </summary>
    Public Sub Ricevi_configurazione()
        Dim v_temp As String = ""
        Dim errore
        If porta_com_selezionata = "" Then 'NON è connesso
            Rileva_COM() 'prova a connettersi
            If porta_com_selezionata = "" Then 'sempre non connesso
                errore = 1
                MessageBox.Show("USB not connected", "USB")
                GoTo uscita_1
            End If
        End If
        errore = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                With serialPort1
                    Try
                        .PortName = porta_com_selezionata
                        ' A 3-second timeout applies to each of the 2048 byte reads, so a stalled
                        ' logger fails within 3 seconds of the last byte.
                        .ReadTimeout = 3000
                        If .IsOpen = False Then
                            .BaudRate = 921600
                            .Open()
                        End If
                        ToolStripProgressBar1.Value = 0
                        ToolStripLabel1.Text = "Receiving configuration"
                        Me.Enabled = False
                        For i = 0 To 3
                            ' Same progress steps as the send routine: 25, 50, 75 and 100.
                            ToolStripProgressBar1.Value = 100 - (4 - (i + 1)) * 25
                            My.Application.DoEvents()
                            .Write("r")   'comando da inviare per scaricare una parte della pagina dati
                            .Write("c")
                            .Write(Chr(48 + i)) 'parte da inviare
                            For j As Integer = 0 To 511
                                ' The Integer byte value passes through the String v_temp and is
                                ' converted back to Byte on assignment. For example, 200 becomes
                                ' "200" and then 200.
                                v_temp = .ReadByte  'legge carattere ricevuto
                                pagina_com(i, j) = v_temp 'scrive carattere ricevuto nell'array
                            Next
                        Next
                        ToolStripProgressBar1.Value = 100
                    Catch ex As Exception
                        errore = 1
                        MessageBox.Show("USB communication error", "USB")
                    End Try
                End With
            End Using
        Else
            MessageBox.Show("USB communication error", "USB")
            errore = 1
        End If
uscita_1:
        serialPort1.Close()  'chiude la porta seriale
        Me.Enabled = True
        If errore = 0 Then
            MessageBox.Show("Configuration received succesfully", "Firmware", MessageBoxButtons.OK)
        Else
            MessageBox.Show("USB communication error", "Firmware", MessageBoxButtons.OK)
        End If
        ToolStripProgressBar1.Value = 0
        ToolStripLabel1.Text = ""
    End Sub

    ''' <summary>
    ''' Sends "r" 100 times and reads 1024 bytes after each one, 102400 bytes in all. It appends
    ''' each byte's decimal text to risultato with no separator between values.
    ''' </summary>
    Public Sub Ricevi_pagina_logger()
        Dim v_temp As String = ""
        Dim risultato As String = ""
        Dim errore
        If porta_com_selezionata = "" Then 'NON è connesso
            Rileva_COM() 'prova a connettersi
            If porta_com_selezionata = "" Then 'sempre non connesso
                errore = 1
                MessageBox.Show("USB not connected", "USB")
                GoTo uscita_1
            End If
        End If
        errore = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                With serialPort1
                    Try
                        .PortName = porta_com_selezionata
                        .ReadTimeout = 3000
                        If .IsOpen = False Then
                            .BaudRate = 921600
                            .Open()
                        End If
                        ToolStripProgressBar1.Value = 0
                        ToolStripLabel1.Text = "Sending configuration"
                        For i = 0 To 99
                            ' i runs from 0 to 99, so the bar advances one step per 1024-byte
                            ' block.
                            ToolStripProgressBar1.Value = i
                            My.Application.DoEvents()
                            .Write("r")   'comando da inviare per scaricare una parte della pagina dati
                            For j = 0 To 1024 - 1
                                v_temp = .ReadByte  'legge carattere ricevuto
                                risultato = risultato & v_temp
                            Next
                        Next
                        ToolStripProgressBar1.Value = 100
                    Catch ex As Exception
                        errore = 1
                        MessageBox.Show("USB communication error", "USB")
                    End Try
                End With
            End Using
        Else
            MessageBox.Show("USB communication error", "USB")
            errore = 1
        End If
uscita_1:
        serialPort1.Close()  'chiude la porta seriale
        If errore = 0 Then
            MessageBox.Show("Configuration sent succesfully", "Firmware", MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub SendConfigurationToLoggerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendConfigurationToLoggerToolStripMenuItem.Click
        TabControl1.SelectedTab = TabPage1
        ' carica_pagina_com must fill pagina_com from the form before the transfer, because
        ' Invia_configurazione sends the array exactly as it stands.
        carica_pagina_com()  'legge la pagina dati logger MS dalla pagina
        Invia_configurazione()
    End Sub

    Private Sub ReceiveConfigurationFromLoggerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReceiveConfigurationFromLoggerToolStripMenuItem.Click
        TabControl1.SelectedTab = TabPage1
        Ricevi_configurazione()
        ' Called whatever the transfer result, since Ricevi_configurazione reports its outcome
        ' only through dialogs. It copies the current contents of pagina_com into the form.
        Scarica_pagina_com()
    End Sub

    Private Sub SaveConfigurationAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveConfigurationAsToolStripMenuItem.Click
        SaveFileWithDialog()
    End Sub

    Private Sub Form_logger_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the download options in user settings. They are written to disk only by the Save
        ' call that follows.
        My.Settings.download_date = CheckBox1.Checked
        My.Settings.download_logger_name = TextBox2.Text
        My.Settings.download_event_name = TextBox3.Text
        My.Settings.download_session_name = TextBox4.Text

        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Sends "S" twice, then reads a two-byte count and 1000 two-byte dataset numbers. It then
    ''' sends "N", reads 1000 four-byte addresses and sends "I" to end the transfer. Finally it
    ''' lists the slots that pass the filter after uscita_1.
    ''' </summary>
    Public Sub Ricevi_lista_dataset()
        Dim risultato As String = ""
        Dim numero As Integer
        Dim errore
        ListBox1.Items.Clear() 'cancella elenco dei traccaiati
        If porta_com_selezionata = "" Then 'NON è connesso
            Rileva_COM() 'prova a connettersi
            If porta_com_selezionata = "" Then 'sempre non connesso
                errore = 1
                MessageBox.Show("USB not connected", "USB")
                GoTo uscita_1
            End If
        End If
        errore = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                With serialPort1
                    Try
                        .PortName = porta_com_selezionata
                        .ReadTimeout = 3000
                        If .IsOpen = False Then
                            .BaudRate = 921600
                            .Open()
                        End If
                        ToolStripProgressBar1.Value = 0
                        ToolStripLabel1.Text = "Receiving list of number of dataset"
                        .Write("S")   'comando per ricezione elenco delle memorie
                        .Write("S")
                        dataset_quantita = 0
                        risultato = .ReadByte
                        ' Two bytes form a big-endian value. For example, 0x01 then 0x2C gives
                        ' 1*256 + 44 = 300.
                        dataset_quantita = dataset_quantita * 256
                        dataset_quantita = dataset_quantita + CDbl(risultato)
                        risultato = .ReadByte
                        dataset_quantita = dataset_quantita * 256
                        dataset_quantita = dataset_quantita + CDbl(risultato)
                        Dim j As Integer = 0
                        For i = 0 To 999
                            numero = 0
                            risultato = .ReadByte
                            numero = numero * 256
                            numero = numero + CDbl(risultato)
                            risultato = .ReadByte
                            numero = numero * 256
                            numero = numero + CDbl(risultato)
                            If numero > 0 Then
                                j = j + 1
                            End If
                            dataset_numero(i) = numero
                            ' Assigning i / 10 to an Integer rounds to even, so i = 5 gives 0 and
                            ' i = 999 gives 100. The value stays within the bar's 0 to 100 range.
                            ToolStripProgressBar1.Value = i / 10
                            My.Application.DoEvents()
                        Next
                        ToolStripLabel1.Text = "Receiving list of addresses of dataset"
                        .Write("N")
                        j = 0
                        For i = 0 To 999 'lettura degli indirzzi del primo traccaiato
                            ' Four bytes form a big-endian value. For example, 0, 0, 5, 20 gives
                            ' (5*256) + 20 = 1300. If the first byte is 128 or more, the last
                            ' multiply exceeds Integer.MaxValue and raises an OverflowException,
                            ' handled like a communication error.
                            Dim indirizzo As Integer = 0
                            risultato = .ReadByte
                            indirizzo = indirizzo * 256
                            indirizzo = CDbl(risultato) + indirizzo
                            risultato = .ReadByte
                            indirizzo = indirizzo * 256
                            indirizzo = CDbl(risultato) + indirizzo
                            risultato = .ReadByte
                            indirizzo = indirizzo * 256
                            indirizzo = CDbl(risultato) + indirizzo
                            risultato = .ReadByte
                            indirizzo = indirizzo * 256
                            indirizzo = CDbl(risultato) + indirizzo
                            If indirizzo > 0 Then
                                dataset_indirizzo(i) = indirizzo 'memorizza indirizzo traccaiato in array
                                j = j + 1
                            Else
                                dataset_indirizzo(i) = 0
                            End If
                            ToolStripProgressBar1.Value = i / 10
                            My.Application.DoEvents()
                        Next
                        ' "I" is written only after all 1000 addresses were read. A failure
                        ' earlier jumps to uscita_1 without sending it.
                        .Write("I")  'esce dal meccanismo di trasferimento
                        ToolStripProgressBar1.Value = 100
                    Catch ex As Exception
                        errore = 1
                        ' Leaves the Try and With blocks directly, so the single error dialog
                        ' after uscita_1 is the only report.
                        GoTo uscita_1
                    End Try
                End With
            End Using
        Else
            errore = 1
        End If
uscita_1:
        serialPort1.Close()  'chiude la porta seriale
        If errore = 1 Then MessageBox.Show("USB communication error", "Firmware", MessageBoxButtons.OK)
        If errore = 0 And dataset_quantita > 0 Then 'almeno un dataset presente
            Dim indirizzo_stringa As String = ""
            ListBox1.Items.Clear() 'cancella elenco dei traccaiati
            For i = 0 To 999
                ' A slot is listed only if its address is at least 1300, its number is positive
                ' and its index is at most the count. For example, with a count of 3, indices 0 to
                ' 3 are examined.
                If dataset_indirizzo(i) >= 1300 And dataset_numero(i) > 0 And i <= dataset_quantita Then
                    ' The "#" formats print the integer with no padding or separators. For
                    ' example, dataset 12 at address 1300 reads "Dataset Nr. 12 at address 1300".
                    indirizzo_stringa = indirizzo_stringa & "Dataset Nr. " & Format(dataset_numero(i), "#####") & " at address " & Format(dataset_indirizzo(i), "########") & vbCrLf
                    ListBox1.Items.Add("Dataset Nr. " & Format(dataset_numero(i), "#####") & " at address " & Format(dataset_indirizzo(i), "########")) ''''scrive indirizzo inizio primo dataset
                End If
            Next
            TextBox5.Text = indirizzo_stringa
        End If
        ' This check does not look at errore. A count of zero clears the list and shows the
        ' no-dataset text instead.
        If dataset_quantita = 0 Then
            TextBox5.Text = "No dataset found."
            ListBox1.Items.Clear()
        End If
        ToolStripProgressBar1.Value = 0
        ToolStripLabel1.Text = ""
    End Sub

End Class
