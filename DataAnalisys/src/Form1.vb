' Serves as the main launcher window: its buttons open the logger, channel, graph, AI and WiFi
' forms, and each wired menu item replays a button click so both share one handler. On load it
' makes sure a channel configuration exists, building 38 default channels and serializing them as
' XML beside the executable, with the path kept in settings so later starts skip that step. Nested
' classes define the serialized channel row and the per-sample and per-recording logger data, all
' sized for the same 38 channels. The update command compares a remote version string with the
' assembly version, then downloads and extracts an archive and leaves the file copy to a batch
' script that runs after this process exits.
Imports System.IO
Imports System.Net.Http
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.TreeView
Imports System.Xml.Serialization

Public Class Form1
    ''' <summary>
    ''' Stays Nothing until GeneraCanaliDefault creates it; in this file it is filled only when the
    ''' default channels are generated.
    ''' </summary>
    Public listaCanali As List(Of DataGridViewRowData)
    Public DatasetCaricato As String = ""
    Public DatasetCaricato_B As String = ""
    Public ContestoSupportoAI As String = ""

    ' Link diretto al file di testo esterno contenente solo il numero di versione (es. "1.0.1.5")
    Private ReadOnly URL_VERSIONE As String = My.Settings.url_update_site & "versione_software.txt"

    ' Link per scaricare l'eseguibile aggiornato
    Private ReadOnly URL_NUOVO_EXE As String = My.Settings.url_update_site & "DataStudio.exe"
    ''' <summary>
    ''' This is the archive the update downloads. It is built by plain concatenation, so the
    ''' url_update_site setting must end with a path separator.
    ''' </summary>
    Private ReadOnly URL_NUOVO_ZIP As String = My.Settings.url_update_site & "DataStudio.zip"

    ''' <summary>
    ''' Buttons 1, 2, 6 and 8 all show the same default instance of the logger form and differ only
    ''' in the tab they select, so repeated clicks reuse one window.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Form_logger.Show()
        Form_logger.TabControl1.SelectedTab = Form_logger.TabPage1
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Form_logger.Show()
        Form_logger.TabControl1.SelectedTab = Form_logger.TabPage2
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Form_channels.Show()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Form_graphs.Show()
    End Sub
    ''' <summary>
    ''' Menu items call PerformClick on the matching button, so any change to a button's behaviour
    ''' also applies to its menu entry.
    ''' </summary>
    Private Sub LoggerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoggerToolStripMenuItem.Click
        Button1.PerformClick()
    End Sub

    Private Sub DownloadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DownloadToolStripMenuItem.Click
        Button2.PerformClick()
    End Sub

    Private Sub ChannelsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChannelsToolStripMenuItem.Click
        Button3.PerformClick()
    End Sub

    Private Sub DataAnalisysToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Button4.PerformClick()
    End Sub

    Private Sub SDCardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SDCardToolStripMenuItem.Click
        Button8.PerformClick()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Form_logger.Show()
        Form_logger.TabControl1.SelectedTab = Form_logger.TabPage8
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Form_AI_Analist.Show()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' An empty setting or a path to a deleted file both fail File.Exists, so either case
        ' regenerates and rewrites the defaults. When the file exists, this handler does not read
        ' it.
        Dim pathConfiguration As String = My.Settings.file_channels_configuration
        If Not IO.File.Exists(pathConfiguration) Then
            If Me.listaCanali IsNot Nothing Then
                Me.listaCanali.Clear()
            End If
            GeneraCanaliDefault()
        End If

        Dim softwareVersion As String = My.Application.Info.Version.ToString()

        Me.Text = "RENVOLIX DataStudio " & "(ver. " & softwareVersion & ")"
    End Sub


    ''' <summary>
    ''' XmlSerializer writes these public properties as child elements, so renaming one changes the
    ''' XML tag and breaks files already saved. Color is kept as a comma-separated text value rather
    ''' than a Color structure.
    ''' </summary>
    Public Class DataGridViewRowData
        Public Property ID As String
        Public Property Label As String
        Public Property Color As String
        Public Property Visible As Boolean
        Public Property Top As Double
        Public Property Bottom As Double
        Public Property Max As Double
        Public Property Min As Double
        Public Property AVGFilter As Integer
        Public Property Width As Integer
    End Class


    ''' <summary>
    ''' Produces 4 + 6 + 4 + 8 + 16 = 38 channels in a fixed order: GPS, IMU, DIGITAL, ANALOG, CAN.
    ''' This matches the array sizes in LoggerSample and the 0..37 range of LoggerData.
    ''' </summary>
    Private Sub GeneraCanaliDefault()
        If Me.listaCanali Is Nothing Then
            ' Creazione dell'istanza della lista
            Me.listaCanali = New List(Of DataGridViewRowData)()
        Else
            Me.listaCanali.Clear()
        End If

        Dim arrays = {
        New With {.Prefisso = "GPS", .Conteggio = 4, .Colore = "255, 173, 216, 230"},
        New With {.Prefisso = "IMU", .Conteggio = 6, .Colore = "255, 144, 238, 144"},
        New With {.Prefisso = "DIGITAL", .Conteggio = 4, .Colore = "255, 240, 128, 128"},
        New With {.Prefisso = "ANALOG", .Conteggio = 8, .Colore = "255, 250, 250, 210"},
        New With {.Prefisso = "CAN", .Conteggio = 16, .Colore = "255, 135, 206, 250"}
        }

        For Each arr In arrays
            ' Numbering starts at 1, so the IDs run GPS1..GPS4 and CAN1..CAN16, while the global
            ' channel index used elsewhere starts at 0.
            For i As Integer = 1 To arr.Conteggio
                Dim channel As New DataGridViewRowData With {
                .ID = arr.Prefisso & i,
                .Label = arr.Prefisso & i,
                .Color = arr.Colore,
                .Visible = True,
                .Top = 100,
                .Bottom = 0,
                .Max = 100,
                .Min = 0,
                .AVGFilter = 0,
                .Width = 2
                }
                ' Aggiunta alla lista globale
                listaCanali.Add(channel)
            Next
        Next

        ' Saving right away records the file path in settings, so the next Load finds the file and
        ' does not regenerate.
        SalvaCanaliDefaultSuFile()
    End Sub
    ''' <summary>
    ''' An empty list returns before anything is written, so neither the file nor the setting
    ''' changes. The fixed file name in the startup folder is overwritten on each save.
    ''' </summary>
    Private Sub SalvaCanaliDefaultSuFile()
        Try
            If Me.listaCanali Is Nothing OrElse Me.listaCanali.Count = 0 Then
                Exit Sub
            End If

            Dim fileNameConfig As String = "channels_setting.xml"
            Dim fullPathFileChannels As String = Path.Combine(Application.StartupPath, fileNameConfig)

            ' Istanzia il serializzatore per il tipo List(Of DataGridViewRowData)
            Dim serializer As New XmlSerializer(GetType(List(Of DataGridViewRowData)))

            ' Scrittura su disco
            Using writer As New StreamWriter(fullPathFileChannels)
                serializer.Serialize(writer, Me.listaCanali)
            End Using
            ' The path is stored only after serialization succeeds. If writing throws, the Catch
            ' runs first and the setting keeps its old value.
            My.Settings.file_channels_configuration = fullPathFileChannels
            ' Salvataggio del percorso nelle impostazioni se necessario
            My.Settings.Save()

        Catch ex As Exception
            MessageBox.Show("Error saving Channels Configuration File: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Form_logger.Show()
        Form_logger.TabControl1.SelectedTab = Form_logger.TabPage5
    End Sub

    Private Sub AnalisysToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnalisysToolStripMenuItem.Click
        Button4.PerformClick()
    End Sub

    Private Sub AIAnalystToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AIAnalystToolStripMenuItem.Click
        Button7.PerformClick()
    End Sub

    Private Sub WiFiMonitorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WiFiMonitorToolStripMenuItem.Click
        Button5.PerformClick()
    End Sub

    Private Sub CANBridgeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CANBridgeToolStripMenuItem.Click
        Button6.PerformClick()
    End Sub

    Private Sub SoftwareVersionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SoftwareVersionToolStripMenuItem.Click
        Dim appName As String = My.Application.Info.ProductName
        Dim appVersion As String = My.Application.Info.Version.ToString()
        Dim appAuthor As String = My.Application.Info.CompanyName
        Dim appCopyright As String = My.Application.Info.Copyright
        Dim osVersion As String = Environment.OSVersion.ToString()

        MessageBox.Show(
        String.Format("Name Software: {0}", appName) & Environment.NewLine & _
        String.Format("Version: {0}", appVersion) & Environment.NewLine & _
        String.Format("Author: {0}", appAuthor) & Environment.NewLine & _
        String.Format("Copyright: {0}", appCopyright) & Environment.NewLine & _
        "------------------------------" & Environment.NewLine & _
        String.Format("Operative System: {0}", osVersion),
        "Software",
        MessageBoxButtons.OK,
        MessageBoxIcon.Information
    )
    End Sub

    ''' <summary>
    ''' The root and item names match what XmlSerializer produces by default for List(Of
    ''' DataGridViewRowData). A file written by SalvaCanaliDefaultSuFile can therefore be read
    ''' either as that list or through this wrapper.
    ''' </summary>
    <XmlRoot("ArrayOfDataGridViewRowData")>
    Public Class ChannelsConfig
        <XmlElement("DataGridViewRowData")>
        Public Property Canali As List(Of DataGridViewRowData)
    End Class

    ''' <summary>
    ''' VB array bounds are upper indices, so these hold 4, 6, 4, 8 and 16 values, 38 in all, in the
    ''' same block order as the default channels.
    ''' </summary>
    Public Class LoggerSample
        Public GPS(3) As Double
        Public IMU(5) As Double
        Public DIGITAL(3) As Double
        Public ANALOG(7) As Double
        Public CAN(15) As Double
    End Class

    Public Class LoggerData
        Public Samples As New List(Of LoggerSample)()
        Public SamplingRate As Double
        ''' <summary>
        ''' Bound 37 gives 38 entries, one per global channel index 0..37.
        ''' </summary>
        Public AttivazioneCanali(37) As Boolean
        Public FrequenzeCanali(37) As Integer
    End Class
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Form_WIFI.Show()
    End Sub

    Private Sub Form1_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles MyBase.GiveFeedback

    End Sub

    ''' <summary>
    ''' The item is disabled while the check runs, so a second click cannot start an overlapping
    ''' download. The Finally in EseguiControlloAggiornamentoAsync also re-enables it.
    ''' </summary>
    Private Async Sub CheckForUpdatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        CheckForUpdatesToolStripMenuItem.Text = "Looking for updates..."
        CheckForUpdatesToolStripMenuItem.Enabled = False

        Await EseguiControlloAggiornamentoAsync()

        CheckForUpdatesToolStripMenuItem.Enabled = True
        CheckForUpdatesToolStripMenuItem.Text = "Update software"
    End Sub

    Private Async Function EseguiControlloAggiornamentoAsync() As Task
        Try
            Dim stringaVersione As String = ""
            ' The running assembly's version is compared with the text downloaded below.
            Dim versioneAttuale As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            Dim versioneOnline As Version = Nothing

            Using client As New HttpClient()
                ' The short timeout covers only the version text. When it expires, HttpClient
                ' raises TaskCanceledException, which is caught below.
                client.Timeout = TimeSpan.FromSeconds(5)

                ' Downloads the small text file instead of the EXE
                stringaVersione = Await client.GetStringAsync(URL_VERSIONE)
                ' Trim removes a trailing newline or spaces from the text file. Without it, the
                ' Version constructor would reject the string.
                stringaVersione = stringaVersione.Trim()

                ' The text needs two to four numeric parts. Any other text throws here and ends in
                ' the generic Catch.
                versioneOnline = New Version(stringaVersione)
            End Using

            ' Comparison is numeric part by part, so "1.2.10" is newer than "1.2.9". An equal or
            ' older online version gives the "already updated" message.
            If versioneOnline > versioneAttuale Then
                If MessageBox.Show("New version available: " & stringaVersione & vbCrLf & "Do you want to download and install the complete update now?", "Updating DataStudio", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    ' Update UI visually
                    Me.CheckForUpdatesToolStripMenuItem.Text = "Downloading update... (it may take a few minutes)"

                    Dim percorsoAttuale As String = Application.ExecutablePath
                    Dim percorsoCartella As String = Application.StartupPath
                    Dim zipPath As String = Path.Combine(percorsoCartella, "update_temp.zip")
                    Dim extractFolder As String = Path.Combine(percorsoCartella, "UpdateFiles_Temp")

                    Using clientDownload As New HttpClient()
                        ' The whole archive is held in memory as one byte array before it is
                        ' written to disk, so the long timeout covers the full transfer.
                        clientDownload.Timeout = TimeSpan.FromMinutes(20)
                        Dim datiNuovoFile As Byte() = Await clientDownload.GetByteArrayAsync(URL_NUOVO_ZIP)
                        File.WriteAllBytes(zipPath, datiNuovoFile)
                    End Using

                    ' ---------------------------------------------------------
                    ' LOGICA DI ESTRAZIONE
                    ' ---------------------------------------------------------
                    Me.CheckForUpdatesToolStripMenuItem.Text = "Extracting files..."

                    ' Deleting the old folder first matters because ExtractToDirectory throws when
                    ' a target file already exists, for example after an earlier interrupted
                    ' update.
                    If Directory.Exists(extractFolder) Then
                        Directory.Delete(extractFolder, True)
                    End If
                    Directory.CreateDirectory(extractFolder)

                    System.IO.Compression.ZipFile.ExtractToDirectory(zipPath, extractFolder)

                    ' Files in use by the running program cannot be replaced from inside it, so
                    ' the copy is left to this script. The two-second pause gives Application.Exit
                    ' time to release the files. xcopy /E keeps subfolders, /Y overwrites without
                    ' asking and /C goes on past errors. The empty "" in start is the window
                    ' title, so the quoted exe path is not taken as one. %~f0 expands to the
                    ' script's own full path, so the script deletes itself last.
                    Dim batPath As String = Path.Combine(percorsoCartella, "install_update.bat")
                    Dim batContent As String = ""
                    batContent &= "@echo off" & vbCrLf
                    batContent &= "timeout /t 2 /nobreak > NUL" & vbCrLf
                    ' Copy everything maintaining parent folder structure (e.g., assets, modules...)
                    batContent &= "xcopy """ & extractFolder & "\*"" """ & percorsoCartella & "\"" /E /Y /C > NUL" & vbCrLf
                    batContent &= "rmdir /s /q """ & extractFolder & """" & vbCrLf
                    batContent &= "del """ & zipPath & """" & vbCrLf
                    ' Start again and delete this batch script
                    batContent &= "start """" """ & percorsoAttuale & """" & vbCrLf
                    batContent &= "del ""%~f0"""

                    File.WriteAllText(batPath, batContent)

                    Dim startInfo As New ProcessStartInfo With {
                        .FileName = batPath,
                        .WindowStyle = ProcessWindowStyle.Hidden,
                        .CreateNoWindow = True
                    }
                    ' The script must be started before Application.Exit, because once the process
                    ' exits nothing else can launch it.
                    Process.Start(startInfo)

                    ' Close this current version in order to execute the BAT script
                    Application.Exit()
                End If
            Else
                MessageBox.Show("RENVOLIX DataStudio software is already updated to the latest available version.",
                                "No updates", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As TaskCanceledException
            MessageBox.Show("The connection timed out." & vbCrLf &
                            "Make sure you have a stable internet connection to download the 190MB update.", "Timeout", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As HttpRequestException
            MessageBox.Show("Unable to connect to server. " & vbCrLf &
                            "Make sure you are connected to the internet and not just to the motorcycle's ECU.", "No connection", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred:" & vbCrLf & ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This runs on every path, including after Application.Exit is requested and after
            ' each message box, so the item never stays disabled.
            Me.CheckForUpdatesToolStripMenuItem.Text = "Update software"
            Me.CheckForUpdatesToolStripMenuItem.Enabled = True
        End Try
    End Function
End Class
