Imports System.IO.Ports
Imports System
Imports TeeChart.Chart
Imports System.Math
Imports Microsoft.VisualBasic.Logging
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports ScottPlot

Partial Public Class Form_canbridge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the configuration bytes into the form's controls one block at a time. In every grid
    ''' loop, counter counts only real rows and skips the new-row placeholder, so the n-th data row
    ''' reads the base offset plus n, or plus 4n for four-byte values. counter is reset to 0 before
    ''' each block, and pagina_com is only read, never written.
    ''' </summary>
    Public Sub Scarica_pagina_com() 'carica su tabella e in memoria i dati di configurazione

        'Carica Name0 - POSIZIONE 0 - LUNGHEZZA 16
        Dim stringapagina0 As String = ""
        ' The name occupies bytes 0 to 15 of page 0, and the loop always visits all sixteen bytes
        ' whatever they hold.
        For indice = 0 To 15
            ' Zero bytes are skipped rather than ending the string, so a zero in the middle drops
            ' out and the characters after it are still appended; an all-zero field leaves
            ' TextBox1 blank.
            If pagina_com(0, indice) <> 0 Then
                stringapagina0 &= Chr(pagina_com(0, indice)) 'AGGIORNAMENTO 1.0.0.3
            End If
        Next
        TextBox1.Text = stringapagina0

        ' Row counter shared by every block below; each block resets it before use.
        Dim counter As Integer = 0
        For Each row As DataGridViewRow In DataGridView1.Rows
            If Not row.IsNewRow Then
                ' Sampling rates take one byte per row and are shown as the byte's decimal text,
                ' so the combo column must offer that exact text as an item. DataGridView1 rows
                ' read bytes 20, 21, 22 and so on.
                Dim pagina0 As String = pagina_com(0, 20 + counter).ToString
                'CORREGGI POSSIBILI INGRESSI ERRATI
                If pagina0 = "250" Then 'se qualche versione precedente ha inserito il periodo di aggiornamento nel sampling rate
                    ' Example: a stored byte of 250 is shown as "400", while every other value
                    ' passes through unchanged.
                    pagina0 = "400"
                End If
                row.Cells("Sampling_Rate_1").Value = pagina0
                counter += 1
            End If
        Next

        'aggiorna DataGridView2
        counter = 0
        For Each row As DataGridViewRow In DataGridView2.Rows
            If Not row.IsNewRow Then
                ' DataGridView2 rates start at byte 24, and the DataGridView4 block begins at byte
                ' 30, leaving six bytes for this grid.
                Dim pagina2 As String = pagina_com(0, 24 + counter).ToString
                'CORREGGI POSSIBILI INGRESSI ERRATI
                If pagina2 = "250" Then 'se qualche versione precedente ha inserito il periodo di aggiornamento nel sampling rate
                    pagina2 = "400"
                End If
                row.Cells("Sampling_Rate_2").Value = pagina2
                counter += 1
            End If
        Next

        'aggiorna DataGridView4
        counter = 0
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                ' DataGridView4 rates start at byte 30, DataGridView5 at 34 and DataGridView3 at
                ' 42, and each grid uses consecutive bytes in row order.
                Dim pagina4 As String = pagina_com(0, 30 + counter).ToString
                'CORREGGI POSSIBILI INGRESSI ERRATI
                If pagina4 = "250" Then 'se qualche versione precedente ha inserito il periodo di aggiornamento nel sampling rate
                    pagina4 = "400"
                End If
                row.Cells("Sampling_Rate_4").Value = pagina4
                counter += 1
            End If
        Next

        'aggiorna DataGridView5
        counter = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                Dim pagina5 As String = pagina_com(0, 34 + counter).ToString
                'CORREGGI POSSIBILI INGRESSI ERRATI
                If pagina5 = "250" Then 'se qualche versione precedente ha inserito il periodo di aggiornamento nel sampling rate
                    pagina5 = "400"
                End If
                row.Cells("Sampling_Rate_5").Value = pagina5
                counter += 1
            End If
        Next

        'aggiorna DataGridView3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' Sixteen rows here would end at byte 57.
                Dim pagina3 As String = pagina_com(0, 42 + counter).ToString
                'CORREGGI POSSIBILI INGRESSI ERRATI
                If pagina3 = "250" Then 'se qualche versione precedente ha inserito il periodo di aggiornamento nel sampling rate
                    pagina3 = "400"
                End If
                row.Cells("Sampling_Rate_3").Value = (pagina3)
                counter += 1
            End If
        Next

        'aggiorna Switch1
        counter = 0
        ' Enable switches are bit flags with one byte per grid: row n takes bit n, and row 0 is
        ' the least significant bit.
        For Each row As DataGridViewRow In DataGridView1.Rows
            If Not row.IsNewRow Then
                Dim switch_boolean(7) As Boolean
                For contatore = 0 To 7
                    ' All eight bits of byte 96 are unpacked again for every row, and only the
                    ' entry at counter is used.
                    switch_boolean(contatore) = ((CInt(pagina_com(0, 96)) And (1 << contatore)) <> 0)
                Next
                row.Cells("Switch_1").Value = (switch_boolean(counter))
                counter += 1
            End If
        Next

        'aggiorna Switch2
        counter = 0
        For Each row As DataGridViewRow In DataGridView2.Rows
            If Not row.IsNewRow Then
                ' Math.Pow returns a Double that VB converts to Long for the And, and any nonzero
                ' result becomes True. Example: byte 97 = 5 (binary 101) turns on rows 0 and 2 and
                ' leaves row 1 off.
                row.Cells("Switch_2").Value = CBool((CLng(pagina_com(0, 97)) And Math.Pow(2, counter)))
                counter += 1
            End If
        Next

        'aggiorna Switch4
        counter = 0
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                row.Cells("Switch_4").Value = CBool((CLng(pagina_com(0, 98)) And Math.Pow(2, counter)))
                counter += 1
            End If
        Next

        'aggiorna Switch5
        counter = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                row.Cells("Switch_5").Value = CBool((CLng(pagina_com(0, 99)) And Math.Pow(2, counter)))
                counter += 1
            End If
        Next

        'aggiorna Switch3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' DataGridView3 spans two bytes: rows 0 to 7 use the bits of byte 100, and later
                ' rows use byte 101.
                If counter < 8 Then
                    row.Cells("Switch_3").Value = CBool((CLng(pagina_com(0, 100)) And Math.Pow(2, counter)))
                Else
                    ' Example: row 10 reads bit 2, value 4, of byte 101.
                    row.Cells("Switch_3").Value = CBool((CLng(pagina_com(0, 101)) And Math.Pow(2, counter - 8)))
                End If
                counter += 1
            End If
        Next

        'aggiorna Multiplier_4
        counter = 0
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                Dim Mul4(3) As Byte
                ' Each multiplier is a four-byte float stored most significant byte first.
                ' Reversing it into Mul4 gives the little-endian order that BitConverter.ToSingle
                ' expects on a little-endian machine. Rows are four bytes apart, starting at 102.
                Mul4(0) = pagina_com(0, 105 + counter * 4)
                Mul4(1) = pagina_com(0, 104 + counter * 4)
                Mul4(2) = pagina_com(0, 103 + counter * 4)
                Mul4(3) = pagina_com(0, 102 + counter * 4)
                ' Example: bytes 102 to 105 holding 3F 80 00 00 become Mul4 = 00 00 80 3F, which
                ' decodes to 1.0.
                row.Cells("Multiplier_4").Value = BitConverter.ToSingle(Mul4, 0)
                counter += 1
            End If
        Next

        'aggiorna Multiplier_5
        counter = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                Dim Mul5(3) As Byte
                ' Same big-endian layout, starting at 118. The DataGridView4 multipliers stay
                ' clear of this offset only while that grid has at most four rows.
                Mul5(0) = pagina_com(0, 121 + counter * 4)
                Mul5(1) = pagina_com(0, 120 + counter * 4)
                Mul5(2) = pagina_com(0, 119 + counter * 4)
                Mul5(3) = pagina_com(0, 118 + counter * 4)
                row.Cells("Multiplier_5").Value = BitConverter.ToSingle(Mul5, 0)
                counter += 1
            End If
        Next

        'aggiorna Multiplier_3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                Dim Mul3(3) As Byte
                ' DataGridView3 multipliers start at 150, 32 bytes after the start of the
                ' DataGridView5 block.
                Mul3(0) = pagina_com(0, 153 + counter * 4)
                Mul3(1) = pagina_com(0, 152 + counter * 4)
                Mul3(2) = pagina_com(0, 151 + counter * 4)
                Mul3(3) = pagina_com(0, 150 + counter * 4)
                row.Cells("Multiplier_3").Value = BitConverter.ToSingle(Mul3, 0)
                counter += 1
            End If
        Next

        'aggiorna Offset_4
        counter = 0
        For Each row As DataGridViewRow In DataGridView4.Rows
            If Not row.IsNewRow Then
                Dim Off4(3) As Byte
                ' Offsets use the same reversed float layout. The offset blocks at 214, 230 and
                ' 262 mirror the multiplier blocks at 102, 118 and 150, each 112 bytes later.
                Off4(0) = pagina_com(0, 217 + counter * 4)
                Off4(1) = pagina_com(0, 216 + counter * 4)
                Off4(2) = pagina_com(0, 215 + counter * 4)
                Off4(3) = pagina_com(0, 214 + counter * 4)
                row.Cells("Offset_4").Value = BitConverter.ToSingle(Off4, 0)
                counter += 1
            End If
        Next

        'aggiorna Offset_5
        counter = 0
        For Each row As DataGridViewRow In DataGridView5.Rows
            If Not row.IsNewRow Then
                Dim Off5(3) As Byte
                Off5(0) = pagina_com(0, 233 + counter * 4)
                Off5(1) = pagina_com(0, 232 + counter * 4)
                Off5(2) = pagina_com(0, 231 + counter * 4)
                Off5(3) = pagina_com(0, 230 + counter * 4)
                row.Cells("Offset_5").Value = BitConverter.ToSingle(Off5, 0)
                counter += 1
            End If
        Next

        'aggiorna Offset_3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                Dim Off3(3) As Byte
                ' Sixteen rows here reach byte 325, directly before the single-byte setting at
                ' 326.
                Off3(0) = pagina_com(0, 265 + counter * 4)
                Off3(1) = pagina_com(0, 264 + counter * 4)
                Off3(2) = pagina_com(0, 263 + counter * 4)
                Off3(3) = pagina_com(0, 262 + counter * 4)
                row.Cells("Offset_3").Value = BitConverter.ToSingle(Off3, 0)
                counter += 1
            End If
        Next

        ' The byte is used directly as the item index of ComboBox3, so the item order must match
        ' the stored codes.
        ComboBox3.SelectedIndex = pagina_com(0, 326)
        ' This code is stored one-based: a stored 1 selects the first item, and a stored 0 gives
        ' -1, which clears the selection.
        ComboBox4.SelectedIndex = pagina_com(0, 327) - 1
        ' The float at 328 to 331 is decoded only when ComboBox3 is past its first item. With the
        ' first item chosen, NumericUpDown1 is set to 0 whatever those bytes hold.
        If ComboBox3.SelectedIndex > 0 Then
            Dim tempobytes(3) As Byte
            tempobytes(0) = pagina_com(0, 331)
            tempobytes(1) = pagina_com(0, 330)
            tempobytes(2) = pagina_com(0, 329)
            tempobytes(3) = pagina_com(0, 328)
            ' The Single is converted to Decimal for Value.
            NumericUpDown1.Value = BitConverter.ToSingle(tempobytes, 0)
        Else
            NumericUpDown1.Value = 0

        End If
        ' Bus speed is a big-endian 16-bit number in page 1 bytes 0 and 1: 3*256+232 = 1000,
        ' 1*256+244 = 500 and 0*256+250 = 250, matching the labels in kbps. Any other pair leaves
        ' ComboBox1 as it was.
        If pagina_com(1, 0) = 3 And pagina_com(1, 1) = 232 Then
            ComboBox1.Text = "1 Mbps"
        ElseIf pagina_com(1, 0) = 1 And pagina_com(1, 1) = 244 Then
            ComboBox1.Text = "500 Kbps"
        ElseIf pagina_com(1, 0) = 0 And pagina_com(1, 1) = 250 Then
            ComboBox1.Text = "250 Kbps"
        End If

        ' Byte 2 holds the identifier width in bits, and values other than 11 or 29 leave
        ' ComboBox2 unchanged.
        If pagina_com(1, 2) = 11 Then
            ComboBox2.Text = "11 bit"
        ElseIf pagina_com(1, 2) = 29 Then
            ComboBox2.Text = "29 bit (Extended)"
        End If
        'aggiorna CAN ID_3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                Dim CAN_ID_3(3) As Byte
                ' CAN IDs are four bytes each, most significant first, starting at page 1 byte 10.
                ' Sixteen rows end at byte 73, just before the message lengths at 74.
                CAN_ID_3(0) = pagina_com(1, 13 + counter * 4)
                CAN_ID_3(1) = pagina_com(1, 12 + counter * 4)
                CAN_ID_3(2) = pagina_com(1, 11 + counter * 4)
                CAN_ID_3(3) = pagina_com(1, 10 + counter * 4)
                ' Example: bytes 00 00 01 23 decode to 291. The result is a signed Int32, so an ID
                ' with the top bit set shows as negative, while 29-bit identifiers always stay
                ' positive.
                row.Cells("CAN_ID_3").Value = BitConverter.ToInt32(CAN_ID_3, 0)
                counter += 1
            End If
        Next

        'aggiorna meassage length_3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' Message length, data length, data offset, data type, data format and protocol
                ' each use one byte per row, in 16-byte blocks at 74, 90, 106, 122, 138 and 154.
                row.Cells("Message_length_3").Value = pagina_com(1, 74 + counter)
                counter += 1
            End If
        Next

        'aggiorna Data length_3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' The cell receives the Byte value itself, not its text.
                row.Cells("Data_length_3").Value = pagina_com(1, 90 + counter)
                counter += 1
            End If
        Next

        'aggiorna Data offset_3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                row.Cells("Data_offset_3").Value = (pagina_com(1, 106 + counter))
                counter += 1
            End If
        Next

        'aggiorna Data type_3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' Codes 1 to 6 map to type names. A 0 or any other value leaves the cell
                ' untouched, so it keeps whatever it held before.
                Dim temp As Byte = pagina_com(1, 122 + counter)
                Select Case temp
                    Case 1
                        row.Cells("Data_type_3").Value = "unsigned byte"
                    Case 2
                        row.Cells("Data_type_3").Value = "unsigned word"
                    Case 3
                        row.Cells("Data_type_3").Value = "signed word"
                    Case 4
                        row.Cells("Data_type_3").Value = "unsigned long word"
                    Case 5
                        row.Cells("Data_type_3").Value = "signed long word"
                    Case 6
                        row.Cells("Data_type_3").Value = "float"
                End Select
                counter += 1
            End If
        Next

        'aggiorna Data order_3
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' Only codes 1 and 2 are mapped, and anything else leaves the cell unchanged.
                Dim temp As Byte = pagina_com(1, 138 + counter)
                Select Case temp
                    Case 1
                        row.Cells("Data_format_3").Value = "little endian"
                    Case 2
                        row.Cells("Data_format_3").Value = "big endian"
                End Select
                counter += 1
            End If
        Next

        'aggiorna Protocollo
        counter = 0
        For Each row As DataGridViewRow In DataGridView3.Rows
            If Not row.IsNewRow Then
                ' Unlike the data type, code 0 has a meaning here and selects "CUSTOM". Codes
                ' above 12 leave the cell unchanged, and each text must match an item of the
                ' Protocol_3 combo column.
                Dim temp As Byte = pagina_com(1, 154 + counter)
                Select Case temp
                    Case 0
                        row.Cells("Protocol_3").Value = "CUSTOM"
                    Case 1
                        row.Cells("Protocol_3").Value = "OBD II - Speed"
                    Case 2
                        row.Cells("Protocol_3").Value = "OBD II - RPM"
                    Case 3
                        row.Cells("Protocol_3").Value = "OBD II - TPS"
                    Case 4
                        row.Cells("Protocol_3").Value = "OBD II - PPS"
                    Case 5
                        row.Cells("Protocol_3").Value = "OBD II - Water temperature"
                    Case 6
                        row.Cells("Protocol_3").Value = "OBD II - Gear"
                    Case 7
                        row.Cells("Protocol_3").Value = "OBD II - Battery voltage"
                    Case 8
                        row.Cells("Protocol_3").Value = "OBD II - AFR"
                    Case 9
                        row.Cells("Protocol_3").Value = "OBD II - O2 Sensor voltage"
                    Case 10
                        row.Cells("Protocol_3").Value = "OBD II - Fuel quantity"
                    Case 11
                        row.Cells("Protocol_3").Value = "OBD II - Fuel pressure"
                    Case 12
                        row.Cells("Protocol_3").Value = "OBD II - Air temperature"
                End Select
                counter += 1
            End If
        Next

        ' Page 2 holds three 16-bit values, high byte first. The Byte-times-Integer product is
        ' computed as Integer, so the largest result, 255*256+255 = 65535, still fits UInt16.
        Dim Tmp16 As UInt16 = (pagina_com(2, 0) * 256 + pagina_com(2, 1))
        ' Each of the three values must lie within its control's Minimum and Maximum, or the Value
        ' assignment throws ArgumentOutOfRangeException.
        NumericUpDown2.Value = Tmp16
        Tmp16 = (pagina_com(2, 2) * 256 + pagina_com(2, 3))
        NumericUpDown3.Value = Tmp16
        Tmp16 = (pagina_com(2, 4) * 256 + pagina_com(2, 5))
        NumericUpDown4.Value = Tmp16
    End Sub
End Class
