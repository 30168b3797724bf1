' Stand-in for the maker's CoreFoundation library: fills the initial rows of the project databases' empty tables.
Namespace LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Public Class CLS_Project

    Public Sub EbookDatabaseVerification(connString As String)
        CargaInicial(eBook.CLS_EBOOKSTRUCT.getTableStruct(), connString)
    End Sub

    Public Sub EstuderDatabaseVerification(connString As String)
        CargaInicial(Estuder.CLS_TableStruct.getTableStruct(), connString)
    End Sub

    ''' <summary>For each defined table that is still empty, runs its initQuery texts as one batch. Errors propagate.</summary>
    Private Sub CargaInicial(ds As DataSet, connString As String)
        Using cn As New SqlConnection(connString)
            cn.Open()
            For Each dt As DataTable In ds.Tables
                Dim sql As String = ""
                For Each r As DataRow In dt.Rows
                    If r("campo").ToString().Trim() = "" Then sql &= r("initQuery").ToString().Trim()
                Next
                If sql = "" Then Continue For
                Using cm As New SqlCommand("select count(*) from [" & dt.TableName.Replace("]", "]]") & "]", cn)
                    If CInt(cm.ExecuteScalar()) > 0 Then Continue For
                End Using
                Using cm As New SqlCommand(sql, cn)
                    cm.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub
End Class
End Namespace
