Imports System.ComponentModel
Imports System.Runtime.InteropServices.ComTypes
Imports System.Security.Cryptography.Pkcs
Imports System.Windows
Imports Newtonsoft.Json
Imports ScottPlot
Imports ScottPlot.Plottables
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart.Tools
Imports LordaVel.BackgroundLoaderADB
Imports Steema.TeeChart.Export

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_graphs
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base class Dispose run even if disposing the designer
        ' container throws, so the form's own handle and child controls are still released.
        Try
            ' When disposing is False the call comes from finalization, so only the base class
            ' work runs and the container is left alone; the Nothing test covers a form whose
            ' designer never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents ToolStripButton22 As ToolStripButton
    Friend WithEvents ToolStripButton23 As ToolStripButton
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents ToolStripButton24 As ToolStripButton
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents ToolsToolStripMenuItem As ToolStripMenuItem

    'Analysis Regarding instance A
    Public Logger_Data As LoggerData = New LoggerData()
    ''' <summary>
    ''' Each declaration creates its own LoggerData instance when the form is constructed, so the
    ''' three fields start as distinct objects and none of them is Nothing.
    ''' </summary>
    Public Logger_Data_a As LoggerData = New LoggerData()
    Public Logger_Data_b As LoggerData = New LoggerData()
    Private MyCursor As ScottPlot.Plottables.Crosshair
    ''' <summary>
    ''' The unsized arrays for dataset A start as Nothing; indexing them before they are assigned
    ''' throws a NullReferenceException, so readers must check for Nothing or run only after a
    ''' dataset has been loaded.
    ''' </summary>
    Public Global_Time_A As Single()
    Public Global_Data_A As Single(,)
    Public Global_Alarm_A As Single(,)
    Public Global_Lap_A As Single()
    ''' <summary>
    ''' Global_frequency_A starts at 0 and is a Single, so dividing by it before a dataset sets it
    ''' gives Infinity or NaN instead of raising an error.
    ''' </summary>
    Public Global_frequency_A As Single
    Public Global_total_samples_A As Integer
    ''' <summary>
    ''' New Single(99, 0) takes upper bounds, giving 100 rows by 1 column with valid indices (0 to
    ''' 99, 0); a wider second dimension needs a new allocation or ReDim.
    ''' </summary>
    Public Global_vData_A As Single(,) = New Single(99, 0) {}

    ''' <summary>
    ''' The B fields mirror the A fields one for one and follow the same rules: the unsized arrays
    ''' are Nothing, and the frequency and sample count start at 0.
    ''' </summary>
    Public Global_Time_B As Single()
    Public Global_Data_B As Single(,)
    Public Global_Alarm_B As Single(,)
    Public Global_Lap_B As Single()
    Public Global_frequency_B As Single
    Public Global_total_samples_B As Integer
    Public Global_vData_B As Single(,) = New Single(99, 0) {}

    ''' <summary>
    ''' 201 elements, indexed 0 to 200 and all -1 (the end mark: no laps) at start; an index of 201 or
    ''' more throws IndexOutOfRangeException.
    ''' </summary>
    Public Global_LapTime_A As Integer() = Enumerable.Repeat(-1, 201).ToArray()
    Public Global_LapTime_B As Integer() = Enumerable.Repeat(-1, 201).ToArray()
    ''' <summary>
    ''' Both counters start at 0 and are separate from the lap time arrays, which keep their fixed
    ''' size of 201 whatever the counters hold.
    ''' </summary>
    Public LapNumner_A As Integer = 0
    Public LapNumner_B As Integer = 0

    ''' <summary>
    ''' The mode is a free string rather than an enum, so nothing in the type limits it to the two
    ''' listed values, and every comparison depends on the exact spelling.
    ''' </summary>
    Public ModalitaZoomVerticale As String = "Auto" ' Opzioni: "Auto" o "Locked"

    ''' <summary>
    ''' The file and folder names start as empty strings rather than Nothing, so string methods can
    ''' be called on them before any dataset is opened.
    ''' </summary>
    Public Global_filename_dataset_A As String = ""
    Public Global_filename_dataset_B As String = ""
    Public Global_foldername_dataset_A As String = ""
    Public Global_foldername_dataset_B As String = ""

    ''' <summary>
    ''' FinestraValoriMobile and FinestraMappa stay Nothing until a window is created and assigned,
    ''' so code that uses them needs a Nothing check.
    ''' </summary>
    Public FinestraValoriMobile As Form_Valori
    Private CurrentChannelSettingsPath As String = String.Empty
    ''' <summary>
    ''' Each entry is a pair of axis limits, and the Stack returns the most recently pushed pair
    ''' first; Pop or Peek on an empty stack throws InvalidOperationException, so Count must be
    ''' checked first.
    ''' </summary>
    Private ZoomHistory_ScottPlot As Stack(Of (min As Double, max As Double)) = New Stack(Of (Double, Double))()

    Private FinestraMappa As Form_MappaTraiettoria
    ''' <summary>
    ''' The field starts at -1 rather than at a real control height; lastXMin and lastXMax below
    ''' also start at -1.
    ''' </summary>
    Private originalFormsPlot1Height As Integer = -1
    Public isFormsPlot2Visible As Boolean = False
    Private MyCursor2 As ScottPlot.Plottables.Crosshair
    Private isSyncing As Boolean = False
    ''' <summary>
    ''' The three lists are created empty at construction, so they can be read, cleared or added to
    ''' without a Nothing check.
    ''' </summary>
    Public listaCanali As List(Of Form_channels.DataGridViewRowData) = New List(Of Form_channels.DataGridViewRowData)()
    Public listaAllarmi As List(Of Form_channels.DataGridViewRowData) = New List(Of Form_channels.DataGridViewRowData)()
    Public listaCanaliVirtuali As List(Of Form_channels.DataGridViewRowData) = New List(Of Form_channels.DataGridViewRowData)()

    ''' <summary>
    ''' Like ModalitaZoomVerticale, DatasetAttivo is a plain string, so the type does not catch a
    ''' value other than the two listed.
    ''' </summary>
    Public DatasetAttivo As String = "A" ' "A" o "B"
    Public AssiLinkati As Boolean = True
    ''' <summary>
    ''' The offset starts at 0 as a Double, and so do mouseStartX and offsetStart below, while
    ''' isShifting starts False.
    ''' </summary>
    Public Offset_X_B As Double = 0
    Private isShifting As Boolean = False
    Private mouseStartX As Double = 0
    Private offsetStart As Double = 0

    ''' <summary>
    ''' The list is created empty, like the channel lists, so lines can be added or removed without
    ''' first allocating it.
    ''' </summary>
    Private LineeLapDatasetB As List(Of ScottPlot.Plottables.VerticalLine) = New List(Of ScottPlot.Plottables.VerticalLine)()

    ''' <summary>
    ''' Both polygons are Nothing until they are assigned, so code that removes them from a plot or
    ''' changes them must check for Nothing first.
    ''' </summary>
    Private polyHighlightA As ScottPlot.Plottables.Polygon
    Private polyHighlightB As ScottPlot.Plottables.Polygon
    Private lastXMin As Double = -1
    Private lastXMax As Double = -1

    ''' <summary>
    ''' Visual Basic runs the field initializers above before this body, so the LoggerData objects,
    ''' lists and fixed arrays already exist when InitializeComponent builds the controls; the
    ''' controls can only be used after that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
