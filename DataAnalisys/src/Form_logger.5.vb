Partial Public Class Form_logger
    Inherits Form

    ''' <summary>
    ''' Copies the configuration pages held in pagina_com into the settings controls, one field at a
    ''' time. pagina_com is indexed as (page, byte offset): page 0 holds the board, Bluetooth, CAN
    ''' channel and network settings. Page 1 holds the CAN bit rate, frame format and per-row CAN
    ''' decoding, page 2 the counts, bridge IDs and flags, and page 3 the Wi-Fi strings and options.
    ''' Multi-byte numbers are stored high byte first. Values are written into rows that the grids
    ''' already hold, and no rows are ever added.
    ''' </summary>
    Public Sub Scarica_pagina_com()

        Dim s As String = ""
        Dim cnt As Integer
        Dim cnt_row As Integer

        ' The name is taken from bytes 0 to 15 of page 0. Zero bytes are skipped rather than
        ' ending the text, so a zero in the middle drops out and the characters on both sides
        ' join.
        For cnt = 0 To 15
            If pagina_com(0, cnt) <> 0 Then
                s = s & Chr(pagina_com(0, cnt))
            End If
        Next
        TextBox1.Text = s

        'PAGINA 1 - PCB
        'digital Sampling Rates
        cnt_row = 0
        ' Sampling rates use one byte per real row, and each grid reads its own block of page 0.
        ' DataGridView1 starts at 20, DataGridView2 at 24, DataGridView4 at 30, DataGridView5 at
        ' 34 and DataGridView3 at 42. The gaps between block starts leave room for 4, 6, 4, 8 and
        ' 16 rows. cnt_row counts only real rows, so the new-entry placeholder row consumes no
        ' byte.
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.IsNewRow = False Then
                Dim s_r As String
                ' The byte is shown as its decimal text, except that codes 250 to 254 are replaced
                ' with "400", "0.1", "0.01", "0.005" and "0.001". For example, a stored 252 shows
                ' "0.01" and a stored 100 shows "100".
                s_r = pagina_com(0, 20 + cnt_row).ToString()
                If s_r = "250" Then
                    s_r = "400"
                End If
                If s_r = "251" Then
                    s_r = "0.1"
                End If
                If s_r = "252" Then
                    s_r = "0.01"
                End If
                If s_r = "253" Then
                    s_r = "0.005"
                End If
                If s_r = "254" Then
                    s_r = "0.001"
                End If

                row.Cells("Sampling_Rate_1").Value = s_r
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView2.Rows
            If row.IsNewRow = False Then
                Dim s_r As String
                ' Same conversion as above, from byte 24 onward.
                s_r = pagina_com(0, 24 + cnt_row).ToString()
                If s_r = "250" Then
                    s_r = "400"
                End If
                If s_r = "251" Then
                    s_r = "0.1"
                End If
                If s_r = "252" Then
                    s_r = "0.01"
                End If
                If s_r = "253" Then
                    s_r = "0.005"
                End If
                If s_r = "254" Then
                    s_r = "0.001"
                End If

                row.Cells("Sampling_Rate_2").Value = s_r
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView4.Rows
            If row.IsNewRow = False Then
                Dim s_r As String
                s_r = pagina_com(0, 30 + cnt_row).ToString()
                If s_r = "250" Then
                    s_r = "400"
                End If
                If s_r = "251" Then
                    s_r = "0.1"
                End If
                If s_r = "252" Then
                    s_r = "0.01"
                End If
                If s_r = "253" Then
                    s_r = "0.005"
                End If
                If s_r = "254" Then
                    s_r = "0.001"
                End If

                row.Cells("Sampling_Rate_4").Value = s_r
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If row.IsNewRow = False Then
                Dim s_r As String
                s_r = pagina_com(0, 34 + cnt_row).ToString()
                If s_r = "250" Then
                    s_r = "400"
                End If
                If s_r = "251" Then
                    s_r = "0.1"
                End If
                If s_r = "252" Then
                    s_r = "0.01"
                End If
                If s_r = "253" Then
                    s_r = "0.005"
                End If
                If s_r = "254" Then
                    s_r = "0.001"
                End If

                row.Cells("Sampling_Rate_5").Value = s_r
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        ' DataGridView3 is filled last, although its block at 42 follows DataGridView5's. Each
        ' loop writes only its own grid, so the order of these loops does not change the result.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If row.IsNewRow = False Then
                Dim s_r As String
                s_r = pagina_com(0, 42 + cnt_row).ToString()
                If s_r = "250" Then
                    s_r = "400"
                End If
                If s_r = "251" Then
                    s_r = "0.1"
                End If
                If s_r = "252" Then
                    s_r = "0.01"
                End If
                If s_r = "253" Then
                    s_r = "0.005"
                End If
                If s_r = "254" Then
                    s_r = "0.001"
                End If

                row.Cells("Sampling_Rate_3").Value = s_r
                cnt_row += 1
            End If
        Next

        'digital On / Off Switches
        cnt_row = 0
        ' Switches for DataGridView1 come from the bits of byte 96, with bit n for row n. All
        ' eight bits are unpacked into show_bit on every row, and then only the current row's
        ' entry is used.
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.IsNewRow = False Then

                Dim show_bit(0 To 7) As Boolean
                Dim cnt_bit As Integer
                For cnt_bit = 0 To 7
                    ' For example, byte 96 = 5 (binary 101) ticks rows 0 and 2 and clears all the
                    ' others.
                    If (pagina_com(0, 96) And (1 << cnt_bit)) = 0 Then
                        show_bit(cnt_bit) = False
                    Else
                        show_bit(cnt_bit) = True
                    End If
                Next
                row.Cells("Switch_1").Value = show_bit(cnt_row)
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView2.Rows
            If row.IsNewRow = False Then
                ' Same idea without the array: 2 ^ cnt_row gives the masks 1, 2, 4, and so on, so
                ' row 3 tests mask 8 of byte 97. Bytes 98 and 99 serve DataGridView4 and
                ' DataGridView5 the same way.
                row.Cells("Switch_2").Value = (pagina_com(0, 97) And (2 ^ cnt_row)) <> 0
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView4.Rows
            If row.IsNewRow = False Then
                row.Cells("Switch_4").Value = (pagina_com(0, 98) And (2 ^ cnt_row)) <> 0
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If row.IsNewRow = False Then
                row.Cells("Switch_5").Value = (pagina_com(0, 99) And (2 ^ cnt_row)) <> 0
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If row.IsNewRow = False Then
                ' DataGridView3's switches span two bytes. Rows 0 to 7 use bits of byte 100, and
                ' later rows use bits of byte 101 counted from 8. So row 9 tests bit 1 (mask 2) of
                ' byte 101, giving 16 switches in all.
                If cnt_row < 8 Then
                    row.Cells("Switch_3").Value = (pagina_com(0, 100) And (2 ^ cnt_row)) <> 0
                Else
                    row.Cells("Switch_3").Value = (pagina_com(0, 101) And (2 ^ (cnt_row - 8))) <> 0
                End If

                cnt_row += 1
            End If
        Next
        'digital Multiplier
        cnt_row = 0
        ' Multipliers are 4-byte floats stored high byte first, one per row at a stride of 4.
        ' DataGridView4 starts at 102 (4 rows up to 117), DataGridView5 at 118 (8 rows up to 149)
        ' and DataGridView3 at 150 (16 rows up to 213). DataGridView1 and DataGridView2 get no
        ' multiplier.
        For Each row As DataGridViewRow In DataGridView4.Rows
            If row.IsNewRow = False Then
                Dim val As Single
                Dim temp2_byte(0 To 3) As Byte
                ' BitConverter reads bytes in the machine's order, which is little-endian on usual
                ' Windows hardware, so the four page bytes are loaded in reverse. For row 2 of
                ' DataGridView4, bytes 110, 111, 112 and 113 land in array positions 3, 2, 1 and
                ' 0.
                temp2_byte(0) = pagina_com(0, 105 + cnt_row * 4)
                temp2_byte(1) = pagina_com(0, 104 + cnt_row * 4)
                temp2_byte(2) = pagina_com(0, 103 + cnt_row * 4)
                temp2_byte(3) = pagina_com(0, 102 + cnt_row * 4)

                val = BitConverter.ToSingle(temp2_byte, 0)
                row.Cells("Multiplier_4").Value = val
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If row.IsNewRow = False Then
                Dim val As Single
                Dim temp2_byte(0 To 3) As Byte
                temp2_byte(0) = pagina_com(0, 121 + cnt_row * 4)
                temp2_byte(1) = pagina_com(0, 120 + cnt_row * 4)
                temp2_byte(2) = pagina_com(0, 119 + cnt_row * 4)
                temp2_byte(3) = pagina_com(0, 118 + cnt_row * 4)

                val = BitConverter.ToSingle(temp2_byte, 0)
                row.Cells("Multiplier_5").Value = val
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If row.IsNewRow = False Then
                Dim val As Single
                Dim temp2_byte(0 To 3) As Byte
                temp2_byte(0) = pagina_com(0, 153 + cnt_row * 4)
                temp2_byte(1) = pagina_com(0, 152 + cnt_row * 4)
                temp2_byte(2) = pagina_com(0, 151 + cnt_row * 4)
                temp2_byte(3) = pagina_com(0, 150 + cnt_row * 4)

                val = BitConverter.ToSingle(temp2_byte, 0)
                row.Cells("Multiplier_3").Value = val
                cnt_row += 1
            End If
        Next
        'digita Offset
        cnt_row = 0
        ' Offsets use the same float layout, picking up where the multipliers end. DataGridView4
        ' starts at 214, DataGridView5 at 230 and DataGridView3 at 262; DataGridView3's 16 rows
        ' end at byte 325, just before the Bluetooth bytes.
        For Each row As DataGridViewRow In DataGridView4.Rows
            If row.IsNewRow = False Then
                Dim val As Single
                Dim temp2_byte(0 To 3) As Byte
                temp2_byte(0) = pagina_com(0, 217 + cnt_row * 4)
                temp2_byte(1) = pagina_com(0, 216 + cnt_row * 4)
                temp2_byte(2) = pagina_com(0, 215 + cnt_row * 4)
                temp2_byte(3) = pagina_com(0, 214 + cnt_row * 4)

                val = BitConverter.ToSingle(temp2_byte, 0)
                row.Cells("Offset_4").Value = val
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If row.IsNewRow = False Then
                Dim val As Single
                Dim temp2_byte(0 To 3) As Byte
                temp2_byte(0) = pagina_com(0, 233 + cnt_row * 4)
                temp2_byte(1) = pagina_com(0, 232 + cnt_row * 4)
                temp2_byte(2) = pagina_com(0, 231 + cnt_row * 4)
                temp2_byte(3) = pagina_com(0, 230 + cnt_row * 4)

                val = BitConverter.ToSingle(temp2_byte, 0)
                row.Cells("Offset_5").Value = val
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If row.IsNewRow = False Then
                Dim val As Single
                Dim temp2_byte(0 To 3) As Byte
                temp2_byte(0) = pagina_com(0, 265 + cnt_row * 4)
                temp2_byte(1) = pagina_com(0, 264 + cnt_row * 4)
                temp2_byte(2) = pagina_com(0, 263 + cnt_row * 4)
                temp2_byte(3) = pagina_com(0, 262 + cnt_row * 4)

                val = BitConverter.ToSingle(temp2_byte, 0)
                row.Cells("Offset_3").Value = val
                cnt_row += 1
            End If
        Next
        'PAGINA 1 - Bluetooth
        ComboBox3.SelectedIndex = pagina_com(0, 326)
        ' Byte 326 (read just above) is used directly as ComboBox3's index, while byte 327 is
        ' taken one lower. So a stored 1 selects ComboBox4's first item, and a stored 0 would give
        ' index -1.
        ComboBox4.SelectedIndex = pagina_com(0, 327) - 1
        ' Bytes 328 to 331 hold a float stored high byte first, reversed for BitConverter as in
        ' the grids.
        Dim temp_byte_2(3) As Byte
        temp_byte_2(0) = pagina_com(0, 331)
        temp_byte_2(1) = pagina_com(0, 330)
        temp_byte_2(2) = pagina_com(0, 329)
        temp_byte_2(3) = pagina_com(0, 328)
        NumericUpDown1.Value = BitConverter.ToSingle(temp_byte_2, 0)

        'PAGINA 1 - CAN
        If pagina_com(0, 340) = 1 Then
            ' Byte 340 selects one radio button: 0 gives RadioButton3, 1 gives RadioButton1, 2
            ' gives RadioButton2, 3 gives RadioButton4 and 4 gives RadioButton5. Any other value
            ' changes none of them.
            RadioButton1.Checked = True
        End If
        If pagina_com(0, 340) = 2 Then
            RadioButton2.Checked = True
        End If
        If pagina_com(0, 340) = 0 Then
            RadioButton3.Checked = True
        End If
        If pagina_com(0, 340) = 3 Then
            RadioButton4.Checked = True
        End If
        If pagina_com(0, 340) = 4 Then
            RadioButton5.Checked = True
        End If


        ' Each of these checkboxes is ticked only when its byte is exactly 1; any other value,
        ' such as 2 or 255, clears it. Bytes 499 to 501 sit late in page 0 but are applied here
        ' with the CAN options.
        CheckBox7.Checked = (pagina_com(0, 341) = 1)
        CheckBox11.Checked = (pagina_com(0, 501) = 1)
        CheckBox9.Checked = (pagina_com(0, 499) = 1)
        CheckBox10.Checked = (pagina_com(0, 500) = 1)
        ' An index is applied only when it is below the item count, so an out-of-range byte leaves
        ' the current selection unchanged instead of failing. The pairs 342/343, 502/503, 344/345,
        ' 358/359, 372/373 and 386/387 are all guarded this way.
        If pagina_com(0, 342) < ComboBox8.Items.Count Then
            ComboBox8.SelectedIndex = pagina_com(0, 342)
        End If
        If pagina_com(0, 343) < ComboBox7.Items.Count Then
            ComboBox7.SelectedIndex = pagina_com(0, 343)
        End If
        If pagina_com(0, 502) < ComboBox21.Items.Count Then
            ComboBox21.SelectedIndex = pagina_com(0, 502)
        End If
        If pagina_com(0, 503) < ComboBox22.Items.Count Then
            ComboBox22.SelectedIndex = pagina_com(0, 503)
        End If
        If pagina_com(0, 344) < ComboBox12.Items.Count Then
            ComboBox12.SelectedIndex = pagina_com(0, 344)
        End If
        If pagina_com(0, 345) < ComboBox11.Items.Count Then
            ComboBox11.SelectedIndex = pagina_com(0, 345)
        End If
        ' From byte 344 the CAN settings repeat in 14-byte groups starting at 344, 358, 372 and
        ' 386. Each group holds two combo indexes followed by three high-byte-first floats, so the
        ' first group's floats sit at 346, 350 and 354.
        Dim temp3_byte(3) As Byte
        temp3_byte(0) = pagina_com(0, 349)
        temp3_byte(1) = pagina_com(0, 348)
        temp3_byte(2) = pagina_com(0, 347)
        temp3_byte(3) = pagina_com(0, 346)
        NumericUpDown11.Value = BitConverter.ToSingle(temp3_byte, 0)
        Dim temp4_byte(3) As Byte
        temp4_byte(0) = pagina_com(0, 353)
        temp4_byte(1) = pagina_com(0, 352)
        temp4_byte(2) = pagina_com(0, 351)
        temp4_byte(3) = pagina_com(0, 350)
        NumericUpDown10.Value = BitConverter.ToSingle(temp4_byte, 0)
        Dim temp5_byte(3) As Byte
        temp5_byte(0) = pagina_com(0, 357)
        temp5_byte(1) = pagina_com(0, 356)
        temp5_byte(2) = pagina_com(0, 355)
        temp5_byte(3) = pagina_com(0, 354)
        NumericUpDown21.Value = BitConverter.ToSingle(temp5_byte, 0)
        ' Second group: indexes at 358 and 359, floats at 360, 364 and 368.
        If pagina_com(0, 358) < ComboBox14.Items.Count Then
            ComboBox14.SelectedIndex = pagina_com(0, 358)
        End If
        If pagina_com(0, 359) < ComboBox13.Items.Count Then
            ComboBox13.SelectedIndex = pagina_com(0, 359)
        End If
        Dim temp6_byte(3) As Byte
        temp6_byte(0) = pagina_com(0, 363)
        temp6_byte(1) = pagina_com(0, 362)
        temp6_byte(2) = pagina_com(0, 361)
        temp6_byte(3) = pagina_com(0, 360)
        NumericUpDown13.Value = BitConverter.ToSingle(temp6_byte, 0)
        Dim temp7_byte(3) As Byte
        temp7_byte(0) = pagina_com(0, 367)
        temp7_byte(1) = pagina_com(0, 366)
        temp7_byte(2) = pagina_com(0, 365)
        temp7_byte(3) = pagina_com(0, 364)
        NumericUpDown12.Value = BitConverter.ToSingle(temp7_byte, 0)
        Dim temp10_byte(3) As Byte
        temp10_byte(0) = pagina_com(0, 371)
        temp10_byte(1) = pagina_com(0, 370)
        temp10_byte(2) = pagina_com(0, 369)
        temp10_byte(3) = pagina_com(0, 368)
        NumericUpDown20.Value = BitConverter.ToSingle(temp10_byte, 0)
        ' Third group: indexes at 372 and 373, floats at 374, 378 and 382.
        If pagina_com(0, 372) < ComboBox16.Items.Count Then
            ComboBox16.SelectedIndex = pagina_com(0, 372)
        End If
        If pagina_com(0, 373) < ComboBox15.Items.Count Then
            ComboBox15.SelectedIndex = pagina_com(0, 373)
        End If
        Dim temp8_byte(3) As Byte
        temp8_byte(0) = pagina_com(0, 377)
        temp8_byte(1) = pagina_com(0, 376)
        temp8_byte(2) = pagina_com(0, 375)
        temp8_byte(3) = pagina_com(0, 374)
        NumericUpDown15.Value = BitConverter.ToSingle(temp8_byte, 0)
        Dim temp9_byte(3) As Byte
        temp9_byte(0) = pagina_com(0, 381)
        temp9_byte(1) = pagina_com(0, 380)
        temp9_byte(2) = pagina_com(0, 379)
        temp9_byte(3) = pagina_com(0, 378)
        NumericUpDown14.Value = BitConverter.ToSingle(temp9_byte, 0)
        Dim temp11_byte(3) As Byte
        temp11_byte(0) = pagina_com(0, 385)
        temp11_byte(1) = pagina_com(0, 384)
        temp11_byte(2) = pagina_com(0, 383)
        temp11_byte(3) = pagina_com(0, 382)
        NumericUpDown19.Value = BitConverter.ToSingle(temp11_byte, 0)
        ' Fourth group: indexes at 386 and 387, floats at 388, 392 and 396. The last float ends at
        ' byte 399, right before the IP text at 400.
        If pagina_com(0, 386) < ComboBox18.Items.Count Then
            ComboBox18.SelectedIndex = pagina_com(0, 386)
        End If
        If pagina_com(0, 387) < ComboBox17.Items.Count Then
            ComboBox17.SelectedIndex = pagina_com(0, 387)
        End If
        Dim temp1_byte(3) As Byte
        temp1_byte(0) = pagina_com(0, 391)
        temp1_byte(1) = pagina_com(0, 390)
        temp1_byte(2) = pagina_com(0, 389)
        temp1_byte(3) = pagina_com(0, 388)
        NumericUpDown17.Value = BitConverter.ToSingle(temp1_byte, 0)
        Dim temp21_byte(3) As Byte
        temp21_byte(0) = pagina_com(0, 395)
        temp21_byte(1) = pagina_com(0, 394)
        temp21_byte(2) = pagina_com(0, 393)
        temp21_byte(3) = pagina_com(0, 392)
        NumericUpDown16.Value = BitConverter.ToSingle(temp21_byte, 0)
        Dim temp12_byte(3) As Byte
        temp12_byte(0) = pagina_com(0, 399)
        temp12_byte(1) = pagina_com(0, 398)
        temp12_byte(2) = pagina_com(0, 397)
        temp12_byte(3) = pagina_com(0, 396)
        NumericUpDown18.Value = BitConverter.ToSingle(temp12_byte, 0)
        'PAGINA 1 - Configurazione IP
        Dim ip_str As String = ""
        ' The IP text takes up to 32 bytes from offset 400 and stops at the first zero byte. A
        ' field with no zero gives all 32 characters. Chr turns each byte into one character.
        Dim cnt_ip As Integer = 0
        For cnt_ip = 0 To 31
            If pagina_com(0, 400 + cnt_ip) = 0 Then
                Exit For
            End If
            ip_str = ip_str & Chr(pagina_com(0, 400 + cnt_ip))
        Next
        TextBox12.Text = ip_str

        Dim apn_str As String = ""
        Dim cnt_apn As Integer = 0
        ' The APN text takes up to 64 bytes from 432 (432 to 495) and stops at the first zero the
        ' same way. It ends right before the port bytes at 496.
        For cnt_apn = 0 To 63
            If pagina_com(0, 432 + cnt_apn) = 0 Then
                Exit For
            End If
            apn_str = apn_str & Chr(pagina_com(0, 432 + cnt_apn))
        Next
        TextBox13.Text = apn_str

        Dim local_port As Integer
        ' The port is two bytes, high byte first: bytes 31 and 144 give 31 * 256 + 144 = 8080.
        local_port = pagina_com(0, 496) * 256 + pagina_com(0, 497)
        ' NumericUpDown rejects a Value outside Minimum..Maximum with an exception. The check
        ' avoids that, and an out-of-range port leaves the control at its previous value.
        If local_port >= NumericUpDown7.Minimum AndAlso local_port <= NumericUpDown7.Maximum Then
            NumericUpDown7.Value = local_port
        End If

        CheckBox8.Checked = (pagina_com(0, 498) = 1)
        ' Two more floats at 504 to 507 and 508 to 511, both high byte first, fill the last eight
        ' bytes read from page 0.
        Dim k_id_1(3) As Byte

        k_id_1(0) = pagina_com(0, 507)
        k_id_1(1) = pagina_com(0, 506)
        k_id_1(2) = pagina_com(0, 505)
        k_id_1(3) = pagina_com(0, 504)
        NumericUpDown5.Value = BitConverter.ToSingle(k_id_1, 0)
        Dim k_id_2(3) As Byte

        k_id_2(0) = pagina_com(0, 511)
        k_id_2(1) = pagina_com(0, 510)
        k_id_2(2) = pagina_com(0, 509)
        k_id_2(3) = pagina_com(0, 508)
        NumericUpDown6.Value = BitConverter.ToSingle(k_id_2, 0)
        'PAGINA 2
        If pagina_com(1, 0) = 3 And pagina_com(1, 1) = 232 Then
            ' Bytes 0 and 1 of page 1 form a high-first 16-bit number that matches the label: 3 *
            ' 256 + 232 = 1000, 1 * 256 + 244 = 500 and 0 * 256 + 250 = 250. Any other pair leaves
            ' ComboBox1's text as it was.
            ComboBox1.Text = "1 Mbps"
        ElseIf pagina_com(1, 0) = 1 And pagina_com(1, 1) = 244 Then
            ComboBox1.Text = "500 Kbps"
        ElseIf pagina_com(1, 0) = 0 And pagina_com(1, 1) = 250 Then
            ComboBox1.Text = "250 Kbps"
        End If
        If pagina_com(1, 2) = 11 Then
            ' Byte 2 gives the identifier length by its numeric value, 11 or 29. Any other value
            ' leaves ComboBox2 untouched.
            ComboBox2.Text = "11 bit"
        ElseIf pagina_com(1, 2) = 29 Then
            ComboBox2.Text = "29 bit (Extended)"
        End If

        'leggere da pagina 1 i seguenti oggetti
        cnt_row = 0
        ' CAN IDs for DataGridView3 are 4-byte integers stored high byte first, starting at offset
        ' 10 of page 1 with a stride of 4. Row 1 uses bytes 14 to 17, reversed into the array as
        ' with the floats, and 16 rows fill bytes 10 to 73.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If row.IsNewRow = False Then
                Dim val As Integer
                Dim temp_id_byte(0 To 3) As Byte
                temp_id_byte(0) = pagina_com(1, 13 + cnt_row * 4)
                temp_id_byte(1) = pagina_com(1, 12 + cnt_row * 4)
                temp_id_byte(2) = pagina_com(1, 11 + cnt_row * 4)
                temp_id_byte(3) = pagina_com(1, 10 + cnt_row * 4)

                val = BitConverter.ToInt32(temp_id_byte, 0)
                row.Cells("CAN_ID_3").Value = val
                cnt_row += 1
            End If
        Next

        cnt_row = 0
        For Each Row As DataGridViewRow In DataGridView3.Rows
            If Row.IsNewRow = False Then
                ' What follows the IDs are per-row byte tables, one byte per row. Message length
                ' starts at 74, data length at 90, data offset at 106, data type at 122, format at
                ' 138 and protocol at 154. Each table begins 16 bytes after the previous one,
                ' leaving room for 16 rows each.
                Row.Cells("Message_length_3").Value = pagina_com(1, 74 + cnt_row)
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each Row As DataGridViewRow In DataGridView3.Rows
            If Row.IsNewRow = False Then
                Row.Cells("Data_length_3").Value = pagina_com(1, 90 + cnt_row)
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each Row As DataGridViewRow In DataGridView3.Rows
            If Row.IsNewRow = False Then
                Row.Cells("Data_offset_3").Value = pagina_com(1, 106 + cnt_row)
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each Row As DataGridViewRow In DataGridView3.Rows
            If Row.IsNewRow = False Then
                Dim val As Byte
                ' Type codes 1 to 6 map to the listed names. A 0 or a code above 6 matches no
                ' case, and the cell keeps whatever it held before.
                val = pagina_com(1, 122 + cnt_row)
                Select Case val
                    Case 1
                        Row.Cells("Data_type_3").Value = "unsigned byte"
                    Case 2
                        Row.Cells("Data_type_3").Value = "signed byte"
                    Case 3
                        Row.Cells("Data_type_3").Value = "unsigned word"
                    Case 4
                        Row.Cells("Data_type_3").Value = "signed word"
                    Case 5
                        Row.Cells("Data_type_3").Value = "unsigned long word"
                    Case 6
                        Row.Cells("Data_type_3").Value = "signed long word"
                End Select


                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each Row As DataGridViewRow In DataGridView3.Rows
            If Row.IsNewRow = False Then
                Dim val As Byte
                ' Code 1 means little endian and 2 big endian. Any other code leaves the cell
                ' unchanged.
                val = pagina_com(1, 138 + cnt_row)
                Select Case val
                    Case 1
                        Row.Cells("Data_format_3").Value = "little endian"
                    Case 2
                        Row.Cells("Data_format_3").Value = "big endian"
                End Select
                cnt_row += 1
            End If
        Next
        cnt_row = 0
        For Each Row As DataGridViewRow In DataGridView3.Rows
            If Row.IsNewRow = False Then
                Dim prot As Byte
                ' Code 0 means custom decoding, codes 1 to 12 are the OBD II items and 13 to 28
                ' the J1939 items. Codes above 28 match no case and leave the cell as it was.
                prot = pagina_com(1, 154 + cnt_row)
                Select Case prot
                    Case 0
                        Row.Cells("Protocol_3").Value = "CUSTOM"
                    Case 1
                        Row.Cells("Protocol_3").Value = "OBD II - Speed"
                    Case 2
                        Row.Cells("Protocol_3").Value = "OBD II - RPM"
                    Case 3
                        Row.Cells("Protocol_3").Value = "OBD II - TPS"
                    Case 4
                        Row.Cells("Protocol_3").Value = "OBD II - IAT"
                    Case 5
                        Row.Cells("Protocol_3").Value = "OBD II - Water temperature"
                    Case 6
                        Row.Cells("Protocol_3").Value = "OBD II - Oil temperature"
                    Case 7
                        Row.Cells("Protocol_3").Value = "OBD II - Battery voltage"
                    Case 8
                        Row.Cells("Protocol_3").Value = "OBD II - AFR"
                    Case 9
                        Row.Cells("Protocol_3").Value = "OBD II - O2 sensor voltage"
                    Case 10
                        Row.Cells("Protocol_3").Value = "OBD II - Fuel quantity"
                    Case 11
                        Row.Cells("Protocol_3").Value = "OBD II - Fuel pressure"
                    Case 12
                        Row.Cells("Protocol_3").Value = "OBD II - Rail fuel pressure"
                    Case 13
                        Row.Cells("Protocol_3").Value = "J1939 - RPM"
                    Case 14
                        Row.Cells("Protocol_3").Value = "J1939 - Engine load"
                    Case 15
                        Row.Cells("Protocol_3").Value = "J1939 - Engine torque"
                    Case 16
                        Row.Cells("Protocol_3").Value = "J1939 - Instantaneous Fuel Consumption"
                    Case 17
                        Row.Cells("Protocol_3").Value = "J1939 - Total Engine Hours"
                    Case 18
                        Row.Cells("Protocol_3").Value = "J1939 - Total Fuel Consumed"
                    Case 19
                        Row.Cells("Protocol_3").Value = "J1939 - Fuel Level"
                    Case 20
                        Row.Cells("Protocol_3").Value = "J1939 - Coolant Temperature"
                    Case 21
                        Row.Cells("Protocol_3").Value = "J1939 - Engine Oil Pressure"
                    Case 22
                        Row.Cells("Protocol_3").Value = "J1939 - Battery Voltage"
                    Case 23
                        Row.Cells("Protocol_3").Value = "J1939 - Turbo Pressure"
                    Case 24
                        Row.Cells("Protocol_3").Value = "J1939 - Intake Manifold Temperature"
                    Case 25
                        Row.Cells("Protocol_3").Value = "J1939 - PTO (Power Take-Off) RPM"
                    Case 26
                        Row.Cells("Protocol_3").Value = "J1939 - Vehicle Speed"
                    Case 27
                        Row.Cells("Protocol_3").Value = "J1939 - Throttle Pedal Position"
                    Case 28
                        Row.Cells("Protocol_3").Value = "J1939 - Current Transmission Gear"
                End Select
                cnt_row += 1
            End If
        Next

        'leggere da pagina 2 i seguenti oggetti
        ComboBox19.SelectedIndex = pagina_com(1, 170)
        ' Page 2 begins with three 16-bit counts stored high byte first, at bytes 0-1, 2-3 and
        ' 4-5. For example, bytes 1 and 44 give 1 * 256 + 44 = 300, and UInt16 covers the full 0
        ' to 65535 range that two bytes allow. ComboBox19's index just above comes from page 1,
        ' byte 170.
        Dim tot_save As UInt16
        tot_save = pagina_com(2, 0) * 256 + pagina_com(2, 1)
        NumericUpDown2.Value = tot_save

        tot_save = pagina_com(2, 2) * 256 + pagina_com(2, 3)
        NumericUpDown3.Value = tot_save
        tot_save = pagina_com(2, 4) * 256 + pagina_com(2, 5)
        NumericUpDown4.Value = tot_save




        'leggere da pagina 1 i seguenti oggetti (CAN_BRIDGE)
        Dim temp_r2 As Integer, temp_byte2(3) As Byte
        ' Bridge IDs are one 4-byte integer per row of DataGridView7, starting at page 2 offset 6,
        ' stored high byte first and reversed into temp_byte2. Row 3 uses bytes 14 to 17. Eight
        ' rows end at byte 37, just before the flag bytes at 38.
        Dim cnt_row2, cnt2, cnt_temp As Integer

        cnt_row2 = DataGridView7.RowCount

        ' This loop walks rows by index from 0 to RowCount - 1 instead of skipping a new-entry
        ' row, so it gives every row that RowCount counts an ID.
        For cnt2 = 1 To cnt_row2
            cnt_temp = 6 + (cnt2 - 1) * 4
            temp_byte2(0) = 0
            temp_byte2(1) = 0
            temp_byte2(2) = 0
            temp_byte2(3) = pagina_com(2, cnt_temp)
            temp_byte2(2) = pagina_com(2, cnt_temp + 1)
            temp_byte2(1) = pagina_com(2, cnt_temp + 2)
            temp_byte2(0) = pagina_com(2, cnt_temp + 3)
            temp_r2 = BitConverter.ToInt32(temp_byte2, 0)
            DataGridView7.Rows(cnt2 - 1).Cells("CB_ID").Value = temp_r2
        Next
        cnt_row = 0
        For Each Row As DataGridViewRow In DataGridView7.Rows
            If Row.IsNewRow = False Then
                ' Flags are one byte per real row from offset 38. A row is ticked only when its
                ' byte is exactly 1.
                If pagina_com(2, 38 + cnt_row) = 1 Then
                    Row.Cells("CB_flag").Value = True
                Else
                    Row.Cells("CB_flag").Value = False
                End If
                cnt_row += 1
            End If
        Next
        ' Byte 46 of page 2 is used directly as ComboBox20's index.
        ComboBox20.SelectedIndex = pagina_com(2, 46)

        Dim ssid_str As String = ""
        Dim cnt_ssid As Integer = 0
        ' Page 3 holds zero-terminated text fields. The SSID takes up to 32 bytes from 0 and the
        ' password up to 64 bytes from 32. The fields shown in TextBox16 and TextBox17 take up to
        ' 32 bytes each, from 96 and from 128.
        For cnt_ssid = 0 To 31
            If pagina_com(3, 0 + cnt_ssid) = 0 Then
                Exit For
            End If
            ssid_str = ssid_str & Chr(pagina_com(3, 0 + cnt_ssid))
        Next
        TextBox14.Text = ssid_str
        Dim pass_str As String = ""
        Dim cnt_pass As Integer = 0
        For cnt_pass = 0 To 63
            If pagina_com(3, 32 + cnt_pass) = 0 Then
                Exit For
            End If
            pass_str = pass_str & Chr(pagina_com(3, 32 + cnt_pass))
        Next
        TextBox15.Text = pass_str

        Dim ipw_str As String = ""
        Dim cnt_ipw As Integer = 0
        For cnt_ipw = 0 To 31
            If pagina_com(3, 96 + cnt_ipw) = 0 Then
                Exit For
            End If
            ipw_str = ipw_str & Chr(pagina_com(3, 96 + cnt_ipw))
        Next
        TextBox16.Text = ipw_str

        Dim goww_str As String = ""
        Dim cnt_goww As Integer = 0
        For cnt_goww = 0 To 31
            If pagina_com(3, 128 + cnt_goww) = 0 Then
                Exit For
            End If
            goww_str = goww_str & Chr(pagina_com(3, 128 + cnt_goww))
        Next
        TextBox17.Text = goww_str

        Dim dnsw_str As String = ""
        Dim cnt_dnsw As Integer = 0
        ' The field at 160 is read for only 7 bytes, 160 to 166, so at most seven characters
        ' appear even if more non-zero bytes follow.
        For cnt_dnsw = 0 To 6
            If pagina_com(3, 160 + cnt_dnsw) = 0 Then
                Exit For
            End If
            dnsw_str = dnsw_str & Chr(pagina_com(3, 160 + cnt_dnsw))
        Next
        TextBox18.Text = dnsw_str

        ' Bytes 231 and 232 tick their checkboxes only when exactly 1.
        CheckBox12.Checked = (pagina_com(3, 231) = 1)
        CheckBox13.Checked = (pagina_com(3, 232) = 1)
        ' Byte 233 is applied only inside NumericUpDown8's range; otherwise the control falls back
        ' to its Minimum, so a stored value never leaves it unset.
        If pagina_com(3, 233) >= NumericUpDown8.Minimum And pagina_com(3, 233) <= NumericUpDown8.Maximum Then
            NumericUpDown8.Value = pagina_com(3, 233)
        Else
            NumericUpDown8.Value = NumericUpDown8.Minimum
        End If
        ' Byte 234 is compared only against NumericUpDown9's Minimum, and a value below it is
        ' replaced by that Minimum.
        If pagina_com(3, 234) >= NumericUpDown9.Minimum Then
            NumericUpDown9.Value = pagina_com(3, 234)
        Else
            NumericUpDown9.Value = NumericUpDown9.Minimum
        End If


    End Sub

End Class
