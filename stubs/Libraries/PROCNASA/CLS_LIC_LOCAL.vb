' Stand-in for the maker's PROCNASA framework: a licence of the licence database (dtSeriales) and its updates.
Namespace LORVAVEX.PROCNASA.Classes
Public Class CLS_LIC_LOCAL
    Public Property IdLicencia As Integer = -1
    Public Property ClientName As String = ""
    Public Property FechaCaducidad As Date = Today
    Public Property MaxProyectos As Integer
    Public Property MaxUsuarios As Integer
    Public Property CreationDate As String = ""
    Public Property FechaUltimaVerificacion As String = ""
    Public Property EstatusLicencia As Integer
    Public Property CodigoSeguridad As String = ""
    Public Property Email As String = ""
    Public Property PreguntaSecreta As String = ""
    Public Property RespuestaSecreta As String = ""
    Public Property PaymentAmount As Double
    Public Property PaymentComment As String = ""
    Public Property PaymentDate As Date = Today

    Public Sub New()
    End Sub

    Public Sub New(connString As String, id As Integer)
        Carga(connString, "ID", id)
    End Sub

    Public Sub New(connString As String, serial As String)
        Carga(connString, "SERIAL", If(serial, ""))
    End Sub

    ''' <summary>Leaves IdLicencia at -1 when the licence is not found or cannot be read.</summary>
    Private Sub Carga(connString As String, columna As String, valor As Object)
        Dim dt As New DataTable()
        Try
            Using da As New SqlDataAdapter("select * from dtSeriales where " & columna & " = @valor", connString)
                da.SelectCommand.Parameters.AddWithValue("@valor", valor)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            Return
        End Try
        If dt.Rows.Count = 0 Then Return
        Dim r As DataRow = dt.Rows(0)
        IdLicencia = CInt(r("ID"))
        ClientName = Texto(r("NOMBRE"))
        If Not IsDBNull(r("FHA_CADUCIDAD")) Then FechaCaducidad = CDate(r("FHA_CADUCIDAD"))
        MaxProyectos = Entero(r("MAX_PROYECTOS"))
        MaxUsuarios = Entero(r("MAX_USUARIOS"))
        CreationDate = Fecha(r("FHA_ALTA"))
        FechaUltimaVerificacion = Fecha(r("FHA_VERIFICACION"))
        EstatusLicencia = Entero(r("ESTATUS"))
        CodigoSeguridad = Texto(r("CODIGO_SEGURIDAD"))
        Email = Texto(r("EMAIL"))
        PreguntaSecreta = Texto(r("PREGUNTA_SECRETA"))
        RespuestaSecreta = Texto(r("RESPUESTA_SECRETA"))
    End Sub

    Private Shared Function Texto(v As Object) As String
        Return If(IsDBNull(v), "", v.ToString().Trim())
    End Function

    Private Shared Function Entero(v As Object) As Integer
        Return If(IsDBNull(v), 0, CInt(v))
    End Function

    Private Shared Function Fecha(v As Object) As String
        Return If(IsDBNull(v), "", CDate(v).ToString("dd-MM-yyyy"))
    End Function

    ''' <summary>Every licence with its total paid (SUMA1), ordered by serial. Errors propagate.</summary>
    Public Shared Function getAllLicense(connString As String) As DataTable
        Dim dt As New DataTable()
        Using da As New SqlDataAdapter("select s.ID, s.SERIAL, s.NOMBRE, s.FHA_ALTA, s.ESTATUS, s.TYPE, s.ES_BIBLIOTECA, s.FHA_CADUCIDAD, " & _
            "s.MAX_PROYECTOS, s.MAX_USUARIOS, s.FHA_VERIFICACION, s.INICIAL, " & _
            "(select sum(p.MONTO) from dtPagos p where p.ID_LICENCIA = s.ID) as SUMA1 " & _
            "from dtSeriales s order by s.SERIAL", connString)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Public Shared Function UpdateSecurityData(config As BusinessLayer.CLS_Config99, item As CLS_LIC_LOCAL) As Boolean
        Return Ejecuta(config.CONN_STRING_LICENSE, _
            Comando("update dtSeriales set CODIGO_SEGURIDAD = @p0, EMAIL = @p1, PREGUNTA_SECRETA = @p2, RESPUESTA_SECRETA = @p3 where ID = @p4", _
            item.CodigoSeguridad, item.Email, item.PreguntaSecreta, item.RespuestaSecreta, item.IdLicencia))
    End Function

    ''' <summary>Records the payment and the licence's new expiry and limits.</summary>
    Public Shared Function InsertPaymentInfo(config As BusinessLayer.CLS_Config99, lic As CLS_LIC_LOCAL) As Boolean
        Return Ejecuta(config.CONN_STRING_LICENSE, _
            Comando("insert into dtPagos (ID_LICENCIA, FHA_PAGO, MONTO, COMENTARIO, FHA_CADUCIDAD, MAX_PROYECTOS, MAX_USUARIOS) values (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", _
            lic.IdLicencia, lic.PaymentDate, lic.PaymentAmount, lic.PaymentComment, lic.FechaCaducidad, lic.MaxProyectos, lic.MaxUsuarios), _
            Comando("update dtSeriales set FHA_CADUCIDAD = @p0, MAX_PROYECTOS = @p1, MAX_USUARIOS = @p2 where ID = @p3", _
            lic.FechaCaducidad, lic.MaxProyectos, lic.MaxUsuarios, lic.IdLicencia))
    End Function

    ''' <summary>Saves the project's category, description and price and the licence's library name and comment.</summary>
    Public Shared Function UpdateLibraryInfo(config As BusinessLayer.CLS_Config99, projectId As String, categoryCode As String, _
        description As String, price As String, licenseId As String, _
        libName As String, libDesc As String) As Boolean
        Try
            Return Ejecuta(config.CONN_STRING_LICENSE, _
                Comando("update dtProyectos set CATEGORIA = @p0, DESCRIPCION = @p1, PRECIO = @p2 where ID = @p3", _
                CInt(categoryCode), description, CDbl(price), CInt(projectId)), _
                Comando("update dtSeriales set NOMBRE_BIB = @p0, COMENTARIO = @p1, ES_BIBLIOTECA = @p2 where ID = @p3", _
                libName, libDesc, If(categoryCode.Trim() <> "0", 1, 0), CInt(licenseId)))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Function Comando(sql As String, ParamArray valores() As Object) As SqlCommand
        Dim cm As New SqlCommand(sql)
        For i As Integer = 0 To valores.Length - 1
            cm.Parameters.AddWithValue("@p" & i, If(valores(i), DBNull.Value))
        Next
        Return cm
    End Function

    ''' <summary>Runs the commands in order; True only when each one changed a row.</summary>
    Private Shared Function Ejecuta(connString As String, ParamArray comandos() As SqlCommand) As Boolean
        Try
            Using cn As New SqlConnection(connString)
                cn.Open()
                For Each cm As SqlCommand In comandos
                    cm.Connection = cn
                    If cm.ExecuteNonQuery() <= 0 Then Return False
                Next
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
End Namespace
