' Brings SQL Server databases in line with table definitions held as DataTables, and builds helper
' SQL and data for internal books. For each defined table, UpdateStructura creates the table when
' it is missing, or else lists the defined columns the live table lacks. AlterTable turns that
' list into ALTER rows, the two Verifica routines gather them across all tables, and
' ExecuteAlterTable adds them before an external verification runs. getFieldInsert returns INSERT
' text for one template field, and the fill routines copy rows from the CONN_STRING_PASS database
' into a book through external helpers. Caught errors are not rethrown; most are shown in a
' message box, so callers see only Nothing, False or an empty result.
Imports System.Data.SqlClient

Module Mod_FUNCIONES

#Region "GENERADOR DE TABLAS BASE PARA LIBROS"

    ''' <summary>
    ''' Returns the letter after the first character of currentLetter, since Asc reads only that
    ''' character. Codes 65 to 89 ('A' to 'Y') step up by one, so "C" (67) gives "D" (68). 'Z',
    ''' lowercase letters, digits and anything else wrap to "A". An empty string makes Asc throw,
    ''' and the Catch also yields "A".
    ''' </summary>
    Private Function getNextLetter(ByVal currentLetter As String) As String

        Dim retLetter As String
        Try
            Dim asciiCode As Integer
            asciiCode = Asc(currentLetter)

            If asciiCode >= 65 And asciiCode <= 89 Then
                retLetter = Chr(asciiCode + 1)
            Else
                retLetter = "A"

            End If

        Catch ex As Exception
            retLetter = "A"

        End Try

        Return retLetter
    End Function

    ''' <summary>
    ''' Short form that passes "No" as ReadOnlyField, so the generated row's SOLOLECTURA is 'No'.
    ''' </summary>
    Private Function getFieldInsert(ByVal columnName As String, _
                                ByVal columnType As String, _
                                ByVal templateCode As Integer, _
                                ByVal Xcoord As Integer, _
                                ByVal Ycoord As Integer, _
                                ByVal fieldTabOrder As Integer, _
                                ByVal defaultFieldWidth As Integer, _
                                ByVal fieldLetter As String, _
                                ByVal calcOrder As Integer, _
                                ByVal HeaderOrDetail As String) As String

        Return getFieldInsert(columnName, _
                              columnType, _
                              templateCode, _
                              Xcoord, _
                              Ycoord, _
                              fieldTabOrder, _
                              defaultFieldWidth, _
                              fieldLetter, _
                              calcOrder, _
                              HeaderOrDetail, _
                              "No")

    End Function

    ''' <summary>
    ''' Builds the INSERT statement, ending in ';', that registers one template field in the table
    ''' matching its columnType, so several results can be joined into one batch. Every column other
    ''' than the parameters gets a fixed literal. The four type names are mutually exclusive, so at
    ''' most one branch appends, and any other columnType returns an empty string. Integer arguments
    ''' are concatenated as written, and string arguments go inside quotes.
    ''' </summary>
    Private Function getFieldInsert(ByVal columnName As String, _
                                    ByVal columnType As String, _
                                    ByVal templateCode As Integer, _
                                    ByVal Xcoord As Integer, _
                                    ByVal Ycoord As Integer, _
                                    ByVal fieldTabOrder As Integer, _
                                    ByVal defaultFieldWidth As Integer, _
                                    ByVal fieldLetter As String, _
                                    ByVal calcOrder As Integer, _
                                    ByVal HeaderOrDetail As String, _
                                    ByVal ReadOnlyField As String) As String

        Dim retString As String = ""

        ' Quotes are doubled in every value placed inside a SQL string literal, so a value like
        ' it's becomes it''s and the statement stays well-formed. columnType is only compared,
        ' never inserted, so it is left as is.
        columnName = Replace(columnName, "'", "''")
        HeaderOrDetail = Replace(HeaderOrDetail, "'", "''")
        ReadOnlyField = Replace(ReadOnlyField, "'", "''")
        fieldLetter = Replace(fieldLetter, "'", "''")

        ' Key fields go to dbDOC_CVE02; the name is written both as CLAVE and as NOMBRE, and
        ' NOM_COL and CMP_PADRE are null.
        If columnType = "Clave" Then
            retString += "INSERT INTO dbDOC_CVE02 " _
                            & "(CVE_DOC, " _
                            & "CLAVE, " _
                            & "C_CLAVE, " _
                            & "O_CLAVE, " _
                            & "COORD_X, " _
                            & "COORD_Y," _
                            & "TIPO_SEC, " _
                            & "IDX_TAB, " _
                            & "WIDTH, " _
                            & "NOM_COL, " _
                            & "CMP_PADRE, " _
                            & "CMP_FILTRO," _
                            & "PLANTILLA, " _
                            & "CMP_BINDING, " _
                            & "LLAVE, " _
                            & "TAB_BNG, " _
                            & "PASSWORD, " _
                            & "OCULTO," _
                            & "TABPASSWORD, " _
                            & "WEBSERVICE, " _
                            & "UNICO, " _
                            & "SOLOLECTURA, " _
                            & "CMPBASE, " _
                            & "REL_DEF, " _
                            & "NOMBRE, " _
                            & "DOCUMENTACION, " _
                            & "VALIDACIONESP, " _
                            & "FUNCIONESP, " _
                            & "FUNCIONAUTOMATICA, " _
                            & "DEFVALUE)" _
                            & "VALUES (" & templateCode & ", " _
                            & "'" & columnName & "', " _
                            & "0, " _
                            & "'0'," & Xcoord & "," & Ycoord & ",'" & HeaderOrDetail & "', " _
                            & fieldTabOrder & "," _
                            & defaultFieldWidth & ", " _
                            & "null," _
                            & "null," _
                            & "0,0, " _
                            & "'', " _
                            & "'', " _
                            & "0, " _
                            & "'No', " _
                            & "'No',0, " _
                            & "'',0,'" & ReadOnlyField & "',0,0,'" & columnName & "','','','','No','');"
        End If
        ' Text fields go to dbDOC_GRL01 with F_OBS 0 and LONGITUD 500; the Fecha branch below
        ' differs only in F_OBS 1 and LONGITUD 1000.
        If columnType = "Texto" Then
            retString += "INSERT INTO dbDOC_GRL01 " _
                            & "(CVE_DOC, " _
                            & "DATO_GEN, " _
                            & "F_OBS, " _
                            & "C_DATO, " _
                            & "O_DATO, " _
                            & "COORD_X, " _
                            & "COORD_Y, " _
                            & "TIPO_SEC, " _
                            & "LONGITUD, " _
                            & "IDX_TAB, " _
                            & "WIDTH, " _
                            & "NOM_COL, " _
                            & "CMP_PADRE, " _
                            & "CMP_FILTRO, " _
                            & "PLANTILLA, " _
                            & "CMP_BINDING, " _
                            & "LLAVE, " _
                            & "TAB_BNG, " _
                            & "OCULTO, " _
                            & "UNICO, " _
                            & "MULTIPLE, " _
                            & "SOLOLECTURA, " _
                            & "CMPBASE, " _
                            & "REL_DEF, " _
                            & "NOMBRE, " _
                            & "DOCUMENTACION, " _
                            & "VALIDACIONESP, " _
                            & "FUNCIONESP, " _
                            & "FUNCIONAUTOMATICA, " _
                            & "DEFVALUE)" _
                            & "VALUES (" & templateCode & ", " _
                            & "'" & columnName & "'," _
                            & "0," _
                            & "0,'0'," & Xcoord & "," & Ycoord & ",'" & HeaderOrDetail & "',500," _
                            & fieldTabOrder & "," _
                            & defaultFieldWidth & ",'','','',0,''," _
                            & "'No',0,'No','0','0','" & ReadOnlyField & "', '0', '0','" & columnName & "','','','','No','');"

        End If
        If columnType = "Fecha" Then
            retString += "INSERT INTO dbDOC_GRL01 " _
                            & "(CVE_DOC, " _
                            & "DATO_GEN, " _
                            & "F_OBS, " _
                            & "C_DATO, " _
                            & "O_DATO, " _
                            & "COORD_X, " _
                            & "COORD_Y, " _
                            & "TIPO_SEC, " _
                            & "LONGITUD, " _
                            & "IDX_TAB, " _
                            & "WIDTH, " _
                            & "NOM_COL, " _
                            & "CMP_PADRE, " _
                            & "CMP_FILTRO, " _
                            & "PLANTILLA, " _
                            & "CMP_BINDING, " _
                            & "LLAVE, " _
                            & "TAB_BNG, " _
                            & "OCULTO, " _
                            & "UNICO, " _
                            & "MULTIPLE, " _
                            & "SOLOLECTURA, " _
                            & "CMPBASE, " _
                            & "REL_DEF, " _
                            & "NOMBRE, " _
                            & "DOCUMENTACION, " _
                            & "VALIDACIONESP, " _
                            & "FUNCIONESP, " _
                            & "FUNCIONAUTOMATICA, " _
                            & "DEFVALUE)" _
                            & "VALUES (" & templateCode & ", " _
                            & "'" & columnName & "'," _
                            & "1," _
                            & "0,'0'," & Xcoord & "," & Ycoord & ",'" & HeaderOrDetail & "',1000," _
                            & fieldTabOrder & "," _
                            & defaultFieldWidth & ",'','','',0,''," _
                            & "'No',0,'No','0','0','" & ReadOnlyField & "', '0', '0','" & columnName & "','','','','No','');"


        End If
        ' Numeric fields go to dbDOC_NUM03 and are the only ones that use fieldLetter (as LETRA)
        ' and calcOrder (as ORDENCALCULO); NOM_COL is null and LINKVISTA is 0.
        If columnType = "Numero" Then
            retString += "INSERT INTO dbDOC_NUM03 " _
                         & "(CVE_DOC, " _
                             & "DATO_NUM, " _
                             & "O_NUM, " _
                             & "C_NUM, " _
                             & "COORD_X, " _
                             & "COORD_Y, " _
                             & "TIPO_SEC, " _
                             & "IDX_TAB, " _
                             & "WIDTH, " _
                             & "NOM_COL, " _
                             & "VALIDA, " _
                             & "CMP_PADRE, " _
                             & "CMP_FILTRO, " _
                             & "PLANTILLA, " _
                             & "CMP_BINDING, " _
                             & "LLAVE, " _
                             & "TAB_BNG, " _
                             & "OCULTO, " _
                             & "FORMULA, " _
                             & "LETRA, " _
                             & "ORDENCALCULO, " _
                             & "SOLOLECTURA, " _
                             & "CMPBASE, " _
                             & "REL_DEF, " _
                             & "NOMBRE, " _
                             & "DOCUMENTACION, " _
                             & "VALIDACIONESP, " _
                             & "FUNCIONESP, " _
                             & "FUNCIONAUTOMATICA, " _
                             & "LINKVISTA, " _
                             & "DEFVALUE)" _
                         & "VALUES (" & templateCode & ", " _
                             & "'" & columnName & "', " _
                             & "0," _
                             & "'0'," & Xcoord & "," & Ycoord & ",'" & HeaderOrDetail & "'," _
                             & fieldTabOrder & "," _
                             & defaultFieldWidth & ", " _
                             & "null, " _
                             & "'', " _
                             & "'',0,'', " _
                             & "''," _
                             & "'No'," _
                             & "0," _
                             & "'No', " _
                             & "''," _
                             & "'" & fieldLetter & "'," & calcOrder & ",'" & ReadOnlyField & "'," _
                             & "0,0,'" & columnName & "','','','','No',0,'');"

        End If

        ' Empty when columnType matched none of the four names.
        Return retString

    End Function

    ''' <summary>
    ''' Runs the external internal-book structure verification under this application's
    ''' configuration. Any exception is shown in an error box naming the method where it was raised,
    ''' and is not rethrown.
    ''' </summary>
    Public Sub genInternalBooks()

        Try

            ' The PROCNASA globals are set before the verification object runs, so it works with
            ' this application's config and the "LORVAVEX" user.
            LORVAVEX.PROCNASA.[GLOBAL].CONFIG = [GLOBAL].gCONFIG
            LORVAVEX.PROCNASA.[GLOBAL].gUsuario = LORVAVEX.PROCNASA.Classes.CLS_USUARIO.GetUsuaurioByLogin_("LORVAVEX")

            'Creates internal book structure
            Dim executeInternalBookVerification As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer.CLS_InternalBook_StructVerification()
            executeInternalBookVerification.ExecuteBookVerification()


        Catch ex As Exception
            MessageBox.Show(String.Format("GenInternalBooks({0}): {1}", ex.TargetSite.Name, ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every row of dbTabPass from the database at CONN_STRING_PASS and hands the table to
    ''' insertTabPassBook together with the target tableName and bookCode. The attribute's False
    ''' makes calls a compiler warning, not an error. Read or insert failures are shown in an
    ''' "Aviso" box and swallowed.
    ''' </summary>
    <Obsolete("You MUST not use this routine any more. Use the new one instead.", False)>
    Private Sub fillTabPassBook(ByVal tableName As String, ByVal bookCode As Integer, ByVal insertFields As String)


        Dim cn As New LORVAVEX.PROCNASA.DataAccess.CLS_DATA(gCONFIG.CONN_STRING_PASS)
        Dim dt As New DataTable()
        Try

            ' Ordering by id fixes the row order of the DataTable passed on.
            Dim select_ As String = "select * from dbTabPass order by id;"
            cn.SetDataAdapter_(select_)
            cn.DataAdapter.Fill(dt)

            LORVAVEX.MINETRA.CoreFoundation.eBook.ModFunciones.insertTabPassBook(dt, tableName, bookCode)


        Catch ex As Exception
            MessageBox.Show("Error al ejecutar fillTabPassBook: " + ex.Message, "Aviso")
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as fillTabPassBook, reading dbTabPuess and passing it to insertTabPuessBook.
    ''' </summary>
    Private Sub fillTabPuessBook(ByVal tableName As String, ByVal bookCode As Integer, ByVal insertFields As String)


        Dim cn As New LORVAVEX.PROCNASA.DataAccess.CLS_DATA(gCONFIG.CONN_STRING_PASS)
        Dim dt As New DataTable()
        Try

            Dim select_ As String = "select * from dbTabPuess order by id;"
            cn.SetDataAdapter_(select_)
            cn.DataAdapter.Fill(dt)

            LORVAVEX.MINETRA.CoreFoundation.eBook.ModFunciones.insertTabPuessBook(dt, tableName, bookCode)

        Catch ex As Exception
            MessageBox.Show("Error al ejecutar fillTabPuessBook: " + ex.Message, "Aviso")
        End Try

    End Sub

    ''' <summary>
    ''' Same flow again, for dbGroups and insertGroupsBook.
    ''' </summary>
    Private Sub fillGroupsBook(ByVal tableName As String, ByVal bookCode As Integer, ByVal insertFields As String)

        Dim cn As New LORVAVEX.PROCNASA.DataAccess.CLS_DATA(gCONFIG.CONN_STRING_PASS)
        Dim dt As New DataTable()
        Try

            Dim select_ As String = "select * from dbGroups order by id;"
            cn.SetDataAdapter_(select_)
            cn.DataAdapter.Fill(dt)

            LORVAVEX.MINETRA.CoreFoundation.eBook.ModFunciones.insertGroupsBook(dt, tableName, bookCode)

        Catch ex As Exception
            MessageBox.Show("Error al ejecutar fillGroupsBook: " + ex.Message, "Aviso")
        End Try

    End Sub

#End Region

    'Creacion y verificacion de la estructura de la base de datos de eBook
    Public Sub VerificaEstructuraEBook()
        ' Collects the columns still to be added across every defined table; it stays Nothing
        ' until the first table with pending columns is found.
        Dim dt As DataTable = Nothing
        Dim dsPva As DataSet
        Dim dtPva As DataTable
        Dim dtTable As DataTable
        ' All eBook structure work runs against the system database connection string.
        Dim CurrentConnectionString As String = [GLOBAL].gCONFIG.SystemConnectionString
        dsPva = LORVAVEX.MINETRA.CoreFoundation.eBook.CLS_EBOOKSTRUCT.getTableStruct()

        If Not dsPva Is Nothing AndAlso dsPva.Tables.Count > 0 Then
            For Each dtTable In dsPva.Tables
                ' Nothing back from UpdateStructura means the table was just created or a step
                ' failed. AlterTable then returns an empty table, which the check below skips.
                dtPva = UpdateStructura(dtTable, CurrentConnectionString)
                dtPva = AlterTable(dtPva)
                If Not dtPva Is Nothing AndAlso dtPva.Rows.Count > 0 Then
                    If dt Is Nothing Then
                        ' The first non-empty result is copied so dt takes on its column set
                        ' (tabla, campo, tipo, infextra, llenar). Later tables' rows are imported
                        ' into it, which works because AlterTable gives every non-empty result
                        ' those same columns.
                        dt = dtPva.Copy()
                    Else
                        For Each row As DataRow In dtPva.Rows
                            dt.ImportRow(row)
                        Next
                    End If
                End If
            Next
        End If

        'Check System Verification
        Dim executaDbVerificationChkNet As New LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_Project()
        ' The pending columns are added first. The follow-up verification runs only when none was
        ' pending or all were added. A newly created table yields no rows, so it does not block it.
        If dt Is Nothing OrElse dt.Rows.Count <= 0 OrElse ExecuteAlterTable(dt, CurrentConnectionString) Then executaDbVerificationChkNet.EbookDatabaseVerification(CurrentConnectionString)

    End Sub

    'Creacion y verificacion de la estructura de la base de datos de estuder
    Public Sub VerificaEstructuraEstuder()
        Dim dt As DataTable = Nothing
        Dim dsPva As DataSet
        Dim dtPva As DataTable
        Dim dtTable As DataTable
        ' Same accumulation as the eBook routine, but against the Estuder connection string and
        ' the Estuder table definitions.
        Dim CurrentConnectionString As String = [GLOBAL].gCONFIG.EstuderConnectionString
        dsPva = LORVAVEX.MINETRA.CoreFoundation.Estuder.CLS_TableStruct.getTableStruct()

        If Not dsPva Is Nothing AndAlso dsPva.Tables.Count > 0 Then
            For Each dtTable In dsPva.Tables
                ' Tables are handled in definition order. A failure in one table shows a message
                ' and the loop goes on with the next.
                dtPva = UpdateStructura(dtTable, CurrentConnectionString)
                dtPva = AlterTable(dtPva)
                If Not dtPva Is Nothing AndAlso dtPva.Rows.Count > 0 Then
                    If dt Is Nothing Then
                        dt = dtPva.Copy()
                    Else
                        For Each row As DataRow In dtPva.Rows
                            dt.ImportRow(row)
                        Next
                    End If
                End If
            Next
        End If

        'Check System Verification
        Dim executaDbVerificationChkNet As New LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_Project()
        ' As in the eBook routine, this check runs only when every table has all of its defined
        ' columns, once the pending ones are added.
        If dt Is Nothing OrElse dt.Rows.Count <= 0 OrElse ExecuteAlterTable(dt, CurrentConnectionString) Then executaDbVerificationChkNet.EstuderDatabaseVerification(CurrentConnectionString)

    End Sub

    ''' <summary>
    ''' Returns the definition rows for columns the live table lacks. It returns Nothing when the
    ''' table did not exist and was created from the full definition, or when an error was caught.
    ''' Because getExisteTabla reports False on failure, a failed existence check leads to a CREATE
    ''' TABLE attempt.
    ''' </summary>
    Private Function UpdateStructura(ByVal dt As DataTable, ByVal CurrentConnectionString As String) As DataTable
        Dim dtTemp As DataTable = Nothing
        Dim ret As DataTable = Nothing
        Try
            If Not getExisteTabla(dt, CurrentConnectionString) Then
                CreateTableSQL2000(dt, CurrentConnectionString)
            Else
                dtTemp = getModificaciones(dt, CurrentConnectionString)
            End If
            ' dtTemp is still Nothing after a creation, so a new table adds no pending columns.
            ret = dtTemp
        Catch ex As Exception
            MessageBox.Show("UpdateStructura : " & ex.Message)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Builds and runs one CREATE TABLE from the definition rows (campo, tipo, IDENTITY, null),
    ''' with the primary key declared inline on the identity column; if several rows are identity,
    ''' the last one names the key. Example: id int identity and nombre varchar(50) nullable give
    ''' CREATE TABLE dbo.[T] ([id] int IDENTITY(1,1) NOT NULL,[nombre] varchar(50) NULL,CONSTRAINT
    ''' [PK_T] PRIMARY KEY CLUSTERED ([id] Asc) WITH (IGNORE_DUP_KEY = OFF) ON [PRIMARY]) ON
    ''' [PRIMARY].
    ''' </summary>
    Private Sub CreateTable(ByVal dt As DataTable, ByVal CurrentConnectionString As String)
        Dim sql As String
        Dim primaryKeyConstraint As String
        Dim row As DataRow
        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing

        Try
            primaryKeyConstraint = ""
            sql = "CREATE TABLE dbo.[" & dt.TableName & "] ("
            For Each row In dt.Rows
                sql &= "[" & row("campo") & "] "
                sql &= row("tipo") & " "
                sql &= IIf(row("IDENTITY"), "IDENTITY(1,1) ", "")
                sql &= IIf(Not row("null"), "NOT NULL", "NULL")
                sql += ","
                If row("IDENTITY") Then
                    primaryKeyConstraint = "CONSTRAINT [PK_" & dt.TableName & "] PRIMARY KEY CLUSTERED ([" & row("campo") & "] Asc) " & "WITH (IGNORE_DUP_KEY = OFF) ON [PRIMARY]"
                End If
            Next
            ' With a key, the comma left after the last column separates it from the constraint;
            ' without one, Mid drops that trailing comma.
            If primaryKeyConstraint.Trim() <> String.Empty Then
                sql += primaryKeyConstraint & ") ON [PRIMARY]"
            Else
                sql = Mid(sql, 1, Len(sql) - 1) & ")"
            End If

            cn = New SqlConnection(CurrentConnectionString)
            cn.Open()
            cm = New SqlCommand
            cm.Connection = cn
            cm.CommandType = CommandType.Text
            cm.CommandText = sql
            cm.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show("CreateTable : " & ex.Message)
        Finally
            If cn IsNot Nothing Then cn.Close()
            If cm IsNot Nothing Then cm.Dispose()
            If cn IsNot Nothing Then cn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Creates the table in one batch: the column list, then a separate ALTER TABLE adding a
    ''' clustered primary key with FILLFACTOR 90 on the identity column (the last one if several),
    ''' then the initQuery text of every row whose campo is empty. Those rows are not columns but
    ''' carry seed statements. The seed statements are joined with no separator, so each must end
    ''' with its own terminator.
    ''' </summary>
    Private Sub CreateTableSQL2000(ByVal dt As DataTable, ByVal CurrentConnectionString As String)
        Dim sql As String = ""
        Dim sqlFields As String = ""
        Dim sqlAlter As String

        Dim row As DataRow

        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing
        Dim sqlQuery As String = ""

        Try

            sqlAlter = ""

            For Each row In dt.Rows

                If row("campo").ToString().Length > 0 Then
                    sqlFields = "[" & row("campo") & "] " & row("tipo") & " " & IIf(row("IDENTITY"), "IDENTITY(1,1) ", "") & IIf(Not row("null"), "NOT NULL", "NULL")
                    ' A comma goes only before the second and later columns, so no trailing comma
                    ' needs trimming.
                    sql &= IIf(sql.Trim() <> String.Empty, "," & sqlFields, sqlFields)
                    If row("IDENTITY") Then
                        sqlAlter = "ALTER TABLE [" & dt.TableName & "] ADD CONSTRAINT [PK_" & dt.TableName & "] PRIMARY KEY CLUSTERED ([" & row("campo").ToString.Trim & "]) WITH FILLFACTOR = 90 ON [PRIMARY] ; "
                    End If
                Else
                    sqlQuery = sqlQuery + row("initQuery").ToString().Trim()
                End If

            Next
            ' Example: [id] int identity not null and [nombre] varchar(50) null give CREATE TABLE
            ' dbo.[T] ([id] int IDENTITY(1,1) NOT NULL,[nombre] varchar(50) NULL) ON [PRIMARY] ;
            ' ALTER TABLE [T] ADD CONSTRAINT [PK_T] ... ; followed by any seed text.
            sql = "CREATE TABLE dbo.[" & dt.TableName & "] (" & sql & ") ON [PRIMARY] ; " & IIf(sqlAlter.Trim() <> String.Empty, sqlAlter, "") & sqlQuery


            cn = New SqlConnection(CurrentConnectionString)
            cn.Open()
            cm = New SqlCommand
            cm.Connection = cn
            cm.CommandType = CommandType.Text
            cm.CommandText = sql
            cm.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show("CreateTableSQL2000 : " & ex.Message)
        Finally
            If cn IsNot Nothing Then cn.Close()
            If cm IsNot Nothing Then cm.Dispose()
            If cn IsNot Nothing Then cn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns a copy of the definition rows whose column the live table lacks, with dt's schema
    ''' and table name, or Nothing after a caught error. It relies on each definition row having a
    ''' Boolean nuevo that starts True. Matching live columns set it to False, and that change stays
    ''' on the caller's dt.
    ''' </summary>
    Private Function getModificaciones(ByVal dt As DataTable, ByVal CurrentConnectionString As String) As DataTable

        Dim ret As DataTable = Nothing
        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing
        Dim da As SqlDataAdapter = Nothing
        Dim dtrow2 As DataRow

        Dim dataRows As DataRow()
        Dim dtAgregados As DataTable, dRTemp As DataTable

        Try

            dRTemp = New DataTable()
            dtAgregados = dt.Clone()
            dtAgregados.TableName = dt.TableName

            cn = New SqlConnection(CurrentConnectionString)
            cn.Open()
            ' The condition 1 > 2 is never true, so the query brings back the schema only and no
            ' data.
            cm = New SqlCommand("select * from [" & dt.TableName.Replace("]", "]]") & "] where 1 > 2", cn)
            da = New SqlDataAdapter(cm)

            da.FillSchema(dRTemp, SchemaType.Mapped)
            For Each dc As DataColumn In dRTemp.Columns
                ' The lookup by campo follows dt.CaseSensitive, which is False unless set, so
                ' names that differ only in case still match. Quotes are doubled to keep the
                ' filter literal valid. Only the first matching row is marked.
                dataRows = dt.Select("campo='" & dc.ColumnName.Replace("'", "''") & "'")
                If (dataRows.Length > 0) Then
                    dataRows(0)("nuevo") = False
                End If
            Next

            dtAgregados.Clear()
            For Each dtrow2 In dt.Rows
                ' Rows still True here are the columns to add. ImportRow keeps all their values,
                ' including the initQuery later used as the fill query.
                If dtrow2("nuevo") Then
                    dtAgregados.ImportRow(dtrow2)
                End If
            Next

            ret = dtAgregados


        Catch ex As Exception
            MessageBox.Show("getModificaciones : " & ex.Message)
        Finally
            If cn IsNot Nothing Then cn.Close()
            If cm IsNot Nothing Then cm.Dispose()
            If da IsNot Nothing Then da.Dispose()
            If cn IsNot Nothing Then cn.Dispose()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Asks INFORMATION_SCHEMA.TABLES whether a table with dt's name exists in any schema, passing
    ''' the name as a parameter. The 1 or 0 returned is converted to Boolean on assignment; on a
    ''' caught error the result stays False.
    ''' </summary>
    Private Function getExisteTabla(ByVal dt As DataTable, ByVal CurrentConnectionString As String) As Boolean
        Dim retorno As Boolean
        Dim sql As String
        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing
        Try
            sql = "if exists(select table_name from information_schema.tables where table_name = @tableName) select 1 else select 0;"

            cn = New SqlConnection(CurrentConnectionString)
            cn.Open()
            cm = New SqlCommand
            cm.Connection = cn
            cm.CommandType = CommandType.Text
            cm.CommandText = sql
            cm.Parameters.AddWithValue("@tableName", dt.TableName)
            retorno = cm.ExecuteScalar()

        Catch ex As Exception
            MessageBox.Show("getExisteTabla : " & ex.Message)
        Finally
            If cn IsNot Nothing Then cn.Close()
            If cm IsNot Nothing Then cm.Dispose()
            If cn IsNot Nothing Then cn.Dispose()
        End Try

        Return retorno
    End Function

    ''' <summary>
    ''' Adds the columns listed by AlterTable to their tables, each followed by its fill query when
    ''' it has one. Returns False when one of them fails.
    ''' </summary>
    Private Function ExecuteAlterTable(ByVal dt As DataTable, ByVal CurrentConnectionString As String) As Boolean
        ' Starts False so any caught error returns False; only a loop that runs to the end sets
        ' True.
        Dim ret As Boolean = False
        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing
        Try
            cn = New SqlConnection(CurrentConnectionString)
            cn.Open()
            cm = New SqlCommand
            cm.Connection = cn
            cm.CommandType = CommandType.Text
            ' Statements run one at a time on one connection with no transaction, so a failure
            ' stops the loop but leaves columns already added in place. Example: tabla T, campo
            ' activo, tipo bit and infextra " DEFAULT (1) NOT NULL" give ALTER TABLE [T] ADD
            ' [activo] bit DEFAULT (1) NOT NULL.
            For Each row As DataRow In dt.Rows
                ' A column and its fill query go out apart, as SQL Server compiles a batch before
                ' the column exists.
                cm.CommandText = "ALTER TABLE [" & row("tabla") & "] ADD [" & row("campo") & "] " & row("tipo") & row("infextra")
                cm.ExecuteNonQuery()
                ' AlterTable stores the trimmed initQuery, so an empty llenar means the column has
                ' no fill step.
                If row("llenar").ToString() <> String.Empty Then
                    cm.CommandText = row("llenar").ToString()
                    cm.ExecuteNonQuery()
                End If
            Next
            ret = True
        Catch ex As Exception
            MessageBox.Show("ExecuteAlterTable : " & ex.Message)
        Finally
            If cn IsNot Nothing Then cn.Close()
            If cm IsNot Nothing Then cm.Dispose()
            If cn IsNot Nothing Then cn.Dispose()
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Turns definition rows into ALTER rows with tabla, campo, tipo, infextra and llenar, trimming
    ''' each value. Given Nothing, it returns an empty table with no columns, which callers treat as
    ''' nothing pending; on a caught error it returns Nothing.
    ''' </summary>
    Private Function AlterTable(ByVal dt As DataTable) As DataTable
        Dim ret As DataTable = Nothing
        Dim retTmp As New DataTable
        Dim row As DataRow
        Dim rowNew As DataRow
        Try

            If Not dt Is Nothing Then
                retTmp.Columns.Add("tabla", GetType(String))
                retTmp.Columns.Add("campo", GetType(String))
                retTmp.Columns.Add("tipo", GetType(String))
                retTmp.Columns.Add("infextra", GetType(String))
                retTmp.Columns.Add("llenar", GetType(String))
                For Each row In dt.Rows
                    rowNew = retTmp.NewRow()
                    rowNew("tabla") = dt.TableName
                    rowNew("campo") = row("campo").ToString().Trim()
                    rowNew("tipo") = row("tipo").ToString().Trim()
                    ' infextra starts with a space so it can follow tipo directly. Example:
                    ' default 0 with null False gives " DEFAULT (0) NOT NULL", and a blank default
                    ' with null True gives " NULL". SQL Server fills existing rows from the
                    ' DEFAULT when a NOT NULL column is added, and rejects a NOT NULL column with
                    ' no default on a table that has rows.
                    rowNew("infextra") = IIf(row("default").ToString().Trim() <> String.Empty, " DEFAULT (" & row("default").ToString().Trim() + ")", "") & IIf(row("null"), " NULL", " NOT NULL")
                    ' initQuery becomes the fill statement that ExecuteAlterTable sends after
                    ' adding the column.
                    rowNew("llenar") = row("initQuery").ToString().Trim()
                    retTmp.Rows.Add(rowNew)
                Next
            End If
            ret = retTmp
        Catch ex As Exception
            MessageBox.Show("Error en la función AlterTable(" & ex.TargetSite.Name & "): " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return ret

    End Function

End Module
