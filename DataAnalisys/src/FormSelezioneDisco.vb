Imports System.Management

''' <summary>
''' Disk picker dialog; the caller reads PercorsoDiscoSelezionato after the dialog returns OK,
''' because the property stays empty when the user cancels.
''' </summary>
Public Class FormSelezioneDisco
    ' Proprietà per restituire il percorso del disco selezionato
    Public Property PercorsoDiscoSelezionato As String = String.Empty

    ' --- Gestione dell'apertura del Form ---
    Private Sub FormSelezioneDisco_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Columns are added before the rows, so each row's subitems fill them in order and the
        ' fourth subitem goes into the zero-width column.
        ConfiguraListView()
        CaricaDischiFisici()
    End Sub

    ' --- Metodi di configurazione e caricamento ---
    Private Sub ConfiguraListView()
        lvDischi.Columns.Add("Nome", 150)
        lvDischi.Columns.Add("Modello", 250)
        lvDischi.Columns.Add("Dimensione", 100, HorizontalAlignment.Right)
        ' Width 0 hides the column, but its subitem still holds the DeviceID that btnOK_Click
        ' reads back as SubItems(3).
        lvDischi.Columns.Add("Percorso Fisico", 0) ' Colonna invisibile per il percorso completo
    End Sub

    Private Sub CaricaDischiFisici()
        Try
            Using searcher As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive"), dischi As ManagementObjectCollection = searcher.Get()

            For Each disk As ManagementObject In dischi
                Using disk
                Dim caption As String = CStr(disk("Caption"))
                Dim model As String = CStr(disk("Model"))
                Dim deviceID As String = CStr(disk("DeviceID"))

                Dim sizeBytes As ULong = 0
                If disk("Size") IsNot Nothing Then
                    ULong.TryParse(disk("Size").ToString(), sizeBytes)
                End If
                ' Bytes are divided by 2^30 and rounded to two places, so 32010928128 bytes shows
                ' as 29.81 GB; a missing or unparsable Size shows as 0 GB.
                Dim sizeGB As Double = If(sizeBytes > 0, Math.Round(sizeBytes / (1024 * 1024 * 1024), 2), 0)

                ' Crea un elemento per ListView
                Dim item As New ListViewItem(caption)
                item.SubItems.Add(model)
                item.SubItems.Add(String.Format("{0} GB", sizeGB))
                item.SubItems.Add(deviceID) ' Percorso fisico nascosto

                lvDischi.Items.Add(item)
                End Using
            Next
            End Using
        Catch ex As Exception
            ' Any failure, even partway through the loop, stops loading, and rows already added
            ' stay in the list.
            MessageBox.Show("Errore durante il recupero delle informazioni sui dischi." & vbCrLf & "Assicurati che il servizio WMI sia in esecuzione.", "Errore WMI", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' --- Eventi Utente ---
    Private Sub lvDischi_DoubleClick(sender As Object, e As EventArgs) Handles lvDischi.DoubleClick
        ' Double-click reuses the OK logic, so the selection check and closing live in one place.
        btnOK.PerformClick()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' MultiSelect is off, so SelectedItems(0) is the only selected disk.
        If lvDischi.SelectedItems.Count > 0 Then
            ' Salva il percorso del disco selezionato e chiudi il form
            PercorsoDiscoSelezionato = lvDischi.SelectedItems(0).SubItems(3).Text
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Per favore, seleziona un disco dall'elenco.", "Nessuna Selezione", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        ' The property keeps its previous value, which is empty unless OK already ran.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
