' Builds a SQL Server connection from settings in an XML file and prepares a data adapter whose
' insert, update and delete commands are generated from a select query. Settings come from the
' first row of a CONFIG table: the primary server columns are tried with a test open and close,
' and if that fails, the matching columns ending in L are tried. The routines report failure
' through CapaDeDatosOK and Mensaje instead of throwing, so callers should check CapaDeDatosOK
' after each call. SetConnection keeps the working connection for the Connection property, which
' can then be passed to the two-argument SetDataAdapter; the one-argument SetDataAdapter repeats
' the lookup with a connection of its own.
Imports System.Data
Imports System.Data.SqlClient
Public Class CLS_CapaDeDatos

    ''' <summary>
    ''' Result of the most recent setup call. Mensaje_ is written only on failure and never cleared,
    ''' so after a later success it can still hold an older message.
    ''' </summary>
    Private CapaDeDatosOK_ As Boolean
    Private Mensaje_ As String
    Private ConfigPath_ As String
    Private Conn As SqlConnection
    Private DataAdapter_ As SqlDataAdapter
    Private CommandBuilder As SqlCommandBuilder
    ''' <summary>
    ''' Created here, but no routine in this class sets its text or connection.
    ''' </summary>
    Private Command_ As SqlCommand = New SqlCommand()

    Public ReadOnly Property Connection() As SqlConnection
        Get
            Return Conn
        End Get
    End Property

    Public ReadOnly Property DataAdapter() As SqlDataAdapter
        Get
            Return DataAdapter_
        End Get
    End Property

    Public ReadOnly Property CapaDeDatosOK() As Boolean
        Get
            Return CapaDeDatosOK_
        End Get
    End Property

    Public ReadOnly Property Mensaje() As String
        Get
            Return Mensaje_
        End Get
    End Property

    Public ReadOnly Property Command() As SqlCommand
        Get
            Return Command_
        End Get
    End Property

    ''' <summary>
    ''' Only stores the path; the file is not read until SetConnection or SetDataAdapter(Query)
    ''' runs.
    ''' </summary>
    Public Sub New(ByVal ConfigPath As String)
        MyBase.New()
        ConfigPath_ = ConfigPath
    End Sub

    Public Sub SetConnection()
        Dim fileConfig As IO.FileInfo
        Dim Config_DS As DataSet
        Dim Conn_String As String

        Try
            ' Cleared first so that any exception caught by the outer handler leaves the flag
            ' false.
            CapaDeDatosOK_ = False
            fileConfig = New IO.FileInfo(ConfigPath_)
            If fileConfig.Exists = True Then

                Config_DS = New DataSet("ds")
                Conn_String = ""

                ' If the file has no CONFIG table or that table has no rows, the lookups below
                ' throw, and the outer handler copies the exception text into Mensaje_.
                Config_DS.ReadXml(ConfigPath_)
                Conn_String = "server=" & Config_DS.Tables("CONFIG").Rows(0).Item("SERVIDOR") & ";uid=" & Config_DS.Tables("CONFIG").Rows(0).Item("USUARIO") & ";pwd=" & PROCNASA.Funciones.Decodifica_(CStr(Config_DS.Tables("CONFIG").Rows(0).Item("PASSWORD"))) & ";database=" & Config_DS.Tables("CONFIG").Rows(0).Item("BASEDATOS")
                Conn = New SqlConnection(Conn_String)

                Try
                    ' Opened and closed only to prove the server answers, so the connection is
                    ' left closed for the caller.
                    Conn.Open()
                    Conn.Close()
                    CapaDeDatosOK_ = True
                Catch ex As Exception

                    Try
                        ' Reuses the same SqlConnection object, so the Connection property points
                        ' at whichever server answered.
                        Conn.ConnectionString = "server=" & Config_DS.Tables("CONFIG").Rows(0).Item("SERVIDORL") & ";uid=" & Config_DS.Tables("CONFIG").Rows(0).Item("USUARIOL") & ";pwd=" & PROCNASA.Funciones.Decodifica_(CStr(Config_DS.Tables("CONFIG").Rows(0).Item("PASSWORDL"))) & ";database=" & Config_DS.Tables("CONFIG").Rows(0).Item("BASEDATOSL")
                        Conn.Open()
                        Conn.Close()
                        CapaDeDatosOK_ = True
                    Catch ex2 As Exception
                        ' Unlike the one-argument SetDataAdapter, this routine also shows a dialog
                        ' before recording the message.
                        MessageBox.Show("No existe ningún servidor disponible", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        CapaDeDatosOK_ = False
                        Mensaje_ = "No existe ningún servidor de SQL"
                    End Try
                End Try
            Else
                CapaDeDatosOK_ = False
                Mensaje_ = "No existe el archivo de configuración"
            End If
        Catch ex As Exception
            CapaDeDatosOK_ = False
            Mensaje_ = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Uses the caller's connection without testing it first. The flag is set only by this
    ''' routine's own outcome.
    ''' </summary>
    Public Sub SetDataAdapter(ByVal Query As String, ByVal Sql_Connection As SqlClient.SqlConnection)

        Try
            DataAdapter_ = New SqlDataAdapter(Query, Sql_Connection)
            CommandBuilder = New SqlCommandBuilder(DataAdapter_)

            ' Asking for the generated commands makes the builder read the query's schema now. A
            ' query without a key or unique column, or an unreachable server, fails here and ends
            ' up in Mensaje_.
            DataAdapter_.UpdateCommand = CommandBuilder.GetUpdateCommand
            DataAdapter_.InsertCommand = CommandBuilder.GetInsertCommand
            DataAdapter_.DeleteCommand = CommandBuilder.GetDeleteCommand

            CapaDeDatosOK_ = True

        Catch ex As Exception
            CapaDeDatosOK_ = False
            Mensaje_ = ex.Message
        End Try

    End Sub

    Public Sub SetDataAdapter(ByVal Query As String)

        Dim fileConfig As IO.FileInfo
        Dim Config_DS As DataSet
        Dim Conn_String As String
        Dim Local_Conn As SqlConnection

        Try
            CapaDeDatosOK_ = False
            fileConfig = New IO.FileInfo(ConfigPath_)
            If fileConfig.Exists = True Then
                Config_DS = New DataSet("ds")
                Conn_String = ""

                Config_DS.ReadXml(ConfigPath_)
                Conn_String = "server=" & Config_DS.Tables("CONFIG").Rows(0).Item("SERVIDOR") & ";uid=" & Config_DS.Tables("CONFIG").Rows(0).Item("USUARIO") & ";pwd=" & PROCNASA.Funciones.Decodifica_(CStr(Config_DS.Tables("CONFIG").Rows(0).Item("PASSWORD"))) & ";database=" & Config_DS.Tables("CONFIG").Rows(0).Item("BASEDATOS")
                Local_Conn = New SqlConnection(Conn_String)

                Try
                    Local_Conn.Open()
                    Local_Conn.Close()
                    CapaDeDatosOK_ = True
                Catch ex As Exception

                    Try
                        Local_Conn.ConnectionString = "server=" & Config_DS.Tables("CONFIG").Rows(0).Item("SERVIDORL") & ";uid=" & Config_DS.Tables("CONFIG").Rows(0).Item("USUARIOL") & ";pwd=" & PROCNASA.Funciones.Decodifica_(CStr(Config_DS.Tables("CONFIG").Rows(0).Item("PASSWORDL"))) & ";database=" & Config_DS.Tables("CONFIG").Rows(0).Item("BASEDATOSL")
                        Local_Conn.Open()
                        Local_Conn.Close()
                        CapaDeDatosOK_ = True
                    Catch ex2 As Exception
                        CapaDeDatosOK_ = False
                        Mensaje_ = "No existe ningún servidor de SQL"
                    End Try
                End Try

                ' The adapter is rebuilt only when one of the servers answered. Otherwise
                ' DataAdapter_ keeps any adapter from an earlier call.
                If CapaDeDatosOK_ = True Then
                    ' Local_Conn is never stored in Conn, so the Connection property is unchanged
                    ' by this overload.
                    DataAdapter_ = New SqlDataAdapter(Query, Local_Conn)
                    CommandBuilder = New SqlCommandBuilder(DataAdapter_)

                    DataAdapter_.UpdateCommand = CommandBuilder.GetUpdateCommand
                    DataAdapter_.InsertCommand = CommandBuilder.GetInsertCommand
                    DataAdapter_.DeleteCommand = CommandBuilder.GetDeleteCommand
                End If
            Else
                CapaDeDatosOK_ = False
                Mensaje_ = "No existe el archivo de configuración"
            End If
        Catch ex As Exception
            CapaDeDatosOK_ = False
            Mensaje_ = ex.Message
        End Try

    End Sub
End Class
