Public Class Form_gpssetting

    ''' <summary>
    ''' Copies the saved settings into the controls so the dialog opens on the current values.
    ''' Assigning a NumericUpDown.Value outside its Minimum..Maximum raises an exception, which is
    ''' why the lap distance and the radius are clamped before they are set.
    ''' </summary>
    Private Sub Form_gpssetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If My.Settings.gps_trigger_latitudine IsNot Nothing Then
            NumericUpDown1.Value = CSng(My.Settings.gps_trigger_latitudine)
        End If
        If My.Settings.gps_trigger_longitudine IsNot Nothing Then
            NumericUpDown2.Value = CSng(My.Settings.gps_trigger_longitudine)
        End If
        If My.Settings.gps_trigger_lap_distance IsNot Nothing Then

            Dim v As Integer = CInt(My.Settings.gps_trigger_lap_distance)

            ' Out-of-range saved values are pulled to the nearest bound, e.g. 50 becomes 100 and
            ' 250000 becomes 100000.
            If v >= NumericUpDown3.Minimum AndAlso v <= NumericUpDown3.Maximum Then
                NumericUpDown3.Value = v
            ElseIf v < NumericUpDown3.Minimum Then
                NumericUpDown3.Value = NumericUpDown3.Minimum
            Else
                NumericUpDown3.Value = NumericUpDown3.Maximum
            End If
        End If

        If My.Settings.gps_trigger_radius IsNot Nothing Then
            Dim v As Integer = CInt(NumericUpDown8.Minimum)
            ' A failed parse sets v to 0, replacing the preset minimum, but the clamp below still
            ' lifts it to 5; "300" clamps to the default Maximum of 100.
            Integer.TryParse(My.Settings.gps_trigger_radius, v)

            If v >= NumericUpDown8.Minimum AndAlso v <= NumericUpDown8.Maximum Then
                NumericUpDown8.Value = v
            ElseIf v < NumericUpDown8.Minimum Then
                NumericUpDown8.Value = NumericUpDown8.Minimum
            Else
                NumericUpDown8.Value = NumericUpDown8.Maximum
            End If
        End If

        ' Anything below 1, including an unset 0, falls back to the same default the designer
        ' gives this control.
        If My.Settings.GPS_distanza_di_coerenza >= 1 Then
            NumericUpDown4.Value = My.Settings.GPS_distanza_di_coerenza
        Else
            NumericUpDown4.Value = 10
        End If

        If My.Settings.GPS_sequenza_di_coerenza >= 1 Then
            NumericUpDown5.Value = My.Settings.GPS_sequenza_di_coerenza
        Else
            NumericUpDown5.Value = 50
        End If

        If My.Settings.GPS_accelerazione_di_coerenza >= 1 Then
            NumericUpDown6.Value = My.Settings.GPS_accelerazione_di_coerenza
        Else
            NumericUpDown6.Value = 15
        End If

        If My.Settings.SpessoreTraiettoriaGPS >= 1 Then
            NumericUpDown7.Value = CSng(My.Settings.SpessoreTraiettoriaGPS)
        Else
            NumericUpDown7.Value = 5
        End If


        ' Empty colour settings get Red and Blue here only in memory; they reach disk only if the
        ' user saves.
        If String.IsNullOrEmpty(My.Settings.colorDatasetA) Then
            My.Settings.colorDatasetA = Drawing.ColorTranslator.ToHtml(System.Drawing.Color.Red)
        End If

        If String.IsNullOrEmpty(My.Settings.colorDatasetB) Then
            My.Settings.colorDatasetB = Drawing.ColorTranslator.ToHtml(System.Drawing.Color.Blue)
        End If
        ' An unparseable colour string shows as white, and saving would then store white.
        Try
            btn_colorA.BackColor = Drawing.ColorTranslator.FromHtml(My.Settings.colorDatasetA)
        Catch ex As Exception
            btn_colorA.BackColor = Color.White
        End Try

        Try
            btn_colorB.BackColor = Drawing.ColorTranslator.FromHtml(My.Settings.colorDatasetB)
        Catch ex As Exception
            btn_colorB.BackColor = Color.White
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The controls already keep their values within their ranges, so the values are written
        ' back without further checks.
        My.Settings.gps_trigger_latitudine = NumericUpDown1.Value
        My.Settings.gps_trigger_longitudine = NumericUpDown2.Value
        My.Settings.gps_trigger_lap_distance = NumericUpDown3.Value
        My.Settings.GPS_distanza_di_coerenza = NumericUpDown4.Value
        My.Settings.GPS_sequenza_di_coerenza = NumericUpDown5.Value
        My.Settings.GPS_accelerazione_di_coerenza = NumericUpDown6.Value
        My.Settings.SpessoreTraiettoriaGPS = NumericUpDown7.Value
        My.Settings.gps_trigger_radius = NumericUpDown8.Value


        ' Until this point the chosen colours exist only as the buttons' back colours; they are
        ' stored as HTML colour strings that FromHtml in the Load handler reads back.
        My.Settings.colorDatasetA = Drawing.ColorTranslator.ToHtml(btn_colorA.BackColor)
        My.Settings.colorDatasetB = Drawing.ColorTranslator.ToHtml(btn_colorB.BackColor)

        ' Save persists everything before the form closes; closing the window any other way leaves
        ' the saved values unchanged.
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub btn_colorA_Click(sender As Object, e As EventArgs) Handles btn_colorA.Click
        Using dialog As New ColorDialog()

            ' Preselecting the current colour means Cancel, or OK with no change, leaves the
            ' button as it was; Using disposes the dialog afterwards.
            dialog.Color = btn_colorA.BackColor


            If dialog.ShowDialog = DialogResult.OK Then

                btn_colorA.BackColor = dialog.Color
            End If
        End Using
    End Sub

    Private Sub btn_colorB_Click(sender As Object, e As EventArgs) Handles btn_colorB.Click
        Using dialog As New ColorDialog()

            ' Works the same way as for dataset A, but on btn_colorB.
            dialog.Color = btn_colorB.BackColor


            If dialog.ShowDialog = DialogResult.OK Then
                btn_colorB.BackColor = dialog.Color
            End If
        End Using
    End Sub
End Class
