' Stand-in for the maker's CoreFoundation library: writes copies of PASS tables into the book database, per book code.
Namespace LORVAVEX.MINETRA.CoreFoundation.eBook
Public Module ModFunciones

    Public Sub insertTabPassBook(dt As DataTable, tableName As String, bookCode As Integer)
        CopiaTabla(dt, tableName, bookCode)
    End Sub

    Public Sub insertTabPuessBook(dt As DataTable, tableName As String, bookCode As Integer)
        CopiaTabla(dt, tableName, bookCode)
    End Sub

    Public Sub insertGroupsBook(dt As DataTable, tableName As String, bookCode As Integer)
        CopiaTabla(dt, tableName, bookCode)
    End Sub

    ''' <summary>
    ''' In PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK: creates tableName (CVE_LIBRO int plus dt's columns) when missing,
    ''' then replaces that book's rows with dt's rows.
    ''' </summary>
    Private Sub CopiaTabla(dt As DataTable, tableName As String, bookCode As Integer)
        Dim tabla As String = "[" & tableName.Replace("]", "]]") & "]"
        Using cn As New SqlConnection(Global.LORVAVEX.PROCNASA.[GLOBAL].CONFIG.CONN_STRING_BOOK)
            cn.Open()
            Dim existe As Integer
            Using cm As New SqlCommand("select count(*) from information_schema.tables where table_name = @t", cn)
                cm.Parameters.AddWithValue("@t", tableName)
                existe = CInt(cm.ExecuteScalar())
            End Using
            Dim columnas As String = "[CVE_LIBRO]"
            Dim valores As String = "@p0"
            Dim definicion As String = "[CVE_LIBRO] int NOT NULL"
            For i As Integer = 0 To dt.Columns.Count - 1
                Dim nombre As String = "[" & dt.Columns(i).ColumnName.Replace("]", "]]") & "]"
                columnas &= ", " & nombre
                valores &= ", @p" & (i + 1)
                definicion &= ", " & nombre & " " & TipoSql(dt.Columns(i).DataType) & " NULL"
            Next
            If existe = 0 Then
                Using cm As New SqlCommand("create table " & tabla & " (" & definicion & ")", cn)
                    cm.ExecuteNonQuery()
                End Using
            End If
            Using cm As New SqlCommand("delete from " & tabla & " where CVE_LIBRO = @p0", cn)
                cm.Parameters.AddWithValue("@p0", bookCode)
                cm.ExecuteNonQuery()
            End Using
            For Each row As DataRow In dt.Rows
                Using cm As New SqlCommand("insert into " & tabla & " (" & columnas & ") values (" & valores & ")", cn)
                    cm.Parameters.AddWithValue("@p0", bookCode)
                    For i As Integer = 0 To dt.Columns.Count - 1
                        cm.Parameters.AddWithValue("@p" & (i + 1), row(i))
                    Next
                    cm.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Function TipoSql(t As Type) As String
        Select Case Type.GetTypeCode(t)
            Case TypeCode.Boolean : Return "bit"
            Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32 : Return "int"
            Case TypeCode.Int64 : Return "bigint"
            Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : Return "float"
            Case TypeCode.DateTime : Return "datetime"
        End Select
        Return If(t Is GetType(Byte()), "varbinary(8000)", "nvarchar(4000)")
    End Function

End Module
End Namespace
