' Stand-in for the maker's CoreFoundation library: builds the table-definition DataSets of the project databases.
Namespace LORVAVEX.MINETRA.CoreFoundation
Friend Module ModEstructuras

    ''' <summary>
    ''' Adds table nombre: key column llave (int identity, not null), then columnas ("NAME type, NAME type, ...",
    ''' all nullable), then one non-column row (campo "") per initial-row query.
    ''' </summary>
    Friend Sub AgregaTabla(ds As DataSet, nombre As String, llave As String, columnas As String, ParamArray initQueries() As String)
        Dim dt As DataTable = ds.Tables.Add(nombre)
        For Each c As String In "campo tipo IDENTITY null default initQuery nuevo".Split(" "c)
            dt.Columns.Add(c, If(c = "IDENTITY" OrElse c = "null" OrElse c = "nuevo", GetType(Boolean), GetType(String)))
        Next
        dt.Rows.Add(llave, "int", True, False, "", "", True)
        For Each col As String In columnas.Split(","c)
            Dim partes() As String = col.Trim().Split({" "c}, 2)
            dt.Rows.Add(partes(0), partes(1).Trim(), False, True, "", "", True)
        Next
        For Each q As String In initQueries
            dt.Rows.Add("", "", False, True, "", q, False)
        Next
    End Sub

End Module
End Namespace
