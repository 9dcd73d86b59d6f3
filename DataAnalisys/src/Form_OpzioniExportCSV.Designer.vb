Partial Class Form_OpzioniExportCSV
    Inherits System.Windows.Forms.Form

    ' UI Elements
    Private grpSeparatoriCampo As GroupBox
    Private rdoVirgola, rdoPuntoVirgola, rdoTabulazione As RadioButton
    Private grpSeparatoriDecimali As GroupBox
    Private rdoDecPunto, rdoDecVirgola As RadioButton
    Private btnConferma, btnAnnulla As Button

End Class
