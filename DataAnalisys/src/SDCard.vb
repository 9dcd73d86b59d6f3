Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The form keeps no device handle between clicks: each read or write click opens the path shown in
''' txtPercorsoSD with CreateFile, seeks to sector number × 512, transfers one 512-byte block and
''' closes the handle in Finally. The path comes only from the selection dialog, because the text
''' box is read-only.
''' </summary>
Public Class SDCard
    ' Costanti API Windows
    Private Const GENERIC_READ As UInteger = &H80000000UI
    ''' <summary>
    ''' Reads open the device with GENERIC_READ alone and writes with GENERIC_WRITE alone, so each
    ''' handle can do only the one transfer its button needs.
    ''' </summary>
    Private Const GENERIC_WRITE As UInteger = &H40000000UI
    ''' <summary>
    ''' Combined with FILE_SHARE_WRITE by Or, so other processes may keep reading and writing the
    ''' device while this form holds it open.
    ''' </summary>
    Private Const FILE_SHARE_READ As UInteger = 1
    Private Const FILE_SHARE_WRITE As UInteger = 2
    Private Const OPEN_EXISTING As UInteger = 3
    ''' <summary>
    ''' Makes SetFilePointerEx treat the distance as an absolute byte offset from the start of the
    ''' device.
    ''' </summary>
    Private Const FILE_BEGIN As UInteger = 0
    ''' <summary>
    ''' Checked against the handle widened with ToInt64, so a failed CreateFile reads as -1 in both
    ''' 32-bit and 64-bit processes.
    ''' </summary>
    Private Const INVALID_HANDLE_VALUE As Long = -1

    ' Dichiarazioni Import DLL
    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As UInteger, ByVal dwShareMode As UInteger, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As UInteger, ByVal dwFlagsAndAttributes As UInteger, ByVal hTemplateFile As IntPtr) As IntPtr
    End Function
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function CloseHandle(ByVal hObject As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' The new position is written to lpNewFilePointer, but callers only test the Boolean result.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function SetFilePointerEx(ByVal hFile As IntPtr, ByVal liDistanceToMove As Long, ByRef lpNewFilePointer As Long, ByVal dwMoveMethod As UInteger) As Boolean
    End Function
    ''' <summary>
    ''' The Out attribute has the marshaller copy the native buffer back into the managed array,
    ''' which is how datiSettore is filled.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function ReadFile(ByVal hFile As IntPtr, <Out> ByVal lpBuffer() As Byte, ByVal nNumberOfBytesToRead As UInteger, ByRef lpNumberOfBytesRead As UInteger, ByVal lpOverlapped As IntPtr) As Boolean
    End Function
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function WriteFile(ByVal hFile As IntPtr, ByVal lpBuffer() As Byte, ByVal nNumberOfBytesToWrite As UInteger, ByRef lpNumberOfBytesWritten As UInteger, ByVal lpOverlapped As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Holds the last sector read; the read handler reallocates it with ReDim, which zeroes it
    ''' before every read.
    ''' </summary>
    Private datiSettore(511) As Byte ' Array per conservare i dati del settore letti


    ' Pulsante per selezionare il disco della MicroSD
    Private Sub btnSelezionaSD_Click(sender As Object, e As EventArgs) Handles btnSelezionaSD.Click
        ' Using disposes the selection dialog once it has closed.
        Using formSelezioneDisco As New FormSelezioneDisco()
            If formSelezioneDisco.ShowDialog() = DialogResult.OK Then
                ' Only an OK result replaces the path, so cancelling keeps the previous selection.
                txtPercorsoSD.Text = formSelezioneDisco.PercorsoDiscoSelezionato
            End If
        End Using
    End Sub

    ' Pulsante per leggere un dato settore
    Private Sub btnLeggiSettore_Click(sender As Object, e As EventArgs) Handles btnLeggiSettore.Click
        If String.IsNullOrWhiteSpace(txtPercorsoSD.Text) Then
            MessageBox.Show("Per favore, seleziona prima il drive della MicroSD.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim percorsoDrive As String = txtPercorsoSD.Text
        ' The designer sets no Minimum or Maximum, so the control's default range of 0 to 100
        ' limits which sectors can be chosen.
        Dim offsetSettore As Long = CLng(nudNumeroSettore.Value)
        Dim dimensioneSettore As Integer = 512
        Dim byteLetti As UInteger = 0

        ' Apre l'handle del dispositivo
        Dim hDispositivo As IntPtr = CreateFile(percorsoDrive, GENERIC_READ, FILE_SHARE_READ Or FILE_SHARE_WRITE, IntPtr.Zero, OPEN_EXISTING, 0, IntPtr.Zero)

        If hDispositivo.ToInt64() = INVALID_HANDLE_VALUE Then
            MessageBox.Show("Impossibile accedere al drive. Eseguire come amministratore?", "Errore di Accesso", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Try
            ' Calcola la posizione dell'offset in byte e posiziona il puntatore
            Dim offsetInBytes As Long = offsetSettore * dimensioneSettore
            Dim nuovoPuntatore As Long = 0
            ' A failure becomes a Win32Exception, so the Catch shows the system's message and
            ' Finally still closes the handle.
            If Not SetFilePointerEx(hDispositivo, offsetInBytes, nuovoPuntatore, FILE_BEGIN) Then
                Throw New Win32Exception(Marshal.GetLastWin32Error())
            End If

            ' Legge il settore
            ReDim datiSettore(dimensioneSettore - 1)
            ' The count read goes into byteLetti, but the display always walks all 512 bytes of
            ' the array.
            If ReadFile(hDispositivo, datiSettore, dimensioneSettore, byteLetti, IntPtr.Zero) Then
                Dim sb As New StringBuilder()
                For i As Integer = 0 To datiSettore.Length - 1
                    ' Each byte becomes two uppercase hex digits and a tab; for example, 10
                    ' becomes "0A", so one sector yields 1536 characters.
                    sb.Append(datiSettore(i).ToString("X2") & vbTab) ' Usa vbTab per un formato più pulito
                Next
                txtDatiVisualizzati.Text = sb.ToString()
            Else
                Throw New Win32Exception(Marshal.GetLastWin32Error())
            End If
        Catch ex As Exception
            MessageBox.Show("Errore durante la lettura del settore: " & vbCrLf & ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and after any exception; the early Return above comes before Try,
            ' when there is no valid handle to close.
            CloseHandle(hDispositivo)
        End Try
    End Sub

    ' Pulsante per scrivere un settore (TEST)
    Private Sub btnScriviSettore_Click(sender As Object, e As EventArgs) Handles btnScriviSettore.Click
        ' All the work happens only on Yes; No leaves the sector untouched.
        If MessageBox.Show("ATTENZIONE: Stai per scrivere dati raw su un settore. Questa operazione può danneggiare permanentemente la tua MicroSD e cancellare i dati. Vuoi procedere?", "Conferma Operazione Pericolosa", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then

            ' The drive check comes after the confirmation, so the warning appears even when no
            ' drive has been chosen.
            If String.IsNullOrWhiteSpace(txtPercorsoSD.Text) Then
                MessageBox.Show("Per favore, seleziona prima il drive della MicroSD.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' Dati di esempio da scrivere (512 byte di 0xAA)
            Dim datiDaScrivere(511) As Byte
            For i As Integer = 0 To datiDaScrivere.Length - 1
                ' 0xAA is the bit pattern 10101010, written to every byte of the block.
                datiDaScrivere(i) = &HAA
            Next

            Dim percorsoDrive As String = txtPercorsoSD.Text
            Dim offsetSettore As Long = CLng(nudNumeroSettore.Value)
            Dim dimensioneSettore As Integer = 512
            Dim byteScritti As UInteger = 0

            ' Apre l'handle in scrittura
            Dim hDispositivo As IntPtr = CreateFile(percorsoDrive, GENERIC_WRITE, FILE_SHARE_READ Or FILE_SHARE_WRITE, IntPtr.Zero, OPEN_EXISTING, 0, IntPtr.Zero)

            If hDispositivo.ToInt64() = INVALID_HANDLE_VALUE Then
                MessageBox.Show("Impossibile accedere al drive in scrittura. Eseguire come amministratore?", "Errore di Accesso", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            Try
                ' Calcola la posizione dell'offset in byte e posiziona il puntatore
                Dim offsetInBytes As Long = offsetSettore * dimensioneSettore
                Dim nuovoPuntatore As Long = 0
                If Not SetFilePointerEx(hDispositivo, offsetInBytes, nuovoPuntatore, FILE_BEGIN) Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If

                ' Scrive il settore
                If WriteFile(hDispositivo, datiDaScrivere, dimensioneSettore, byteScritti, IntPtr.Zero) Then
                    ' Reports the byte count that WriteFile returned in byteScritti, not the size
                    ' that was requested.
                    MessageBox.Show($"Scrittura sul settore {offsetSettore} completata con successo! {byteScritti} byte scritti.", "Successo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If
            Catch ex As Exception
                MessageBox.Show("Errore durante la scrittura del settore: " & vbCrLf & ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Releases the write handle whether WriteFile succeeded or an exception was shown.
                CloseHandle(hDispositivo)
            End Try
        End If
    End Sub


End Class
