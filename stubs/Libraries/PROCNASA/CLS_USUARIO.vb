' Stand-in for the maker's PROCNASA framework: a user of the PASS database (dbTabPass).
Namespace LORVAVEX.PROCNASA.Classes
Public Class CLS_USUARIO
    Public Property Id As Integer
    Public Property Login As String = ""
    Public Property Nombre As String = ""

    ''' <summary>The user with that login, or Nothing when there is none. Database errors propagate.</summary>
    Public Shared Function GetUsuaurioByLogin_(login As String) As CLS_USUARIO
        If [GLOBAL].CONFIG Is Nothing Then Throw New InvalidOperationException("La configuración no ha sido asignada.")
        Dim dt As New DataTable()
        Using da As New SqlDataAdapter("select id, LOGIN, NOMBRE from dbTabPass where LOGIN = @login", [GLOBAL].CONFIG.PassConnectionString)
            da.SelectCommand.Parameters.AddWithValue("@login", If(login, ""))
            da.Fill(dt)
        End Using
        If dt.Rows.Count = 0 Then Return Nothing
        Dim r As DataRow = dt.Rows(0)
        Return New CLS_USUARIO With {.Id = CInt(r("id")), .Login = r("LOGIN").ToString(), .Nombre = r("NOMBRE").ToString()}
    End Function
End Class
End Namespace
