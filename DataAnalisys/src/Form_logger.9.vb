Imports TeeChart
Imports System.IO.Ports
Imports System.Text
Imports System.Threading
Imports TeeChart.Styles
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles
Imports System.IO

Partial Public Class Form_logger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the text dump of a logger dataset into a CSV with a quoted two-line header (names,
    ''' then units). Row 1 of the dump gives each channel's rate and its enable bits, rows from
    ''' index 5 hold the samples, and only enabled channels get a column.
    ''' </summary>
    Sub Esporta_dati_AEM(contenuto_file As String, path_file As String)
        ' Elenco dei frame: 38 frame di canali logical ID, ognuno con un certo valore datarate in Hz

        ' Array da popolare per ciascun frame
        Dim record_rate_per_frame(38) As Integer ' 39 frame complessivi: al 20mo byte inizia la lista dei 38 frame - ID 0 = segnale GND  fisso
        ' Valore datarate del frame 0 sempre = 250Hz nel file CSV/DAT: alias 400Hz
        Dim registrare_un_canale_frame(38) As Boolean ' Indica true per ogni canale che si sta registrando (configurato on)
        Dim etichette(38) As String
        Dim unita_misura(38) As String
        Dim record_rate_massimo As Integer = 1
        ' Splits on CRLF or LF and drops empty lines, so every row index used below counts only
        ' non-blank lines.
        Dim righe() As String = contenuto_file.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        ' Rows 0 to 4 are header rows, so fewer than 6 rows means there are no samples to export.
        If righe.Length < 6 Then
            MessageBox.Show("File non valido o troppo corto.")
            Return
        End If

        ' Row 1 carries the per-channel rates in columns 20 to 57 and the enable bitmasks in
        ' columns 96 to 101, so it must have at least 102 columns; CInt throws on a non-numeric
        ' field.
        Dim colonne_riga_canali() As String = righe(1).Split(",")
        For i As Integer = 0 To 37 ' I 38 frame vanno letti partendo dalla colonna 20 per finire alla 57.
            ' For example, a column 20 value of 100 gives channel 0 a rate of 100.
            record_rate_per_frame(i) = CInt(colonne_riga_canali(20 + i))
            ' A rate of 250 is stored as 400, and the maximum is taken after this swap, so a dump
            ' whose fastest channel says 250 divides timestamps by 400.
            If record_rate_per_frame(i) = 250 Then record_rate_per_frame(i) = 400
            ' The maximum starts at 1, so the timestamp divisor is never 0 even when every rate is
            ' 0. For example, rates {100, 250, 50} become {100, 400, 50} and the maximum is 400.
            If record_rate_massimo < record_rate_per_frame(i) Then record_rate_massimo = record_rate_per_frame(i)
        Next

        ' Riempio l'array registrare_un_canale_frame(), che deve dire quali
        ' canali sono abilitati 1 o 0.

        Dim frame() As Integer = {96, 97, 98, 99, 100, 101}
        ' The start indexes plus the group sizes tile channels 0 to 37 with no gap: 0+4, 4+6,
        ' 10+4, 14+8, 22+8 and 30+8 end at 38.
        Dim posizione() As Integer = {0, 4, 10, 14, 22, 30}
        Dim abilitato() As Integer = {4, 6, 4, 8, 8, 8}

        For frame_num As Integer = 0 To 5
            For canale As Integer = 0 To abilitato(frame_num) - 1
                ' Bit n of mask column frame(k) enables channel posizione(k)+n. For example,
                ' column 97 = 5 (binary 101) enables channels 4 and 6 and disables channel 5.
                registrare_un_canale_frame(posizione(frame_num) + canale) =
                    (CInt(colonne_riga_canali(frame(frame_num))) And 2 ^ canale) <> 0
            Next
        Next

        ' Inizio a popolare l'array etichette().
        etichette(0) = "GPS Latitude" : unita_misura(0) = "deg"
        etichette(1) = "GPS Longitude" : unita_misura(1) = "deg"
        etichette(2) = "GPS Speed" : unita_misura(2) = "km/h"
        etichette(3) = "GPS State" : unita_misura(3) = "num"

        etichette(4) = "IMU Accel X" : unita_misura(4) = "g"
        etichette(5) = "IMU Accel Y" : unita_misura(5) = "g"
        etichette(6) = "IMU Accel Z" : unita_misura(6) = "g"

        etichette(7) = "IMU Gyro X" : unita_misura(7) = "deg/s"
        etichette(8) = "IMU Gyro Y" : unita_misura(8) = "deg/s"
        etichette(9) = "IMU Gyro Z" : unita_misura(9) = "deg/s"


        ' User labels and units come from the three grids: 4 rows to channels 10-13, 8 rows to
        ' 14-21 and 16 rows to 22-37. An exception on any cell stops the filling there, and the
        ' entries after it stay unset.
        Try
            For i As Integer = 0 To 3
                etichette(10 + i) = DataGridView4.Rows(i).Cells("Label_4").Value.ToString()
                unita_misura(10 + i) = DataGridView4.Rows(i).Cells("UM_4").Value.ToString()
            Next i

            For i As Integer = 0 To 7
                etichette(14 + i) = DataGridView5.Rows(i).Cells("Label_5").Value.ToString()
                unita_misura(14 + i) = DataGridView5.Rows(i).Cells("UM_5").Value.ToString()
            Next i

            For i As Integer = 0 To 15
                etichette(22 + i) = DataGridView3.Rows(i).Cells("Label_3").Value.ToString()
                unita_misura(22 + i) = DataGridView3.Rows(i).Cells("UM_3").Value.ToString()
            Next i

        Catch ex As Exception

        End Try

        ' The file is overwritten, not appended. With ASCII encoding, any character outside ASCII
        ' is written as '?'.
        Using writer As New StreamWriter(path_file, False, Encoding.ASCII)

            ' Scrivi la prima riga di intestazione con gli ID dei canali
            writer.Write("""Time""")
            ' Every header and data loop walks channels 0 to 37 in the same order with the same
            ' enable test, which keeps each value under its own column name.
            For i As Integer = 0 To 37
                If registrare_un_canale_frame(i) Then
                    writer.Write($",""{etichette(i)}""")
                End If
            Next
            writer.WriteLine()
            ' Seconda riga: scrivi unità di misura tra virgolette e separate da virgole
            writer.Write("""s""")

            For i As Integer = 0 To 37
                If registrare_un_canale_frame(i) Then
                    ' The degree sign is turned into "deg" here because the ASCII writer could not
                    ' keep it.
                    Dim unita_corretta = If(unita_misura(i), "").Replace("°", "deg")
                    writer.Write($",""{unita_corretta}""")
                End If
            Next
            writer.WriteLine()
            ' Dichiara una variabile in cui salvare il timestamp come decimale in secondi
            Dim campione_decimale_secondi As Single = 0.0
            ' The invariant culture always writes '.' as the decimal separator, whatever the
            ' Windows locale, so a comma only ever separates fields.
            Dim providerUS As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

            ' per ogni riga del file dati sorgente AEM
            For i As Integer = 5 To righe.Length - 1
                ' Each data row is a comma list of byte values in decimal, one byte per column.
                Dim colonne() As String = righe(i).Split(",")
                ' Ogni riga del file dat / csv contiene 3 sicronismi di 512 byte cad:
                If colonne.Length >= 512 Then
                    ' A row holds three blocks 162 columns apart, and each block has its own
                    ' timestamp in columns 8 to 11, most significant byte first. The bytes are
                    ' reversed for BitConverter on a little-endian machine. For example, 0,0,1,144
                    ' gives 400, and with a maximum rate of 400 that is 1.0000 s.
                    For sincronismo As Integer = 0 To 2 'se il synch conta parte da ZERO, allora i = 0, 1, 2 
                        ' Convert 4-byte AEM timestamp (ogni sincronismo ha il suo timestamp)
                        campione_decimale_secondi = CSng(BitConverter.ToInt32(
                    {CByte(colonne(sincronismo * 162 + 11)),
                    CByte(colonne(sincronismo * 162 + 10)),
                    CByte(colonne(sincronismo * 162 + 9)),
                    CByte(colonne(sincronismo * 162 + 8))}, 0)) / record_rate_massimo

                        ' A block whose timestamp is zero or negative writes no line at all.
                        If campione_decimale_secondi > 0 Then
                            writer.Write(campione_decimale_secondi.ToString("F4", providerUS))
                            For ii As Integer = 0 To 37
                                If registrare_un_canale_frame(ii) Then
                                    ' A channel's float sits in columns offset+18 to offset+21,
                                    ' big-endian. For example, channel 2 in block 1 gives offset
                                    ' 162+8 = 170 and reads columns 188 to 191. The highest column
                                    ' read is 2*162+37*4+21 = 493, inside the 512-column minimum.
                                    Dim offset As Integer = sincronismo * 162 + ii * 4
                                    ' Conversione byte --> float valori numerici decimali
                                    Dim Valore_decimale As Single = BitConverter.ToSingle(
                                {CByte(colonne(offset + 21)),
                                CByte(colonne(offset + 20)),
                                CByte(colonne(offset + 19)),
                                CByte(colonne(offset + 18))}, 0)

                                    ' G9 prints enough digits for a Single to round-trip exactly.
                                    ' For example, bytes 63,128,0,0 give 1 and print as "1".
                                    writer.Write($",{Valore_decimale.ToString("G9", providerUS)}") ' G9 is fine enough and avoids too many zeroes
                                End If
                            Next
                            writer.WriteLine()
                        End If
                    Next
                End If
            Next i
        End Using
    End Sub

    ''' <summary>
    ''' Decodes the dump the same way as Esporta_dati_AEM and writes straight to disk. The header is
    ''' chosen by formato; any value other than the two tested strings leaves the file with data
    ''' rows only. A message box reports the end of the export.
    ''' </summary>
    Sub Esporta_dati_Universal(contenuto_file As String, path_file As String, formato As String)
        ' Creo la testa del file formatta MoTeC
        Dim nome_evento As String = TextBox3.Text
        Dim nome_sessione As String = TextBox4.Text
        Dim nome_logger As String = TextBox2.Text
        ' The date and time in the header are when the export runs, not when the data was logged.
        Dim currentDate As String = DateTime.Now.ToString("dd/MM/yyyy") ' Formato: DD/MM/YYYY
        Dim currentTime As String = DateTime.Now.ToString("HH:mm:ss") ' Formato: HH:mm:ss (24H)
        ' Elenco dei frame: 38 frame di canali logical ID, ognuno con un certo valore datarate in Hz
        ' Array da popolare per ciascun frame
        Dim record_rate_per_frame(38) As Integer ' 39 frame complessivi: al 20mo byte inizia la lista dei 38 frame - ID 0 = segnale GND  fisso
        ' Valore datarate del frame 0 sempre = 250Hz nel file CSV/DAT: alias 400Hz 
        Dim registrare_un_canale_frame(38) As Boolean ' Indica true per ogni canale che si sta registrando (configurato on)
        Dim etichette(38) As String
        Dim unita_misura(38) As String
        Dim record_rate_massimo As Integer = 1
        ' Same row split, row count check and row 1 decoding as Esporta_dati_AEM.
        Dim righe() As String = contenuto_file.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        If righe.Length < 6 Then
            MessageBox.Show("File non valido o troppo corto.")
            Return
        End If

        Dim colonne_riga_canali() As String = righe(1).Split(",")
        For i As Integer = 0 To 37 ' I 38 frame vanno letti partendo dalla colonna 20 per finire alla 57.
            record_rate_per_frame(i) = CInt(colonne_riga_canali(20 + i))
            If record_rate_per_frame(i) = 250 Then record_rate_per_frame(i) = 400
            If record_rate_massimo < record_rate_per_frame(i) Then record_rate_massimo = record_rate_per_frame(i)
        Next

        ' Riempio l'array registrare_un_canale_frame(), che deve dire quali
        ' canali sono abilitati 1 o 0.

        Dim frame() As Integer = {96, 97, 98, 99, 100, 101}
        Dim posizione() As Integer = {0, 4, 10, 14, 22, 30}
        Dim abilitato() As Integer = {4, 6, 4, 8, 8, 8}

        For frame_num As Integer = 0 To 5
            For canale As Integer = 0 To abilitato(frame_num) - 1
                ' Bit n of mask column frame(k) enables channel posizione(k)+n, the same mapping
                ' as the export above.
                registrare_un_canale_frame(posizione(frame_num) + canale) = (CInt(colonne_riga_canali(frame(frame_num))) And 2 ^ canale) <> 0
            Next
        Next

        ' Inizio a popolare l'array etichette().
        etichette(0) = "GPS Latitude" : unita_misura(0) = "deg"
        etichette(1) = "GPS Longitude" : unita_misura(1) = "deg"
        etichette(2) = "GPS Speed" : unita_misura(2) = "km/h"
        ' The unit for channel 3 is "#" in this export, while the quoted-header export uses "num".
        etichette(3) = "GPS State" : unita_misura(3) = "#"

        etichette(4) = "IMU Accel X" : unita_misura(4) = "g"
        etichette(5) = "IMU Accel Y" : unita_misura(5) = "g"
        etichette(6) = "IMU Accel Z" : unita_misura(6) = "g"

        etichette(7) = "IMU Gyro X" : unita_misura(7) = "deg/s"
        etichette(8) = "IMU Gyro Y" : unita_misura(8) = "deg/s"
        etichette(9) = "IMU Gyro Z" : unita_misura(9) = "deg/s"


        ' A failure on any grid cell stops the label and unit filling at that point and leaves the
        ' remaining entries unset.
        Try
            For i As Integer = 0 To 3
                etichette(10 + i) = DataGridView4.Rows(i).Cells("Label_4").Value.ToString()
                unita_misura(10 + i) = DataGridView4.Rows(i).Cells("UM_4").Value.ToString()
            Next i

            For i As Integer = 0 To 7
                etichette(14 + i) = DataGridView5.Rows(i).Cells("Label_5").Value.ToString()
                unita_misura(14 + i) = DataGridView5.Rows(i).Cells("UM_5").Value.ToString()
            Next i

            For i As Integer = 0 To 15
                etichette(22 + i) = DataGridView3.Rows(i).Cells("Label_3").Value.ToString()
                unita_misura(22 + i) = DataGridView3.Rows(i).Cells("UM_3").Value.ToString()
            Next i

        Catch ex As Exception

        End Try
        ' Uso StreamWriter per scrivere il file

        ' Uso false per Sovrascrivere, True per Appendere

        Using writer As New StreamWriter(path_file, False, Encoding.ASCII)
            ' The comparison is exact and case-sensitive.
            If formato = "MOTEC" Then
                ' Scrivo la testa di motec in formato CSV
                writer.WriteLine("Format,MoTeC CSV File")
                writer.WriteLine("Venue," + nome_evento)
                writer.WriteLine("Vehicle," + nome_logger)
                writer.WriteLine("Date," + currentDate)
                writer.WriteLine("Time," + currentTime)
                writer.WriteLine("Comment,Export from GRIPONE datalogger")
                ' Scrivi la prima riga di intestazione con gli ID dei canali
                writer.Write("Channel Name,Time")
                For i As Integer = 0 To 37
                    If registrare_un_canale_frame(i) Then
                        ' Names and units are written after ", ", so each column name starts with
                        ' a space.
                        writer.Write($", {etichette(i)}")
                    End If
                Next
                writer.WriteLine()
                ' Seconda riga: scrivi unità di misura senza tra virgolette e separate da virgole
                writer.Write("Units,s")
                For i As Integer = 0 To 37
                    If registrare_un_canale_frame(i) Then
                        writer.Write($", {unita_misura(i)}")
                    End If
                Next
                writer.WriteLine()
                ' Terza riga: scrivi il record rate
                writer.Write("Frequency,")
                ' "Frequency," already ends with a comma, so the Time column stays empty and each
                ' rate sits under its channel name. For example, one enabled channel at 100 gives
                ' "Frequency,, 100".
                For i As Integer = 0 To 37
                    If registrare_un_canale_frame(i) Then
                        writer.Write($", {record_rate_per_frame(i).ToString()}")
                    End If
                Next
                writer.WriteLine()
            ElseIf formato = "AIM" Then
                ' Scriviamo una testa molto parca per AIM
                writer.Write("Time")
                ' The shorter header has only names and units, with no spaces after the commas and
                ' "sec" as the time unit.
                For i As Integer = 0 To 37
                    If registrare_un_canale_frame(i) Then
                        writer.Write($",{etichette(i)}")
                    End If
                Next
                writer.WriteLine()
                writer.Write("sec")
                For i As Integer = 0 To 37
                    If registrare_un_canale_frame(i) Then
                        writer.Write($",{unita_misura(i)}")
                    End If
                Next
                writer.WriteLine()

            End If

            ' Dichiara una variabile in cui salvare il timestamp come decimale in secondi
            Dim campione_decimale_secondi As Single = 0.0
            ' F4 prints four decimals. For example, 400 ticks at a maximum rate of 400 print as
            ' "1.0000".
            Dim secondi_format As String = "F4"
            Dim providerUS As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

            ' per ogni riga del file dati sorgente AEM
            For i As Integer = 5 To righe.Length - 1
                Dim colonne() As String = righe(i).Split(",")
                ' Ogni riga del file dat / csv contiene 3 sicronismi di 512 byte cad:
                If colonne.Length >= 512 Then ' Se questa istruzione viene saltata, allora opera una discrepanza che può accavallare su due righe più volte.
                    ' There are three blocks per row at a 162-column stride; their timestamps and
                    ' channel offsets are worked as in Esporta_dati_AEM.
                    For sincronismo As Integer = 0 To 2 'se il synch conta parte da ZERO, allora i = 0, 1, 2 
                        ' Convert 4-byte AEM timestamp (ogni sincronismo ha il suo timestamp)
                        campione_decimale_secondi = CSng(BitConverter.ToInt32(
                    {CByte(colonne(sincronismo * 162 + 11)),
                    CByte(colonne(sincronismo * 162 + 10)),
                    CByte(colonne(sincronismo * 162 + 9)),
                    CByte(colonne(sincronismo * 162 + 8))}, 0)) / record_rate_massimo
                        ' Scrivi la riga iniziando con il campione_decimale_secondi seguito dai valori float
                        If campione_decimale_secondi > 0 Then
                            ' Lines are written only for positive timestamps, so the first column
                            ' of every data line is greater than zero.
                            writer.Write(campione_decimale_secondi.ToString(secondi_format, providerUS))

                            For ii As Integer = 0 To 37
                                If registrare_un_canale_frame(ii) Then
                                    Dim offset As Integer = sincronismo * 162 + ii * 4

                                    ' Conversione byte --> float valori numerici decimali

                                    Dim Valore_decimale As Single = BitConverter.ToSingle(
                                {CByte(colonne(offset + 21)),
                                CByte(colonne(offset + 20)),
                                CByte(colonne(offset + 19)),
                                CByte(colonne(offset + 18))}, 0)
                                    writer.Write($",{Valore_decimale.ToString("G9", providerUS)}") ' G9 is fine enough and avoids too many zeroes
                                End If
                            Next
                            writer.WriteLine()
                        End If

                    Next
                End If

            Next i
        End Using
        ' This message appears only after the Using block has closed the file.
        MessageBox.Show("Esportazione completata: " + formato)
    End Sub


    ''' <summary>
    ''' Writes the longer header plus the same decoded samples, but builds the whole file in a
    ''' StringBuilder and writes it once at the end. Any exception before that point leaves no file
    ''' on disk, and no row-count check is made.
    ''' </summary>
    Sub Esporta_dati_csv_motec(contenuto_file As String, path_file As String)
        ' Creo la testa del file formatta MoTeC
        Dim currentDate As String = DateTime.Now.ToString("dd/MM/yyyy") ' Formato: DD/MM/YYYY
        Dim currentTime As String = DateTime.Now.ToString("HH:mm:ss") ' Formato: HH:mm:ss (24H)
        Dim nome_evento As String = TextBox3.Text
        Dim nome_sessione As String = TextBox4.Text
        Dim nome_logger As String = TextBox2.Text
        ' All header and data text collects here and reaches disk only through File.WriteAllText.
        Dim csvText As New StringBuilder()
        csvText.AppendLine("Format,MoTeC CSV File")
        csvText.AppendLine("Venue," + nome_evento)
        csvText.AppendLine("Vehicle," + nome_logger)
        csvText.AppendLine("Date," + DateTime.Now.ToString("dd/MM/yyyy"))
        csvText.AppendLine("Time," + DateTime.Now.ToString("HH:mm:ss"))
        csvText.AppendLine("Comment,Export from GRIPONE datalogger")
        ' Elenco dei frame: 38 frame di canali logical ID, ognuno con un certo valore datarate in Hz
        ' Divido le righe del file grezzo per prepararlo alla decodifica
        Dim righe() As String = contenuto_file.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        ' Array da popolare per ciascun frame

        Dim record_rate_per_frame(38) As Integer ' 39 frame complessivi: al 20mo byte inizia la lista dei 38 frame - ID 0 = segnale GND  fisso
        ' Valore datarate del frame 0 sempre = 250Hz nel file CSV/DAT: alias 400Hz
        Dim registrare_un_canale_frame(38) As Boolean ' Indica true per ogni canale che si sta registrando (configurato on)
        Dim etichette(38) As String
        Dim unita_misura(38) As String
        Dim record_rate_massimo As Integer = 1
        ' all'interno del frame classico divisione per canali:

        Dim colonne_riga_canali() As String = righe(1).Split(",")
        For i As Integer = 0 To 37 ' I 38 frame vanno letti partendo dalla colonna 20 per finire alla 57.
            record_rate_per_frame(i) = CInt(colonne_riga_canali(20 + i))
            If record_rate_per_frame(i) = 250 Then record_rate_per_frame(i) = 400
            If record_rate_massimo < record_rate_per_frame(i) Then record_rate_massimo = record_rate_per_frame(i)
        Next
        ' Riempio l'array registrare_un_canale_frame(), che deve dire quali
        ' canali sono abilitati 1 o 0.
        ' nella prima riga di canali, a tappo, abbiamo solo l'indice del record rate e non il nome del canale.
        For i As Integer = 0 To 3
            ' The same bit-to-channel mapping as the table-driven loops, written out per mask
            ' column 96 to 101.
            registrare_un_canale_frame(i) = (CInt(colonne_riga_canali(96)) And 2 ^ i) <> 0
        Next

        For i As Integer = 0 To 5
            registrare_un_canale_frame(i + 4) = (CInt(colonne_riga_canali(97)) And 2 ^ i) <> 0
        Next
        For i As Integer = 0 To 3
            registrare_un_canale_frame(i + 10) = (CInt(colonne_riga_canali(98)) And 2 ^ i) <> 0
        Next

        For i As Integer = 0 To 7
            registrare_un_canale_frame(i + 14) = (CInt(colonne_riga_canali(99)) And 2 ^ i) <> 0
        Next

        For i As Integer = 0 To 7
            registrare_un_canale_frame(i + 22) = (CInt(colonne_riga_canali(100)) And 2 ^ i) <> 0
        Next
        For i As Integer = 0 To 7
            registrare_un_canale_frame(i + 30) = (CInt(colonne_riga_canali(101)) And 2 ^ i) <> 0
        Next
        ' Inizio a popolare l'array etichette().
        etichette(0) = "GPS Latitude"
        etichette(1) = "GPS Longitude"
        etichette(2) = "GPS Speed"
        etichette(3) = "GPS State"

        etichette(4) = "IMU Accel X"
        etichette(5) = "IMU Accel Y"
        etichette(6) = "IMU Accel Z"

        etichette(7) = "IMU Gyro X"
        etichette(8) = "IMU Gyro Y"
        etichette(9) = "IMU Gyro Z"

        ' With no Try here, an empty grid cell or a grid with too few rows throws and ends the
        ' export before anything is written.
        For i As Integer = 0 To 3
            etichette(10 + i) = DataGridView4.Rows(i).Cells("Label_4").Value.ToString()
        Next i

        For i As Integer = 0 To 7
            etichette(14 + i) = DataGridView5.Rows(i).Cells("Label_5").Value.ToString()
        Next i

        For i As Integer = 0 To 15
            etichette(22 + i) = DataGridView3.Rows(i).Cells("Label_3").Value.ToString()
        Next i
        ' Fine sezione labels

        ' Inizio a popolare l'array unita_misura().
        unita_misura(0) = "°"
        ' Units are fixed for channels 0 to 9, and the grids supply the rest. Because
        ' File.WriteAllText uses UTF-8, the degree sign is kept as it is.
        unita_misura(1) = "°"
        unita_misura(2) = "kmh"
        unita_misura(3) = "Nox"

        unita_misura(4) = "g"
        unita_misura(5) = "g"
        unita_misura(6) = "g"

        unita_misura(7) = "deg/sec"
        unita_misura(8) = "deg/sec"
        unita_misura(9) = "deg/sec"

        For i As Integer = 0 To 3
            unita_misura(10 + i) = DataGridView4.Rows(i).Cells("UM_4").Value.ToString()
        Next i

        For i As Integer = 0 To 7
            unita_misura(14 + i) = DataGridView5.Rows(i).Cells("UM_5").Value.ToString()
        Next i

        For i As Integer = 0 To 15
            unita_misura(22 + i) = DataGridView3.Rows(i).Cells("UM_3").Value.ToString()
        Next i
        ' Fine sezione unità di misura

        ' Inizio a riportare la testa alta e la schermata pronta per le prossime righe
        ' Scrivi la prima riga di intestazione con gli ID dei canali
        Dim dataString As String = "Channel Name,Time"
        ' Each enabled channel adds ", name", which matches the column order of the data lines.
        For i As Integer = 0 To 37
            If registrare_un_canale_frame(i) Then
                dataString += ", " + etichette(i)

            End If
        Next
        csvText.AppendLine(dataString)
        ' Seconda riga: scrivi unità di misura separate da virgole
        dataString = "Units,s"

        For i As Integer = 0 To 37
            If registrare_un_canale_frame(i) Then
                dataString += ", " + unita_misura(i)
            End If
        Next
        csvText.AppendLine(dataString)
        ' Terza riga: scrivi il record rate
        dataString = "Frequency,"

        ' The empty field after "Frequency," puts each rate under its own channel name, not under
        ' Time.
        For i As Integer = 0 To 37
            If registrare_un_canale_frame(i) Then
                dataString += ", " + record_rate_per_frame(i).ToString()
            End If
        Next
        csvText.AppendLine(dataString)
        'Conversione byte --> float decimali
        Dim b As Single
        ' b holds the timestamp in ticks and then, after division by the maximum rate, in seconds.
        b = 0.0
        ' Ogni riga del file dat / csv contiene 3 sicronismi di 512 byte cad:
        For i As Integer = 5 To righe.Length - 1
            Dim colonne() As String = righe(i).Split(",")
            If colonne.Length >= 512 Then ' Se questa istruzione viene saltata, allora opera una discrepanza che può accavallare su due righe più volte.
                For sincronismo As Integer = 0 To 2 'se il synch conta parte da ZERO, allora i = 0, 1, 2 
                    ' A fresh array for each block, indexed by channel number. Disabled channels
                    ' stay at 0 but are never printed.
                    Dim Valore_sensore(38) As Single 'max 39 canali fisici
                    ' Convert 4-byte AEM timestamp (ogni sincronismo ha il suo timestamp)
                    b = BitConverter.ToInt32(
                    {CByte(colonne(sincronismo * 162 + 11)),
                     CByte(colonne(sincronismo * 162 + 10)),
                     CByte(colonne(sincronismo * 162 + 9)),
                     CByte(colonne(sincronismo * 162 + 8))}, 0)
                    ' Timestamp in secondi: diviso per il record rate massimo
                    b /= record_rate_massimo
                    ' Scrivi la riga iniziando con il timestamp seguito dai valori float
                    dataString = b.ToString("F4", System.Globalization.CultureInfo.InvariantCulture)
                    ' Inizio a prendere i valori multibyte float32.
                    For canale As Integer = 0 To 37

                        If registrare_un_canale_frame(canale) Then
                            ' Same offset rule as the other exports. For example, channel 37 in
                            ' block 2 reads columns 490 to 493.
                            Dim offset As Integer = sincronismo * 162 + canale * 4
                            Dim byteArray As Byte() = {
                                CByte(colonne(offset + 21)),
                                CByte(colonne(offset + 20)),
                                CByte(colonne(offset + 19)),
                                CByte(colonne(offset + 18))
                            }
                            ' The bytes were reversed into byteArray, so this reads the big-endian
                            ' float on a little-endian machine.
                            Valore_sensore(canale) = BitConverter.ToSingle(byteArray, 0)

                            ' Gestione internazionale decimale
                            dataString += "," + Valore_sensore(canale).ToString("G9", System.Globalization.CultureInfo.InvariantCulture) ' G9 is fine enough and avoids too many zeroes
                        End If
                    Next

                    ' The line is always built, but it is kept only when the timestamp is
                    ' positive.
                    If b > 0 Then csvText.AppendLine(dataString)

                Next
            End If

        Next
        ' Overwrites the target file with the full text in one call.
        File.WriteAllText(path_file, csvText.ToString())
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Asks the logger for its dataset list.
        Ricevi_lista_dataset()

    End Sub
    Private Sub ScanForDatasetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScanForDatasetToolStripMenuItem.Click
        ' The tab is selected first so the button is visible. PerformClick does nothing on a
        ' button that cannot be selected, and a button on a hidden tab page cannot be.
        TabControl1.SelectedTab = TabPage2
        Button4.PerformClick()
    End Sub
    Private Sub DownloadDatasetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DownloadDatasetToolStripMenuItem.Click
        ' Same path as pressing the download button, after showing the page that holds it.
        TabControl1.SelectedTab = TabPage2
        Button3.PerformClick()
    End Sub

    Private Sub ClearLoggerMemoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearLoggerMemoryToolStripMenuItem.Click
        ' Same path as pressing the clear button, after showing the page that holds it.
        TabControl1.SelectedTab = TabPage2
        Button2.PerformClick()
    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Downloads through Download_dataset3.
        Download_dataset3()
    End Sub

    Private Sub Label26_Click(sender As Object, e As EventArgs) Handles Label26.Click

    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub DebugToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DebugToolStripMenuItem.Click
        ' Switches to the first tab page, where Ricevi_debug's output goes.
        TabControl1.SelectedTab = TabPage1
        Ricevi_debug()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Shows the dataset page before clearing the logger memory.
        TabControl1.SelectedTab = TabPage2
        Reset_memory_SD()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Shows the dataset page before the full SD reset.
        TabControl1.SelectedTab = TabPage2
        Reset_complete_SD()

    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

        ' The choice is saved at once, so it persists across runs. CheckBox5 is kept in step with
        ' it.
        My.Settings.csv_export = CheckBox2.Checked
        CheckBox5.Checked = CheckBox2.Checked
        My.Settings.Save()

    End Sub

    Private Sub TabPage2_Click(sender As Object, e As EventArgs) Handles TabPage2.Click

    End Sub

    Private Sub TabPage2_GotFocus(sender As Object, e As EventArgs) Handles TabPage2.GotFocus
        ' Copies TextBox1 into TextBox2, the logger name that the exports write as Vehicle.
        TextBox2.Text = TextBox1.Text
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' The auto-naming choice is saved as soon as it changes.
        My.Settings.auto_naming = CheckBox1.Checked
        My.Settings.Save()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Sectors are 512 bytes, so half the sector count is the size in KB. For example, 2048
        ' sectors show as "02048 sectors" and "01024.0Kbyte". This relies on listaDataset having
        ' the same order as the list box items.
        Dim Address_dataset As String = "Dataset Nr." + Format(listaDataset(ListBox1.SelectedIndex).NumeroDataset, "00000") + " at address " + Format(listaDataset(ListBox1.SelectedIndex).IndirizzoDataset, "00000") + " - " + Format(listaDataset(ListBox1.SelectedIndex).SettoriDataset * 0.5, "00000.0") + "Kbyte " + Format(listaDataset(ListBox1.SelectedIndex).SettoriDataset, "00000") + vbCrLf
        TextBox5.Text = Address_dataset


    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Asks the logger for its ECU type.
        Ricevi_tipo_ecu()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Ricevi_byte_in_risposta()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Real Time data ON
        Label29.Text = "Real Time Data: ON"
        Label29.ForeColor = Color.Green
        errore_com_real_time = 0
        Timer1.Enabled = True
        Timer1.Start()

    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        'real time data OFF
        Label29.Text = "Real Time Data: OFF"
        Label29.ForeColor = Color.Red
        ' Stopping the timer ends the periodic calls to Ricevi_dati_real_time.
        Timer1.Enabled = False
        Timer1.Stop()

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ' Each tick makes one real-time request, and this runs on the UI thread, as Windows Forms
        ' timers do.
        Ricevi_dati_real_time()

    End Sub
    Private Sub btnSelezionaSD_Click(sender As Object, e As EventArgs) Handles btnSelezionaSD.Click
        Using dialog As New FormSelezioneDisco()
            If dialog.ShowDialog() = DialogResult.OK Then
                ' The path is set only when the dialog returns OK; cancelling keeps the previous
                ' path.
                txtPercorsoSD.Text = dialog.PercorsoDiscoSelezionato
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Reads one 512-byte sector of the selected drive into datiSettore. Its byte offset is the
    ''' sector number times 512, so sector 2048 starts at byte 1,048,576. Any failure is shown in a
    ''' message box instead of being raised to the caller.
    ''' </summary>
    Private Sub LeggiSettoreSD(numSettore As Long)

        ' With no drive path there is nothing to open, so the method returns without touching
        ' datiSettore.
        If String.IsNullOrWhiteSpace(txtPercorsoSD.Text) Then
            MessageBox.Show("Please select the SD drive first.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim DiscoSelezionato As String = txtPercorsoSD.Text
        Dim SettoreDaLeggere As Long = numSettore
        Dim DimensioneSettore As Integer = 512 ' Dimensione classica del settore
        Dim letti As UInt32 = 0
        Dim HandleDisco As IntPtr = CreateFile(DiscoSelezionato, GENERIC_READ, 3, IntPtr.Zero, 3, 0, IntPtr.Zero)
        ' A handle value of -1 means the open failed; the message points to running the program as
        ' administrator.
        If HandleDisco.ToInt64() = -1 Then
            MessageBox.Show("Reading not available. Run as administrator", "Error reading SD", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            Dim OffsetByte As Long = SettoreDaLeggere * DimensioneSettore
            Dim nuovaPosizione As Long = 0
            ' A failed seek is raised as a Win32Exception carrying the last Win32 error code, and
            ' the Catch below shows its message.
            If Not SetFilePointerEx(HandleDisco, OffsetByte, nuovaPosizione, 0) Then
                Throw New Win32Exception(Marshal.GetLastWin32Error)
            End If

            ' ReDim replaces the buffer each time, so earlier sector data is discarded even if the
            ' read that follows fails.
            ReDim datiSettore(DimensioneSettore - 1)

            If Not ReadFile(HandleDisco, datiSettore, DimensioneSettore, letti, IntPtr.Zero) Then
                Throw New Win32Exception(Marshal.GetLastWin32Error)
            End If

        Catch ex As Exception
            MessageBox.Show("Error reading SD card: " + vbCrLf + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The handle is closed in Finally, so it is released whether the seek and read succeed
            ' or fail.
            CloseHandle(HandleDisco)
        End Try

    End Sub

    ''' <summary>
    ''' Reads four bytes from indice, with the first byte most significant. For example, bytes
    ''' 0,0,2,0 give 512.
    ''' </summary>
    Private Function EstraiLong(ByRef arrayDiByte As Byte(), indice As Integer) As Integer
        ' Estrae 4 byte e li interpreta come un unico numero 32 bit signed
        Dim b1 As Byte = arrayDiByte(indice)
        Dim b2 As Byte = arrayDiByte(indice + 1)
        Dim b3 As Byte = arrayDiByte(indice + 2)
        Dim b4 As Byte = arrayDiByte(indice + 3)
        Return ((((b1 * 256) + b2) * 256) + b3) * 256 + b4
    End Function

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Builds the dataset list by reading the SD card directly instead of asking the logger.
        Leggi_lista_dataset_da_SD()
    End Sub

End Class
