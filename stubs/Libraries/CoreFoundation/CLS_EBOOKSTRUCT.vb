' Stand-in for the maker's CoreFoundation library: table definitions of the eBook (book) database.
Namespace LORVAVEX.MINETRA.CoreFoundation.eBook
Public Class CLS_EBOOKSTRUCT

    ' Columns that the three template field tables share after their own.
    Private Const COMUNES As String = "SOLOLECTURA nvarchar(10), CMPBASE int, REL_DEF int, NOMBRE nvarchar(100), DOCUMENTACION nvarchar(500), " & _
        "VALIDACIONESP nvarchar(500), FUNCIONESP nvarchar(500), FUNCIONAUTOMATICA nvarchar(10)"

    ''' <summary>A new DataSet defining the template field tables: keys, texts/dates, numbers.</summary>
    Public Shared Function getTableStruct() As DataSet
        Dim ds As New DataSet("EBOOK")
        AgregaTabla(ds, "dbDOC_CVE02", "ID", _
            "CVE_DOC int, CLAVE nvarchar(100), C_CLAVE int, O_CLAVE nvarchar(50), COORD_X int, COORD_Y int, TIPO_SEC nvarchar(50), " & _
            "IDX_TAB int, WIDTH int, NOM_COL nvarchar(100), CMP_PADRE nvarchar(100), CMP_FILTRO int, PLANTILLA int, CMP_BINDING nvarchar(100), " & _
            "LLAVE nvarchar(10), TAB_BNG int, PASSWORD nvarchar(10), OCULTO nvarchar(10), TABPASSWORD int, WEBSERVICE nvarchar(200), UNICO int, " & _
            COMUNES & ", DEFVALUE nvarchar(100)", _
            "INSERT INTO dbDOC_CVE02 (CVE_DOC, CLAVE, COORD_X, COORD_Y, TIPO_SEC, IDX_TAB, WIDTH, NOMBRE) " & _
            "VALUES (0, 'CLAVE', 10, 10, 'Encabezado', 0, 100, 'CLAVE');")
        AgregaTabla(ds, "dbDOC_GRL01", "ID", _
            "CVE_DOC int, DATO_GEN nvarchar(100), F_OBS int, C_DATO int, O_DATO nvarchar(50), COORD_X int, COORD_Y int, TIPO_SEC nvarchar(50), " & _
            "LONGITUD int, IDX_TAB int, WIDTH int, NOM_COL nvarchar(100), CMP_PADRE nvarchar(100), CMP_FILTRO nvarchar(100), PLANTILLA int, " & _
            "CMP_BINDING nvarchar(100), LLAVE nvarchar(10), TAB_BNG int, OCULTO nvarchar(10), UNICO int, MULTIPLE int, " & _
            COMUNES & ", DEFVALUE nvarchar(100)", _
            "INSERT INTO dbDOC_GRL01 (CVE_DOC, DATO_GEN, F_OBS, COORD_X, COORD_Y, TIPO_SEC, LONGITUD, IDX_TAB, WIDTH, NOMBRE) " & _
            "VALUES (0, 'DESCRIPCION', 0, 10, 40, 'Encabezado', 500, 1, 200, 'DESCRIPCION');")
        AgregaTabla(ds, "dbDOC_NUM03", "ID", _
            "CVE_DOC int, DATO_NUM nvarchar(100), O_NUM int, C_NUM nvarchar(50), COORD_X int, COORD_Y int, TIPO_SEC nvarchar(50), IDX_TAB int, " & _
            "WIDTH int, NOM_COL nvarchar(100), VALIDA nvarchar(100), CMP_PADRE nvarchar(100), CMP_FILTRO int, PLANTILLA nvarchar(100), " & _
            "CMP_BINDING nvarchar(100), LLAVE nvarchar(10), TAB_BNG int, OCULTO nvarchar(10), FORMULA nvarchar(500), LETRA nvarchar(5), " & _
            "ORDENCALCULO int, " & COMUNES & ", LINKVISTA int, DEFVALUE nvarchar(100)", _
            "INSERT INTO dbDOC_NUM03 (CVE_DOC, DATO_NUM, COORD_X, COORD_Y, TIPO_SEC, IDX_TAB, WIDTH, LETRA, ORDENCALCULO, NOMBRE) " & _
            "VALUES (0, 'IMPORTE', 10, 70, 'Encabezado', 2, 100, 'A', 0, 'IMPORTE');")
        Return ds
    End Function
End Class
End Namespace
