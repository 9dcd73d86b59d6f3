Imports System.Text.RegularExpressions

''' <summary>
''' Rewrites a formula through successive regex passes, each turning one tag family into an indexed
''' read of Dati or vData at sample i, so the result needs i, DeltaT and those arrays in scope.
''' </summary>
Public Class ScriptTranslator
    Public Shared Function Translate(userScript As String, vChannels As List(Of VirtualChannel)) As String
        ' Blank or whitespace-only formulas yield an empty string.
        If String.IsNullOrWhiteSpace(userScript) Then Return ""

        Dim expr As String = userScript.Replace("@TIME", "(i * DeltaT)")

        ' Tag numbers are one-based offsets: @GPS1 becomes Dati[0, i], @IMU1 Dati[4, i], @CAN3
        ' Dati[24, i].
        expr = Regex.Replace(expr, "@GPS(\d+)", Function(m) $"Dati[{CInt(m.Groups(1).Value) - 1}, i]")
        expr = Regex.Replace(expr, "@IMU(\d+)", Function(m) $"Dati[{CInt(m.Groups(1).Value) + 3}, i]")
        expr = Regex.Replace(expr, "@DIGITAL(\d+)", Function(m) $"Dati[{CInt(m.Groups(1).Value) + 9}, i]")
        expr = Regex.Replace(expr, "@ANALOG(\d+)", Function(m) $"Dati[{CInt(m.Groups(1).Value) + 13}, i]")
        expr = Regex.Replace(expr, "@CAN(\d+)", Function(m) $"Dati[{CInt(m.Groups(1).Value) + 21}, i]")

        expr = Regex.Replace(expr, "@VCH(\d+)", Function(m)
                                                    Dim targetId As String = m.Value
                                                    ' The full match, such as @VCH2, is compared with
                                                    ' each channel ID; the row is that channel's list
                                                    ' position.
                                                    Dim targetIndex As Integer = vChannels.FindIndex(Function(vc) vc.ID = targetId)
                                                    If targetIndex >= 0 Then
                                                        Return $"vData[{targetIndex}, i]"
                                                    Else
                                                        ' An unmatched ID becomes a float zero literal.
                                                        Return "0.0f"
                                                    End If
                                                End Function)

        Return expr
    End Function
End Class
