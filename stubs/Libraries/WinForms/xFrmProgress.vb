' Stand-in for the maker's WinForms library: a window that follows a progress table (columns Porcentaje, Paso).
Namespace LORVAVEX.MINETRA.WinForms
Public Class xFrmProgress
    Inherits Form

    Public ProgressBarControl1 As New ProgressBarControl()
    Public lblPaso As New Label()

    Public Sub New(progressTable As DataTable)
        Text = "Progreso"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ControlBox = False
        ClientSize = New Size(420, 70)
        lblPaso.SetBounds(12, 10, 396, 20)
        ProgressBarControl1.SetBounds(12, 36, 396, 22)
        Controls.Add(lblPaso)
        Controls.Add(ProgressBarControl1)
        If progressTable IsNot Nothing Then AddHandler progressTable.RowChanged, AddressOf Tabla_RowChanged
    End Sub

    Private Sub Tabla_RowChanged(sender As Object, e As DataRowChangeEventArgs)
        If e.Action <> DataRowAction.Add AndAlso e.Action <> DataRowAction.Change Then Return
        If IsDisposed Then Return
        If Not IsDBNull(e.Row("Porcentaje")) Then
            Dim valor As Integer = CInt(e.Row("Porcentaje"))
            ProgressBarControl1.Value = Math.Max(ProgressBarControl1.Minimum, Math.Min(ProgressBarControl1.Maximum, valor))
        End If
        lblPaso.Text = e.Row("Paso").ToString()
        Refresh()
    End Sub
End Class
End Namespace
