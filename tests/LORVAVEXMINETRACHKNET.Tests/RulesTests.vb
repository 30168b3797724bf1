''' <summary>CLS_REPORT_ROW: how a licence row is shown in the main window's list.</summary>
Public Class ReportRowTests

    ''' <summary>
    ''' Builds one row of a table whose 13 columns are all typed Object, so a test can pass numbers,
    ''' dates, empty strings or DBNull in any of them; values are matched to columns by position.
    ''' </summary>
    Private Shared Function Row(ByVal ParamArray values() As Object) As DataRow
        Dim dt As New DataTable()
        For Each name In {"ID", "SERIAL", "NOMBRE", "FHA_ALTA", "ESTATUS", "TYPE", "ES_BIBLIOTECA", "FHA_CADUCIDAD", "MAX_PROYECTOS", "MAX_USUARIOS", "FHA_VERIFICACION", "INICIAL", "SUMA1"}
            dt.Columns.Add(name, GetType(Object))
        Next
        Return dt.Rows.Add(values)
    End Function

    <Fact>
    Public Sub FieldsAreCutAndFormatted()
        ' Worked values: "Constructora del Norte" is cut to 10 characters, ESTATUS 3 shows
        ' Suspendida, TYPE 0 with ES_BIBLIOTECA 1 shows "Demo Bibl.", dates are written
        ' day-month-year, INICIAL 0 shows SI, and 1234567.5 gets thousands separators and two
        ' decimals.
        Dim r As New CLS_REPORT_ROW(Row(7, "AAAA", "Constructora del Norte", New Date(2026, 2, 1), 3, 0, 1, New Date(2027, 1, 31), 5, 2, New Date(2026, 5, 4), 0, 1234567.5))
        Assert.Equal({"Constructo", "01-02-2026", "Suspendida", "Demo Bibl.", "31-01-2027", "04-05-2026", "SI", "1,234,567.50"},
                     {r.client, r.createDate, r.status, r.LicType, r.expiryDate, r.lastConnDate, r.firstTime, r.amount})
    End Sub

    <Fact>
    Public Sub BlankFieldsShowTheirDefaults()
        ' Empty strings and DBNull show ND, except the null check date, which shows Nunca, and the
        ' null sum, which shows 0.0; ES_BIBLIOTECA 1 still adds "Bibl." to the ND type.
        Dim r As New CLS_REPORT_ROW(Row(8, "BBBB", "", New Date(2026, 2, 1), "", "", 1, DBNull.Value, "", "", DBNull.Value, "", DBNull.Value))
        Assert.Equal({"ND", "ND Bibl.", "ND", "ND", "ND", "Nunca", "ND", "0.0"},
                     {r.status, r.LicType, r.expiryDate, r.maxProjects, r.maxUsers, r.lastConnDate, r.firstTime, r.amount})
    End Sub

End Class

''' <summary>Mod_FUNCIONES: the tables that VERIFYTABLES makes from their definitions.</summary>
Public Class TableVerificationTests

    <Fact>
    Public Sub TablesAreCreatedWithKeyAndInitialRowsAndFoundAgainByName()
        Using env As New TestEnv()
            ' An empty result means verification raised no message box.
            Assert.Empty(Drive(AddressOf VerificaEstructuraEBook))
            Dim schema As New DataTable()
            Using da As New SqlDataAdapter("select * from dbDOC_CVE02", env.ConnectionString("EBOOK"))
                ' FillSchema with SchemaType.Source reads the key and identity settings from the
                ' server, so these lines check how the table was created, not only that it exists.
                da.FillSchema(schema, SchemaType.Source)
            End Using
            Assert.Equal("ID", schema.PrimaryKey.Single().ColumnName)
            Assert.True(schema.PrimaryKey.Single().AutoIncrement)
            Assert.Equal(1, env.Query("EBOOK", "select count(*) from dbDOC_CVE02").Rows(0)(0))
            ' The second run finds every table, creates nothing, and its data verification refills
            ' an emptied table.
            env.Exec("EBOOK", "delete from dbDOC_GRL01")
            ' The second run finds every table, creates nothing, and its data check puts back the
            ' row removed from dbDOC_GRL01.
            Assert.Empty(Drive(AddressOf VerificaEstructuraEBook))
            Assert.Equal(1, env.Query("EBOOK", "select count(*) from dbDOC_GRL01").Rows(0)(0))
        End Using
    End Sub

    <Fact>
    Public Sub AMissingColumnIsAddedBeforeTheDataVerification()
        Using env As New TestEnv()
            Drive(AddressOf VerificaEstructuraEBook)
            ' One column is dropped and another table is emptied, so a single run must both
            ' restore the column and refill the data.
            env.Exec("EBOOK", "alter table dbDOC_CVE02 drop column DEFVALUE")
            env.Exec("EBOOK", "delete from dbDOC_GRL01")
            Assert.Empty(Drive(AddressOf VerificaEstructuraEBook))
            ' The update affects one row only if DEFVALUE exists again and the table's row
            ' survived.
            Assert.Equal(1, env.Exec("EBOOK", "update dbDOC_CVE02 set DEFVALUE = @p0", "0"))
            Assert.Equal(1, env.Query("EBOOK", "select count(*) from dbDOC_GRL01").Rows(0)(0))
        End Using
    End Sub

End Class

''' <summary>CLS_CapaDeDatos, the data layer that callers of the program use.</summary>
Public Class CapaDeDatosTests

    <Fact>
    Public Sub SetConnectionReadsTheConfigurationAndFallsBackToTheSecondServer()
        ' The test runs once with the main server up and once with it down; both connections use
        ' the environment's port, so with the main server down the second server from the file is
        ' used.
        For Each down In {False, True}
            Using env As New TestEnv(mainServerDown:=down)
                Dim capa As New CLS_CapaDeDatos(IO.Path.Combine(env.Folder, "Lorvavex.xml"))
                capa.SetConnection()
                Assert.True(capa.CapaDeDatosOK)
                Assert.StartsWith("server=localhost," & env.Port & ";", capa.Connection.ConnectionString)
            End Using
        Next
        Dim missing As New CLS_CapaDeDatos("/no/existe/Lorvavex.xml")
        missing.SetConnection()
        ' A missing file does not throw: it leaves CapaDeDatosOK false with its message in
        ' Mensaje.
        Assert.False(missing.CapaDeDatosOK)
        Assert.Equal("No existe el archivo de configuración", missing.Mensaje)
    End Sub

    <Fact>
    Public Sub DataAdaptersSaveChanges()
        Using env As New TestEnv()
            env.AddLicense("AAAA-BBBB-CCCC-DDDD", "Uno", New Date(2027, 1, 31))
            Dim capa As New CLS_CapaDeDatos(IO.Path.Combine(env.Folder, "Lorvavex.xml"))
            ' With only a query, the adapter is built without a connection from the caller, and
            ' Update below writes both the changed row and the new one.
            capa.SetDataAdapter("select * from dtSeriales")
            Assert.True(capa.CapaDeDatosOK)
            Dim dt As New DataTable()
            capa.DataAdapter.Fill(dt)
            dt.Rows(0)("NOMBRE") = "Cambiado"
            ' ID is left empty so the database assigns it, and the second row sorts last by ID.
            dt.Rows.Add(Nothing, "EEEE-FFFF-GGGG-HHHH", "Nuevo")
            capa.DataAdapter.Update(dt)
            Assert.Equal({"Cambiado", "Nuevo"}, env.Query("LICENCIAS", "select NOMBRE from dtSeriales order by ID").Rows.Cast(Of DataRow).Select(Function(r) r(0)))

            ' The same adapter path also works on a connection from SetConnection, here for a
            ' delete.
            capa.SetConnection()
            capa.SetDataAdapter("select * from dtSeriales", capa.Connection)
            dt = New DataTable()
            capa.DataAdapter.Fill(dt)
            dt.Rows(0).Delete()
            capa.DataAdapter.Update(dt)
            Assert.Equal("Nuevo", env.Query("LICENCIAS", "select NOMBRE from dtSeriales").Rows.Cast(Of DataRow).Single()(0))

            ' An aggregate query over dtPagos leaves CapaDeDatosOK false.
            capa.SetDataAdapter("select sum(MONTO) from dtPagos", capa.Connection)
            Assert.False(capa.CapaDeDatosOK)
        End Using
    End Sub

End Class
