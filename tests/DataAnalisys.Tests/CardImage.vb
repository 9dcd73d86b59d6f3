''' <summary>SD card images in the logger's layout, for the serial logger and the MICRO SD tests.</summary>
Friend Module CardImage

    ''' <summary>
    ''' Writes a card image: sector 1200 with the marker (or not) and the last written sector, the
    ''' start-sector table (125 entries a sector from byte 12), and the datasets at the table's entries from 1300 up, in order.
    ''' </summary>
    Public Function Write(file As String, marker As Boolean, table As Integer(), ParamArray datasets As Byte()()) As String
        Dim starts = table.Where(Function(s) s >= 1300).ToArray()
        Dim last = starts.Last() + datasets.Last().Length \ 512 - 1
        Dim image(512 * (last + 1) - 1) As Byte
        If marker Then Put(image, 1200 * 512, BitConverter.GetBytes(&HDDCCBBAA), False)
        Put(image, 1200 * 512 + 4, BitConverter.GetBytes(last))
        For j = 0 To table.Length - 1
            Put(image, (1200 + j \ 125) * 512 + 12 + 4 * (j Mod 125), BitConverter.GetBytes(table(j)))
        Next
        For i = 0 To datasets.Length - 1
            datasets(i).CopyTo(image, starts(i) * 512)
        Next
        IO.File.WriteAllBytes(file, image)
        Return file
    End Function

    Public Sub Put(target As Byte(), offset As Integer, value As Byte(), Optional bigEndian As Boolean = True)
        If bigEndian Then Array.Reverse(value)
        value.CopyTo(target, offset)
    End Sub
End Module
