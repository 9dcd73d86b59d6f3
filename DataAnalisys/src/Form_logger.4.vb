Imports System.Net.Http
Imports System.Runtime.CompilerServices.RuntimeHelpers
Imports System.Runtime.InteropServices.ComTypes
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Xml.Serialization
Imports DataAnalisys.GlobalFunction
Imports DataAnalisys.Modbus_core
Imports DataAnalisys.mongo_core
Imports DataAnalisys.shared_var
Imports DataAnalisys.SQL_core
Imports Microsoft.Web.WebView2.Core
Imports NCalc
Imports Newtonsoft.Json
Imports ScottPlot
Imports ScottPlot.TickGenerators.TimeUnits
Imports ScottPlot.WinForms
Imports TeeChart.Business.WinForm
Partial Public Class Form_logger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing when the file is missing, so the form keeps its current values and the caller
    ''' gets no signal.
    ''' </summary>
    Public Sub LoadLoggerConfiguration(ByVal filePath As String)
        If System.IO.File.Exists(filePath) Then
            ' Deserializza l'XML
            Dim serializer As New XmlSerializer(GetType(LoggerData))
            Dim loggerData As LoggerData

            Using reader As New System.IO.StreamReader(filePath)
                ' The whole file is read into LoggerData before any control is touched, so a file
                ' that fails to deserialize throws here and leaves every field unchanged.
                loggerData = DirectCast(serializer.Deserialize(reader), LoggerData)
            End Using

            ' Carica le variabili aggiuntive
            Dim additionalVariables As List(Of String) = loggerData.AdditionalVariables
            ' Fewer than five saved entries leaves all text fields untouched; otherwise entries 0
            ' to 4 go in order to ComboBox1, ComboBox2, TextBox1, ComboBox3 and ComboBox4.
            If additionalVariables.Count >= 5 Then
                ComboBox1.Text = additionalVariables(0)
                ComboBox2.Text = additionalVariables(1)
                TextBox1.Text = additionalVariables(2)
                ComboBox3.Text = additionalVariables(3)
                ComboBox4.Text = additionalVariables(4)
                ' The four numeric settings need at least nine entries, so a list of seven sets
                ' the five text fields and keeps the current numeric values.
                If additionalVariables.Count >= 9 Then
                    ' Entries 5 to 8 go to NumericUpDown1 to NumericUpDown4. CDec parses with the
                    ' current culture, and a value outside a control's Minimum or Maximum raises
                    ' an error.
                    NumericUpDown1.Value = CDec(additionalVariables(5))
                    NumericUpDown2.Value = CDec(additionalVariables(6))
                    NumericUpDown3.Value = CDec(additionalVariables(7))
                    NumericUpDown4.Value = CDec(additionalVariables(8))
                End If
            End If

            ' Ricarica i DataGridView
            Dim dataGridViews As DataGridView() = {DataGridView1, DataGridView2, DataGridView3, DataGridView4, DataGridView5}

            ' Grids are paired with saved tables by position in the array above, which is not the
            ' order of the field declarations.
            For i As Integer = 0 To dataGridViews.Length - 1
                ' Every grid is emptied even when the file holds no table for it.
                dataGridViews(i).Rows.Clear() ' Pulisce il DataGridView prima di caricare i dati

                ' A file with three tables fills grids 1 to 3 and leaves grids 4 and 5 empty.
                If i < loggerData.DataGridViews.Count Then
                    Dim dataGridViewData As DataGridViewData = loggerData.DataGridViews(i)
                    For Each rowData As List(Of String) In dataGridViewData.Rows
                        ' Rows.Add returns the new row's index, which is used to fill that row's
                        ' cells.
                        Dim rowIndex As Integer = dataGridViews(i).Rows.Add()
                        For j As Integer = 0 To rowData.Count - 1
                            ' Values fill cells left to right, so a saved row longer than the
                            ' grid's column count raises an out-of-range error.
                            dataGridViews(i).Rows(rowIndex).Cells(j).Value = rowData(j)
                        Next
                    Next
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Only combo boxes that have items and no selection are changed, so existing selections
    ''' survive.
    ''' </summary>
    Public Sub InizializzaTuttiIComboBox(ByVal contenitore As Control)
        For Each ctrl As Control In contenitore.Controls
            If TypeOf ctrl Is ComboBox Then
                Dim cmb As ComboBox = CType(ctrl, ComboBox)
                ' Controlla se ci sono elementi e nessun elemento è selezionato
                If cmb.Items.Count > 0 AndAlso cmb.SelectedIndex = -1 Then
                    ' Setting SelectedIndex raises SelectedIndexChanged on that combo box.
                    cmb.SelectedIndex = 0
                End If
            End If

            ' Chiamata ricorsiva per gestire controlli annidati (es. pannelli)
            If ctrl.HasChildren Then
                ' Recursion reaches combo boxes at any nesting depth inside panels or group boxes.
                InizializzaTuttiIComboBox(ctrl)
            End If
        Next
    End Sub
    Public Sub LoadFileWithDialog()
        Using openFileDialog As New OpenFileDialog()
            openFileDialog.Filter = "XML Files (*.xml)|*.xml"
            openFileDialog.Title = "Load Logger Configuration"

            ' Cancelling the dialog loads nothing.
            If openFileDialog.ShowDialog() = DialogResult.OK Then
                ' Carica il file XML selezionato
                CaricaConfigurazioneXML(openFileDialog.FileName)
                ' Runs only after a file has been chosen and CaricaConfigurazioneXML has returned.
                Scarica_pagina_com()
            End If
        End Using
    End Sub
End Class
