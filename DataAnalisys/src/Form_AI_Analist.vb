Imports System.ComponentModel
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text.Json.Nodes
Imports Microsoft.CodeAnalysis.CSharp.Scripting
Imports Microsoft.CodeAnalysis.Scripting
Imports Microsoft.Web.WebView2.Core
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ScottPlot.Renderable
Imports ScottPlot.WinForms
Imports Steema.TeeChart.Styles
Imports WinForms = System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_AI_Analist
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenDatasetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseDatasetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PreferenceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportPDFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TextBoxQuery As TextBox
    Friend WithEvents ButtonAskAI As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents TChartAI As Steema.TeeChart.TChart
    Friend WithEvents WebBrowserReport As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents ChannelInfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckModelsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WebBrowserDebug As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents FlowLayoutCharts As FlowLayoutPanel
    Friend WithEvents Button1 As Button
    Friend WithEvents AILinkToolStripMenuItem As ToolStripMenuItem

    Private CurrentLoggerData As Form_graphs.LoggerData

    Dim DatasetPath As String = ""

    Private HttpClient As New HttpClient()

    Private _MathEngine As MathEngine
    ''' <summary>
    ''' The address ends in "key=", so a key must be appended before any request is sent, and the
    ''' model name is fixed in the path.
    ''' </summary>
    Private Const API_URL As String = "https://generativelanguage.googleapis.com/v1beta/models/gemini-2.0-flash:generateContent?key="
    Private _CurrentAIService As IAIService
    Private _ChatHistory As New List(Of ChatMessage)
    ''' <summary>
    ''' Nothing means no settings are cached yet, which is different from a cached empty list.
    ''' </summary>
    Private _cachedChannelSettings As List(Of ChannelAISetting) = Nothing
    ''' <summary>
    ''' Both report fields start as empty strings rather than Nothing, so they can be read before
    ''' any report exists.
    ''' </summary>
    Private LastReportHTML As String = ""
    Private LastReportText As String = ""

    Private ConversationHistory As New JArray()

    ''' <summary>
    ''' InitializeComponent must run first because it creates the WithEvents controls declared
    ''' above, and their handlers attach only once they are assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, the call came from the finalizer, so the managed components
            ' container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
