Partial Class Form_Laps
    Inherits System.Windows.Forms.Form

    ' Dichiarazione manuale dei controlli
    Private dgvLaps As DataGridView
End Class
