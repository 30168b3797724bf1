' Stand-in for the maker's CoreFoundation library: table definitions of the Estuder database.
Namespace LORVAVEX.MINETRA.CoreFoundation.Estuder
Public Class CLS_TableStruct

    Public Shared Function getTableStruct() As DataSet
        Dim ds As New DataSet("ESTUDER")
        AgregaTabla(ds, "dbParametros", "ID", "CLAVE nvarchar(50), VALOR nvarchar(200), DESCRIPCION nvarchar(200)", _
            "INSERT INTO dbParametros (CLAVE, VALOR, DESCRIPCION) VALUES ('VERSION_ESTRUCTURA', '1', 'Versión de la estructura de la base de datos');")
        Return ds
    End Function
End Class
End Namespace
