' Stand-in for the maker's PROCNASA framework: query helper.
Namespace LORVAVEX.PROCNASA.DataAccess
Public Class SqlHelper
    ''' <summary>The rows of the query, or Nothing on any failure.</summary>
    Public Shared Function ExecuteDatatable(sql As String, connString As String) As DataTable
        Try
            Dim dt As New DataTable()
            Using da As New SqlDataAdapter(sql, connString)
                da.Fill(dt)
            End Using
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
End Namespace
