Public Class Form_AI_Settings
    ''' <summary>
    ''' Fills the controls from user settings; ProviderScelto is kept as text and read with CDbl, so
    ''' "2" checks OpenAI and any other number checks Gemini.
    ''' </summary>
    Private Sub Form_AI_Settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Carica chiavi salvate
        txtKeyGemini.Text = My.Settings.ChiaveAPI_Gemini
        txtKeyOpenAI.Text = My.Settings.ChiaveAPI_OpenAI

        ' Carica provider salvato
        If CDbl(My.Settings.ProviderScelto) = 2 Then
            radOpenAI.Checked = True
        Else
            radGemini.Checked = True
        End If
        ' These run on Load, after InitializeComponent, so they replace the designer's "AI
        ' Settings" title and sizable border.
        Me.Text = "Configurazione AI"                             ' <-- titolo fisso
        Me.FormBorderStyle = FormBorderStyle.FixedDialog          ' <-- non ridimensionabile
        Me.MaximizeBox = False                                    ' <-- niente riquadro massimizza
        Me.MinimizeBox = False                                    ' <-- niente icona minimizza
        Me.StartPosition = FormStartPosition.CenterParent         ' <-- centrato
    End Sub

    ''' <summary>
    ''' Keys are trimmed before saving, and the provider is written as "1" or "2", the values Load
    ''' reads back.
    ''' </summary>
    Private Sub btnSalva_Click(sender As Object, e As EventArgs) Handles btnSalva.Click
        ' Salva chiavi
        My.Settings.ChiaveAPI_Gemini = txtKeyGemini.Text.Trim()
        My.Settings.ChiaveAPI_OpenAI = txtKeyOpenAI.Text.Trim()

        ' Salva provider: 1 = Gemini, 2 = OpenAI
        If radOpenAI.Checked Then
            My.Settings.ProviderScelto = CStr(2)
        Else
            My.Settings.ProviderScelto = CStr(1)
        End If

        My.Settings.Save()
        ' OK tells a ShowDialog caller the settings were saved.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        ' Nothing is written to My.Settings, so the last saved values stay.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
