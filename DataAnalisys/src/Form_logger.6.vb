Imports System.IO.Ports
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.Text
Imports System.Text.Json
Imports ScottPlot

Partial Public Class Form_logger
    Inherits Form

    ''' <summary>
    ''' Reads the logger setup from the form's controls and writes it into the shared array
    ''' pagina_com, whose first index picks a page (0 to 3) and whose second is a byte offset within
    ''' that page. Page 0 holds the logger name, per-grid sampling codes, on/off bitmasks,
    ''' multipliers, offsets, combo-box indexes, numeric settings and Wi-Fi text. Page 1 holds the
    ''' CAN bit rate and DataGridView3's per-row decoding rules. Page 2 holds three 16-bit IDs and
    ''' eight DataGridView7 entries, and page 3 holds cloud strings and flags. Multi-byte numbers go
    ''' most significant byte first, and text goes one Asc code per character, zero-padded. An entry
    ''' whose text matches no listed option is skipped, so that byte keeps whatever the array held
    ''' before the call.
    ''' </summary>
    Public Sub carica_pagina_com()

        ' The logger name occupies page 0 bytes 0 to 15, one character per byte.
        Dim temp As String = TextBox1.Text

        ' An empty box still yields a name, so bytes 0 to 2 are never all padding.
        If temp = "" Then
            temp = "LOG"
        End If


        ' There is no length cap here, so a name longer than 16 characters continues into index 16
        ' and beyond, where the fixed bytes and sampling codes written afterwards replace those
        ' characters.
        For i = 0 To temp.Length - 1
            pagina_com(0, i) = Asc(temp(i))
        Next

        ' Zero-fills the rest of the 16-byte field so a shorter name leaves nothing from an
        ' earlier call behind; for "ABC" the loop clears indexes 3 to 15.
        If temp.Length < 16 Then
            For i = temp.Length To 15
                pagina_com(0, i) = 0
            Next
        End If

        ' Four fixed bytes at 16 to 19 are written after the name, so they hold these values
        ' whatever the name length.
        pagina_com(0, 16) = &HAA
        pagina_com(0, 17) = &HBB
        pagina_com(0, 18) = &HCC
        pagina_com(0, 19) = &HDD

        ' temp1 is the slot counter for the current grid, counting only real rows; it is reset to
        ' 0 before every grid so each block starts at its own base offset.
        Dim temp1 As Integer = 0

        ' DataGridView1's sampling codes fill bytes 20 to 23; the next block starts at 24, which
        ' leaves room for four rows. Fractional rates map to descending codes &HFE to &HFB, whole
        ' rates are stored as their own value, and "400", which is above 255, is stored as 250.
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' The grid's trailing placeholder row is skipped so it neither gets a code nor
            ' consumes a slot.
            If Not row.IsNewRow Then
                ' Each If compares the cell against one string, and at most one can match. For
                ' example "10" stores 10 and "0.01" stores &HFC. A value matching none of them
                ' leaves the byte unchanged, but the slot is still counted.
                If row.Cells("Sampling_Rate_1").Value = "0.001" Then
                    pagina_com(0, 20 + temp1) = &HFE
                End If
                If row.Cells("Sampling_Rate_1").Value = "0.005" Then
                    pagina_com(0, 20 + temp1) = &HFD
                End If
                If row.Cells("Sampling_Rate_1").Value = "0.01" Then
                    pagina_com(0, 20 + temp1) = &HFC
                End If
                If row.Cells("Sampling_Rate_1").Value = "0.1" Then
                    pagina_com(0, 20 + temp1) = &HFB
                End If
                If row.Cells("Sampling_Rate_1").Value = "1" Then
                    pagina_com(0, 20 + temp1) = 1
                End If
                If row.Cells("Sampling_Rate_1").Value = "5" Then
                    pagina_com(0, 20 + temp1) = 5
                End If
                If row.Cells("Sampling_Rate_1").Value = "10" Then
                    pagina_com(0, 20 + temp1) = 10
                End If
                If row.Cells("Sampling_Rate_1").Value = "50" Then
                    pagina_com(0, 20 + temp1) = 50
                End If
                If row.Cells("Sampling_Rate_1").Value = "100" Then
                    pagina_com(0, 20 + temp1) = 100
                End If
                If row.Cells("Sampling_Rate_1").Value = "200" Then
                    pagina_com(0, 20 + temp1) = 200
                End If
                If row.Cells("Sampling_Rate_1").Value = "400" Then
                    pagina_com(0, 20 + temp1) = 250
                End If


                ' The counter moves only for real rows, so row n always lands at base + n even
                ' when its text matched nothing.
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' DataGridView2 uses bytes 24 to 29; the next block starts at 30, which gives six slots.
        For Each row As DataGridViewRow In DataGridView2.Rows
            If Not row.IsNewRow Then
                If row.Cells("Sampling_Rate_2").Value = "0.001" Then
                    pagina_com(0, 24 + temp1) = &HFE
                End If
                If row.Cells("Sampling_Rate_2").Value = "0.005" Then
                    pagina_com(0, 24 + temp1) = &HFD
                End If
                If row.Cells("Sampling_Rate_2").Value = "0.01" Then
                    pagina_com(0, 24 + temp1) = &HFC
                End If
                If row.Cells("Sampling_Rate_2").Value = "0.1" Then
                    pagina_com(0, 24 + temp1) = &HFB
                End If
                If row.Cells("Sampling_Rate_2").Value = "1" Then
                    pagina_com(0, 24 + temp1) = 1
                End If
                If row.Cells("Sampling_Rate_2").Value = "5" Then
                    pagina_com(0, 24 + temp1) = 5
                End If
                If row.Cells("Sampling_Rate_2").Value = "10" Then
                    pagina_com(0, 24 + temp1) = 10
                End If
                If row.Cells("Sampling_Rate_2").Value = "50" Then
                    pagina_com(0, 24 + temp1) = 50
                End If
                If row.Cells("Sampling_Rate_2").Value = "100" Then
                    pagina_com(0, 24 + temp1) = 100
                End If
                If row.Cells("Sampling_Rate_2").Value = "200" Then
                    pagina_com(0, 24 + temp1) = 200
                End If
                If row.Cells("Sampling_Rate_2").Value = "400" Then
                    pagina_com(0, 24 + temp1) = 250
                End If


                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' DataGridView4 uses bytes 30 to 33, four slots before the DataGridView5 block at 34.
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                If row.Cells("Sampling_Rate_4").Value = "0.001" Then
                    pagina_com(0, 30 + temp1) = &HFE
                End If
                If row.Cells("Sampling_Rate_4").Value = "0.005" Then
                    pagina_com(0, 30 + temp1) = &HFD
                End If
                If row.Cells("Sampling_Rate_4").Value = "0.01" Then
                    pagina_com(0, 30 + temp1) = &HFC
                End If
                If row.Cells("Sampling_Rate_4").Value = "0.1" Then
                    pagina_com(0, 30 + temp1) = &HFB
                End If
                If row.Cells("Sampling_Rate_4").Value = "1" Then
                    pagina_com(0, 30 + temp1) = 1
                End If
                If row.Cells("Sampling_Rate_4").Value = "5" Then
                    pagina_com(0, 30 + temp1) = 5
                End If
                If row.Cells("Sampling_Rate_4").Value = "10" Then
                    pagina_com(0, 30 + temp1) = 10
                End If
                If row.Cells("Sampling_Rate_4").Value = "50" Then
                    pagina_com(0, 30 + temp1) = 50
                End If
                If row.Cells("Sampling_Rate_4").Value = "100" Then
                    pagina_com(0, 30 + temp1) = 100
                End If
                If row.Cells("Sampling_Rate_4").Value = "200" Then
                    pagina_com(0, 30 + temp1) = 200
                End If
                If row.Cells("Sampling_Rate_4").Value = "400" Then
                    pagina_com(0, 30 + temp1) = 250
                End If


                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0
        ' DataGridView5 uses bytes 34 to 41, eight slots before DataGridView3's block at 42.
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                If row.Cells("Sampling_Rate_5").Value = "0.001" Then
                    pagina_com(0, 34 + temp1) = &HFE
                End If
                If row.Cells("Sampling_Rate_5").Value = "0.005" Then
                    pagina_com(0, 34 + temp1) = &HFD
                End If
                If row.Cells("Sampling_Rate_5").Value = "0.01" Then
                    pagina_com(0, 34 + temp1) = &HFC
                End If
                If row.Cells("Sampling_Rate_5").Value = "0.1" Then
                    pagina_com(0, 34 + temp1) = &HFB
                End If
                If row.Cells("Sampling_Rate_5").Value = "1" Then
                    pagina_com(0, 34 + temp1) = 1
                End If
                If row.Cells("Sampling_Rate_5").Value = "5" Then
                    pagina_com(0, 34 + temp1) = 5
                End If
                If row.Cells("Sampling_Rate_5").Value = "10" Then
                    pagina_com(0, 34 + temp1) = 10
                End If
                If row.Cells("Sampling_Rate_5").Value = "50" Then
                    pagina_com(0, 34 + temp1) = 50
                End If
                If row.Cells("Sampling_Rate_5").Value = "100" Then
                    pagina_com(0, 34 + temp1) = 100
                End If
                If row.Cells("Sampling_Rate_5").Value = "200" Then
                    pagina_com(0, 34 + temp1) = 200
                End If
                If row.Cells("Sampling_Rate_5").Value = "400" Then
                    pagina_com(0, 34 + temp1) = 250
                End If


                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' DataGridView3 uses bytes 42 to 57, sixteen slots; the same sixteen-row spacing recurs in
        ' its multiplier, offset and page 1 blocks.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                If row.Cells("Sampling_Rate_3").Value = "0.001" Then
                    pagina_com(0, 42 + temp1) = &HFE
                End If
                If row.Cells("Sampling_Rate_3").Value = "0.005" Then
                    pagina_com(0, 42 + temp1) = &HFD
                End If
                If row.Cells("Sampling_Rate_3").Value = "0.01" Then
                    pagina_com(0, 42 + temp1) = &HFC
                End If
                If row.Cells("Sampling_Rate_3").Value = "0.1" Then
                    pagina_com(0, 42 + temp1) = &HFB
                End If
                If row.Cells("Sampling_Rate_3").Value = "1" Then
                    pagina_com(0, 42 + temp1) = 1
                End If
                If row.Cells("Sampling_Rate_3").Value = "5" Then
                    pagina_com(0, 42 + temp1) = 5
                End If
                If row.Cells("Sampling_Rate_3").Value = "10" Then
                    pagina_com(0, 42 + temp1) = 10
                End If
                If row.Cells("Sampling_Rate_3").Value = "50" Then
                    pagina_com(0, 42 + temp1) = 50
                End If
                If row.Cells("Sampling_Rate_3").Value = "100" Then
                    pagina_com(0, 42 + temp1) = 100
                End If
                If row.Cells("Sampling_Rate_3").Value = "200" Then
                    pagina_com(0, 42 + temp1) = 200
                End If
                If row.Cells("Sampling_Rate_3").Value = "400" Then
                    pagina_com(0, 42 + temp1) = 250
                End If


                temp1 = temp1 + 1
            End If


        Next

        ' Bytes 58 to 95 are set to the constant 4 on every call. This comes after the sampling
        ' loops, so any grid with more rows than its slots would have its overflow replaced here.
        For i = 58 To 95
            pagina_com(0, i) = 4
        Next
        temp1 = 0

        ' Byte 96 is a bitmask where bit n is set when row n's switch is ticked; with rows 0 and 2
        ' ticked it becomes 1 + 4 = 5. Clearing it first keeps bits from a previous call from
        ' adding up.
        pagina_com(0, 96) = 0
        For Each row As DataGridViewRow In DataGridView1.Rows
            If Not row.IsNewRow Then
                ' 2 ^ temp1 is a Double power of two, so summing distinct powers behaves like
                ' setting bits, and the result is converted when assigned. Rows past the eighth
                ' would push the sum above 255.
                If row.Cells("Switch_1").Value = True Then
                    pagina_com(0, 96) = pagina_com(0, 96) + 2 ^ temp1
                End If
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' Byte 97 holds DataGridView2's switch bits, built the same way.
        pagina_com(0, 97) = 0
        For Each row As DataGridViewRow In DataGridView2.Rows
            If Not row.IsNewRow Then
                If row.Cells("Switch_2").Value = True Then
                    pagina_com(0, 97) = pagina_com(0, 97) + 2 ^ temp1
                End If
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' Byte 98 holds DataGridView4's switch bits.
        pagina_com(0, 98) = 0

        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                If row.Cells("Switch_4").Value = True Then
                    pagina_com(0, 98) = pagina_com(0, 98) + 2 ^ temp1
                End If
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' Byte 99 holds DataGridView5's switch bits.
        pagina_com(0, 99) = 0

        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                If row.Cells("Switch_5").Value = True Then
                    pagina_com(0, 99) = pagina_com(0, 99) + 2 ^ temp1
                End If
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' DataGridView3's up to sixteen switches span two bytes, so both are cleared before the
        ' loop.
        pagina_com(0, 100) = 0
        pagina_com(0, 101) = 0

        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                If row.Cells("Switch_3").Value = True Then
                    ' Rows 0 to 7 set bits in byte 100 and rows 8 to 15 in byte 101. A ticked row
                    ' 9 adds 2 ^ (9 - 8) = 2 to byte 101.
                    If temp1 < 8 Then
                        pagina_com(0, 100) = pagina_com(0, 100) + 2 ^ temp1
                    Else
                        pagina_com(0, 101) = pagina_com(0, 101) + 2 ^ (temp1 - 8)
                    End If
                End If
                temp1 = temp1 + 1
            End If


        Next

        ' Multipliers take four bytes per row. DataGridView4's four rows use bytes 102 to 117,
        ' DataGridView5's eight rows 118 to 149, and DataGridView3's sixteen rows 150 to 213.
        temp1 = 0

        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                ' CSng turns the cell into a 32-bit IEEE float and GetBytes returns it in machine
                ' order, little-endian on Windows PCs; a cell that cannot convert throws
                ' InvalidCastException.
                Dim valueBytes As Byte() = BitConverter.GetBytes(CSng(row.Cells("Multiplier_4").Value))
                ' Writing indexes 3, 2, 1, 0 stores the float most significant byte first: 1.0 is
                ' 3F 80 00 00 and 2.5 is 40 20 00 00 in that order.
                pagina_com(0, 102 + temp1 * 4) = valueBytes(3)
                pagina_com(0, 103 + temp1 * 4) = valueBytes(2)
                pagina_com(0, 104 + temp1 * 4) = valueBytes(1)
                pagina_com(0, 105 + temp1 * 4) = valueBytes(0)
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' DataGridView5 multipliers start at 118, directly after DataGridView4's 4 × 4 bytes.
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                Dim valueBytes As Byte() = BitConverter.GetBytes(CSng(row.Cells("Multiplier_5").Value))
                pagina_com(0, 118 + temp1 * 4) = valueBytes(3)
                pagina_com(0, 119 + temp1 * 4) = valueBytes(2)
                pagina_com(0, 120 + temp1 * 4) = valueBytes(1)
                pagina_com(0, 121 + temp1 * 4) = valueBytes(0)
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' DataGridView3 multipliers start at 150, after DataGridView5's 8 × 4 bytes, and run to
        ' 213.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                Dim valueBytes As Byte() = BitConverter.GetBytes(CSng(row.Cells("Multiplier_3").Value))
                pagina_com(0, 150 + temp1 * 4) = valueBytes(3)
                pagina_com(0, 151 + temp1 * 4) = valueBytes(2)
                pagina_com(0, 152 + temp1 * 4) = valueBytes(1)
                pagina_com(0, 153 + temp1 * 4) = valueBytes(0)
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' Offsets use the same four-byte big-endian form. DataGridView4 takes 214 to 229,
        ' DataGridView5 230 to 261, and DataGridView3 262 to 325.
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                Dim valueBytes As Byte() = BitConverter.GetBytes(CSng(row.Cells("Offset_4").Value))
                pagina_com(0, 214 + temp1 * 4) = valueBytes(3)
                pagina_com(0, 215 + temp1 * 4) = valueBytes(2)
                pagina_com(0, 216 + temp1 * 4) = valueBytes(1)
                pagina_com(0, 217 + temp1 * 4) = valueBytes(0)
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' DataGridView5 offsets start at 230, after four rows of DataGridView4.
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                Dim valueBytes As Byte() = BitConverter.GetBytes(CSng(row.Cells("Offset_5").Value))
                pagina_com(0, 230 + temp1 * 4) = valueBytes(3)
                pagina_com(0, 231 + temp1 * 4) = valueBytes(2)
                pagina_com(0, 232 + temp1 * 4) = valueBytes(1)
                pagina_com(0, 233 + temp1 * 4) = valueBytes(0)
                temp1 = temp1 + 1
            End If


        Next

        temp1 = 0

        ' DataGridView3 offsets start at 262 and their sixteen rows end at 325, just before the
        ' single settings bytes.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                Dim valueBytes As Byte() = BitConverter.GetBytes(CSng(row.Cells("Offset_3").Value))
                pagina_com(0, 262 + temp1 * 4) = valueBytes(3)
                pagina_com(0, 263 + temp1 * 4) = valueBytes(2)
                pagina_com(0, 264 + temp1 * 4) = valueBytes(1)
                pagina_com(0, 265 + temp1 * 4) = valueBytes(0)
                temp1 = temp1 + 1
            End If


        Next

        ' SelectedIndex is zero-based and is -1 when nothing is chosen. Byte 327 adds 1, so the
        ' first item of ComboBox4 is stored as 1 and the first of ComboBox3 as 0.
        pagina_com(0, 326) = ComboBox3.SelectedIndex
        pagina_com(0, 327) = ComboBox4.SelectedIndex + 1

        ' NumericUpDown values are Decimal, so they go through Single to get the same four-byte
        ' big-endian float form. Bytes 332 to 339 are not written here.
        Dim valueBytes1 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown1.Value))
        pagina_com(0, 328) = valueBytes1(3)
        pagina_com(0, 329) = valueBytes1(2)
        pagina_com(0, 330) = valueBytes1(1)
        pagina_com(0, 331) = valueBytes1(0)

        ' Byte 340 is cleared, then set from whichever radio button is checked. RadioButton3 maps
        ' to 0, the same as no choice. If several were checked, the last matching line would
        ' decide.
        pagina_com(0, 340) = 0
        If RadioButton1.Checked = True Then pagina_com(0, 340) = 1
        If RadioButton2.Checked = True Then pagina_com(0, 340) = 2
        If RadioButton3.Checked = True Then pagina_com(0, 340) = 0
        If RadioButton4.Checked = True Then pagina_com(0, 340) = 3
        If RadioButton5.Checked = True Then pagina_com(0, 340) = 4

        ' Each tick box becomes a 0 or 1 byte; flags sit at 341, 498, 499, 500 and 501, scattered
        ' rather than adjacent.
        If CheckBox7.Checked = True Then pagina_com(0, 341) = 1 Else pagina_com(0, 341) = 0

        If CheckBox9.Checked = True Then pagina_com(0, 499) = 1 Else pagina_com(0, 499) = 0

        If CheckBox10.Checked = True Then pagina_com(0, 500) = 1 Else pagina_com(0, 500) = 0

        ' These two combo indexes pair up at 342 and 343, ahead of the settings groups that
        ' follow.
        pagina_com(0, 342) = ComboBox8.SelectedIndex
        pagina_com(0, 343) = ComboBox7.SelectedIndex

        ' This index pair sits at the end of page 0, at 502 and 503, among the flag bytes.
        pagina_com(0, 502) = ComboBox21.SelectedIndex
        pagina_com(0, 503) = ComboBox22.SelectedIndex

        If CheckBox11.Checked = True Then pagina_com(0, 501) = 1 Else pagina_com(0, 501) = 0

        ' Bytes 344 to 399 are four groups of 14 bytes, each two combo indexes followed by three
        ' big-endian floats. The groups start at 344, 358, 372 and 386.
        pagina_com(0, 344) = ComboBox12.SelectedIndex
        pagina_com(0, 345) = ComboBox11.SelectedIndex

        ' The first group's three floats fill 346 to 357.
        Dim valueBytes2 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown11.Value))
        pagina_com(0, 346) = valueBytes2(3)
        pagina_com(0, 347) = valueBytes2(2)
        pagina_com(0, 348) = valueBytes2(1)
        pagina_com(0, 349) = valueBytes2(0)

        Dim valueBytes3 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown10.Value))
        pagina_com(0, 350) = valueBytes3(3)
        pagina_com(0, 351) = valueBytes3(2)
        pagina_com(0, 352) = valueBytes3(1)
        pagina_com(0, 353) = valueBytes3(0)

        Dim valueBytes4 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown21.Value))
        pagina_com(0, 354) = valueBytes4(3)
        pagina_com(0, 355) = valueBytes4(2)
        pagina_com(0, 356) = valueBytes4(1)
        pagina_com(0, 357) = valueBytes4(0)

        ' The second group starts at 358, with its floats at 360 to 371.
        pagina_com(0, 358) = ComboBox14.SelectedIndex
        pagina_com(0, 359) = ComboBox13.SelectedIndex

        Dim valueBytes5 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown13.Value))
        pagina_com(0, 360) = valueBytes5(3)
        pagina_com(0, 361) = valueBytes5(2)
        pagina_com(0, 362) = valueBytes5(1)
        pagina_com(0, 363) = valueBytes5(0)

        Dim valueBytes6 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown12.Value))
        pagina_com(0, 364) = valueBytes6(3)
        pagina_com(0, 365) = valueBytes6(2)
        pagina_com(0, 366) = valueBytes6(1)
        pagina_com(0, 367) = valueBytes6(0)

        Dim valueBytes7 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown20.Value))
        pagina_com(0, 368) = valueBytes7(3)
        pagina_com(0, 369) = valueBytes7(2)
        pagina_com(0, 370) = valueBytes7(1)
        pagina_com(0, 371) = valueBytes7(0)

        ' The third group starts at 372, with its floats at 374 to 385.
        pagina_com(0, 372) = ComboBox16.SelectedIndex
        pagina_com(0, 373) = ComboBox15.SelectedIndex

        Dim valueBytes8 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown15.Value))
        pagina_com(0, 374) = valueBytes8(3)
        pagina_com(0, 375) = valueBytes8(2)
        pagina_com(0, 376) = valueBytes8(1)
        pagina_com(0, 377) = valueBytes8(0)

        Dim valueBytes9 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown14.Value))
        pagina_com(0, 378) = valueBytes9(3)
        pagina_com(0, 379) = valueBytes9(2)
        pagina_com(0, 380) = valueBytes9(1)
        pagina_com(0, 381) = valueBytes9(0)

        Dim valueBytes10 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown19.Value))
        pagina_com(0, 382) = valueBytes10(3)
        pagina_com(0, 383) = valueBytes10(2)
        pagina_com(0, 384) = valueBytes10(1)
        pagina_com(0, 385) = valueBytes10(0)


        ' The fourth group starts at 386 and its last float ends at 399, just below the SSID
        ' field.
        pagina_com(0, 386) = ComboBox18.SelectedIndex
        pagina_com(0, 387) = ComboBox17.SelectedIndex

        Dim valueBytes11 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown17.Value))
        pagina_com(0, 388) = valueBytes11(3)
        pagina_com(0, 389) = valueBytes11(2)
        pagina_com(0, 390) = valueBytes11(1)
        pagina_com(0, 391) = valueBytes11(0)

        Dim valueBytes12 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown16.Value))
        pagina_com(0, 392) = valueBytes12(3)
        pagina_com(0, 393) = valueBytes12(2)
        pagina_com(0, 394) = valueBytes12(1)
        pagina_com(0, 395) = valueBytes12(0)

        Dim valueBytes13 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown18.Value))
        pagina_com(0, 396) = valueBytes13(3)
        pagina_com(0, 397) = valueBytes13(2)
        pagina_com(0, 398) = valueBytes13(1)
        pagina_com(0, 399) = valueBytes13(0)

        If CheckBox8.Checked = True Then pagina_com(0, 498) = 1 Else pagina_com(0, 498) = 0

        ' The Wi-Fi SSID field is bytes 400 to 431, 32 characters.
        Dim ssid As String = TextBox12.Text

        ' Like the name, this copy has no cap; an SSID over 32 characters runs into the password
        ' bytes, which the next block then writes.
        For i = 0 To ssid.Length - 1
            pagina_com(0, 400 + i) = Asc(ssid(i))
        Next

        If ssid.Length < 32 Then
            For i = ssid.Length To 31
                pagina_com(0, 400 + i) = 0
            Next
        End If

        ' The password field is bytes 432 to 495, 64 characters, zero-padded when shorter.
        Dim psk As String = TextBox13.Text

        For i = 0 To psk.Length - 1
            pagina_com(0, 432 + i) = Asc(psk(i))
        Next

        If psk.Length < 64 Then
            For i = psk.Length To 63
                pagina_com(0, 432 + i) = 0
            Next
        End If

        ' Only the low 16 bits of the Int32 are stored, high byte first: 8080 is 0x1F90, giving 1F
        ' then 90. Values above 65535 lose their upper bits, and Convert.ToInt32 rounds a
        ' fractional Decimal to the nearest even integer.
        Dim valueBytes14 As Byte() = BitConverter.GetBytes(Convert.ToInt32(NumericUpDown7.Value))
        pagina_com(0, 496) = valueBytes14(1)
        pagina_com(0, 497) = valueBytes14(0)

        ' Two more floats fill 504 to 511, the highest offsets written in page 0.
        Dim valueBytes15 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown5.Value))
        pagina_com(0, 504) = valueBytes15(3)
        pagina_com(0, 505) = valueBytes15(2)
        pagina_com(0, 506) = valueBytes15(1)
        pagina_com(0, 507) = valueBytes15(0)

        Dim valueBytes16 As Byte() = BitConverter.GetBytes(Convert.ToSingle(NumericUpDown6.Value))
        pagina_com(0, 508) = valueBytes16(3)
        pagina_com(0, 509) = valueBytes16(2)
        pagina_com(0, 510) = valueBytes16(1)
        pagina_com(0, 511) = valueBytes16(0)

        ' The bit rate is stored in kbit/s as a big-endian 16-bit number: 0x03E8 = 1000, 0x01F4 =
        ' 500, 0x00FA = 250. Text matching none of them leaves bytes 0 and 1 of page 1 unchanged.
        If ComboBox1.Text = "1 Mbps" Then
            pagina_com(1, 0) = &H3
            pagina_com(1, 1) = &HE8
        End If
        If ComboBox1.Text = "500 Kbps" Then
            pagina_com(1, 0) = &H1
            pagina_com(1, 1) = &HF4
        End If
        If ComboBox1.Text = "250 Kbps" Then
            pagina_com(1, 0) = &H0
            pagina_com(1, 1) = &HFA
        End If
        ' Byte 2 of page 1 holds the identifier width in bits, 11 or 29, taken from ComboBox2's
        ' text.
        If ComboBox2.Text = "11 bit" Then
            pagina_com(1, 2) = 11
        End If
        If ComboBox2.Text = "29 bit (Extended)" Then
            pagina_com(1, 2) = 29
        End If

        ' The rest of page 1 describes DataGridView3's rows, one slot per row. The spacing between
        ' blocks allows sixteen rows, matching the page 0 layout.
        temp1 = 0

        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' Each CAN ID is a four-byte big-endian integer at 10 + 4 × row, covering 10 to
                ' 73. An ID of 0x123 is stored as 00 00 01 23.
                Dim valueBytes_A As Byte() = BitConverter.GetBytes(CInt(row.Cells("CAN_ID_3").Value))
                pagina_com(1, 10 + temp1 * 4) = valueBytes_A(3)
                pagina_com(1, 11 + temp1 * 4) = valueBytes_A(2)
                pagina_com(1, 12 + temp1 * 4) = valueBytes_A(1)
                pagina_com(1, 13 + temp1 * 4) = valueBytes_A(0)

                temp1 = temp1 + 1
            End If
        Next

        temp1 = 0

        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' Message lengths take one byte each at 74 to 89. CByte throws OverflowException
                ' for values outside 0 to 255.
                pagina_com(1, 74 + temp1) = CByte(row.Cells("Message_length_3").Value)
                temp1 = temp1 + 1
            End If
        Next

        temp1 = 0

        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' Data lengths use bytes 90 to 105, one per row.
                pagina_com(1, 90 + temp1) = CByte(row.Cells("Data_length_3").Value)
                temp1 = temp1 + 1
            End If
        Next


        temp1 = 0

        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' Data offsets use bytes 106 to 121, one per row.
                pagina_com(1, 106 + temp1) = CByte(row.Cells("Data_offset_3").Value)
                temp1 = temp1 + 1
            End If
        Next


        temp1 = 0

        ' Data types are coded 1 to 6 at 122 to 137, alternating unsigned and signed for byte,
        ' word and long word. Unmatched text leaves the byte unchanged.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                If row.Cells("Data_type_3").Value = "unsigned byte" Then
                    pagina_com(1, 122 + temp1) = 1
                End If
                If row.Cells("Data_type_3").Value = "signed byte" Then
                    pagina_com(1, 122 + temp1) = 2
                End If
                If row.Cells("Data_type_3").Value = "unsigned word" Then
                    pagina_com(1, 122 + temp1) = 3
                End If
                If row.Cells("Data_type_3").Value = "signed word" Then
                    pagina_com(1, 122 + temp1) = 4
                End If
                If row.Cells("Data_type_3").Value = "unsigned long word" Then
                    pagina_com(1, 122 + temp1) = 5
                End If
                If row.Cells("Data_type_3").Value = "signed long word" Then
                    pagina_com(1, 122 + temp1) = 6
                End If


                temp1 = temp1 + 1
            End If
        Next

        temp1 = 0

        ' Byte order is coded 1 for little endian and 2 for big endian at 138 to 153.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                If row.Cells("Data_format_3").Value = "little endian" Then
                    pagina_com(1, 138 + temp1) = 1
                End If
                If row.Cells("Data_format_3").Value = "big endian" Then
                    pagina_com(1, 138 + temp1) = 2
                End If
                temp1 = temp1 + 1
            End If
        Next

        '' protocol id

        temp1 = 0

        ' Protocol codes 0 to 28 go at 154 to 169. "CUSTOM" is 0, the OBD II entries 1 to 12 and
        ' the J1939 entries 13 to 28.
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                If row.Cells("Protocol_3").Value = "CUSTOM" Then
                    pagina_com(1, 154 + temp1) = 0
                End If
                If row.Cells("Protocol_3").Value = "OBD II - Speed" Then
                    pagina_com(1, 154 + temp1) = 1
                End If
                If row.Cells("Protocol_3").Value = "OBD II - RPM" Then
                    pagina_com(1, 154 + temp1) = 2
                End If
                If row.Cells("Protocol_3").Value = "OBD II - TPS" Then
                    pagina_com(1, 154 + temp1) = 3
                End If
                If row.Cells("Protocol_3").Value = "OBD II - IAT" Then
                    pagina_com(1, 154 + temp1) = 4
                End If
                If row.Cells("Protocol_3").Value = "OBD II - Water temperature" Then
                    pagina_com(1, 154 + temp1) = 5
                End If
                If row.Cells("Protocol_3").Value = "OBD II - Oil temperature" Then
                    pagina_com(1, 154 + temp1) = 6
                End If
                If row.Cells("Protocol_3").Value = "OBD II - Battery voltage" Then
                    pagina_com(1, 154 + temp1) = 7
                End If
                If row.Cells("Protocol_3").Value = "OBD II - AFR" Then
                    pagina_com(1, 154 + temp1) = 8
                End If
                If row.Cells("Protocol_3").Value = "OBD II - O2 sensor voltage" Then
                    pagina_com(1, 154 + temp1) = 9
                End If
                If row.Cells("Protocol_3").Value = "OBD II - Fuel quantity" Then
                    pagina_com(1, 154 + temp1) = 10
                End If
                If row.Cells("Protocol_3").Value = "OBD II - Fuel pressure" Then
                    pagina_com(1, 154 + temp1) = 11
                End If
                If row.Cells("Protocol_3").Value = "OBD II - Rail fuel pressure" Then
                    pagina_com(1, 154 + temp1) = 12
                End If
                If row.Cells("Protocol_3").Value = "J1939 - RPM" Then
                    pagina_com(1, 154 + temp1) = 13
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Engine load" Then
                    pagina_com(1, 154 + temp1) = 14
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Engine torque" Then
                    pagina_com(1, 154 + temp1) = 15
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Instantaneous Fuel Consumption" Then
                    pagina_com(1, 154 + temp1) = 16
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Total Engine Hours" Then
                    pagina_com(1, 154 + temp1) = 17
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Total Fuel Consumed" Then
                    pagina_com(1, 154 + temp1) = 18
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Fuel Level" Then
                    pagina_com(1, 154 + temp1) = 19
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Coolant Temperature" Then
                    pagina_com(1, 154 + temp1) = 20
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Engine Oil Pressure" Then
                    pagina_com(1, 154 + temp1) = 21
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Battery Voltage" Then
                    pagina_com(1, 154 + temp1) = 22
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Turbo Pressure" Then
                    pagina_com(1, 154 + temp1) = 23
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Intake Manifold Temperature" Then
                    pagina_com(1, 154 + temp1) = 24
                End If
                If row.Cells("Protocol_3").Value = "J1939 - PTO (Power Take-Off) RPM" Then
                    pagina_com(1, 154 + temp1) = 25
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Vehicle Speed" Then
                    pagina_com(1, 154 + temp1) = 26
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Throttle Pedal Position" Then
                    pagina_com(1, 154 + temp1) = 27
                End If
                If row.Cells("Protocol_3").Value = "J1939 - Current Transmission Gear" Then
                    pagina_com(1, 154 + temp1) = 28
                End If

                temp1 = temp1 + 1
            End If
        Next

        ' Byte 170 ends page 1's written area.
        pagina_com(1, 170) = ComboBox19.SelectedIndex

        ' Page 2 opens with three 16-bit values stored high byte first: 500 is 0x01F4, giving 01
        ' then F4. Convert.ToUInt16 rounds fractions and throws OverflowException outside 0 to
        ' 65535.
        Dim IDD As UShort = Convert.ToUInt16(NumericUpDown2.Value)
        Dim IDD_LowByte As Byte = CByte(IDD And &HFF)
        Dim IDD_HighByte As Byte = CByte((IDD >> 8) And &HFF)
        pagina_com(2, 0) = IDD_HighByte
        pagina_com(2, 1) = IDD_LowByte


        Dim ID1 As UShort = Convert.ToUInt16(NumericUpDown3.Value)
        Dim ID1_LowByte As Byte = CByte(ID1 And &HFF)
        Dim ID1_HighByte As Byte = CByte((ID1 >> 8) And &HFF)
        pagina_com(2, 2) = ID1_HighByte
        pagina_com(2, 3) = ID1_LowByte

        Dim ID2 As UShort = Convert.ToUInt16(NumericUpDown4.Value)
        Dim ID2_LowByte As Byte = CByte(ID2 And &HFF)
        Dim ID2_HighByte As Byte = CByte((ID2 >> 8) And &HFF)
        pagina_com(2, 4) = ID2_HighByte
        pagina_com(2, 5) = ID2_LowByte


        ' DataGridView7 is read by position, rows 0 to 7, so it must hold at least eight rows or
        ' the indexer throws ArgumentOutOfRangeException. Each ID is four bytes big-endian,
        ' filling bytes 6 to 37.
        Dim valueBytes17 As Byte() = BitConverter.GetBytes(CInt(DataGridView7.Rows(0).Cells("CB_ID").Value))
        pagina_com(2, 6) = valueBytes17(3)
        pagina_com(2, 7) = valueBytes17(2)
        pagina_com(2, 8) = valueBytes17(1)
        pagina_com(2, 9) = valueBytes17(0)

        Dim valueBytes18 As Byte() = BitConverter.GetBytes(CInt(DataGridView7.Rows(1).Cells("CB_ID").Value))
        pagina_com(2, 10) = valueBytes18(3)
        pagina_com(2, 11) = valueBytes18(2)
        pagina_com(2, 12) = valueBytes18(1)
        pagina_com(2, 13) = valueBytes18(0)

        Dim valueBytes19 As Byte() = BitConverter.GetBytes(CInt(DataGridView7.Rows(2).Cells("CB_ID").Value))
        pagina_com(2, 14) = valueBytes19(3)
        pagina_com(2, 15) = valueBytes19(2)
        pagina_com(2, 16) = valueBytes19(1)
        pagina_com(2, 17) = valueBytes19(0)

        Dim valueBytes20 As Byte() = BitConverter.GetBytes(CInt(DataGridView7.Rows(3).Cells("CB_ID").Value))
        pagina_com(2, 18) = valueBytes20(3)
        pagina_com(2, 19) = valueBytes20(2)
        pagina_com(2, 20) = valueBytes20(1)
        pagina_com(2, 21) = valueBytes20(0)

        Dim valueBytes21 As Byte() = BitConverter.GetBytes(CInt(DataGridView7.Rows(4).Cells("CB_ID").Value))
        pagina_com(2, 22) = valueBytes21(3)
        pagina_com(2, 23) = valueBytes21(2)
        pagina_com(2, 24) = valueBytes21(1)
        pagina_com(2, 25) = valueBytes21(0)

        Dim valueBytes22 As Byte() = BitConverter.GetBytes(CInt(DataGridView7.Rows(5).Cells("CB_ID").Value))
        pagina_com(2, 26) = valueBytes22(3)
        pagina_com(2, 27) = valueBytes22(2)
        pagina_com(2, 28) = valueBytes22(1)
        pagina_com(2, 29) = valueBytes22(0)

        Dim valueBytes23 As Byte() = BitConverter.GetBytes(CInt(DataGridView7.Rows(6).Cells("CB_ID").Value))
        pagina_com(2, 30) = valueBytes23(3)
        pagina_com(2, 31) = valueBytes23(2)
        pagina_com(2, 32) = valueBytes23(1)
        pagina_com(2, 33) = valueBytes23(0)

        Dim valueBytes24 As Byte() = BitConverter.GetBytes(CInt(DataGridView7.Rows(7).Cells("CB_ID").Value))
        pagina_com(2, 34) = valueBytes24(3)
        pagina_com(2, 35) = valueBytes24(2)
        pagina_com(2, 36) = valueBytes24(1)
        pagina_com(2, 37) = valueBytes24(0)

        temp1 = 0

        ' Row n's tick box becomes a 0 or 1 at byte 38 + n. Eight rows fill 38 to 45, and this
        ' loop is not limited to eight.
        For Each row As DataGridViewRow In DataGridView7.Rows
            If Not row.IsNewRow Then
                If row.Cells("CB_flag").Value = True Then
                    pagina_com(2, 38 + temp1) = 1
                Else
                    pagina_com(2, 38 + temp1) = 0
                End If

                temp1 = temp1 + 1

            End If
        Next

        ' Byte 46 is written after the flag loop, so it holds this index even if the grid had a
        ' ninth real row.
        pagina_com(2, 46) = ComboBox20.SelectedIndex

        ' Page 3 starts with a second SSID field at bytes 0 to 31.
        Dim ssid2 As String = TextBox14.Text

        For i As Integer = 0 To ssid2.Length - 1
            pagina_com(3, 0 + i) = Asc(ssid2(i))
        Next

        If ssid2.Length < 32 Then
            For i As Integer = ssid2.Length To 31
                pagina_com(3, 0 + i) = 0
            Next
        End If

        ' This field spans 32 to 95, 64 characters.
        Dim usr As String = TextBox15.Text

        For i As Integer = 0 To usr.Length - 1
            pagina_com(3, 32 + i) = Asc(usr(i))
        Next

        ' The padding loop runs through i = 64, which writes byte 96, the first byte of the next
        ' field. The next block then rewrites it, so this write order has to stay.
        If usr.Length < 64 Then
            For i As Integer = usr.Length To 64
                pagina_com(3, 32 + i) = 0
            Next
        End If


        ' This field spans 96 to 127, 32 characters.
        Dim name As String = TextBox16.Text

        For i As Integer = 0 To name.Length - 1
            pagina_com(3, 96 + i) = Asc(name(i))
        Next

        If name.Length < 32 Then
            For i As Integer = name.Length To 31
                pagina_com(3, 96 + i) = 0
            Next
        End If

        ' This field spans 128 to 159, 32 characters.
        Dim tok As String = TextBox17.Text

        For i As Integer = 0 To tok.Length - 1
            pagina_com(3, 128 + i) = Asc(tok(i))
        Next

        If tok.Length < 32 Then
            For i As Integer = tok.Length To 31
                pagina_com(3, 128 + i) = 0
            Next
        End If

        ' This field spans 160 to 166, 7 characters. Its padding through i = 7 reaches byte 167,
        ' which the URL copy below rewrites.
        Dim id1234 As String = TextBox18.Text

        For i As Integer = 0 To id1234.Length - 1
            pagina_com(3, 160 + i) = Asc(id1234(i))
        Next

        If id1234.Length < 7 Then
            For i As Integer = id1234.Length To 7
                pagina_com(3, 160 + i) = 0
            Next
        End If


        ' Built-in default host used when no cloud URL has been saved.
        Dim url1 As String = "sgp1.blynk.cloud"

        Dim url1_cloud As String = My.Settings.url_cloud_service
        Dim url2 As String

        ' An empty or whitespace setting is replaced by the default and saved to My.Settings, so
        ' later calls and runs read it back from the settings.
        If String.IsNullOrWhiteSpace(url1_cloud) Then
            url2 = url1
            My.Settings.url_cloud_service = url1
            My.Settings.Save()

        Else
            url2 = url1_cloud
        End If

        ' The URL occupies 167 to 230, up to 64 characters.
        For i As Integer = 0 To url2.Length - 1
            pagina_com(3, 167 + i) = Asc(url2(i))
        Next

        ' Padding through i = 64 reaches byte 231, which the flag written next replaces.
        If url2.Length < 64 Then
            For i As Integer = url2.Length To 64
                pagina_com(3, 167 + i) = 0
            Next
        End If

        ' Two 0 or 1 flags at 231 and 232 follow the URL field.
        If CheckBox12.Checked = True Then pagina_com(3, 231) = 1 Else pagina_com(3, 231) = 0

        If CheckBox13.Checked = True Then pagina_com(3, 232) = 1 Else pagina_com(3, 232) = 0

        ' Convert.ToByte rounds a fractional Decimal to the nearest even integer and throws
        ' OverflowException outside 0 to 255. These are the last bytes written in page 3.
        pagina_com(3, 233) = Convert.ToByte(NumericUpDown8.Value)
        pagina_com(3, 234) = Convert.ToByte(NumericUpDown9.Value)

    End Sub


End Class
