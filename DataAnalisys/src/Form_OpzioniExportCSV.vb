''' <summary>
''' Modal options dialog built entirely in code. The caller shows it, and if the result is OK it
''' reads the two separator properties.
''' </summary>
Public Class Form_OpzioniExportCSV

    ' Proprietà pubbliche per restituire le scelte al Main Form
    Public Property SeparatoreCampiScelto As String = ";"
    ''' <summary>
    ''' These defaults match the radio buttons that start checked, semicolon and comma.
    ''' </summary>
    Public Property SeparatoreDecimaliScelto As String = ","

    ''' <summary>
    ''' All sizes and positions are in logical units at 96 DPI, and LogicalToDeviceUnits scales them
    ''' to the form's DPI.
    ''' </summary>
    Public Sub New()
        ' Base dimension definitions (will be scaled)
        Dim w As Integer = 720
        Dim h As Integer = 620
        Dim lar1 As Integer = 630
        Dim alt1 As Integer = 210
        Dim lar3 As Integer = 160
        Dim lar_bottom As Integer = 180
        Dim alt_bottom As Integer = 60


        Me.Text = "Export CSV"
        ' At 144 DPI (150%), for example, the logical 720x620 becomes 1080x930 pixels.
        Me.Size = LogicalToDeviceUnits(New Size(w, h))
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False

        ' =========================================================
        ' GROUP BOX 1: SEPARATORI DEI CAMPI (Colonne)
        ' =========================================================
        grpSeparatoriCampo = New GroupBox()
        With grpSeparatoriCampo
            .Text = "Field Separator (Columns)"
            .Location = LogicalToDeviceUnits(New Point(30, 30))
            .Size = LogicalToDeviceUnits(New Size(lar1, alt1))
        End With

        rdoPuntoVirgola = New RadioButton()
        With rdoPuntoVirgola
            .Text = "Semicolon ( ; )"
            .Location = LogicalToDeviceUnits(New Point(30, 50))
            .AutoSize = True
            ' Radio buttons in the same GroupBox exclude each other. Using two group boxes keeps
            ' the field choice and the decimal choice independent, and one button starts checked
            ' in each.
            .Checked = True
        End With

        rdoVirgola = New RadioButton()
        With rdoVirgola
            .Text = "Comma ( , )"
            .Location = LogicalToDeviceUnits(New Point(30, 100))
            .AutoSize = True
        End With

        rdoTabulazione = New RadioButton()
        With rdoTabulazione
            .Text = "Tab (TAB)"
            .Location = LogicalToDeviceUnits(New Point(30, 150))
            .AutoSize = True
        End With

        grpSeparatoriCampo.Controls.Add(rdoPuntoVirgola)
        grpSeparatoriCampo.Controls.Add(rdoVirgola)
        grpSeparatoriCampo.Controls.Add(rdoTabulazione)

        ' =========================================================
        ' GROUP BOX 2: SEPARATORI DECIMALI
        ' =========================================================
        grpSeparatoriDecimali = New GroupBox()
        With grpSeparatoriDecimali
            .Text = "Decimal part separator"
            .Location = LogicalToDeviceUnits(New Point(30, 270))
            .Size = LogicalToDeviceUnits(New Size(lar1, lar3))
        End With

        rdoDecVirgola = New RadioButton()
        With rdoDecVirgola
            .Text = "Comma ( , )"
            .Location = LogicalToDeviceUnits(New Point(30, 50))
            .AutoSize = True
            .Checked = True
        End With

        rdoDecPunto = New RadioButton()
        With rdoDecPunto
            .Text = "Dot ( . )"
            .Location = LogicalToDeviceUnits(New Point(30, 100))
            .AutoSize = True
        End With

        grpSeparatoriDecimali.Controls.Add(rdoDecVirgola)
        grpSeparatoriDecimali.Controls.Add(rdoDecPunto)

        ' =========================================================
        ' BOTTONI DI CONFERMA
        ' =========================================================
        btnConferma = New Button()
        btnConferma.Text = "Export"
        btnConferma.Location = LogicalToDeviceUnits(New Point(270, 470))
        btnConferma.Size = LogicalToDeviceUnits(New Size(lar_bottom, alt_bottom))
        ' A non-None DialogResult closes the modal dialog after the Click handlers have run, so
        ' the properties are already set when ShowDialog returns OK.
        btnConferma.DialogResult = DialogResult.OK
        AddHandler btnConferma.Click, AddressOf Sotto_ClickConferma

        btnAnnulla = New Button()
        btnAnnulla.Text = "Cancel"
        btnAnnulla.Location = LogicalToDeviceUnits(New Point(480, 470))
        btnAnnulla.Size = LogicalToDeviceUnits(New Size(lar_bottom, alt_bottom))
        ' Cancel closes the dialog without running Sotto_ClickConferma, so the properties keep
        ' their earlier values.
        btnAnnulla.DialogResult = DialogResult.Cancel

        ' Assemblaggio Form Principale
        Me.Controls.Add(grpSeparatoriCampo)
        Me.Controls.Add(grpSeparatoriDecimali)
        Me.Controls.Add(btnConferma)
        Me.Controls.Add(btnAnnulla)

        ' Enter presses Export, which raises its Click event and therefore runs the handler. Esc
        ' acts as Cancel.
        Me.AcceptButton = btnConferma
        Me.CancelButton = btnAnnulla
    End Sub

    ''' <summary>
    ''' Control.LogicalToDeviceUnits, which Mono lacks: scales a 96-DPI size (or point) to this form's DPI.
    ''' </summary>
    Private Shadows Function LogicalToDeviceUnits(value As Size) As Size
        Using g As Graphics = CreateGraphics()
            Return New Size(CInt(value.Width * g.DpiX / 96), CInt(value.Height * g.DpiY / 96))
        End Using
    End Function

    ''' <summary>
    ''' Turns the checked radio button in each group into its separator string. If no branch
    ''' matches, the property keeps its previous value.
    ''' </summary>
    Private Sub Sotto_ClickConferma(sender As Object, e As EventArgs)
        ' Estrazione Parametri Colonne
        If rdoPuntoVirgola.Checked Then
            SeparatoreCampiScelto = ";"
        ElseIf rdoVirgola.Checked Then
            SeparatoreCampiScelto = ","
        ElseIf rdoTabulazione.Checked Then
            ' vbTab is the single tab character.
            SeparatoreCampiScelto = vbTab
        End If

        ' Estrazione Parametri Decimali
        If rdoDecVirgola.Checked Then
            SeparatoreDecimaliScelto = ","
        ElseIf rdoDecPunto.Checked Then
            SeparatoreDecimaliScelto = "."
        End If
    End Sub
End Class
