Imports System.IO.Ports
Imports Newtonsoft.Json
Imports System.Text.Json
Imports System.Text.Json.Serialization

Partial Public Class Form_canbridge
    Inherits System.Windows.Forms.Form


    Sub Ricevi_dataset(indice_dataset As Integer)
        Dim errore
        Dim countx As Integer
        Dim Buffer As String

        Buffer = ""

        ' An empty port name jumps straight to Fine, so the port is closed and the error box is
        ' shown without any transfer.
        If porta_com_selezionata = "" Then
            Rileva_COM()
            If porta_com_selezionata = "" Then
                errore = 1
                MessageBox.Show("USB not connected", "USB", MessageBoxButtons.OK)
                GoTo Fine
            End If
        End If
        errore = 0
        If porta_com_selezionata <> "" Then
            Using serialPort1
                Try
                    serialPort1.PortName = porta_com_selezionata
                    ' A read that waits more than 3000 ms throws, which the Catch turns into
                    ' errore = 1.
                    serialPort1.ReadTimeout = 3000
                    If serialPort1.IsOpen = False Then
                        serialPort1.BaudRate = 921600
                        serialPort1.Open()
                    End If
                    ToolStripProgressBar1.Value = 0
                    ToolStripLabel1.Text = "Downloading dataset Nr. : " & indice_dataset

                    ' The command is "D","D" followed by the index; Write takes a String, so the
                    ' integer goes out as its decimal text.
                    serialPort1.Write("D")
                    serialPort1.Write("D")
                    serialPort1.Write(indice_dataset)

                    'Investigazione della dimensione della pagina da memorizzare
                    countx = 0
                    ' The page count arrives as four bytes, most significant first: bytes 0,0,1,2
                    ' give ((0·256+0)·256+1)·256+2 = 258 pages, which is 132096 bytes.
                    Buffer = serialPort1.ReadByte
                    countx = (countx + Buffer) * 256
                    Buffer = serialPort1.ReadByte
                    countx = (countx + Buffer) * 256
                    Buffer = serialPort1.ReadByte
                    countx = (countx + Buffer) * 256
                    Buffer = serialPort1.ReadByte
                    countx = (countx + Buffer)
                    byteList_com.Clear()

                    For counter = 0 To countx - 1
                        ' For 258 pages, page 129 shows 100 − 50 = 50; DoEvents repaints the bar
                        ' while the loop blocks on the port.
                        ToolStripProgressBar1.Value = 100 - (counter / countx * 100)
                        My.Application.DoEvents()
                        '******************************************************************
                        'Richiesta dati
                        '******************************************************************
                        serialPort1.Write("D")
                        ' Each "D","P" asks for the next page, and exactly 512 bytes are then read
                        ' for it.
                        serialPort1.Write("P")

                        'Leggo i dati
                        For i = 0 To 511
                            Buffer = serialPort1.ReadByte
                            byteList_com.Add(Buffer)
                        Next i
                    Next counter
                    ToolStripProgressBar1.Value = 100
                Catch ex As Exception
                    errore = 1
                End Try
            End Using
        Else
            errore = 1
        End If
' Reached both by the GoTo and after the transfer, so the bar and label are always reset here.
Fine:
        serialPort1.Close()
        If errore = 1 Then
            MessageBox.Show("USB communication error", "Firmware", MessageBoxButtons.OK)
        End If
        ToolStripProgressBar1.Value = 0
        ToolStripLabel1.Text = ""
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim buffer As String

        ' The table is read only after this listing request has run.
        Ricevi_lista_dataset()

        For counter = 0 To 99
            ' A nonzero value in column n marks slot n (0 to 99) as a stored dataset; only those
            ' slots are added to the list.
            If pagina_com(0, counter) > 0 Then
                buffer = "Dataset " & Format(counter, "##") & " " & Format(pagina_com(0, counter + 200), "##") & "/" & _
                    Format(pagina_com(0, counter + 100), "##") & "/" & Format(pagina_com(0, counter), "##") & vbTab & _
                    FormatNumber(pagina_com(1, counter + 100) * 512 / 1024, 0) & "Kb"
                ListBox1.Items.Add(buffer)
            End If
        Next
    End Sub

    Private Sub ScanForDatasetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScanForDatasetToolStripMenuItem.Click
        ' Switching tabs first and then using PerformClick runs the same handler as the on-screen
        ' button.
        TabControl1.SelectedTab = TabPage2
        Button4.PerformClick()

    End Sub

    Private Sub DownloadDatasetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DownloadDatasetToolStripMenuItem.Click
        TabControl1.SelectedTab = TabPage2
        Button3.PerformClick()

    End Sub

    Private Sub ClearLoggerMemoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearLoggerMemoryToolStripMenuItem.Click
        TabControl1.SelectedTab = TabPage2
        Button2.PerformClick()

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The list leaves out empty slots, so the slot behind the selected entry is found by
        ' counting the listed slots again; −1 is sent when nothing is selected.
        Dim voce As Integer = -1
        Dim slot As Integer = -1
        Do While voce < ListBox1.SelectedIndex And slot < 999
            slot += 1
            If dataset_indirizzo(slot) >= 1300 And dataset_numero(slot) > 0 And slot <= dataset_quantita Then voce += 1
        Loop
        Ricevi_dataset(slot)
    End Sub

    Private Sub Label26_Click(sender As Object, e As EventArgs) Handles Label26.Click


    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub DebugToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DebugToolStripMenuItem.Click
        TabControl1.SelectedTab = TabPage1
        Ricevi_debug()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        TabControl1.SelectedTab = TabPage2
        Reset_memory_SD()
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        TabControl1.SelectedTab = TabPage2
        Reset_complete_SD()
    End Sub

    <Serializable> ' Abilita la serializzazione
    Public Class LoggerData
        ''' <summary>
        ''' One entry per grid: each holds rows of string cells and one type name per column, in a
        ''' form ready for JSON serialization.
        ''' </summary>
        Public Property DataGridViews As List(Of DataGridViewData)
        Public Property AdditionalVariables As List(Of String) ' Variabile per memorizzare le variabili aggiuntive
    End Class

    <Serializable>
    Public Class DataGridViewData
        Public Property Rows As List(Of List(Of String))
        Public Property ColumnTypes As List(Of String)
    End Class

End Class
