Imports System.Buffers.Text
Imports System.ComponentModel.Design
Imports System.IO
Imports System.Net.Sockets
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar

Partial Public Class Form_logger
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------------------------
    ' Definizione delle variabili 
    '-------------------------------------------------------------------------------------------
    Private WithEvents serialPort1 As New IO.Ports.SerialPort
    ''' <summary>
    ''' Starts at -1, outside the range of zero-based indices.
    ''' </summary>
    Private selectedButtonRowIndex As Integer = -1
    ''' <summary>
    ''' A VB bound of 512 gives 513 bytes, indices 0 through 512.
    ''' </summary>
    Private pagina512(512) As Byte
    Public porta_com_selezionata As String = ""
    ''' <summary>
    ''' Holds 11 entries, indices 0 through 10.
    ''' </summary>
    Public porte_COM(10) As String
    Public pagina_dataset(512) As Byte
    Public errore_com_real_time As Integer = 0
    Public porta_aperta As Boolean = False
    ''' <summary>
    ''' Bounds 4 and 1024 give a 5 by 1025 byte table.
    ''' </summary>
    Public pagina_com(4, 1024) As Byte

    Public dataset_quantita As Integer = 0
    Public dataset_ultimo_settore As Integer = 0
    ''' <summary>
    ''' Sized like dataset_indirizzo (1001 entries each), so one index can address both arrays.
    ''' </summary>
    Public dataset_numero(1000) As Integer
    Public dataset_indirizzo(1000) As Integer

    'dichiarazioni necessarie per gestire il logger
    Dim filePath As String = System.IO.Path.Combine(Application.StartupPath, "logger_configuration_setting.xml") 'carico i parametri del logger dal file XML
    ''' <summary>
    ''' Combining with Application.StartupPath reads the file from the program's folder whatever the
    ''' current directory is.
    ''' </summary>
    Dim channel_details As String = System.IO.Path.Combine(Application.StartupPath, "logger_channel_setting.xml") 'carico i parametri di ph e cod del logger dal file XML

    Private byteList_com As New List(Of Byte)()
    Private listaDataset As New List(Of DatasetInfo)()
    ''' <summary>
    ''' Unlike pagina512, a bound of 511 gives exactly 512 bytes.
    ''' </summary>
    Dim datiSettore(511) As Byte

    'Richiesto da Progettazione Windows Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose call, not from finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
