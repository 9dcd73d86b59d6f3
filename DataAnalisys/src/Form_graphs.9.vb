Imports System.Collections.Concurrent

Partial Public Class Form_graphs
    Inherits System.Windows.Forms.Form

    ' ------------------------------------------------------------------------------------------
    ' EVENT HANDLERS (Punto di ingresso dalla UI)
    ' ------------------------------------------------------------------------------------------

    Private Async Sub RunVirtualChannelsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RunVirtualChannelsToolStripMenuItem.Click

        ' Each dataset is awaited in turn, so B starts only after A has finished, and the plot is
        ' refreshed only once both have completed; the last argument labels which dataset is being
        ' processed.
        Await CalcolaCanaliVirtualiAsync(Global_Data_A, Global_total_samples_A, Global_frequency_A, "A")
        Await CalcolaCanaliVirtualiAsync(Global_Data_B, Global_total_samples_B, Global_frequency_B, "B")
        Aggiorna_FormsPlot1(Logger_Data_a)

    End Sub

    ' ------------------------------------------------------------------------------------------
    ' ESPORTAZIONE CSV DEL DATASET A
    ' ------------------------------------------------------------------------------------------
    Private Async Sub ToolsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolsToolStripMenuItem.Click
        ' ESEMPIO: Invocazione manuale da un ToolStrip
        Await EsportaDatasetA_CSV_Async()
    End Sub

    ''' <summary>
    ''' Runs the export in order: check that dataset A has data, ask for the separators, ask for the
    ''' destination path, then write the file on a background thread while the form is disabled.
    ''' </summary>
    Public Async Function EsportaDatasetA_CSV_Async() As Task
        ' Stops before any dialog opens when dataset A is missing or has zero samples.
        If Global_Data_A Is Nothing OrElse Global_total_samples_A = 0 Then
            MessageBox.Show("Nessun dato presente nel Dataset A. Carica un file di telemetria valido prima di procedere.", "Esportazione Annullata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Function
        End If

        ' ---------------------------------------------------------
        ' 1. RACCOLTA OPZIONI (Form Modale)
        ' ---------------------------------------------------------
        Using formExportOpts As New Form_OpzioniExportCSV()
            Dim result As DialogResult = formExportOpts.ShowDialog(Me)

            ' Cancel or closing the dialog leaves everything unchanged.
            If result <> DialogResult.OK Then
                Exit Function
            End If

            ' The chosen values are read while the options dialog is still inside its Using block,
            ' before it is disposed.
            Dim separatoreCampi As String = formExportOpts.SeparatoreCampiScelto
            Dim separatoreDecimali As String = formExportOpts.SeparatoreDecimaliScelto

            ' ---------------------------------------------------------
            ' 2. RACCOLTA PERCORSO FILE DEFINITIVO
            ' ---------------------------------------------------------
            Using sfd As New SaveFileDialog()
                sfd.Title = "Seleziona dove salvare l'esportazione CSV"
                sfd.Filter = "File CSV (*.csv)|*.csv|Tutti i file (*.*)|*.*"

                ' The suggested name keeps the dataset's base name and replaces its extension, so
                ' "run1.bin" becomes "run1_Esportato.csv".
                Dim defaultFileName As String = IO.Path.GetFileNameWithoutExtension(Global_filename_dataset_A) & "_Esportato.csv"
                sfd.FileName = defaultFileName

                If sfd.ShowDialog(Me) <> DialogResult.OK Then
                    Exit Function
                End If

                Dim percorsoFileCompleto As String = sfd.FileName

                ' ---------------------------------------------------------
                ' 3. AVVIO ESECUZIONE MULTI-THREADING
                ' ---------------------------------------------------------
                Me.pbProgresso.Value = 0
                Me.lblStato.Text = "Inizializzazione esportazione CSV..."

                ' A fresh NumberFormatInfo differs from its defaults only in the decimal
                ' separator, and it goes to the writer together with the field separator.
                Dim formatoDecimali = New Globalization.NumberFormatInfo()
                formatoDecimali.NumberDecimalSeparator = separatoreDecimali

                Try
                    ' Disabling the form blocks any input, including a second export, until the
                    ' Finally block re-enables it.
                    Me.Enabled = False

                    ' Task.Run keeps the file writing off the UI thread; the code after Await
                    ' resumes on the UI thread, so the controls can be updated. Any exception from
                    ' the writer is rethrown here and handled by the Catch below.
                    Await Task.Run(Sub() EseguiScritturaSuFileCSV(percorsoFileCompleto, separatoreCampi, formatoDecimali))

                    ' The bar shows 100 only while the success message is open, because the
                    ' Finally block resets it to 0.
                    Me.pbProgresso.Value = 100
                    Me.lblStato.Text = "Esportazione completata con successo!"
                    MessageBox.Show("File CSV generato e salvato correttamente!", "Esportazione Riuscita", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Catch ex As Exception
                    Me.lblStato.Text = "Errore durante l'esportazione."
                    MessageBox.Show("Si è verificato un errore durante la generazione del file CSV: " & vbCrLf & ex.Message, "Errore Fatale", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    ' Runs on both success and failure, so the form is always usable again
                    ' afterwards.
                    Me.Enabled = True
                    Me.pbProgresso.Value = 0
                End Try

            End Using
        End Using

    End Function


End Class
