''' <summary>
''' Shared state for user scripts evaluated once per sample: i and DeltaT describe the current step.
''' Each stateful helper keeps one slot per call, picked by the order in which the calls happen
''' during a step. The caller must run ResetStep before each sample and ResetForNewChannel before a
''' new channel; otherwise slots get mismatched or carry state across channels.
''' </summary>
Public Class ScriptGlobals
    'globali
    Public i As Integer
    Public DeltaT As Single
    Public Dati(,) As Single
    Public vData(,) As Single

    ''' <summary>
    ''' Each helper pairs a list of per-slot state with a counter. The n-th call to a helper within
    ''' one step uses slot n, so a script that calls integ twice keeps two independent accumulators.
    ''' </summary>
    Private int_acc As New List(Of Single)()      ' Accumulatore per ogni canale
    Private int_idx As Integer = 0
    Private der_prev As New List(Of Single)()     ' Ultimo valore per canale
    Private der_idx As Integer = 0
    Private ma_buffers As New List(Of Queue(Of Single))() ' Una coda FIFO per ogni canale
    Private ma_idx As Integer = 0
    Private lp_prev_y As New List(Of Single)()    ' Ultimo valore uscita passa-basso
    Private lp_idx As Integer = 0
    Private hp_prev_x As New List(Of Single)()
    Private hp_prev_y As New List(Of Single)()
    Private hp_idx As Integer = 0
    Private bp_lp_y As New List(Of Single)()
    Private bp_hp_x As New List(Of Single)()
    Private bp_hp_y As New List(Of Single)()
    Private bp_idx As Integer = 0
    Private iir_prev_y As New List(Of Single)()
    Private iir_idx As Integer = 0
    Public isFirstStep As Boolean = True
    ''' <summary>
    ''' Clears all slot state, so the next calls create fresh slots seeded from their first input.
    ''' </summary>
    Public Sub ResetForNewChannel()
        int_acc.Clear()
        der_prev.Clear()
        ma_buffers.Clear()
        lp_prev_y.Clear()
        hp_prev_x.Clear()
        hp_prev_y.Clear()
        bp_lp_y.Clear()
        bp_hp_x.Clear()
        bp_hp_y.Clear()
        iir_prev_y.Clear()
        isFirstStep = True
    End Sub
    Public Sub ResetStep()
        int_idx = 0
        der_idx = 0
        ma_idx = 0
        lp_idx = 0
        hp_idx = 0
        bp_idx = 0
        iir_idx = 0
    End Sub
    ''' <summary>
    ''' Running rectangle-rule integral: each step adds valore × DeltaT, e.g. 2.0 at DeltaT 0.01
    ''' adds 0.02.
    ''' </summary>
    Public Function integ(valore As Single) As Single
        If int_idx >= int_acc.Count Then
            int_acc.Add(0.0F) ' Inizializza accumulatore per questo canale
        End If
        int_acc(int_idx) += valore * DeltaT
        Dim result As Single = int_acc(int_idx)
        int_idx += 1
        Return result
    End Function
    ''' <summary>
    ''' While isFirstStep is True, the slot only stores the value and returns 0. Later calls return
    ''' (valore − previous) / DeltaT, e.g. 5.0 after 4.8 at DeltaT 0.1 gives 2.0.
    ''' </summary>
    Public Function deriv(valore As Single) As Single
        If isFirstStep Then
            If der_idx >= der_prev.Count Then der_prev.Add(valore)
            der_idx += 1
            Return 0
        Else
            If der_idx >= der_prev.Count Then der_prev.Add(valore)
            Dim res As Single = (valore - der_prev(der_idx)) / DeltaT
            der_prev(der_idx) = valore
            der_idx += 1
            Return res
        End If
    End Function
    ''' <summary>
    ''' Keeps the last campioni values in a per-slot queue and returns their mean; until the queue
    ''' fills, the mean covers fewer values.
    ''' </summary>
    Public Function MediaMobile(valore As Single, campioni As Integer) As Single
        ' Rende il campione come un numero intero positivo
        If campioni < 1 Then campioni = 1

        If ma_idx >= ma_buffers.Count Then ma_buffers.Add(New Queue(Of Single)())
        Dim buffer = ma_buffers(ma_idx)
        buffer.Enqueue(valore)
        If buffer.Count > campioni Then buffer.Dequeue()
        ma_idx += 1
        Return buffer.Average()
    End Function
    ''' <summary>
    ''' First-order low-pass with alpha = DeltaT / (tau + DeltaT) and tau = 1/(2π·fc). At fc 1 Hz
    ''' and DeltaT 0.01, tau ≈ 0.159 and alpha ≈ 0.059. A new slot is seeded with its first input,
    ''' so the output starts there instead of ramping up from zero.
    ''' </summary>
    Public Function FiltroLP(valore As Single, freqTaglio As Single) As Single
        If lp_idx >= lp_prev_y.Count Then lp_prev_y.Add(valore) ' Inizializza il primo valore
        If freqTaglio <= 0 Then lp_idx += 1 : Return valore ' Nessun filtering
        Dim tau As Single = 1 / (2 * Math.PI * freqTaglio)
        Dim alpha = DeltaT / (tau + DeltaT)
        Dim res = lp_prev_y(lp_idx) + alpha * (valore - lp_prev_y(lp_idx))
        lp_prev_y(lp_idx) = res
        lp_idx += 1
        Return res
    End Function
    ''' <summary>
    ''' First-order high-pass, y = alpha·(y_prev + x − x_prev) with alpha = tau/(tau + DeltaT).
    ''' Seeding x_prev with the first input makes the first output 0.
    ''' </summary>
    Public Function FiltroHP(valore As Single, freqTaglio As Single) As Single
        If hp_idx >= hp_prev_y.Count Then
            hp_prev_x.Add(valore)
            hp_prev_y.Add(0)
        End If
        If freqTaglio <= 0 Then hp_idx += 1 : Return valore
        Dim tau As Single = 1 / (2 * Math.PI * freqTaglio)
        Dim alpha = tau / (tau + DeltaT)
        Dim res = alpha * (hp_prev_y(hp_idx) + valore - hp_prev_x(hp_idx))
        hp_prev_x(hp_idx) = valore
        hp_prev_y(hp_idx) = res
        hp_idx += 1
        Return res
    End Function
    ''' <summary>
    ''' A low-pass at freqMax feeds a high-pass at freqMin, using the same formulas as FiltroLP and
    ''' FiltroHP; the high-pass stage works on the low-pass output.
    ''' </summary>
    Public Function FiltroBP(valore As Single, freqMin As Single, freqMax As Single) As Single
        If bp_idx >= bp_lp_y.Count Then
            bp_lp_y.Add(valore)
            bp_hp_x.Add(valore)
            bp_hp_y.Add(0)
        End If
        ' Passa-basso
        Dim lp_tau As Single = 1 / (2 * Math.PI * freqMax)
        Dim lp_alpha = DeltaT / (lp_tau + DeltaT)
        Dim lp_val = bp_lp_y(bp_idx) + lp_alpha * (valore - bp_lp_y(bp_idx))
        bp_lp_y(bp_idx) = lp_val
        ' Passa-alto
        Dim hp_tau As Single = 1 / (2 * Math.PI * freqMin)
        Dim hp_alpha = hp_tau / (hp_tau + DeltaT)
        Dim bp_val = hp_alpha * (bp_hp_y(bp_idx) + lp_val - bp_hp_x(bp_idx))
        If freqMin <= 0 Then bp_val = lp_val ' Nessun passa-alto, come in FiltroHP
        bp_hp_x(bp_idx) = lp_val
        bp_hp_y(bp_idx) = bp_val
        bp_idx += 1
        Return bp_val
    End Function
    ''' <summary>
    ''' Exponential smoothing: smorzamento, clamped to 0..1, is the weight on the previous output,
    ''' so 0 passes the input through and 1 holds the first value.
    ''' </summary>
    Public Function FiltroIIR(valore As Single, smorzamento As Single) As Single
        If smorzamento < 0 Then smorzamento = 0
        If smorzamento > 1 Then smorzamento = 1
        If iir_idx >= iir_prev_y.Count Then iir_prev_y.Add(valore)
        Dim res = valore * (1 - smorzamento) + iir_prev_y(iir_idx) * smorzamento
        iir_prev_y(iir_idx) = res
        iir_idx += 1
        Return res
    End Function
End Class
