Imports Microsoft
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.CSharp.Scripting
Imports Microsoft.CodeAnalysis.Scripting
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Keeps every channel in VChannelsList, bound to the list box through bsChannels. Edits in the two
''' text boxes are written straight into the selected VirtualChannel object. Nothing reaches the
''' file until SAVE is pressed.
''' </summary>
Public Class Form_virtualchannels

    ' Notes on Channel Script Generation
    ' -------------------------------------------------------------
    ' int i represents the index of the cycle calculated by ScriptTranslator
    ' Actually the DeltaT is fixed at 0.01f
    ' time axis must be calculated i * DeltaT
    ' if 2 sec is needed (2000ms) the needed samples amount 2/DeltaT = 200 samples

    ' We declare a variable List of VirtualChannel to manage our classes
    Dim VChannelsList As New List(Of VirtualChannel)
    ''' <summary>
    ''' Load and save both use this one path, so the channels always sit in the application's
    ''' startup folder.
    ''' </summary>
    Dim XMLFilePath As String = Path.Combine(Application.StartupPath, "virtualchannels.xml")

    ' BindingSource for handling changes in the ListBox
    Dim bsChannels As New BindingSource()
    ''' <summary>
    ''' This flag is true while the selection handler fills the text boxes, so the TextChanged
    ''' handlers do not write those same values back or refresh the list item during the fill.
    ''' </summary>
    Dim isSelecting As Boolean = False
    ' True when an existing channel file could not be read, so saving asks before overwriting it.
    Dim loadFailed As Boolean = False
    ' True when the last call to SaveToXML wrote the file.
    Dim saveSucceeded As Boolean = False

    ' Load Form : Load the file from XML file
    Private Sub Form_virtualchannels_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Loading must come before RefreshList because LoadFromXML replaces VChannelsList with a
        ' new list object, and the binding has to point at that object.
        LoadFromXML()
        RefreshList()
    End Sub

    Private Sub RefreshList()
        ' The BindingSource wraps the same List instance, so bsChannels.Add and RemoveCurrent
        ' change VChannelsList directly, and that list is what SaveToXML serializes.
        bsChannels.DataSource = VChannelsList
        lst_VirtualChannels.DataSource = bsChannels
    End Sub

    ' List management
    Private Sub lst_VirtualChannels_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_VirtualChannels.SelectedIndexChanged
        ' SelectedItem is Nothing when the list is empty, for example after the last channel is
        ' deleted, so the editor fields are cleared.
        If lst_VirtualChannels.SelectedItem IsNot Nothing Then
            isSelecting = True
            Dim selected As VirtualChannel = CType(lst_VirtualChannels.SelectedItem, VirtualChannel)
            lbl_VCH_ID.Text = selected.ID
            txt_nomecanale.Text = selected.Name
            txt_formula.Text = selected.Script
            isSelecting = False
        Else
            ' The clearing runs with isSelecting False, but the TextChanged handlers still skip
            ' the write because SelectedIndex is -1 when nothing is selected.
            lbl_VCH_ID.Text = ""
            txt_nomecanale.Text = ""
            txt_formula.Text = ""
        End If
    End Sub

    Private Sub txt_nomecanale_TextChanged(sender As Object, e As EventArgs) Handles txt_nomecanale.TextChanged
        If Not isSelecting AndAlso lst_VirtualChannels.SelectedIndex >= 0 Then
            ' ResetItem makes the list box redraw the entry from ToString, which can move the
            ' caret, so its position is saved here and restored afterwards.
            Dim cursor As Integer = txt_nomecanale.SelectionStart
            CType(lst_VirtualChannels.SelectedItem, VirtualChannel).Name = txt_nomecanale.Text
            bsChannels.ResetItem(lst_VirtualChannels.SelectedIndex)
            txt_nomecanale.SelectionStart = cursor
        End If
    End Sub

    Private Sub txt_formula_TextChanged(sender As Object, e As EventArgs) Handles txt_formula.TextChanged
        If Not isSelecting AndAlso lst_VirtualChannels.SelectedIndex >= 0 Then
            ' The script is not shown in the list text, so the list item needs no refresh here.
            CType(lst_VirtualChannels.SelectedItem, VirtualChannel).Script = txt_formula.Text
        End If
    End Sub

    Private Sub btn_add_Click(sender As Object, e As EventArgs) Handles btn_add.Click
        ' Set next progressive id channelID (not so useful)
        Dim channelNum As Integer = VChannelsList.Count + 1
        While VChannelsList.Exists(Function(c) c.ID = "@VCH" & channelNum.ToString())
            channelNum += 1
        End While
        ' The number starts from the current count and skips any ID already in use. With three
        ' channels @VCH1 to @VCH3, the new ID is "@VCH4".
        Dim defaultID As String = "@VCH" & channelNum.ToString()
        Dim newChannel As New VirtualChannel(defaultID, "new_channel")
        ' Adding through the BindingSource updates both the list box and VChannelsList.
        bsChannels.Add(newChannel)
        ' Set the new added element
        lst_VirtualChannels.SelectedItem = newChannel
        ' Selecting the new item fills the text boxes through the selection handler. Focusing and
        ' selecting all then lets typing replace "new_channel" at once.
        txt_nomecanale.Focus()
        txt_nomecanale.SelectAll()
    End Sub

    Private Sub btn_delete_Click(sender As Object, e As EventArgs) Handles btn_delete.Click
        If lst_VirtualChannels.SelectedItem IsNot Nothing Then
            Dim result = MessageBox.Show("Are you sure you want to delete this virtual channel?",
            "Confirm delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            If result = DialogResult.Yes Then
                ' The BindingSource's current item follows the list box selection, so this removes
                ' the confirmed channel.
                bsChannels.RemoveCurrent()
            End If
        End If
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        SaveToXML()
        ' The form stays open when SaveToXML fails or is cancelled, so unsaved edits are kept.
        If saveSucceeded Then Me.Close()
    End Sub

    Private Sub btn_check_Click(sender As Object, e As EventArgs) Handles btn_check.Click

        ' An empty or whitespace-only formula is rejected before any translation or compilation
        ' work.
        If String.IsNullOrWhiteSpace(txt_formula.Text) Then
            MessageBox.Show("Please enter a formula before checking.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' 1. Run Translator on the formulas
        Dim translatedCode As String = ScriptTranslator.Translate(txt_formula.Text, VChannelsList)

        ' 2. Pre-Script (Mettere qui le variabili comuni o le funzioni mock per il controllo)
        ' Serve a simulare l'ambiente in cui girerà anche il canale DAQ perchè tutto è condiviso al momento
        ' ne va testato uno per volta.
        Dim preScript As String = "int i = 0;" & vbCrLf &
                          "float DeltaT = 0.01f;" & vbCrLf &
                          "float[,] Dati = new float[38, 1];" & vbCrLf &
                          "float[,] vData = new float[100, 1];" & vbCrLf &
                          "System.Func<float, float> integ = (v) => 0.0f;" & vbCrLf &
                          "System.Func<float, float> deriv = (v) => 0.0f;" & vbCrLf &
                          "System.Func<float, int, float> MediaMobile = (v, n) => 0.0f;" & vbCrLf &
                          "System.Func<float, float, float> FiltroLP = (v, f) => 0.0f;" & vbCrLf &
                          "System.Func<float, float, float> FiltroHP = (v, f) => 0.0f;" & vbCrLf &
                          "System.Func<float, float, float, float> FiltroBP = (v, fmin, fmax) => 0.0f;" & vbCrLf &
                          "System.Func<float, float, float> FiltroIIR = (v, s) => 0.0f;" & vbCrLf

        ' The declarations come before the translated code so that names like i, DeltaT, Dati,
        ' vData and the filter functions resolve. The functions all return 0.0f, so the check only
        ' tests names, types and syntax.
        Dim fullScript As String = preScript & translatedCode

        Try
            ' 3. Setup of the script (Namespaces and usings)
            Dim options = ScriptOptions.Default.WithImports("System", "System.Math")
            ' The imports apply to the whole script, including the preamble.
            Dim script = CSharpScript.Create(fullScript, options)

            ' 4. Compilation (Just a check)
            Dim compilation = script.GetCompilation()
            ' GetCompilation builds the script without running it, so the formula is never
            ' executed here.
            Dim diagnostics = compilation.GetDiagnostics()
            ' Only errors are kept. A formula that produces only warnings is still reported as
            ' correct.
            Dim errors = diagnostics.Where(Function(d) d.Severity = DiagnosticSeverity.Error).ToList()

            ' 5. Manage results
            If errors.Count > 0 Then
                Dim sb As New System.Text.StringBuilder()
                sb.AppendLine("Syntax errors found:")
                sb.AppendLine()

                For Each diagError In errors
                    ' Only the messages are listed. Any positions in them would count from the
                    ' start of fullScript, preamble included.
                    sb.AppendLine($"- {diagError.GetMessage()}")
                Next

                MessageBox.Show(sb.ToString(), "Syntax errors", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Correct syntax! The code is ready to run..", "Syntax OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Unexpected error in validation engine: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ' Save to XML
    Private Sub SaveToXML()
        saveSucceeded = False
        If loadFailed AndAlso MessageBox.Show("The existing channel file could not be read. Overwrite it with the current list?",
            "Confirm save", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Return
        Try
            Dim serializer As New XmlSerializer(GetType(List(Of VirtualChannel)))
            ' StreamWriter overwrites any existing file with the full current list.
            Using writer As New StreamWriter(XMLFilePath)
                serializer.Serialize(writer, VChannelsList)
            End Using
            saveSucceeded = True
            loadFailed = False
        Catch ex As Exception
            MessageBox.Show("Error while saving: " & ex.Message)
        End Try
    End Sub

    ' Load from XML
    Private Sub LoadFromXML()
        ' A missing file, as on first run, gives an empty list and no message.
        If File.Exists(XMLFilePath) Then
            Try
                Dim serializer As New XmlSerializer(GetType(List(Of VirtualChannel)))
                Using reader As New StreamReader(XMLFilePath)
                    ' XmlSerializer builds each item through VirtualChannel's parameterless
                    ' constructor and then sets its public properties.
                    VChannelsList = CType(serializer.Deserialize(reader), List(Of VirtualChannel))
                End Using
            Catch ex As Exception
                MessageBox.Show("Error loading XML: " & ex.Message)
                ' After a failed load the list is empty, and a later SAVE asks before writing
                ' that list over the file.
                loadFailed = True
                VChannelsList = New List(Of VirtualChannel)()
            End Try
        Else
            VChannelsList = New List(Of VirtualChannel)()
        End If
    End Sub

End Class


''' <summary>
''' Its three public read/write properties are what XmlSerializer writes and reads for each channel.
''' </summary>
Public Class VirtualChannel
    Public Property ID As String
    Public Property Name As String
    Public Property Script As String

    ''' <summary>
    ''' XmlSerializer needs this constructor. Every property starts as an empty string, so the list
    ''' text and the text boxes never get Nothing unless the XML supplies it.
    ''' </summary>
    Public Sub New()
        Me.ID = ""
        Me.Name = ""
        Me.Script = ""
    End Sub

    Public Sub New(newID As String, newName As String)
        Me.ID = newID
        Me.Name = newName
        Me.Script = ""
    End Sub

    Public Overrides Function ToString() As String
        ' This gives the list box text, for example "@VCH4 - new_channel". ResetItem in the name
        ' handler depends on it to show renames.
        Return String.Format("{0} - {1}", ID, Name)
    End Function
End Class
