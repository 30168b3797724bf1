' Stand-in for the maker's PROCNASA framework: the F4 help window behind Funciones.ayudaF4x_.
Namespace LORVAVEX.PROCNASA
Public Class FrmAyudaF4
    Inherits Form

    Public ReadOnly lvDatos As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
    Public ReadOnly btnAceptar As New Button With {.Text = "Aceptar"}
    Public ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
    Public Property Resultado As DataRow

    ''' <summary>Lists the rows of dt whose campos(0) starts with texto; the first field always shows, the others when named.</summary>
    Public Sub New(dt As DataTable, texto As String, titulo As String, campos() As String, encabezados() As String)
        Text = titulo
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(520, 400)
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        Dim usados As New List(Of String)
        For i As Integer = 0 To campos.Length - 1
            If i = 0 OrElse Not String.IsNullOrWhiteSpace(campos(i)) Then
                usados.Add(campos(i))
                lvDatos.Columns.Add(If(String.IsNullOrWhiteSpace(encabezados(i)), campos(i), encabezados(i)), 200)
            End If
        Next
        For Each row As DataRow In dt.Rows
            If row(campos(0)).ToString().StartsWith(If(texto, "").Trim(), StringComparison.CurrentCultureIgnoreCase) Then
                Dim item As New ListViewItem(row(usados(0)).ToString().Trim()) With {.Tag = row}
                For j As Integer = 1 To usados.Count - 1
                    item.SubItems.Add(row(usados(j)).ToString().Trim())
                Next
                lvDatos.Items.Add(item)
            End If
        Next
        If lvDatos.Items.Count > 0 Then lvDatos.Items(0).Selected = True
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        pnl.Controls.AddRange({btnCancelar, btnAceptar})
        Controls.AddRange({lvDatos, pnl})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
        AddHandler btnAceptar.Click, AddressOf Acepta
        AddHandler lvDatos.DoubleClick, AddressOf Acepta
        AddHandler lvDatos.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then Acepta(s, e)
    End Sub

    Private Sub Acepta(sender As Object, e As EventArgs)
        If lvDatos.SelectedItems.Count = 0 Then Return
        Resultado = CType(lvDatos.SelectedItems(0).Tag, DataRow)
        DialogResult = DialogResult.OK
    End Sub
End Class
End Namespace
