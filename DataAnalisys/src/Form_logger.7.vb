Imports System.Text
Imports System.IO.Ports

Partial Public Class Form_logger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the name and unit columns from the five channel grids into fixed row ranges of
    ''' DataGridView6: DataGridView1 from row 0, DataGridView2 from 4, DataGridView4 from 10,
    ''' DataGridView5 from 14 and DataGridView3 from 22. Each group writes consecutive rows, so a
    ''' group with more rows than its range reaches into the next range, and the later loop then
    ''' overwrites those rows.
    ''' </summary>
    Public Sub Aggiorna_tab_real_time()
        Dim count As Integer = 0
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' The new-row placeholder is skipped. The row limit stops writing once DataGridView6
            ' has no more rows, so a shorter target table is truncated rather than failing.
            If Not row.IsNewRow AndAlso count < DataGridView6.Rows.Count Then
                DataGridView6.Rows(count).Cells("Name_7").Value = row.Cells("Label_1").Value
                DataGridView6.Rows(count).Cells("UM_7").Value = row.Cells("UM_1").Value
                count += 1
            End If
        Next

        ' Example: the third row of DataGridView2 lands in row 6 of the real-time table.
        count = 4
        For Each row As DataGridViewRow In DataGridView2.Rows
            If Not row.IsNewRow AndAlso count < DataGridView6.Rows.Count Then
                DataGridView6.Rows(count).Cells("Name_7").Value = row.Cells("Lable_2").Value
                DataGridView6.Rows(count).Cells("UM_7").Value = row.Cells("UM_2").Value
                count += 1
            End If
        Next

        count = 10
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow AndAlso count < DataGridView6.Rows.Count Then
                DataGridView6.Rows(count).Cells("Name_7").Value = row.Cells("Label_4").Value
                DataGridView6.Rows(count).Cells("UM_7").Value = row.Cells("UM_4").Value
                count += 1
            End If
        Next

        count = 14
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow AndAlso count < DataGridView6.Rows.Count Then
                DataGridView6.Rows(count).Cells("Name_7").Value = row.Cells("Label_5").Value
                DataGridView6.Rows(count).Cells("UM_7").Value = row.Cells("UM_5").Value
                count += 1
            End If
        Next

        count = 22
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow AndAlso count < DataGridView6.Rows.Count Then
                DataGridView6.Rows(count).Cells("Name_7").Value = row.Cells("Label_3").Value
                DataGridView6.Rows(count).Cells("UM_7").Value = row.Cells("UM_3").Value
                count += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the logger by asking WMI for every Plug and Play device and keeping those whose
    ''' caption contains "COM" and whose manufacturer is "FTDI". The last match becomes the selected
    ''' port, and the status labels are updated whether or not one is found.
    ''' </summary>
    Public Sub Rileva_COM()

        ' Any failure, including WMI being unavailable or a name without parentheses, skips just
        ' that statement and carries on, so the routine never throws to its caller.
        On Error Resume Next

        Dim porta_com As String
        Dim i As Integer = 0
        Dim loader As String
        Dim vid_pid As String = ""

        ' Use WMI to list the Plug and Play devices
        Dim objWMIService = GetObject("winmgmts:")
        Dim colItems = objWMIService.ExecQuery("Select * from Win32_PnPEntity")

        ' Clears old results so that a port which has been unplugged does not stay listed.
        For x As Integer = 0 To 9
            porte_COM(x) = ""
        Next

        For Each objItem In colItems

            loader = objItem.Caption
            If InStr(loader, "COM") > 0 Then

                vid_pid = objItem.Manufacturer

                If vid_pid = "FTDI" Then

                    porta_com = objItem.Name

                    If Not porta_com = Nothing Then

                        ' Extracts the port from the device name: "USB Serial Port (COM5)" splits
                        ' at "(" into "COM5)", then at ")" into "COM5".
                        porta_com = porta_com.Split("(")(1)
                        porta_com = porta_com.Split(")")(0)

                        porte_COM(i) = porta_com
                        i += 1

                    End If

                End If

            End If

        Next

        If i > 0 Then
            ' When several devices match, the one enumerated last wins; for example, with COM3 and
            ' COM7 found, i is 2 and COM7 is selected.
            porta_com_selezionata = porte_COM(i - 1)
            Label4.Text = "CONNECTED"
            Label4.ForeColor = Color.Green
            Label3.Text = porta_com_selezionata

        Else
            porta_com_selezionata = ""
            Label4.Text = "DISCONNECTED"
            Label4.ForeColor = Color.Red
            Label3.Text = "***"

        End If

    End Sub

    Private Sub SaveConfigurationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveConfigurationToolStripMenuItem.Click

        carica_pagina_com()
        SalvaConfigurazioneXML(filePath)
        SalvaChannelSettingsXML()

    End Sub

    Private Sub CToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CToolStripMenuItem.Click
        LoadFileWithDialog()

    End Sub

    Private Sub ConnectToLoggerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConnectToLoggerToolStripMenuItem.Click

        TabControl1.SelectedTab = TabPage1
        Rileva_COM()

    End Sub

    Private Sub FirmwareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FirmwareToolStripMenuItem.Click

        TabControl1.SelectedTab = TabPage1
        Ricevi_firmware()

    End Sub

    ''' <summary>
    ''' Limits the text to 16 characters and mirrors it into TextBox2. Setting Text raises this
    ''' event again, but the second pass finds exactly 16 characters and does not truncate further.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

        If TextBox1.TextLength > 16 Then

            TextBox1.Text = Mid(TextBox1.Text, 1, 16)

        End If

        TextBox2.Text = TextBox1.Text

    End Sub

    ''' <summary>
    ''' Sends "v" and reads a single reply byte, which is shown as a decimal number padded to four
    ''' digits; a reply of 7 is shown as "0007" and 42 as "0042".
    ''' </summary>
    Public Sub Ricevi_firmware()

        Dim errore
        Dim loader As String = ""
        Dim version As String

        ' Every device routine uses this guard: detect once if no port is known, and report when
        ' detection still finds nothing.
        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore = 1
                MessageBox.Show("USB not connected", "USB")
            End If
        End If

        If Not porta_com_selezionata = "" Then

            errore = 0

            Using serialPort1

                Try

                    serialPort1.PortName = porta_com_selezionata
                    ' ISO-8859-1 maps each character code 0 to 255 to a single byte of the same
                    ' value, so text commands such as Chr(20) go out as exactly one byte.
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    ' ReadByte waits up to two seconds. If the logger stays silent, the timeout
                    ' exception lands in the Catch and sets errore.
                    serialPort1.ReadTimeout = 2000
                    If serialPort1.IsOpen = False Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    serialPort1.Write("v")
                    ' ReadByte returns an Integer, which the String assignment turns into decimal
                    ' text, so the padding below counts the digits of that number.
                    loader = serialPort1.ReadByte
                Catch ex As Exception
                    errore = 1
                    MessageBox.Show("USB communication error", "USB")
                End Try

            End Using

        End If

        serialPort1.Close()

        If errore = 0 Then
            version = loader
            If Len(version) = 1 Then version = "000" & version
            If Len(version) = 2 Then version = "00" & version
            If Len(version) = 3 Then version = "0" & version
            MessageBox.Show("Datalogger's firmware version: " & version, "Firmware")
        End If

    End Sub

    ''' <summary>
    ''' Sends "N" followed by Chr(20) and shows the one byte the logger answers, as a decimal
    ''' number.
    ''' </summary>
    Public Sub Ricevi_byte_in_risposta()

        Dim errore
        Dim loader As String = ""
        Dim byte_ricevuti As String

        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore = 1
                MessageBox.Show("USB not connected", "USB")
            End If
        End If

        If Not porta_com_selezionata = "" Then

            errore = 0

            Using serialPort1

                Try

                    serialPort1.PortName = porta_com_selezionata
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    serialPort1.ReadTimeout = 2000
                    If serialPort1.IsOpen = False Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    serialPort1.Write("N")
                    serialPort1.Write(Chr(20))

                    loader = serialPort1.ReadByte
                Catch ex As Exception
                    errore = 1
                    MessageBox.Show("USB communication error", "USB")
                End Try

            End Using

        End If

        serialPort1.Close()

        If errore = 0 Then
            byte_ricevuti = loader
            MessageBox.Show("Datalogger sent: " & byte_ricevuti, "USB")
        End If

    End Sub

    ''' <summary>
    ''' Asks for the unit type with "c" and maps reply codes 100, 101 and 102 to the three names
    ''' below; any other byte leaves the label empty. Unlike the other reads, a failure shows no
    ''' message box: it prints "Unit unknown" and switches the status labels to disconnected, so
    ''' this routine also serves as a connection check.
    ''' </summary>
    Public Sub Ricevi_tipo_ecu()

        Dim errore
        Dim ecu_read As String = ""

        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore = 1
                MessageBox.Show("USB not connected", "USB")
            End If
        End If

        If Not porta_com_selezionata = "" Then

            errore = 0

            Using serialPort1

                Try

                    serialPort1.PortName = porta_com_selezionata
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    serialPort1.ReadTimeout = 2000
                    If serialPort1.IsOpen = False Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    serialPort1.Write("c")
                    ' The reply is held as decimal text, and the comparisons below turn it back
                    ' into a number.
                    Dim tipo_letto As String = serialPort1.ReadByte
                    If tipo_letto = 100 Then ecu_read = "DRATELOR-01"
                    If tipo_letto = 101 Then ecu_read = "DRATELOR-02"
                    If tipo_letto = 102 Then ecu_read = "DRATELOR-03"

                Catch ex As Exception
                    errore = 1
                    ecu_read = "Unit unknown"
                End Try

            End Using

        End If

        serialPort1.Close()

        Label18.Text = ecu_read

        ' Status is set to connected only when a port is known and the reply arrived without an
        ' exception.
        If Not porta_com_selezionata = "" And errore = 0 Then

            Label4.Text = "CONNECTED"
            Label4.ForeColor = Color.Green
            Label3.Text = porta_com_selezionata

        Else

            Label4.Text = "DISCONNECTED"
            Label4.ForeColor = Color.Red
            Label3.Text = "***"

        End If

    End Sub

    ''' <summary>
    ''' Sends "D" and expects exactly ten bytes back, each listed on its own line as its index and
    ''' two-digit hex; for example, a byte of 10 read fourth becomes "3: 0A". If any read times out,
    ''' the bytes already read are discarded and only the error box is shown.
    ''' </summary>
    Public Sub Ricevi_debug()

        Dim errore
        Dim debug As String = ""
        Dim loader As String = ""

        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore = 1
                MessageBox.Show("USB not connected", "USB")
            End If
        End If

        If Not porta_com_selezionata = "" Then

            errore = 0

            Using serialPort1

                Try

                    serialPort1.PortName = porta_com_selezionata
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    serialPort1.ReadTimeout = 2000
                    If serialPort1.IsOpen = False Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    serialPort1.Write("D")
                    loader = serialPort1.ReadByte
                    debug = "0: " & CInt(loader).ToString("X2") & vbCrLf
                    loader = serialPort1.ReadByte
                    debug = debug & "1: " & CInt(loader).ToString("X2") & vbCrLf
                    loader = serialPort1.ReadByte
                    debug = debug & "2: " & CInt(loader).ToString("X2") & vbCrLf
                    loader = serialPort1.ReadByte
                    debug = debug & "3: " & CInt(loader).ToString("X2") & vbCrLf
                    loader = serialPort1.ReadByte
                    debug = debug & "4: " & CInt(loader).ToString("X2") & vbCrLf
                    loader = serialPort1.ReadByte
                    debug = debug & "5: " & CInt(loader).ToString("X2") & vbCrLf
                    loader = serialPort1.ReadByte
                    debug = debug & "6: " & CInt(loader).ToString("X2") & vbCrLf
                    loader = serialPort1.ReadByte
                    debug = debug & "7: " & CInt(loader).ToString("X2") & vbCrLf
                    loader = serialPort1.ReadByte
                    debug = debug & "8: " & CInt(loader).ToString("X2") & vbCrLf
                    loader = serialPort1.ReadByte
                    debug = debug & "9: " & CInt(loader).ToString("X2")

                Catch ex As Exception
                    errore = 1
                    MessageBox.Show("USB communication error", "USB")
                End Try

            End Using

        End If

        serialPort1.Close()

        If errore = 0 Then
            MessageBox.Show("Datalogger's debug data: " & vbCrLf & debug, "Debug")
        End If

    End Sub

    ''' <summary>
    ''' Sends "R" then "S" and waits for one reply byte whose value is not checked. The confirmation
    ''' appears only after that byte arrives within the two-second timeout.
    ''' </summary>
    Public Sub Reset_memory_SD()

        Dim errore
        Dim loader As String = ""
        Dim messaggio As String = ""

        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore = 1
                MessageBox.Show("USB not connected", "USB")
            End If
        End If

        If Not porta_com_selezionata = "" Then

            errore = 0

            Using serialPort1

                Try

                    serialPort1.PortName = porta_com_selezionata
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    serialPort1.ReadTimeout = 2000
                    If serialPort1.IsOpen = False Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    serialPort1.Write("R")
                    serialPort1.Write("S")
                    loader = serialPort1.ReadByte

                Catch ex As Exception
                    errore = 1
                    MessageBox.Show("USB communication error", "USB")
                End Try

            End Using

        End If

        serialPort1.Close()

        If errore = 0 Then
            MessageBox.Show("SD memory empty" & messaggio, "SD memory")
        End If

    End Sub

    ''' <summary>
    ''' Sends "z" and waits for one reply byte. The value is ignored; only its arrival within two
    ''' seconds counts as success.
    ''' </summary>
    Public Sub Reset_complete_SD()

        Dim errore
        Dim loader As String = ""

        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore = 1
                MessageBox.Show("USB not connected", "USB")
            End If
        End If

        If Not porta_com_selezionata = "" Then

            errore = 0

            Using serialPort1

                Try

                    serialPort1.PortName = porta_com_selezionata
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    serialPort1.ReadTimeout = 2000
                    If serialPort1.IsOpen = False Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    serialPort1.Write("z")
                    loader = serialPort1.ReadByte

                Catch ex As Exception
                    errore = 1
                    MessageBox.Show("USB communication error", "USB")
                End Try

            End Using

        End If

        serialPort1.Close()

        If errore = 0 Then
            MessageBox.Show("Reset SD completely...", "Firmware")
        End If

    End Sub

    ''' <summary>
    ''' Writes the four configuration pages held in pagina_com to the logger. For each page it sends
    ''' "s", "c" and the page digit, waits for one acknowledgement byte, then streams the page's 512
    ''' bytes one at a time.
    ''' </summary>
    Public Sub Invia_configurazione()

        Dim errore
        Dim i As Integer
        Dim x As Integer

        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore = 1
                MessageBox.Show("USB not connected", "USB")
            End If
        End If

        If Not porta_com_selezionata = "" Then

            errore = 0

            Using serialPort1

                Try

                    serialPort1.PortName = porta_com_selezionata
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    ' The timeout is three seconds instead of two, giving the logger more time to
                    ' acknowledge each page.
                    serialPort1.ReadTimeout = 3000
                    If serialPort1.IsOpen = False Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    Me.Enabled = False
                    For i = 0 To 3

                        ' Lets the window process pending messages between pages so it keeps
                        ' repainting during the transfer.
                        My.Application.DoEvents()
                        serialPort1.Write("s")
                        serialPort1.Write("c")
                        ' 48 is the code of the character "0", so pages 0 to 3 go out as "0" to
                        ' "3".
                        serialPort1.Write(Chr(48 + i))
                        ' The acknowledgement's value is not examined. It only has to arrive
                        ' before the timeout; otherwise the exception ends the whole transfer.
                        Dim loader As String = serialPort1.ReadByte

                        For x = 0 To 511

                            ' Sends the single byte through the byte-array overload, so it goes
                            ' out unchanged instead of passing through the port's text encoding.
                            serialPort1.Write({pagina_com(i, x)}, 0, 1)

                            If x = 328 And i = 0 Then
                                pagina_com(i, x) = pagina_com(i, x)
                            End If

                        Next

                    Next

                Catch ex As Exception
                    ' No message is shown here; the box after the port is closed reports success
                    ' or failure once. When no port was found, both "USB not connected" and the
                    ' error box appear.
                    errore = 1
                End Try

            End Using

        End If

        serialPort1.Close()
        Me.Enabled = True

        If errore = 0 Then
            MessageBox.Show("Configuration sent succesfully", "Firmware")
        Else
            MessageBox.Show("USB communication error", "Firmware")
        End If

    End Sub

    ''' <summary>
    ''' Reads the logger's four configuration pages into pagina_com. It requests each page with "r",
    ''' "c" and the page digit, then reads 512 bytes. A timeout partway through leaves the earlier
    ''' pages, and the start of the current one, already overwritten.
    ''' </summary>
    Public Sub Ricevi_configurazione()

        Dim errore
        Dim contatore_pagine As Integer
        Dim contatore_byte_pagina As Integer
        Dim byte_letto As String = ""

        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore = 1
                MessageBox.Show("USB not connected", "USB")
            End If
        End If

        If Not porta_com_selezionata = "" Then

            errore = 0

            Using serialPort1

                Try

                    serialPort1.PortName = porta_com_selezionata
                    serialPort1.Encoding = Encoding.GetEncoding("ISO-8859-1")
                    serialPort1.ReadTimeout = 3000
                    If serialPort1.IsOpen = False Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If

                    Me.Enabled = False
                    For contatore_pagine = 0 To 3

                        My.Application.DoEvents()
                        serialPort1.Write("r")
                        serialPort1.Write("c")
                        ' Pages are requested as "0" to "3", the same numbering used when sending.
                        serialPort1.Write(Chr(48 + contatore_pagine))

                        For contatore_byte_pagina = 0 To 511
                            ' Each byte comes back as an Integer turned into decimal text, and is
                            ' converted again to Byte when stored in the array.
                            byte_letto = serialPort1.ReadByte
                            pagina_com(contatore_pagine, contatore_byte_pagina) = byte_letto
                        Next

                    Next

                Catch ex As Exception
                    errore = 1
                    MessageBox.Show("USB communication error", "USB")
                End Try

            End Using

        End If

        serialPort1.Close()
        Me.Enabled = True

        If errore = 0 Then
            MessageBox.Show("Configuration received succesfully", "Firmware")
        Else
            MessageBox.Show("USB communication error", "Firmware")
        End If

    End Sub


End Class
