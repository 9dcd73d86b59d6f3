Imports Microsoft.CodeAnalysis.CSharp.Scripting
Imports Microsoft.CodeAnalysis.Scripting

''' <summary>
''' What one run of the virtual channels works on: the dataset's channels (Dati, one row per
''' channel), the matrix the results go to (Data, one row per virtual channel), the number of
''' samples, the last sample index and the time between samples.
''' </summary>
Public Class VirtualChannelDataContext
    Public Property SampleCount As Integer
    Public Property sampleRange As Integer
    Public Property Dati As Single(,)
    Public Property Data As Single(,)
    Public Property SamplingTime As Single
End Class

''' <summary>
''' Evaluates each virtual channel's formula sample by sample. The formula is translated to C# by
''' ScriptTranslator and run by Roslyn scripting with a ScriptGlobals as its globals, so i, DeltaT,
''' Dati, vData and the helpers (integ, deriv, filters...) are in scope. Channel n of the list is
''' written to row n of Data, which is where a later formula's @VCH tag reads it.
''' </summary>
Public Class VirtualChannelExecutor
    Private ReadOnly context As VirtualChannelDataContext

    Public Property ProgressReporter As IProgress(Of Integer)
    Public Property CanaliVirtuali As List(Of VirtualChannel)

    Public Sub New(context As VirtualChannelDataContext)
        Me.context = context
    End Sub

    Public Async Function ExecuteAsync() As Task
        Dim globals As New ScriptGlobals With {.DeltaT = context.SamplingTime, .Dati = context.Dati, .vData = context.Data}
        Dim options = ScriptOptions.Default.WithImports("System", "System.Math")

        For canale As Integer = 0 To CanaliVirtuali.Count - 1
            Dim codice As String = ScriptTranslator.Translate(CanaliVirtuali(canale).Script, CanaliVirtuali)
            If codice <> "" Then
                ' The script's value is taken as Object, so a formula giving a double (Sqrt, Sin...)
                ' is stored as well as one giving a float.
                Dim formula = CSharpScript.Create(Of Object)(codice, options, GetType(ScriptGlobals)).CreateDelegate()
                globals.ResetForNewChannel()
                For campione As Integer = 0 To context.sampleRange
                    globals.i = campione
                    globals.ResetStep()
                    context.Data(canale, campione) = CSng(Await formula(globals))
                    globals.isFirstStep = False
                Next
            End If
            ProgressReporter?.Report(CInt((canale + 1) * 100 / CanaliVirtuali.Count))
        Next
    End Function
End Class
