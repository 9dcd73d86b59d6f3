Imports System.Runtime.InteropServices

''' <summary>
''' Floating channel table tied to one Form_graphs instance: it copies that form's channel rows,
''' receives cursor readings through AggiornaCella, and reports row choices back to it.
''' </summary>
Public Class Form_Valori

    ''' <summary>
    ''' Form_graphs instance that InizializzaRighe reads rows from and that selection changes call
    ''' back into.
    ''' </summary>
    Private frmMain As Form_graphs

    Public Sub New(ByVal mainForm As Form_graphs)
        InitializeComponent()
        frmMain = mainForm
    End Sub

    ''' <summary>
    ''' Restores the saved bounds. A width or height of 100 or less is ignored, so an unset setting
    ''' of 0 keeps the designer size of 800x450.
    ''' </summary>
    Private Sub Form_Valori_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim x As Integer = My.Settings.FormValori_X
        Dim y As Integer = My.Settings.FormValori_Y

        ' Disattiva la posizione automatica
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(x, y)

        ' If the saved top-left corner is outside every screen's working area, the form falls back
        ' to being centered on the screen.
        If My.Settings.FormValori_Width > 100 Then Me.Width = My.Settings.FormValori_Width
        If My.Settings.FormValori_Height > 100 Then Me.Height = My.Settings.FormValori_Height
        If Not IsFormOnScreen(Me) Then
            Me.CenterToScreen()
        End If

        ' The order matters. The columns must exist before the saved widths are matched against
        ' the column count, and before the rows fill cells by column name.
        ConfiguraGriglia()
        RipristinaLarghezzaColonne()
        InizializzaRighe()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid with five columns, in the order ColColor, Nome, UM, ValueA, ValueB. Saved
    ''' widths are stored and restored by position, so changing this order or count invalidates the
    ''' stored widths.
    ''' </summary>
    Private Sub ConfiguraGriglia()
        DataGridViewValori.Rows.Clear()
        DataGridViewValori.Columns.Clear()

        ' Proprieta base
        DataGridViewValori.AllowUserToAddRows = False
        DataGridViewValori.RowHeadersVisible = False
        DataGridViewValori.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridViewValori.BackgroundColor = SystemColors.Window
        DataGridViewValori.AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke
        ' Fill mode is the default layout. RipristinaLarghezzaColonne switches it to None only
        ' when a matching set of saved widths is found, because Fill would otherwise override the
        ' fixed widths.
        DataGridViewValori.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        ' Altezza riga personalizzata
        DataGridViewValori.RowTemplate.Height = 35

        ' Colonna colore (ultrasottile)
        Dim colColor As New DataGridViewTextBoxColumn
        colColor.Name = "ColColor"
        colColor.HeaderText = ""
        colColor.Width = 20
        DataGridViewValori.Columns.Add(colColor)

        ' Colonna nome
        DataGridViewValori.Columns.Add("Nome", "Channel")

        ' Colonna unita di misura
        DataGridViewValori.Columns.Add("UM", "U.M.")
        DataGridViewValori.Columns("UM").Width = 60
        DataGridViewValori.Columns("UM").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Colonna Value [A]
        Dim colValueA As New DataGridViewTextBoxColumn
        colValueA.Name = "ValueA"
        colValueA.HeaderText = "Value [A]"
        colValueA.DefaultCellStyle.Font = New Font("Segoe UI", 9, FontStyle.Bold)
        colValueA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridViewValori.Columns.Add(colValueA)

        ' Colonna Value [B]
        Dim colValueB As New DataGridViewTextBoxColumn
        colValueB.Name = "ValueB"
        colValueB.HeaderText = "Value [B]"
        colValueB.DefaultCellStyle.Font = New Font("Segoe UI", 9, FontStyle.Bold)
        colValueB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        colValueB.DefaultCellStyle.ForeColor = Color.Gray
        DataGridViewValori.Columns.Add(colValueB)
    End Sub

    ''' <summary>
    ''' Public so the table can be rebuilt when the channel list changes. It always starts with a
    ''' TIME row, then adds one row per main-grid row that has a non-null Tag. It reads that row's
    ''' cell 0 for the color, cell 1 for the name and cell 3 for the unit, and resets both readings
    ''' to "-".
    ''' </summary>
    Public Sub InizializzaRighe()
        DataGridViewValori.Rows.Clear()

        ' Inserisce riga 'Time'
        Dim rowIndex = DataGridViewValori.Rows.Add()
        Dim rowTime = DataGridViewValori.Rows(rowIndex)
        rowTime.Tag = "TIME"
        rowTime.Cells("Nome").Value = "TIME"
        rowTime.Cells("UM").Value = "s"
        rowTime.Cells("ColColor").Style.BackColor = Color.DarkGray
        ' Setting the selection color equal to the back color keeps the swatch visible while the
        ' row is selected.
        rowTime.Cells("ColColor").Style.SelectionBackColor = rowTime.Cells("ColColor").Style.BackColor
        rowTime.DefaultCellStyle.BackColor = Color.FromArgb(240, 240, 240)

        ' Popola dalle informazioni nella DataGridView principale
        If frmMain.DataGridView1 IsNot Nothing Then
            For Each rowMain As DataGridViewRow In frmMain.DataGridView1.Rows
                If rowMain.Tag IsNot Nothing Then
                    Dim idx = DataGridViewValori.Rows.Add()
                    Dim r = DataGridViewValori.Rows(idx)
                    r.Tag = rowMain.Tag
                    r.Cells("ColColor").Style.BackColor = rowMain.Cells(0).Style.BackColor
                    r.Cells("ColColor").Style.SelectionBackColor = rowMain.Cells(0).Style.BackColor
                    r.Cells("Nome").Value = rowMain.Cells(1).Value    ' Canale
                    r.Cells("UM").Value = rowMain.Cells(3).Value      ' Unita di misura
                    r.Cells("ValueA").Value = "-"                      ' Placeholder A
                    r.Cells("ValueB").Value = "-"                      ' Placeholder B
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds the first row whose Tag text equals the tag, so "TIME" addresses the time row. The
    ''' suffix is appended to "Value", so "A" writes to ValueA. If no tag matches, nothing changes.
    ''' </summary>
    Public Sub AggiornaCella(tag As String, datasetSuffix As String, valore As String)
        ' datasetSuffix = "A" oppure "B"
        For Each row As DataGridViewRow In DataGridViewValori.Rows
            If row.Tag IsNot Nothing AndAlso row.Tag.ToString() = tag Then
                row.Cells("Value" & datasetSuffix).Value = valore
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sends the first selected row's tag and name to the main form. The TIME row is sent too,
    ''' because its tag is set. The second plot is refreshed only while it is visible.
    ''' </summary>
    Private Sub DataGridViewValori_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewValori.SelectionChanged
        If DataGridViewValori.SelectedRows.Count > 0 AndAlso frmMain IsNot Nothing Then
            Dim tag = DataGridViewValori.SelectedRows(0).Tag
            Dim canale = DataGridViewValori.SelectedRows(0).Cells("Nome").Value
            If tag IsNot Nothing Then
                frmMain.EvidenziaCanale(tag.ToString(), CStr(canale))
                If frmMain IsNot Nothing AndAlso frmMain.isFormsPlot2Visible Then
                    frmMain.Aggiorna_FormsPlot2_CanaleSelezionato()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the widths in column order, joined by semicolons. For example, five columns give a
    ''' string such as "20;150;60;120;120".
    ''' </summary>
    Private Sub SalvaLarghezzaColonne()
        Dim widths As New List(Of String)
        For Each col As DataGridViewColumn In DataGridViewValori.Columns
            widths.Add(col.Width.ToString())
        Next
        My.Settings.FormValori_ColWidths = String.Join(";", widths)
    End Sub

    ''' <summary>
    ''' Saved widths are applied only if their count equals the current column count. An entry that
    ''' cannot be parsed leaves that column unchanged. Any exception ends the restore silently,
    ''' keeping whatever layout has been reached so far.
    ''' </summary>
    Private Sub RipristinaLarghezzaColonne()
        Try
            Dim savedWidths = My.Settings.FormValori_ColWidths
            If String.IsNullOrWhiteSpace(savedWidths) Then Exit Sub

            Dim widths = savedWidths.Split(";"c)
            If widths.Length = DataGridViewValori.Columns.Count Then
                DataGridViewValori.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                For i = 0 To widths.Length - 1
                    Dim w As Integer
                    If Integer.TryParse(widths(i), w) Then
                        DataGridViewValori.Columns(i).Width = w
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form_Valori_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Bounds are saved only in the Normal state, so the position and size of a minimized or
        ' maximized window are never stored.
        If Me.WindowState = FormWindowState.Normal Then
            My.Settings.FormValori_X = Me.Location.X
            My.Settings.FormValori_Y = Me.Location.Y
            My.Settings.FormValori_Width = Me.Width
            My.Settings.FormValori_Height = Me.Height
        End If

        SalvaLarghezzaColonne()
        My.Settings.Save()

        ' A close by the user is cancelled and the form is hidden instead, so this instance and
        ' its frmMain link stay alive. Closes for any other reason, such as the application
        ' exiting, go ahead after the settings have been saved.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Tests only the top-left point. A window that is mostly off-screen still counts as visible if
    ''' that corner lies inside a working area.
    ''' </summary>
    Private Function IsFormOnScreen(ByVal form As Form) As Boolean
        For Each scr As Screen In Screen.AllScreens
            If scr.WorkingArea.Contains(form.Location) Then
                Return True
            End If
        Next
        Return False
    End Function


End Class
