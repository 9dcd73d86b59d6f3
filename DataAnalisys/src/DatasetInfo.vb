''' <summary>
''' Holds one dataset's number, starting address and sector count. Form_logger reads these to name
''' the file, address the request and size the download.
''' </summary>
Public Class DatasetInfo
#Region "DATASET"
    Property NumeroDataset As Integer
    Property IndirizzoDataset As Integer
    Property SettoriDataset As Integer

    Public Sub New(numero As Integer, indirizzo As Integer, settori As Integer)
        NumeroDataset = numero
        IndirizzoDataset = indirizzo
        SettoriDataset = settori
    End Sub
#End Region
End Class
