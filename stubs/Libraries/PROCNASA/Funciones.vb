' Stand-in for the maker's PROCNASA framework: password decoding and the F4 pick-list.
Namespace LORVAVEX.PROCNASA
Public Module Funciones

    ''' <summary>Lorvavex.xml keeps passwords as Base64 of their UTF-8 text; this gives the text back.</summary>
    Public Function Decodifica_(texto As String) As String
        If String.IsNullOrEmpty(texto) Then Return ""
        Return Text.Encoding.UTF8.GetString(Convert.FromBase64String(texto.Trim()))
    End Function

    ''' <summary>Modal list of the rows of dt whose campo starts with texto; the chosen row, or Nothing.</summary>
    Public Function ayudaF4x_(dt As DataTable, texto As String, titulo As String, _
        campo As String, encabezado As String, _
        campo2 As String, encabezado2 As String, _
        campo3 As String, encabezado3 As String, _
        campo4 As String, encabezado4 As String) As DataRow
        If dt Is Nothing Then Return Nothing
        Using frm As New FrmAyudaF4(dt, texto, titulo, {campo, campo2, campo3, campo4}, {encabezado, encabezado2, encabezado3, encabezado4})
            If frm.ShowDialog() = DialogResult.OK Then Return frm.Resultado
        End Using
        Return Nothing
    End Function

End Module
End Namespace
