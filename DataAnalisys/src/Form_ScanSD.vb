Imports System.IO.Ports
Imports System.Management
Imports System.Text

''' <summary>
''' Finds the logger's serial port and runs two request/reply exchanges with it over a shared
''' SerialPort. Rileva_COM searches the Windows device list (WMI) and stores the chosen port name in
''' porta_com_selezionata. The form's Load event and both exchanges call it whenever that name is
''' empty. Download_Sector sends a sector number, checks the echoed number, reads 512 bytes and
''' fills a grid of 64 rows by 8 columns in the format picked by the radio buttons.
''' Ricevi_byte_in_risposta sends one command byte plus the NumericUpDown2 value and shows the
''' single byte the logger returns. Each exchange opens the port, talks, and closes it again at its
''' Chiusura label.
''' </summary>
Public Class Form_ScanSD

    Dim selectedButtonRowIndex As Integer = -1
    Dim pagina512(512) As Byte

    ''' <summary>
    ''' An empty string means no port is known, and both exchanges call Rileva_COM to look for one.
    ''' </summary>
    Public porta_com_selezionata As String = ""
    Public porte_COM(10) As String
    Public pagina_dataset(512) As Byte
    Public porta_aperta As Boolean = False


    ''' <summary>
    ''' Shared by both exchanges and set up again on every call. Each Using block disposes it when
    ''' the block ends.
    ''' </summary>
    Private WithEvents serialPort1 As New SerialPort()

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Download_Sector()
    End Sub

    ''' <summary>
    ''' Scans WMI Win32_PnPEntity devices whose caption contains "COM" and whose manufacturer equals
    ''' a fixed string. It takes the port name from between the parentheses and selects the last
    ''' match. It also updates Label4.
    ''' </summary>
    Public Sub Rileva_COM()

        Dim strValue As String
        '-------- Verify running process -----------
        On Error Resume Next

        ' Because of On Error Resume Next, a failing WMI call or a missing parenthesis skips only
        ' that statement and the scan goes on.
        Dim objWMIService As Object = GetObject("winmgmts:")
        Dim objItems As Object = objWMIService.ExecQuery("Select * from Win32_PnPEntity")
        Dim objItem As Object
        'numero di porte COM trovate
        Dim contatore As Integer

        ' Clears slots 0 to 9 so that names from an earlier scan cannot be picked again.
        For i = 0 To 9
            porte_COM(i) = ""
        Next

        contatore = 0
        For Each objItem In objItems
            If InStr(objItem.Caption, "COM") > 0 Then
                If objItem.Manufacturer = "FTDI" Then
                    strValue = objItem.Name
                    If strValue <> vbNullString Then
                        'isola la porta COMx
                        strValue = strValue.Split("(")(1)
                        ' Example: "USB Serial Port (COM5)" gives "COM5)" after the first split
                        ' and "COM5" after the second.
                        strValue = strValue.Split(")")(0)
                        porte_COM(contatore) = strValue
                        contatore = contatore + 1
                    End If
                End If

            End If
        Next

        Err.Clear()
        objWMIService = Nothing

        ' With two matching devices, contatore is 2 and porte_COM(1), the one found last, is
        ' selected.
        If contatore > 0 Then
            porta_com_selezionata = porte_COM(contatore - 1)

            Label4.Text = "CONNECTED"
            Label4.ForeColor = Color.Green
        Else
            porta_com_selezionata = ""

            Label4.Text = "DISCONNECTED"
            Label4.ForeColor = Color.Red
        End If
    End Sub


    ''' <summary>
    ''' Protocol: send "f" twice, then the sector number as 4 bytes with the most significant byte
    ''' first. Then read back 4 echo bytes and 512 data bytes as comma-separated decimal text, and
    ''' render that text into the grid.
    ''' </summary>
    Public Sub Download_Sector()

        Dim ricevuto As String = ""
        Dim byte_letti As Integer = 0
        Dim byte_scritti As Integer = 0
        Dim errore_comunicazione As Object
        Dim controllo As String = ""
        Dim stringa As New StringBuilder()

        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore_comunicazione = 1
                MessageBox.Show("USB not connected", "USB", MessageBoxButtons.OK)
                ' The jump leaves errore_comunicazione at 1, so the grid stays empty and the
                ' closing error box appears after this one.
                GoTo Chiusura
            End If
        End If

        errore_comunicazione = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                Try

                    serialPort1.PortName = porta_com_selezionata
                    ' ISO-8859-1 maps characters 0 to 255 one-to-one onto bytes, so each ChrW
                    ' below puts exactly one byte with that value on the wire.
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    ' Any ReadByte that waits longer than 3000 ms throws a TimeoutException, which
                    ' the Catch handles.
                    serialPort1.ReadTimeout = 3000  'RICEVUTI IN 50mS

                    ' The baud rate is only set when the port is not already open.
                    If Not (serialPort1.IsOpen) Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    My.Application.DoEvents()

                    serialPort1.Write("f")  'comando di richiesta pagina paginaDati
                    serialPort1.Write("f")  'comando di richiesta pagina paginaDati

                    Dim temp As Integer = NumericUpDown1.Value  'Int2Reg puntatore paginaDati
                    Dim hexOutput As String

                    ' BitConverter gives the bytes least significant first on Windows, so sending
                    ' index 3 down to 0 goes most significant first. For example, 1300 is sent as
                    ' 0, 0, 5, 20.
                    Dim bytes() As Byte = BitConverter.GetBytes(temp)
                    hexOutput = bytes(3)
                    serialPort1.Write(ChrW(hexOutput))
                    hexOutput = bytes(2)
                    serialPort1.Write(ChrW(hexOutput))
                    hexOutput = bytes(1)
                    serialPort1.Write(ChrW(hexOutput))
                    hexOutput = bytes(0)
                    serialPort1.Write(ChrW(hexOutput))

                    ' ReadByte returns an Integer. It is stored here as decimal text, and CInt
                    ' turns it back into a number.
                    ricevuto = serialPort1.ReadByte()

                    controllo = ricevuto
                    ' The four reads build ((b3*256+b2)*256+b1)*256+b0. Echo bytes 0, 0, 5, 20
                    ' give 1300 again.
                    temp = CInt(ricevuto) * 256

                    ricevuto = serialPort1.ReadByte()
                    controllo = controllo & " - " & ricevuto
                    temp = (temp + CInt(ricevuto)) * 256

                    ricevuto = serialPort1.ReadByte()
                    controllo = controllo & " - " & ricevuto
                    temp = (temp + CInt(ricevuto)) * 256

                    ricevuto = serialPort1.ReadByte()
                    controllo = controllo & " - " & ricevuto
                    ' The echoed value must equal the requested one in NumericUpDown1. A
                    ' different value throws, and the Catch handles that.
                    temp = temp + CInt(ricevuto)

                    'invece di ricavare un eventuale errore dalla comunicazione 
                    'ci aspettiamo che il puntatore paginaDati 
                    'letto dal datalogger sia uguale a quello richiesto

                    If temp <> NumericUpDown1.Value Then
                        Throw New InvalidOperationException("Echoed sector differs from requested sector")
                    End If

                    NumericUpDown1.Value = temp

                    ' The commas go between values only, so a full read produces exactly 512
                    ' fields for the split below.
                    For i = 0 To 511
                        ricevuto = serialPort1.ReadByte()

                        stringa.Append(ricevuto)
                        If i < 511 Then stringa.Append(","c)

                        byte_letti = byte_letti + 1
                    Next

                    stringa.AppendLine()

                Catch ex As Exception
                    errore_comunicazione = 1
                    porta_com_selezionata = ""

                    ' controllo shows the echo bytes received so far, for example "0 - 0 - 5 -
                    ' 20".
                    MessageBox.Show("USB communication error" & byte_letti & ", " & byte_scritti & ", " & controllo, "DOWNLOAD", MessageBoxButtons.OK)
                End Try
            End Using
        Else
            MessageBox.Show("USB communication error", "DOWNLOAD", MessageBoxButtons.OK)
            errore_comunicazione = 1
        End If

Chiusura:
        ' Reached on the success, error and no-port paths alike, after the Using block has already
        ' disposed the port.
        serialPort1.Close()

        Dim paginaDati() As String = Split(stringa.ToString(), ",")

        'popolamento Datagrid
        DataGridView1.Rows.Clear()
        If errore_comunicazione = 0 Then
            ' 64 rows of 8 cells cover the 512 bytes. For row r=3, pos is 24 and the row shows
            ' bytes 24 to 31.
            For r = 0 To 63
                Dim pos As Integer = r * 8

                ' Shows the character followed by its position in the sector. Byte 65 at position
                ' 24 becomes "A (024)".
                If RadioButton1.Checked = True Then
                    DataGridView1.Rows.Add(ChrW(paginaDati(pos)) + " (" + Format(pos, "000") + ")",
                                           ChrW(paginaDati(pos + 1)) + " (" + Format(pos + 1, "000") + ")",
                                           ChrW(paginaDati(pos + 2)) + " (" + Format(pos + 2, "000") + ")",
                                           ChrW(paginaDati(pos + 3)) + " (" + Format(pos + 3, "000") + ")",
                                           ChrW(paginaDati(pos + 4)) + " (" + Format(pos + 4, "000") + ")",
                                           ChrW(paginaDati(pos + 5)) + " (" + Format(pos + 5, "000") + ")",
                                           ChrW(paginaDati(pos + 6)) + " (" + Format(pos + 6, "000") + ")",
                                           ChrW(paginaDati(pos + 7)) + " (" + Format(pos + 7, "000") + ")")
                End If
                ' Shows three-digit decimal. Byte 65 at position 24 becomes "065 (024)".
                If RadioButton2.Checked = True Then
                    DataGridView1.Rows.Add(Format(CInt(paginaDati(pos)), "000") + " (" + Format(pos, "000") + ")",
                                           Format(CInt(paginaDati(pos + 1)), "000") + " (" + Format(pos + 1, "000") + ")",
                                           Format(CInt(paginaDati(pos + 2)), "000") + " (" + Format(pos + 2, "000") + ")",
                                           Format(CInt(paginaDati(pos + 3)), "000") + " (" + Format(pos + 3, "000") + ")",
                                           Format(CInt(paginaDati(pos + 4)), "000") + " (" + Format(pos + 4, "000") + ")",
                                           Format(CInt(paginaDati(pos + 5)), "000") + " (" + Format(pos + 5, "000") + ")",
                                           Format(CInt(paginaDati(pos + 6)), "000") + " (" + Format(pos + 6, "000") + ")",
                                           Format(CInt(paginaDati(pos + 7)), "000") + " (" + Format(pos + 7, "000") + ")")

                End If
                ' Shows two-digit uppercase hex. Byte 10 at position 24 becomes "0A (024)" because
                ' of the zero padding.
                If RadioButton3.Checked = True Then
                    DataGridView1.Rows.Add(Hex(CInt(paginaDati(pos))).PadLeft(2, "0"c) + " (" + pos.ToString("D3") + ")",
                    Hex(CInt(paginaDati(pos + 1))).PadLeft(2, "0"c) + " (" + (pos + 1).ToString("D3") + ")",
                    Hex(CInt(paginaDati(pos + 2))).PadLeft(2, "0"c) + " (" + (pos + 2).ToString("D3") + ")",
                    Hex(CInt(paginaDati(pos + 3))).PadLeft(2, "0"c) + " (" + (pos + 3).ToString("D3") + ")",
                    Hex(CInt(paginaDati(pos + 4))).PadLeft(2, "0"c) + " (" + (pos + 4).ToString("D3") + ")",
                    Hex(CInt(paginaDati(pos + 5))).PadLeft(2, "0"c) + " (" + (pos + 5).ToString("D3") + ")",
                    Hex(CInt(paginaDati(pos + 6))).PadLeft(2, "0"c) + " (" + (pos + 6).ToString("D3") + ")",
                    Hex(CInt(paginaDati(pos + 7))).PadLeft(2, "0"c) + " (" + (pos + 7).ToString("D3") + ")")
                End If

            Next r
        End If

        ' Shown after any message from the Catch or the no-port branch.
        If errore_comunicazione = 1 Then
            Debug.Print("Comunication error download dataset")
            MessageBox.Show("USB communication error", "Download Dataset", MessageBoxButtons.OK)
        End If

    End Sub

    ''' <summary>
    ''' Scanning at load lets Label4 show the connection state before any button is pressed.
    ''' </summary>
    Private Sub Form_ScanSD_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Rileva_COM()
    End Sub

    ''' <summary>
    ''' Sends "N" and one byte with the NumericUpDown2 value (0 to 255), then waits up to 2000 ms
    ''' for one reply byte.
    ''' </summary>
    Public Sub Ricevi_byte_in_risposta()

        Dim ricevuto As String = ""
        Dim erroreusb As Object

        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                erroreusb = 1
                MessageBox.Show("USB not connected", "USB", MessageBoxButtons.OK)
                GoTo Chiusura
            End If
        End If

        erroreusb = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                Try
                    serialPort1.PortName = porta_com_selezionata
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    serialPort1.ReadTimeout = 2000  'RICEVUTI IN 50mS

                    If Not (serialPort1.IsOpen) Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    serialPort1.Write("N")  'comando di richiesta pagina paginaDati
                    ' The Decimal value becomes a character code from 0 to 255, which ISO-8859-1
                    ' writes as a single byte.
                    serialPort1.Write(ChrW(NumericUpDown2.Value)) 'nr canale

                    ' The reply is kept as decimal text, for example "42", and shown in the
                    ' message box below.
                    ricevuto = serialPort1.ReadByte()       'byte ricevuto

                Catch ex As Exception
                    erroreusb = 1
                    porta_com_selezionata = ""
                    MessageBox.Show("USB communication error", "USB", MessageBoxButtons.OK)
                End Try
            End Using
        Else
            MessageBox.Show("USB communication error", "USB", MessageBoxButtons.OK)
            erroreusb = 1


        End If

Chiusura:
        serialPort1.Close()

        ' The reply box appears only if no error was raised, so a failure shows only its error
        ' box.
        If erroreusb = 0 Then
            MessageBox.Show("Datalogger sent: " & ricevuto, "USB", MessageBoxButtons.OK)
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Ricevi_byte_in_risposta()

    End Sub
End Class
