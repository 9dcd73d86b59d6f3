Partial Class Form_canbridge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills pagina_com row 0 with the log name, sampling rates, enable masks, scale factors,
    ''' offsets and filter settings. Row 1 gets the bus speed and the per-channel CAN message layout
    ''' taken from DataGridView3, and row 2 gets three 16-bit timing values. Each grid is walked in
    ''' display order, skipping the blank new-entry row, so a row's position picks its slot, and
    ''' deleting a row shifts every later row down one slot.
    ''' </summary>
    Public Sub carica_pagina_com()

        Dim stringa_carica As String
        Dim i, j As Integer
        ' cont counts the non-blank rows of the grid being walked and serves as that row's slot
        ' index, so it is reset before every loop.
        Dim cont As Integer


        'INVIO PAGINA
        stringa_carica = TextBox1.Text
        ' An empty name box falls back to "LOG", and each character is stored as its Asc code
        ' starting at byte 0.
        If (stringa_carica = "") Then stringa_carica = "LOG"
        For j = 0 To stringa_carica.Length - 1
            pagina_com(0, j) = Asc(stringa_carica(j))
        Next
        ' A shorter name is zero-padded through byte 15, so "LOG" fills bytes 0 to 2 and leaves
        ' bytes 3 to 15 at zero.
        If stringa_carica.Length < 16 Then
            For j = stringa_carica.Length To 15
                pagina_com(0, j) = 0
            Next
        End If

        ' Bytes 16 to 19 hold the fixed sequence AA BB CC DD whatever the user entered.
        pagina_com(0, 16) = &HAA
        pagina_com(0, 17) = &HBB
        pagina_com(0, 18) = &HCC
        pagina_com(0, 19) = &HDD

        cont = 0
        cont = 0

        ' Sampling-rate slots per grid are DataGridView1 at bytes 20 to 23, DataGridView2 at 24 to
        ' 29, DataGridView4 at 30 to 33, DataGridView5 at 34 to 41 and DataGridView3 at 42 to 57,
        ' each block ending where the next one starts.
        For Each row As DataGridViewRow In DataGridView1.Rows
            If Not row.IsNewRow Then
                ' Rates are matched as exact text, and the stored byte equals the chosen number
                ' except for "400", which is written as 250. A cell whose text matches none of the
                ' choices leaves its slot holding whatever the buffer already had.
                If (row.Cells("Sampling_Rate_1").Value = "1") Then pagina_com(0, 20 + cont) = 1
                If (row.Cells("Sampling_Rate_1").Value = "5") Then pagina_com(0, 20 + cont) = 5
                If (row.Cells("Sampling_Rate_1").Value = "10") Then pagina_com(0, 20 + cont) = 10
                If (row.Cells("Sampling_Rate_1").Value = "50") Then pagina_com(0, 20 + cont) = 50
                If (row.Cells("Sampling_Rate_1").Value = "100") Then pagina_com(0, 20 + cont) = 100
                If (row.Cells("Sampling_Rate_1").Value = "200") Then pagina_com(0, 20 + cont) = 200
                If (row.Cells("Sampling_Rate_1").Value = "400") Then pagina_com(0, 20 + cont) = 250
                cont = cont + 1
            End If
        Next
        cont = 0
        ' Because cont is reset, the first row of each grid always lands on that grid's own start
        ' byte rather than after the previous grid's rows.
        For Each row As DataGridViewRow In DataGridView2.Rows
            If Not row.IsNewRow Then
                If (row.Cells("Sampling_Rate_2").Value = "1") Then pagina_com(0, 24 + cont) = 1
                If (row.Cells("Sampling_Rate_2").Value = "5") Then pagina_com(0, 24 + cont) = 5
                If (row.Cells("Sampling_Rate_2").Value = "10") Then pagina_com(0, 24 + cont) = 10
                If (row.Cells("Sampling_Rate_2").Value = "50") Then pagina_com(0, 24 + cont) = 50
                If (row.Cells("Sampling_Rate_2").Value = "100") Then pagina_com(0, 24 + cont) = 100
                If (row.Cells("Sampling_Rate_2").Value = "200") Then pagina_com(0, 24 + cont) = 200
                If (row.Cells("Sampling_Rate_2").Value = "400") Then pagina_com(0, 24 + cont) = 250
                cont = cont + 1
            End If
        Next
        cont = 0
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                If (row.Cells("Sampling_Rate_4").Value = "1") Then pagina_com(0, 30 + cont) = 1
                If (row.Cells("Sampling_Rate_4").Value = "5") Then pagina_com(0, 30 + cont) = 5
                If (row.Cells("Sampling_Rate_4").Value = "10") Then pagina_com(0, 30 + cont) = 10
                If (row.Cells("Sampling_Rate_4").Value = "50") Then pagina_com(0, 30 + cont) = 50
                If (row.Cells("Sampling_Rate_4").Value = "100") Then pagina_com(0, 30 + cont) = 100
                If (row.Cells("Sampling_Rate_4").Value = "200") Then pagina_com(0, 30 + cont) = 200
                If (row.Cells("Sampling_Rate_4").Value = "400") Then pagina_com(0, 30 + cont) = 250
                cont = cont + 1
            End If
        Next
        cont = 0

        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                If (row.Cells("Sampling_Rate_5").Value = "1") Then pagina_com(0, 34 + cont) = 1
                If (row.Cells("Sampling_Rate_5").Value = "5") Then pagina_com(0, 34 + cont) = 5
                If (row.Cells("Sampling_Rate_5").Value = "10") Then pagina_com(0, 34 + cont) = 10
                If (row.Cells("Sampling_Rate_5").Value = "50") Then pagina_com(0, 34 + cont) = 50
                If (row.Cells("Sampling_Rate_5").Value = "100") Then pagina_com(0, 34 + cont) = 100
                If (row.Cells("Sampling_Rate_5").Value = "200") Then pagina_com(0, 34 + cont) = 200
                If (row.Cells("Sampling_Rate_5").Value = "400") Then pagina_com(0, 34 + cont) = 250
                cont = cont + 1
            End If
        Next
        cont = 0

        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                If (row.Cells("Sampling_Rate_3").Value = "1") Then pagina_com(0, 42 + cont) = 1
                If (row.Cells("Sampling_Rate_3").Value = "5") Then pagina_com(0, 42 + cont) = 5
                If (row.Cells("Sampling_Rate_3").Value = "10") Then pagina_com(0, 42 + cont) = 10
                If (row.Cells("Sampling_Rate_3").Value = "50") Then pagina_com(0, 42 + cont) = 50
                If (row.Cells("Sampling_Rate_3").Value = "100") Then pagina_com(0, 42 + cont) = 100
                If (row.Cells("Sampling_Rate_3").Value = "200") Then pagina_com(0, 42 + cont) = 200
                If (row.Cells("Sampling_Rate_3").Value = "400") Then pagina_com(0, 42 + cont) = 250
                cont = cont + 1
            End If
        Next

        ' Bytes 58 to 95 are set to 4 unconditionally, and no control on the form feeds them.
        For i = 58 To 95
            pagina_com(0, i) = 4
        Next

        cont = 0

        ' Enable switches become bitmasks where row n adds bit n, so switches ticked on rows 0 and
        ' 2 give 1 + 4 = 5 in byte 96. The byte is cleared first because the loop only ever adds
        ' to it.
        pagina_com(0, 96) = 0
        For Each row As DataGridViewRow In DataGridView1.Rows
            If Not row.IsNewRow Then
                If (row.Cells("Switch_1").Value = True) Then pagina_com(0, 96) = pagina_com(0, 96) + 2 ^ cont
                cont = cont + 1
            End If
        Next
        cont = 0
        pagina_com(0, 97) = 0
        For Each row As DataGridViewRow In DataGridView2.Rows
            If Not row.IsNewRow Then
                If (row.Cells("Switch_2").Value = True) Then pagina_com(0, 97) = pagina_com(0, 97) + 2 ^ cont
                cont = cont + 1
            End If
        Next
        cont = 0
        pagina_com(0, 98) = 0
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                If (row.Cells("Switch_4").Value = True) Then pagina_com(0, 98) = pagina_com(0, 98) + 2 ^ cont
                cont = cont + 1
            End If
        Next
        cont = 0
        pagina_com(0, 99) = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                If (row.Cells("Switch_5").Value = True) Then pagina_com(0, 99) = pagina_com(0, 99) + 2 ^ cont
                cont = cont + 1
            End If
        Next
        cont = 0
        ' Both DataGridView3 mask bytes are cleared before the loop, since either one may receive
        ' bits.
        pagina_com(0, 100) = 0
        pagina_com(0, 101) = 0

        ' DataGridView3 needs two mask bytes: rows 0 to 7 set bits in byte 100 and rows 8 to 15 in
        ' byte 101. For example, row 9 adds 2^(9-8) = 2 to byte 101.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                If (row.Cells("Switch_3").Value = True) Then
                    If (cont < 8) Then
                        pagina_com(0, 100) = pagina_com(0, 100) + 2 ^ cont
                    Else
                        pagina_com(0, 101) = pagina_com(0, 101) + 2 ^ (cont - 8)
                    End If
                End If
                cont = cont + 1
            End If
        Next


        '***************** NUOVI   00000
        'variabile in uscita per CANBUS DI LEGGE  102  a 161

        cont = 0
        ' Multipliers are 4-byte floats, one per row, at 102 + 4 × row. BitConverter returns bytes
        ' in machine order, which is little-endian on Windows, so copying bytes(3) down to
        ' bytes(0) writes them most significant first; 1.0 becomes 3F 80 00 00.
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then

                ' The cell value is converted to Single by late binding, so text that is not a
                ' number raises an exception and stops the page build partway through.
                Dim mult As Single = row.Cells("Multiplier_4").Value
                Dim bytes() As Byte = BitConverter.GetBytes(mult)
                pagina_com(0, 102 + cont * 4) = bytes(3)
                pagina_com(0, 103 + cont * 4) = bytes(2)
                pagina_com(0, 104 + cont * 4) = bytes(1)
                pagina_com(0, 105 + cont * 4) = bytes(0)
                cont = cont + 1
            End If
        Next

        cont = 0
        ' DataGridView5 multipliers start at 118, right after DataGridView4's four rows (102 to
        ' 117), and eight rows reach 149.
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then

                Dim mult As Single = row.Cells("Multiplier_5").Value
                Dim bytes() As Byte = BitConverter.GetBytes(mult)
                pagina_com(0, 118 + cont * 4) = bytes(3)
                pagina_com(0, 119 + cont * 4) = bytes(2)
                pagina_com(0, 120 + cont * 4) = bytes(1)
                pagina_com(0, 121 + cont * 4) = bytes(0)
                cont = cont + 1
            End If
        Next

        cont = 0
        ' DataGridView3 multipliers run from 150, and sixteen rows reach 213, just before the
        ' offsets begin at 214.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then

                Dim mult As Single = row.Cells("Multiplier_3").Value
                Dim bytes() As Byte = BitConverter.GetBytes(mult)
                pagina_com(0, 150 + cont * 4) = bytes(3)
                pagina_com(0, 151 + cont * 4) = bytes(2)
                pagina_com(0, 152 + cont * 4) = bytes(1)
                pagina_com(0, 153 + cont * 4) = bytes(0)
                cont = cont + 1
            End If
        Next

        cont = 0

        ' Offsets use the same big-endian float layout as the multipliers. Their blocks sit at 214
        ' for DataGridView4, 230 for DataGridView5 and 262 for DataGridView3, each 112 bytes above
        ' the matching multiplier block, and sixteen DataGridView3 rows end at 325.
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then

                Dim mult As Single = row.Cells("Offset_4").Value
                Dim bytes() As Byte = BitConverter.GetBytes(mult)
                pagina_com(0, 214 + cont * 4) = bytes(3)
                pagina_com(0, 215 + cont * 4) = bytes(2)
                pagina_com(0, 216 + cont * 4) = bytes(1)
                pagina_com(0, 217 + cont * 4) = bytes(0)
                cont = cont + 1
            End If
        Next

        cont = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then

                Dim mult As Single = row.Cells("Offset_5").Value
                Dim bytes() As Byte = BitConverter.GetBytes(mult)
                pagina_com(0, 230 + cont * 4) = bytes(3)
                pagina_com(0, 231 + cont * 4) = bytes(2)
                pagina_com(0, 232 + cont * 4) = bytes(1)
                pagina_com(0, 233 + cont * 4) = bytes(0)
                cont = cont + 1
            End If
        Next

        cont = 0

        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then

                Dim mult As Single = row.Cells("Offset_3").Value
                Dim bytes() As Byte = BitConverter.GetBytes(mult)
                pagina_com(0, 262 + cont * 4) = bytes(3)
                pagina_com(0, 263 + cont * 4) = bytes(2)
                pagina_com(0, 264 + cont * 4) = bytes(1)
                pagina_com(0, 265 + cont * 4) = bytes(0)
                cont = cont + 1
            End If
        Next

        ' The CAN type is stored as the raw list index, while the filter at 327 is stored one
        ' higher, so the first filter entry is sent as 1.
        pagina_com(0, 326) = ComboBox3.SelectedIndex 'can type
        pagina_com(0, 327) = ComboBox4.SelectedIndex + 1 'can accell filter
        ' NumericUpDown1's decimal is narrowed to a Single and written most significant byte first
        ' at 328 to 331, the same way as the multipliers.
        Dim gyrfilter As Single = Convert.ToSingle(NumericUpDown1.Value)
        Dim gyrfilterbytes() As Byte = BitConverter.GetBytes(gyrfilter)
        pagina_com(0, 328) = gyrfilterbytes(3)
        pagina_com(0, 329) = gyrfilterbytes(2)
        pagina_com(0, 330) = gyrfilterbytes(1)
        pagina_com(0, 331) = gyrfilterbytes(0)

        '**********************
        pagina_com(0, 511) = &HAA


        'canbus setup

        'baudrate
        If ComboBox1.Text = "1 Mbps" Then
            ' Bus speed is the rate in kbps as a big-endian 16-bit value: 1000 is 03 E8, 500 is 01
            ' F4 and 250 is 00 FA. Text matching none of the three leaves bytes 0 and 1 as they
            ' were.
            pagina_com(1, 0) = &H3 : pagina_com(1, 1) = &HE8
        End If

        If ComboBox1.Text = "500 Kbps" Then
            pagina_com(1, 0) = &H1 : pagina_com(1, 1) = &HF4
        End If

        If ComboBox1.Text = "250 Kbps" Then
            pagina_com(1, 0) = &H0 : pagina_com(1, 1) = &HFA
        End If

        'lunghezza supplento - standard
        If ComboBox2.Text = "11 bit" Then
            pagina_com(1, 2) = 11
        End If
        If ComboBox2.Text = "29 bit (Extended)" Then
            pagina_com(1, 2) = 29
        End If


        '*******************************
        '*************nuovi********


        cont = 0
        ' Each DataGridView3 row's CAN ID is converted with CInt and written as a big-endian
        ' 32-bit value at 10 + 4 × row, so 0x123 becomes 00 00 01 23. Sixteen rows fill 10 to 73,
        ' ending where the message lengths begin.
        For Each row As DataGridViewRow In DataGridView3.Rows

            If Not row.IsNewRow Then


                'messageID
                Dim byteArray As Byte() = BitConverter.GetBytes(CInt(row.Cells("CAN_ID_3").Value))
                'CAN_ID_IN
                pagina_com(1, 10 + cont * 4) = byteArray(3)
                pagina_com(1, 11 + cont * 4) = byteArray(2)
                pagina_com(1, 12 + cont * 4) = byteArray(1)
                pagina_com(1, 13 + cont * 4) = byteArray(0)

                cont = cont + 1
            End If
        Next


        cont = 0
        For Each row As DataGridViewRow In DataGridView3.Rows

            If Not row.IsNewRow Then
                ' Message length, data length and data offset each take one byte per row, in
                ' 16-byte blocks at 74, 90 and 106. CByte raises OverflowException for a value
                ' outside 0 to 255.
                pagina_com(1, 74 + cont) = CByte(row.Cells("Message_length_3").Value)
                cont = cont + 1
            End If
        Next

        cont = 0
        For Each row As DataGridViewRow In DataGridView3.Rows

            If Not row.IsNewRow Then
                ' Row order must match the CAN ID loop, because the device pairs entries across
                ' these blocks by slot number.
                pagina_com(1, 90 + cont) = CByte(row.Cells("Data_length_3").Value)
                cont = cont + 1
            End If
        Next

        cont = 0
        For Each row As DataGridViewRow In DataGridView3.Rows

            If Not row.IsNewRow Then
                pagina_com(1, 106 + cont) = CByte(row.Cells("Data_offset_3").Value)
                cont = cont + 1
            End If
        Next

        cont = 0
        For Each row As DataGridViewRow In DataGridView3.Rows

            If Not row.IsNewRow Then
                ' Data types are coded 1 to 6 in list order at 122 + row. Text matching none of
                ' them leaves the slot unchanged, and none of these checks writes 0.
                If (row.Cells("Data_type_3").Value = "unsigned byte") Then pagina_com(1, 122 + cont) = 1
                If (row.Cells("Data_type_3").Value = "unsigned word") Then pagina_com(1, 122 + cont) = 2
                If (row.Cells("Data_type_3").Value = "signed word") Then pagina_com(1, 122 + cont) = 3
                If (row.Cells("Data_type_3").Value = "unsigned long word") Then pagina_com(1, 122 + cont) = 4
                If (row.Cells("Data_type_3").Value = "signed long word") Then pagina_com(1, 122 + cont) = 5
                If (row.Cells("Data_type_3").Value = "float") Then pagina_com(1, 122 + cont) = 6
                cont = cont + 1
            End If
        Next

        cont = 0
        For Each row As DataGridViewRow In DataGridView3.Rows

            If Not row.IsNewRow Then

                ' Byte-order codes are 1 for little endian and 2 for big endian, at 138 + row.
                If (row.Cells("Data_format_3").Value = "little endian") Then pagina_com(1, 138 + cont) = 1
                If (row.Cells("Data_format_3").Value = "big endian") Then pagina_com(1, 138 + cont) = 2

                cont = cont + 1
            End If
        Next

        cont = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then

                ' Protocol codes run from 0 for CUSTOM to 12 in the order listed, at 154 + row, so
                ' "OBD II - Gear" is sent as 6 and sixteen rows end at 169.
                If (row.Cells("Protocol_3").Value = "CUSTOM") Then pagina_com(1, 154 + cont) = 0
                If (row.Cells("Protocol_3").Value = "OBD II - Speed") Then pagina_com(1, 154 + cont) = 1
                If (row.Cells("Protocol_3").Value = "OBD II - RPM") Then pagina_com(1, 154 + cont) = 2
                If (row.Cells("Protocol_3").Value = "OBD II - TPS") Then pagina_com(1, 154 + cont) = 3
                If (row.Cells("Protocol_3").Value = "OBD II - PPS") Then pagina_com(1, 154 + cont) = 4
                If (row.Cells("Protocol_3").Value = "OBD II - Water temperature") Then pagina_com(1, 154 + cont) = 5
                If (row.Cells("Protocol_3").Value = "OBD II - Gear") Then pagina_com(1, 154 + cont) = 6
                If (row.Cells("Protocol_3").Value = "OBD II - Battery voltage") Then pagina_com(1, 154 + cont) = 7
                If (row.Cells("Protocol_3").Value = "OBD II - AFR") Then pagina_com(1, 154 + cont) = 8
                If (row.Cells("Protocol_3").Value = "OBD II - O2 Sensor voltage") Then pagina_com(1, 154 + cont) = 9
                If (row.Cells("Protocol_3").Value = "OBD II - Fuel quantity") Then pagina_com(1, 154 + cont) = 10
                If (row.Cells("Protocol_3").Value = "OBD II - Fuel pressure") Then pagina_com(1, 154 + cont) = 11
                If (row.Cells("Protocol_3").Value = "OBD II - Air temperature") Then pagina_com(1, 154 + cont) = 12

                cont = cont + 1
            End If
        Next

        'parametri trasmissione CAN
        Dim byte1 As Byte
        Dim byte2 As Byte

        Dim uint16Value As UInt16 = Convert.ToUInt16(NumericUpDown2.Value)

        ' Decomposizione dell'UInt16 in due Byte
        byte1 = CByte(uint16Value And &HFF)        ' Estrae i primi 8 bit (byte meno significativo)
        byte2 = CByte((uint16Value >> 8) And &HFF)  ' Estrae gli ultimi 8 bit (byte più significativo)

        ' Convert.ToUInt16 rounds a fractional value to the nearest integer, with ties going to
        ' even, and throws OverflowException outside 0 to 65535.
        Dim uint16Value1 As UInt16 = Convert.ToUInt16(NumericUpDown2.Value)

        ' Decomposizione dell'UInt16 in due Byte
        byte1 = CByte(uint16Value1 And &HFF)        ' Estrae i primi 8 bit (byte meno significativo)
        byte2 = CByte((uint16Value1 >> 8) And &HFF)  ' Estrae gli ultimi 8 bit (byte più significativo)
        ' The high byte is stored first, so 1000 becomes 03 E8 in bytes 0 and 1 of row 2.
        pagina_com(2, 0) = byte2
        pagina_com(2, 1) = byte1

        Dim uint16Value2 As UInt16 = Convert.ToUInt16(NumericUpDown3.Value)

        ' Decomposizione dell'UInt16 in due Byte
        byte1 = CByte(uint16Value2 And &HFF)        ' Estrae i primi 8 bit (byte meno significativo)
        byte2 = CByte((uint16Value2 >> 8) And &HFF)  ' Estrae gli ultimi 8 bit (byte più significativo)
        ' NumericUpDown3 uses the same two-byte, high-first layout at bytes 2 and 3.
        pagina_com(2, 2) = byte2
        pagina_com(2, 3) = byte1


        Dim uint16Value3 As UInt16 = Convert.ToUInt16(NumericUpDown4.Value)

        ' Decomposizione dell'UInt16 in due Byte
        byte1 = CByte(uint16Value3 And &HFF)        ' Estrae i primi 8 bit (byte meno significativo)
        byte2 = CByte((uint16Value3 >> 8) And &HFF)  ' Estrae gli ultimi 8 bit (byte più significativo)
        ' NumericUpDown4 ends the row at bytes 4 and 5; for example, 300 is sent as 01 2C.
        pagina_com(2, 4) = byte2
        pagina_com(2, 5) = byte1

    End Sub

End Class
