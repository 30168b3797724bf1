' Stand-in for the maker's CoreFoundation library: copies the PASS users, positions and groups into the internal book tables.
Namespace LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Public Class CLS_InternalBook_StructVerification

    ''' <summary>Uses PROCNASA.GLOBAL.CONFIG: CONN_STRING_PASS as source, ProjectCode as book code. Errors propagate.</summary>
    Public Sub ExecuteBookVerification()
        Dim config As Global.LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99 = Global.LORVAVEX.PROCNASA.[GLOBAL].CONFIG
        Dim bookCode As Integer = CInt(config.ProjectCode)
        ModFunciones.insertTabPassBook(Lee(config.CONN_STRING_PASS, "dbTabPass"), "dbBookTabPass", bookCode)
        ModFunciones.insertTabPuessBook(Lee(config.CONN_STRING_PASS, "dbTabPuess"), "dbBookTabPuess", bookCode)
        ModFunciones.insertGroupsBook(Lee(config.CONN_STRING_PASS, "dbGroups"), "dbBookGroups", bookCode)
    End Sub

    Private Shared Function Lee(connString As String, tabla As String) As DataTable
        Dim dt As New DataTable(tabla)
        Using da As New SqlDataAdapter("select * from " & tabla & " order by id", connString)
            da.Fill(dt)
        End Using
        Return dt
    End Function
End Class
End Namespace
