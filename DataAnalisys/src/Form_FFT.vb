Imports ScottPlot
Imports ScottPlot.WinForms
Imports System.Numerics
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Linq

Public Class Form_FFT

    Private Class ChannelItem
        Public Property Index As Integer
        Public Property Name As String
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' Both combo defaults are set before the channel list is filled, so the change events they
    ''' raise reach Autoupdate_Trigger while cmbChannel has no selection, and it returns without
    ''' plotting.
    ''' </summary>
    Private Sub Form_FFT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "FFT Frequency Analysis"
        Me.MinimumSize = New Size(700, 500)

        ' DEFAULT VALUES FOR WINDOWING AND DATA
        If cmbDataRange.Items.Count > 0 Then cmbDataRange.SelectedIndex = 0
        ' Index 1 is "Hanning" in the designer item list, so Hanning is the default window.
        If cmbWindowing.Items.Count > 0 Then cmbWindowing.SelectedIndex = 1

        ' The channel list has to be filled here, after the defaults, because setting its
        ' SelectedIndex to 0 raises the event that asks for the first plot.
        PopolaComboBoxCanale()

        ' Setup graph
        FormsPlotFFT.Plot.Axes.Bottom.Label.Text = "Frequency [Hz]"
        FormsPlotFFT.Plot.Axes.Left.Label.Text = "Magnitude"
        FormsPlotFFT.Refresh()
    End Sub

    Private Sub PopolaComboBoxCanale()
        cmbChannel.Items.Clear()
        ' The channel list is built from the dataset the main window marks as active, the same one
        ' ButtonPlot_Click analyses.
        Dim f As Form_graphs = My.Forms.Form_graphs
        Dim dataset As Form_graphs.LoggerData = f.Logger_Data_a
        If f.DatasetAttivo = "B" Then dataset = f.Logger_Data_b

        If dataset Is Nothing OrElse dataset.Samples.Count = 0 Then Return

        ' Channels 0 to 37 are offered only if they are activated in the dataset and visible in
        ' the main chart. ChannelItem keeps the original channel index, so gaps in the list do not
        ' shift the lookups.
        For c As Integer = 0 To 37
            If dataset.AttivazioneCanali(c) AndAlso f.listaCanali(c).Visible Then
                cmbChannel.Items.Add(New ChannelItem() With {.Index = c, .Name = f.listaCanali(c).Label})
            End If
        Next
        If cmbChannel.Items.Count > 0 Then cmbChannel.SelectedIndex = 0
    End Sub

    Private Sub ButtonPlot_Click(sender As Object, e As EventArgs) Handles ButtonPlot.Click
        If cmbChannel.SelectedItem Is Nothing Then Return

        ' Recovery of base data from main graph
        Dim f_main As Form_graphs = My.Forms.Form_graphs
        Dim dataset As Form_graphs.LoggerData = f_main.Logger_Data_a

        ' The spectrum is computed from whichever dataset the main window marks as active.
        If f_main.DatasetAttivo = "B" Then dataset = f_main.Logger_Data_b

        Dim canaleSelezionato As Integer = DirectCast(cmbChannel.SelectedItem, ChannelItem).Index
        Dim fs As Double = dataset.SamplingRate
        Dim datiOriginali As Double() = f_main.EstraiArrayDati(dataset, canaleSelezionato)

        If datiOriginali Is Nothing OrElse datiOriginali.Length = 0 Then Return

        ' DATA EXTRACTION (ENTIRE OR ONLY DISPLAYED DATA)
        Dim datiFinestra As Double()

        If cmbDataRange.SelectedIndex = 1 Then
            ' ONLY VISIBLE DATA (CURRENT WINDOW ON GRAPH)
            ' HERE WE CHECK IF THE WINDOW ON THE MAIN GRAPH HAS ALREADY BEEN ZOOM PANNED
            Dim xMin = f_main.FormsPlot1.Plot.Axes.Bottom.Min
            Dim xMax = f_main.FormsPlot1.Plot.Axes.Bottom.Max

            ' WE VERIFY THAT THE INDICES DO NOT GO OUT OF BOUNDS
            Dim startIdx As Integer = CInt(Math.Floor(xMin * fs))
            Dim endIdx As Integer = CInt(Math.Ceiling(xMax * fs))

            If startIdx < 0 Then startIdx = 0
            If endIdx >= datiOriginali.Length Then endIdx = datiOriginali.Length - 1
            If endIdx < 0 Then endIdx = 0
            ' After clamping, a view lying wholly past the data collapses to a single sample. The
            ' length check below then rejects it.
            If startIdx > endIdx Then startIdx = endIdx

            Dim lunghezza As Integer = endIdx - startIdx + 1
            ReDim datiFinestra(lunghezza - 1)
            Array.Copy(datiOriginali, startIdx, datiFinestra, 0, lunghezza)
        Else
            ' ENTIRE DATASET
            datiFinestra = datiOriginali.ToArray()
        End If

        ' Fewer than 4 samples would give an FFT size of 2 or less, which leaves at most one
        ' spectral bin.
        If datiFinestra.Length < 4 Then Return

        ' Remove DC offset for better view (Detrend)
        Dim mean As Double = datiFinestra.Average()
        For i As Integer = 0 To datiFinestra.Length - 1
            datiFinestra(i) -= mean
        Next

        ' SIZE FOR FFT (MUST BE POWER OF 2)
        Dim nFft As Integer = 1
        While nFft <= datiFinestra.Length
            nFft *= 2
        End While
        ' Samples past nFft are dropped. For example, 1000 samples make the loop stop at 1024, so
        ' nFft becomes 512. With exactly 1024 samples the loop reaches 2048, so nFft stays 1024.
        nFft \= 2 ' Largest power of 2 not greater than the data length

        ' Preparation of complex input
        Dim inputFft(nFft - 1) As Complex
        ' The chosen window is matched by substring against the combo item text. Any other text,
        ' including the rectangular option, keeps a gain of 1.
        Dim tipoWindowing As String = If(cmbWindowing.SelectedItem IsNot Nothing, cmbWindowing.SelectedItem.ToString(), "None")

        For i As Integer = 0 To nFft - 1
            Dim valoreFinestrato As Double = 1.0

            ' WINDOWING
            If tipoWindowing.Contains("Hanning") Then
                ' The Hanning formula is the symmetric form over nFft points, so the first and
                ' last samples get weight 0.
                valoreFinestrato = 0.5 * (1 - Math.Cos((2 * Math.PI * i) / (nFft - 1)))
            ElseIf tipoWindowing.Contains("Hamming") Then
                ' The Hamming weights run from 0.08 at the ends to 1 in the middle.
                valoreFinestrato = 0.54 - 0.46 * Math.Cos((2 * Math.PI * i) / (nFft - 1))
            End If

            inputFft(i) = New Complex(datiFinestra(i) * valoreFinestrato, 0)
        Next

        ' Native FFT execution (In-place Cooley-Tukey Radix-2)
        EseguiFFT_Radix2(inputFft)

        ' MAGNITUDE CALCULATION AND NORMALIZATION
        Dim numSpettri As Integer = nFft \ 2
        ' Only the first half of the bins is kept, because for real input the upper half mirrors
        ' it.
        Dim frequenze(numSpettri - 1) As Double
        Dim magnitudini(numSpettri - 1) As Double

        Dim bLogY As Boolean = chkLogY.Checked

        For i As Integer = 0 To numSpettri - 1
            ' Bin spacing is fs divided by nFft. For example, fs 1000 and nFft 512 give about
            ' 1.953 Hz per bin, so the top kept bin (255) sits near 498 Hz.
            frequenze(i) = (i * fs) / nFft

            ' Magnitude of Complex number
            Dim ampiezza As Double = inputFft(i).Magnitude / nFft * 2

            If bLogY Then
                ' Clamping to 1e-6 keeps Log10 finite and puts the floor at -120 dB.
                If ampiezza < 0.000001 Then ampiezza = 0.000001
                magnitudini(i) = 20 * Math.Log10(ampiezza)
            Else
                magnitudini(i) = ampiezza
            End If
        Next

        ' GRAPH
        FormsPlotFFT.Plot.Clear()

        Dim sig = FormsPlotFFT.Plot.Add.SignalXY(frequenze, magnitudini)
        sig.LineWidth = 2
        sig.Color = ScottPlot.Color.FromColor(System.Drawing.Color.DarkMagenta)


        ' Set labels
        Dim nomeCanale As String = DirectCast(cmbChannel.SelectedItem, ChannelItem).Name

        FormsPlotFFT.Plot.Axes.Bottom.Label.Text = "Frequency [Hz]"
        If bLogY Then
            FormsPlotFFT.Plot.Axes.Left.Label.Text = $"{nomeCanale} Magnitude [dB]"
        Else
            FormsPlotFFT.Plot.Axes.Left.Label.Text = $"{nomeCanale} Magnitude"
        End If

        FormsPlotFFT.Plot.Axes.Bottom.Label.FontSize = 22
        FormsPlotFFT.Plot.Axes.Left.Label.FontSize = 22
        FormsPlotFFT.Plot.Axes.Bottom.TickLabelStyle.FontSize = 22
        FormsPlotFFT.Plot.Axes.Left.TickLabelStyle.FontSize = 22
        ' Autoscaling is needed because switching between linear and dB changes the Y range
        ' completely.
        FormsPlotFFT.Plot.Axes.AutoScale()
        FormsPlotFFT.Refresh()
    End Sub

    ''' <summary>
    ''' Every setting control reuses the REFRESH path through PerformClick, so the plotting logic
    ''' lives only in ButtonPlot_Click.
    ''' </summary>
    Private Sub Autoupdate_Trigger(sender As Object, e As EventArgs) Handles cmbChannel.SelectedIndexChanged, chkLogY.CheckedChanged, cmbWindowing.SelectedIndexChanged, cmbDataRange.SelectedIndexChanged
        ' If the form is already visible and the user changes a parameter, we can automatically simulate the click on the refresh button to update it.
        If cmbChannel.SelectedItem IsNot Nothing Then
            ButtonPlot.PerformClick()
        End If
    End Sub

    ' Algorithm FFT Cooley-Tukey 
    Private Sub EseguiFFT_Radix2(ByRef data As Complex())
        ' The array is transformed in place, and its length must be a power of two.
        ' ButtonPlot_Click guarantees this through nFft.
        Dim n As Integer = data.Length
        Dim j As Integer = 0

        Dim i As Integer = 0
        ' This first pass reorders the elements into bit-reversed index order, and the i < j test
        ' swaps each pair only once. For example, with n = 8, index 1 trades places with 4, and
        ' index 3 with 6.
        For i = 0 To n - 2
            If i < j Then
                Dim temp As Complex = data(i)
                data(i) = data(j)
                data(j) = temp
            End If

            ' j is advanced as a reversed binary counter: the carry is propagated from the top bit
            ' downward.
            Dim m As Integer = n \ 2
            While m >= 2 AndAlso j >= m
                j -= m
                m \= 2
            End While
            j += m
        Next

        i = 1
        ' Each pass merges transforms of size i into transforms of size 2i. The twiddle factor w
        ' is exp(-iπ/i), so the first pass uses w = -1.
        While i < n
            Dim step_i As Integer = i * 2
            Dim angle As Double = -Math.PI / i
            Dim w As New Complex(Math.Cos(angle), Math.Sin(angle))
            Dim wm As Complex = Complex.One

            For m As Integer = 0 To i - 1
                For k As Integer = m To n - 1 Step step_i
                    j = k + i
                    Dim t As Complex = wm * data(j)
                    data(j) = data(k) - t
                    data(k) = data(k) + t
                Next
                wm *= w
            Next
            i = step_i
        End While
    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
