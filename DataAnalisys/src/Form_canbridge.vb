Imports System.IO.Ports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_canbridge
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The port object is created with the field, so serialPort1 is never Nothing. SerialPort
    ''' raises DataReceived on a worker thread rather than the UI thread, so a handler must marshal
    ''' to the form before it touches any control.
    ''' </summary>
    Dim WithEvents serialPort1 As New SerialPort
    ''' <summary>
    ''' A value of -1 means no row is chosen, because DataGridView row indices start at 0.
    ''' </summary>
    Dim selectedButtonRowIndex As Integer = -1

    ''' <summary>
    ''' A Visual Basic array declaration gives the upper bound, not the length, so this array holds
    ''' 513 bytes, indices 0 through 512. Dim at class level makes it Private. pagina_dataset
    ''' follows the same rule.
    ''' </summary>
    Dim pagina512(512) As Byte
    Public porta_com_selezionata As String = ""
    ''' <summary>
    ''' Eleven slots, indices 0 through 10.
    ''' </summary>
    Public porte_COM(10) As String
    Public pagina_dataset(512) As Byte
    ''' <summary>
    ''' This flag is kept apart from serialPort1.IsOpen, so the two agree only if every open and
    ''' close of the port also updates it.
    ''' </summary>
    Public porta_aperta As Boolean = False
    ''' <summary>
    ''' Two dimensions: five rows, indices 0 to 4, each of 1025 bytes, indices 0 to 1024, for 5125
    ''' bytes in all.
    ''' </summary>
    Public pagina_com(4, 1024) As Byte
    Public dataset_quantita As Integer = 0
    ''' <summary>
    ''' dataset_numero and dataset_indirizzo each hold 1001 entries, indices 0 through 1000, and
    ''' both start filled with zeros.
    ''' </summary>
    Public dataset_numero As Integer() = New Integer(1000) {}
    Public dataset_indirizzo As Integer() = New Integer(1000) {}

    ' Definisci il percorso del file XML
    Dim filePath As String = IO.Path.Combine(Application.StartupPath, "bridge_configuration_setting.xml")
    ''' <summary>
    ''' Unlike the fixed arrays above, this list grows as bytes are added and starts empty.
    ''' </summary>
    Dim byteList_com As New List(Of Byte)

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before any other code reads the
    ''' fields above.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Form release its window handle and child controls even if
        ' disposing the component container throws.
        Try
            ' disposing is False when this is reached from a finalizer, where other managed
            ' objects must not be touched. components is Nothing when no nonvisual component was
            ' added to the form.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposes every component added to the container.
                components.Dispose()
            End If
        Finally
            ' Runs last so that the base Form can dispose its controls and handle after the
            ' container has been cleaned up.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
