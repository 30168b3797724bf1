' Stand-in for the maker's PROCNASA framework: the configuration read from <folder>/<appName>.xml.
Namespace LORVAVEX.PROCNASA.BusinessLayer
Public Class CLS_Config99
    Private ReadOnly appName_ As String
    Private ReadOnly folder_ As String

    Public Property SystemConnectionString As String = ""
    Public Property EstuderConnectionString As String = ""
    Public Property PassConnectionString As String = ""
    Public Property DbMinetraConnectionString As String = ""
    Public Property CONN_STRING_LICENSE As String = ""
    Public Property CONN_STRING_SIST As String = ""
    Public Property CONN_STRING_PASS As String = ""
    Public Property CONN_STRING_BOOK As String = ""
    Public Property CONN_STRING_MINETRA As String = ""
    Public Property CLAVE_SISTEMA As String = ""
    Public Property ProjectCode As String = ""

    Public Sub New(appName As String)
        Me.New(appName, AppDomain.CurrentDomain.BaseDirectory)
    End Sub

    Public Sub New(appName As String, folder As String)
        appName_ = appName
        folder_ = folder
    End Sub

    ''' <summary>Throws when the file, the CONFIG table or one of its columns is missing.</summary>
    Public Sub Read()
        Dim path As String = IO.Path.Combine(folder_, appName_ & ".xml")
        If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("No existe el archivo de configuración: " & path, path)
        Dim ds As New DataSet("ds")
        ds.ReadXml(path)
        Dim row As DataRow = ds.Tables("CONFIG").Rows(0)
        Dim prefix As String = "server=" & row("SERVIDOR").ToString() & ";uid=" & row("USUARIO").ToString() & _
            ";pwd=" & Funciones.Decodifica_(row("PASSWORD").ToString()) & ";database="
        SystemConnectionString = prefix & row("BASEDATOSSIS").ToString()
        EstuderConnectionString = prefix & row("BASEDATOSEST").ToString()
        PassConnectionString = prefix & row("BASEDATOSPASS").ToString()
        DbMinetraConnectionString = prefix & row("BASEDATOSMIN").ToString()
        CONN_STRING_LICENSE = prefix & row("BASEDATOS").ToString()
        ProjectCode = row("PROYECTO").ToString()
    End Sub
End Class
End Namespace
